''' <summary>
''' The faults seen under Mono on the host's runner: the towers' orientation read from a button's
''' position, the yes/no settings, the concrete stair's defaults on a French host thread.
''' </summary>
<Collection("host")>
Public Class CommandesMono

    <Fact>
    Public Sub tour_tournee_une_fois_orientee_Y()
        ' Unrotated both send "X" (-crabescal_cht, -crabescalu); a click on the picture turns the tower a quarter.
        Dim envoye = Lancer("-crabescal_cht", "set TB_HtEsc 4.3", "click Pic_Esc", "click OK_Button", "0,0,0")
        Assert.Equal({"(Prog_crabescal_cht 0 0 0 4.3 0.3 ""1"" 1 ""Y"" ""a"" 4.289 ""10"")"}, envoye)
        envoye = Lancer("-crabescalu", "set CB_Hauteur 6", "click Pic_Escalu", "click OK_Button", "3,2,1")
        Assert.Equal({"(Prog_crabescalu 6 3 2 1 ""Base"" ""Y"" ""a"")"}, envoye)
    End Sub

    <Fact>
    Public Sub options_oui_non_enregistrees_et_relues()
        ' Written with RegistryValueKind.Unknown (so are the palette's MirX, Rot, InserMult): stored as chosen,
        ' where a missing value would read back ticked.
        Ecrire("CSC_Port", Nothing)
        Ecrire("CSC_CadreFeuille", Nothing)
        Lancer("-cartouche", "check RB_Pays on", "check CB_CadreFeuille off", "click MAJ_Attribut")
        Assert.Equal("False", Valeur("CSC_Port"))
        Assert.Equal("False", Valeur("CSC_CadreFeuille"))
        Lancer("-cartouche", "show RB_Pays", "show CB_CadreFeuille", "close")
        Assert.Contains("RB_Pays = Paysage (on)", Journal_hote)
        Assert.Contains("CB_CadreFeuille = Insérer cadre de la feuille (off)", Journal_hote)
    End Sub

    <Fact>
    Public Sub ESC3D_garde_ses_valeurs_sous_la_culture_francaise()
        ' The runner on a French host (NOEMI_CAD sets fr-FR on the host's thread too), a demo install of a new
        ' user (no install date yet): the designer's "1.00", "0.20", "0.05" still hold.
        File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & commonSC.Commun.MyVersion & ".sys")
        Ecrire("TDI", Nothing)
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AutoCAD.Runner.exe") & """ """ & VelneRa.Location & """ -ESC3D") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        info.EnvironmentVariables("LANG") = "fr_FR.UTF-8"
        Using p = Process.Start(info)
            p.StandardInput.Write(String.Join(vbLf, {"answer OK", "click BTSelec_pts", "0,0,0", "1.5,0,1.2", "check ChGCG on", "click OK_Button", "answer OK", "close"}) & vbLf)
            p.StandardInput.Close()
            Dim sortie = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(120000) Then p.Kill()
            Assert.Matches("\[lisp\] \(Prog_esc3d 0 0 0 1.5 0 1.2 0.20 6 1.00 "".+t"" ""O"" ""G"" 1.00 0.05\)", sortie.Result)
        End Using
    End Sub

End Class
