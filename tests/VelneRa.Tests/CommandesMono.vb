Imports System.Globalization
Imports System.Reflection
Imports System.Threading
Imports AcadRunner

''' <summary>
''' The faults seen under Mono on the host's runner: the towers' orientation read from a button's
''' position, the yes/no settings, the concrete stair's defaults on a French host thread.
''' </summary>
<Collection("host")>
Public Class CommandesMono

    <Fact>
    Public Sub V8_V9_tour_tournee_une_fois_orientee_Y()
        ' Unrotated both send "X" (V8, V9); a click on the picture turns the tower a quarter.
        Dim envoye = Lancer("-crabescal_cht", "set TB_HtEsc 4.3", "click Pic_Esc", "click OK_Button", "0,0,0")
        Assert.Equal({"(Prog_crabescal_cht 0 0 0 4.3 0.3 ""1"" 1 ""Y"" ""a"" 4.289 ""10"")"}, envoye)
        envoye = Lancer("-crabescalu", "set CB_Hauteur 6", "click Pic_Escalu", "click OK_Button", "3,2,1")
        Assert.Equal({"(Prog_crabescalu 6 3 2 1 ""Base"" ""Y"" ""a"")"}, envoye)
    End Sub

    <Fact>
    Public Sub V16_V3_options_oui_non_enregistrees_et_relues()
        ' Written with RegistryValueKind.Unknown: stored as chosen, and a missing value would read back ticked.
        For Each nom In {"CSC_Port", "CSC_CadreFeuille", "MirX", "InserMult"}
            Ecrire(nom, Nothing)
        Next
        Lancer("-cartouche", "check RB_Pays on", "check CB_CadreFeuille off", "click MAJ_Attribut")
        Assert.Equal("False", Valeur("CSC_Port"))
        Assert.Equal("False", Valeur("CSC_CadreFeuille"))
        Lancer("-cartouche", "show RB_Pays", "show CB_CadreFeuille", "close")
        Assert.Contains("RB_Pays = Paysage (on)", Journal_hote)
        Assert.Contains("CB_CadreFeuille = Insérer cadre de la feuille (off)", Journal_hote)
        Lancer("lancer_bibe", "check CheckBoxMiroirX off", "check CheckBoxMiroirX on", "check CheckBoxInsertMultiple off", "check CheckBoxInsertMultiple on", "close")
        Assert.Equal("True", Valeur("MirX"))
        Assert.Equal("True", Valeur("InserMult"))
    End Sub

    <Fact>
    Public Sub V15_ESC3D_garde_ses_valeurs_sous_la_culture_francaise()
        ' NOEMI_CAD leaves the host's thread in fr-FR: the designer's "1.00", "0.20", "0.05" still hold.
        Dim surHote = GetType(Host).GetMethod("OnUi", BindingFlags.NonPublic Or BindingFlags.Static).MakeGenericMethod(GetType(CultureInfo))
        Dim changer = Function(c As CultureInfo) CType(surHote.Invoke(Nothing, {New Func(Of CultureInfo)(
            Function()
                Dim ancienne = Thread.CurrentThread.CurrentCulture
                Thread.CurrentThread.CurrentCulture = c
                Return ancienne
            End Function)}), CultureInfo)
        Dim avant = changer(New CultureInfo("fr-FR"))
        Try
            Dim envoye = Lancer("-ESC3D", "click BTSelec_pts", "0,0,0", "1.5,0,1.2", "check ChGCG on", "click OK_Button", "answer OK", "close")
            Assert.Equal({"(Prog_esc3d 0 0 0 1.5 0 1.2 0.20 6 1.00 ""Bât"" ""O"" ""G"" 1.00 0.05)"}, envoye)
        Finally
            changer(avant)
        End Try
    End Sub

End Class
