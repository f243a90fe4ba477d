' Registers the AutoCAD command that opens the structure dialog for type ACR, and builds a default
' bay order for the current column. Calcul_LR reads per-length counts through the Commun registry
' helpers and writes one OM/OA/OD value set per bay. It relies on RegkeyNOEMI and Colonne_NOEMI
' already being set by Lancer_Structure.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports System.Math
Imports commonSC.Registre

Public Module ACR_NOEMI

    Public Const val_emb As Double = 0.085
    Public Const val_pot As Double = 0.415

    <CommandMethod("Lancer_Structure_ACR")>
    Public Sub Lancer_Structure_ACR()
        ' This must come before the call, because Lancer_Structure builds the registry key from
        ' Typ_NOEMI.
        Typ_NOEMI = "ACR"
        Lancer_Structure()
    End Sub

    Public Sub Calcul_LR()

        Dim LASNN(6) As Integer
        Dim decal(6) As Integer

        ' ayant_sol(i, k) holds the bay number of the k-th bay of length i, which lets the OA/OD
        ' passes address bays by rank within their length.
        Dim ayant_sol(6, 600) As Integer

        Dim i As Integer
        Dim j As Integer

        Dim cpt As Integer

        For i = 1 To 6
            ' The Integer column is turned into a text prefix, so column 1 reads value names such
            ' as 1M3.
            M(i) = Recup_val(Colonne_NOEMI, "M" & i)
            A(i) = Recup_val(Colonne_NOEMI, "A" & i)
            D(i) = Recup_val(Colonne_NOEMI, "D" & i)
        Next i

        ' Bays are numbered across lengths in order, all length-1 bays first, starting at 1, and
        ' OA/OD are cleared before being set below.
        If Recup_str(Colonne_NOEMI, "Ordre") = "Non" Then

            cpt = 1

            LASNN(1) = 0
            LASNN(2) = 0
            LASNN(3) = 0
            LASNN(4) = 0
            LASNN(5) = 0
            LASNN(6) = 0

            For i = 1 To 6
                decal(i) = 1
            Next i

            For i = 1 To 6

                For j = 1 To (M(i) - LASNN(i))

                    Aff_key(Colonne_NOEMI, "OM" & cpt, i)
                    Aff_key(Colonne_NOEMI, "OA" & cpt, "")
                    Aff_key(Colonne_NOEMI, "OD" & cpt, "")

                    ayant_sol(i, decal(i)) = cpt

                    decal(i) = (decal(i)) + 1

                    cpt = cpt + 1
                Next j

            Next i

            For i = 1 To 6

                For j = 1 To A(i)
                    If j = 1 Then
                        cpt = 1
                    Else
                        ' This spreads A(i) items evenly over the M(i) bays of that length, first
                        ' and last included: M=5, A=3 gives bays 1, 3 and 5. Handling j=1 apart
                        ' keeps A=1 from dividing by zero. When A exceeds M, several j land on the
                        ' same bay, which is simply written again.
                        cpt = Int((j - 1) * (M(i) - 1) / (A(i) - 1)) + 1
                    End If

                    Aff_key(Colonne_NOEMI, "OA" & ayant_sol(i, cpt), i)
                Next j

                For j = 1 To D(i)
                    If j = 1 Then
                        cpt = 1
                    Else
                        ' The D(i) items are spread the same way as A(i) above.
                        cpt = Int((j - 1) * (M(i) - 1) / (D(i) - 1)) + 1
                    End If

                    Aff_key(Colonne_NOEMI, "OD" & ayant_sol(i, cpt), i)
                Next j

            Next i

        End If

    End Sub

End Module
