' Provides AutoCAD commands that open two library panels, each backed by one UserControl_BIB held
' in a module field and created on first use. The launch command sets the panel's name, folder,
' icon, image, tree colour and reload command name only once, then calls config_TV on every run.
' The matching reload command calls recharger_XML(True) only after a launch has created the panel.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports commonSC

Public Module BIB_Module

    ''' <summary>
    ''' Kept for the session, so later launches and reloads reuse the same panel and its settings.
    ''' </summary>
    Dim MyBIBe As UserControl_BIB
    Dim MyBIBm As UserControl_BIB

    <CommandMethod("lancer_bibe")> _
    Public Sub lancer_bibliotheque_TELTARIX()

        Dim PathLMSC As String = Registre.GetKeyValueLMSC("Path")

        If MyBIBe Is Nothing Then
            MyBIBe = New UserControl_BIB
            MyBIBe.nom_bib = "Bibliothèque TELTARIX"
            ' If the library folder contains version.txt, that folder is the root; otherwise its
            ' AutoCAD subfolder is used. PathBIB is concatenated directly, so it must end with a
            ' backslash.
            If System.IO.File.Exists(Registre.GetKeyValueSC("PathBIB") & "Bibliothèque BE-TELTARIX\version.txt") Then
                MyBIBe.dir_bib = Registre.GetKeyValueSC("PathBIB") & "Bibliothèque BE-TELTARIX"
            Else
                MyBIBe.dir_bib = Registre.GetKeyValueSC("PathBIB") & "Bibliothèque BE-TELTARIX\AutoCAD"
            End If
            MyBIBe.fichier_ico = PathLMSC & "BIB\BIBTELTARIX.ico"
            MyBIBe.fichier_img = PathLMSC & "BIB\\BIBTELTARIX.jpg"
            MyBIBe.tree_color = Color.LightSkyBlue
            ' Must match the CommandMethod name on recharger_XML_TELTARIX below.
            MyBIBe.nom_cmd_recharger_XML = "recharger_XMLe"
        End If
        MyBIBe.config_TV(MyBIBe)

    End Sub

    <CommandMethod("recharger_XMLe")> _
    Public Sub recharger_XML_TELTARIX()
        ' Until lancer_bibe has run, the field is Nothing and this command does nothing.
        If Not MyBIBe Is Nothing Then
            MyBIBe.recharger_XML(True)
        End If
    End Sub

#Region "Bibliotheque MILLS"

    <CommandMethod("lancer_bibm")> _
    Public Sub lancer_bibliotheque_MILLS()

        Dim PathLMSC As String = Registre.GetKeyValueLMSC("Path")

        If MyBIBm Is Nothing Then
            MyBIBm = New UserControl_BIB
            MyBIBm.nom_bib = "Bibliothèque MILLS"
            If System.IO.File.Exists(Registre.GetKeyValueSC("PathBIB") & "Bibliothèque BE-MILLS\version.txt") Then
                MyBIBm.dir_bib = Registre.GetKeyValueSC("PathBIB") & "Bibliothèque BE-MILLS"
            Else
                MyBIBm.dir_bib = Registre.GetKeyValueSC("PathBIB") & "Bibliothèque BE-MILLS\AutoCAD"
            End If
            MyBIBm.fichier_ico = PathLMSC & "BIB\BIBMILLS.ico"
            MyBIBm.fichier_img = PathLMSC & "BIB\\BIBMILLS.jpg"
            MyBIBm.tree_color = Color.LemonChiffon
            ' Must match the CommandMethod name on recharger_XML_MILLS.
            MyBIBm.nom_cmd_recharger_XML = "recharger_XMLm"
        End If
        MyBIBm.config_TV(MyBIBm)

    End Sub

    <CommandMethod("recharger_XMLm")> _
    Public Sub recharger_XML_MILLS()
        If Not MyBIBm Is Nothing Then
            MyBIBm.recharger_XML(True)
        End If
    End Sub

#End Region


End Module
