' Provides an AutoCAD command that sets the structure type to ENT and starts the shared structure
' routine. Calcul_MR reads counts M, A and D for six levels and, only when Ordre is Non, writes
' one OM row per unit of M, then spreads OA and OD marks evenly across each level's rows.
Imports Autodesk.AutoCAD.Runtime

Module ENT_NOEMI


    ' "val_x"  =  valeurs diverses 

    Public Const val_DP As Double = 0.085
    Public Const val_base As Double = 0.25

#Region "Macros Test"

    <CommandMethod("Lancer_Structure_ENT")>
    Public Sub Lancer_Structure_ENT()
        Typ_NOEMI = "ENT"
        Lancer_Structure()
    End Sub

#End Region


#Region "Subs Passations"

    Public Sub Calcul_MR()

        Dim i, j, l As Integer
        Dim No(6), Nb(6) As Integer
        Dim TNiv(6, 600) As Integer
        Dim strRead As String

        For i = 1 To 6
            M(i) = Recup_val(Colonne_NOEMI, "M" & i)
            A(i) = Recup_val(Colonne_NOEMI, "A" & i)
            D(i) = Recup_val(Colonne_NOEMI, "D" & i)
        Next i


        strRead = Recup_str(Colonne_NOEMI, "Ordre")
        If strRead = "Non" Then

            l = 1

            For i = 1 To 6

                No(i) = 0
                Nb(i) = 1

            Next i

            For i = 1 To 6
                ' No(i) is zero, so level i gets M(i) rows, numbered on across levels by l.
                For j = 1 To M(i) - No(i)

                    Aff_key(Colonne_NOEMI, "OM" & l, CStr(i))
                    Aff_key(Colonne_NOEMI, "OA" & l, "")
                    Aff_key(Colonne_NOEMI, "OD" & l, "")

                    ' TNiv maps a level's k-th row to its global row.
                    TNiv(i, Nb(i)) = l
                    Nb(i) = Nb(i) + 1

                    l = l + 1

                Next j

            Next i


            For i = 1 To 6

                For j = 1 To A(i)

                    If j = 1 Then
                        l = 1
                    Else
                        ' Spaces marks from first to last row: M=5, A=3 gives rows 1, 3, 5; j=1 is
                        ' handled apart, so A=1 never divides by zero.
                        l = Int((j - 1) * (M(i) - 1) / (A(i) - 1)) + 1
                    End If

                    Aff_key(Colonne_NOEMI, "OA" & TNiv(i, l), CStr(i))

                Next j

                For j = 1 To D(i)

                    If j = 1 Then
                        l = 1
                    Else
                        ' Same spacing for D marks.
                        l = Int((j - 1) * (M(i) - 1) / (D(i) - 1)) + 1
                    End If

                    Aff_key(Colonne_NOEMI, "OD" & TNiv(i, l), CStr(i))

                Next j

            Next i

        End If

    End Sub

#End Region

End Module
