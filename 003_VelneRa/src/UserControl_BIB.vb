' Provides an AutoCAD palette that browses a block library on disk, previews and inserts its DWG
' files, and searches an XML catalogue of those blocks. config_TV must run first, after the caller
' has set the public fields (library name and folder, icon, default image, colour, reload command
' name); it builds the PaletteSet once and fills the tree from dir_bib\Biblio. The tree and the
' search grid share one area and take turns being visible. Selecting a leaf or a grid row shows a
' preview and writes the block path to the CheminBloc registry value. Previews, insertion and XML
' generation are requested by sending LISP expressions to the active document, while options and
' column widths go through GetKeyValueSC/SetKeyValueSC.
Imports commonSC.Registre

Imports System.Data.SqlClient
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Windows
Imports Autodesk.AutoCAD.Windows.ToolPalette
Imports System.Drawing




Public Class UserControl_BIB
    ''' <summary>
    ''' Catalogue file names, resolved under dir_bib\Biblio; recharger_XML prefers the _perso copy
    ''' when it exists, and MAJ_liste prefers bib_NC_perso over bib_NC.
    ''' </summary>
    Dim file_bib As String = "bib.xml"
    Dim file_bib_perso As String = "bib_perso.xml"
    Dim file_bib_NC As String = "bib_NC.xml"
    Dim file_bib_NC_perso As String = "bib_NC_perso.xml"
    ''' <summary>
    ''' Written under install_path by MAJ_liste and handed to (generer_xml_BIB); it is deleted again
    ''' when no new block is found or the scan fails.
    ''' </summary>
    Dim file_bib_temp As String = "bib_temp.txt"
    ''' <summary>
    ''' Pixel margin used throughout the Resize layout arithmetic.
    ''' </summary>
    Dim marge As Short = 4
    ''' <summary>
    ''' Set by the caller before config_TV, which appends the version text once; it then serves as
    ''' the palette title and as the message box caption.
    ''' </summary>
    Public nom_bib As String
    Public dir_bib As String
    Public fichier_ico As String
    Public fichier_img As String
    Public tree_color As Color
    ''' <summary>
    ''' Written as the second line of the temporary file passed to the XML generation step.
    ''' </summary>
    Public nom_cmd_recharger_XML As String
    Dim install_path As String

    ''' <summary>
    ''' Filled by charger_xml; its table "Bloc" feeds the grid, and the quick update queries
    ''' Tables(0), so a catalogue must be loaded before that update runs.
    ''' </summary>
    Dim ds_BIB As DataSet
    Dim ds_row() As DataRow

    ''' <summary>
    ''' Block names left out of the new-block search, taken from the first line of the NC file and
    ''' split on ';'.
    ''' </summary>
    Dim noms_bloc_imb() As String

    ''' <summary>
    ''' Created only once by config_TV; a non-null value means the palette is already built.
    ''' </summary>
    Dim ps As PaletteSet

    ''' <summary>
    ''' On the first call this builds the palette, adds myCtrl to it, fills the tree, shows the
    ''' default image and applies the colour. Every call, including later ones, then makes the
    ''' palette visible. Errors only produce a message box.
    ''' </summary>
    Public Sub config_TV(ByVal myCtrl As UserControl_BIB)
        Try
            If ps Is Nothing Then
                ' The append sits inside the Nothing guard so that repeated calls do not stack
                ' version numbers; e.g. nom_bib "Blocs" with a first line "Version 3" gives "Blocs
                ' 3".
                nom_bib = nom_bib + " " + lire_version(dir_bib + "\version.txt")
                ':: Create a new palette
                ps = New PaletteSet(nom_bib)

                ':: Set the palette style
                ps.Style = PaletteSetStyles.ShowPropertiesMenu + PaletteSetStyles.ShowAutoHideButton +
                            PaletteSetStyles.ShowCloseButton + PaletteSetStyles.NameEditable
                ps.Opacity = 100
                ps.MinimumSize = New Size(250, 600)
                ps.DockEnabled = DockSides.Left
                ps.Icon = Drawing.Icon.ExtractAssociatedIcon(fichier_ico)

                ':: Add a user control to the palette
                ps.Add(nom_bib, myCtrl)

                maj_nodes()
                afficher_thumbnail(fichier_img)

                ' Couleurs 
                FLP.BackColor = tree_color
                ButtonAngle0.BackColor = tree_color
                ButtonAngle90.BackColor = tree_color
                ButtonAngle180.BackColor = tree_color
                ButtonAngle270.BackColor = tree_color

            End If
            ' This is outside the guard, so running the command again after closing the palette
            ' shows it again without rebuilding it.
            ps.Visible = True
        Catch ex As System.Exception
            MsgBox("Error in Palette command: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the tree and rebuilds it, so a refresh from the context menu does not duplicate
    ''' nodes. Each top-level folder of Biblio becomes a root node, and list_repertoire fills in its
    ''' contents.
    ''' </summary>
    Private Sub maj_nodes()
        Dim nodes_BIBcat As TreeNode
        TV.Nodes.Clear()
        Dim reps As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(dir_bib + "\Biblio")
        If reps.Count > 0 Then
            For x As Short = 0 To reps.Count - 1
                ' The Biblio prefix is stripped from the label; e.g. "D:\lib\Biblio\Vannes" with
                ' dir_bib "D:\lib" becomes "Vannes".
                nodes_BIBcat = TV.Nodes.Add(Replace(reps.Item(x), dir_bib + "\Biblio\", ""))
                ' Couleurs 
                nodes_BIBcat.BackColor = tree_color
                nodes_BIBcat.ForeColor = Color.Black
                list_repertoire(reps.Item(x), nodes_BIBcat)
            Next
        End If
    End Sub
   
    ''' <summary>
    ''' Sends the LISP call (afficher_thumbnail "path") only while the preview box is ticked.
    ''' Backslashes are doubled for the LISP string, so C:\a\b.dwg is sent as "C:\\a\\b.dwg". Any
    ''' error, such as having no active document, is swallowed.
    ''' </summary>
    Private Sub afficher_thumbnail(iChemin As String)
        Try
            If CBApercu1.Checked Then
                Dim cmd As String
                cmd = "(afficher_thumbnail " + Chr(34) + Replace(iChemin, "\", "\\") + Chr(34) + ")"
                ' The second argument (activate) is True here, while insert_bloc passes False; the
                ' command is not echoed.
                Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(cmd + vbCr, True, False, False)
            End If
        Catch
        End Try
    End Sub

    ' Fonction récursive : balaye le répertoire source et remplit l'arborescence
    Private Sub list_repertoire(repertoire As String, Node_Name As TreeNode)
        ' Walks the tree depth first: subfolders are added as children before the DWG files of the
        ' current folder. Leaves carry their full path in Name and use image 2, while folder nodes
        ' keep an empty Name. The selection, double-click and expand/collapse handlers all rely on
        ' this to tell folders from blocks.
        Try

            ' Si sous-répertoire, récursivité
            Dim Reps As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(repertoire)
            Dim tmpnode As TreeNode
            Dim x As Short
            If Reps.Count > 0 Then
                For x = 0 To Reps.Count - 1
                    tmpnode = Node_Name.Nodes.Add(Replace(Reps(x), repertoire + "\", ""))
                    list_repertoire(Reps(x), tmpnode)
                Next
            End If

            ' Ajout des fichiers DWG seulement
            Dim files As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(repertoire)
            Dim leafNode As TreeNode

            For x = 0 To files.Count - 1
                ' The test compares the last three characters and is case-sensitive, so a file
                ' ending in ".DWG" is not listed.
                If Microsoft.VisualBasic.Right(files(x), 3) = "dwg" Then
                    ' Dir returns the bare file name, and Left drops the four characters of
                    ' ".dwg"; e.g. "...\Vanne DN50.dwg" is labelled "Vanne DN50".
                    leafNode = Node_Name.Nodes.Add(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.FileSystem.Dir(files(x)), FileSystem.Dir(files(x)).Length - 4))
                    ' Storing the full path as the key is what lets CMS_selection find this node
                    ' with Nodes.Find.
                    leafNode.Name = files(x)
                    leafNode.ImageIndex = 2
                    leafNode.SelectedImageIndex = 2
                End If
            Next
        Catch e As Autodesk.AutoCAD.Runtime.Exception
            MsgBox("ERREUR : " & e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A node with an empty Name is a folder: it expands, its siblings collapse so only one branch
    ''' stays open, the default image is shown and insertion is disabled. A leaf enables insertion,
    ''' shows its own preview and stores its path in CheminBloc, the same value that
    ''' DGV_SelectionChanged writes.
    ''' </summary>
    Private Sub TV_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TV.AfterSelect
        If TV.SelectedNode.Name = "" Then
            TV.SelectedNode.Expand()
            If e.Node.Level > 0 Then
                ' Siblings are compared by Text, so a sibling that has the same label as the
                ' selected node stays open.
                For x As Short = 0 To e.Node.Parent.GetNodeCount(False) - 1
                    If e.Node.Parent.Nodes(x).Text <> e.Node.Text Then
                        e.Node.Parent.Nodes(x).Collapse(False)
                    End If
                Next
            Else
                ' Root nodes have no Parent, so the siblings are taken from TV.Nodes instead.
                For x As Short = 0 To TV.Nodes.Count - 1
                    If TV.Nodes(x).Text <> e.Node.Text Then
                        TV.Nodes(x).Collapse(False)
                    End If
                Next

            End If
            afficher_thumbnail(fichier_img)
            ButtonInserer.Enabled = False
        Else
            ButtonInserer.Enabled = True
            afficher_thumbnail(TV.SelectedNode.Name)
            SetKeyValueSC("CheminBloc", TV.SelectedNode.Name, Microsoft.Win32.RegistryValueKind.String)
        End If


    End Sub

    Private Sub TV_BeforeCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles TV.BeforeCollapse
        ' Folder icons switch between 0 (closed) and 1 (open); leaves (image 2) and empty folders
        ' keep their icon.
        If e.Node.ImageIndex <> 2 Then
            If e.Node.GetNodeCount(False) > 0 Then
                e.Node.ImageIndex = 0
                e.Node.SelectedImageIndex = 0
            End If
        End If
    End Sub

    Private Sub TV_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles TV.BeforeExpand
        If e.Node.ImageIndex <> 2 Then
            If e.Node.GetNodeCount(False) > 0 Then
                e.Node.ImageIndex = 1
                e.Node.SelectedImageIndex = 1
            End If
        End If
    End Sub

    Private Sub UserControl_BIB_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        ' Asks the LISP side to close the preview when the control is disposed.
        lancer_command("(fermer_thumb_BIB)")
    End Sub

    Private Sub UserControl_BIB_Leave(sender As Object, e As EventArgs) Handles MyBase.Leave
        ' Leaving the control closes the preview in the same way and also hides the control.
        lancer_command("(fermer_thumb_BIB)")
        Me.Hide()
    End Sub

    Private Sub UserControl_BIB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Images are loaded from install_path + "BIB\" with no separator added, so the stored
            ' Path value must end with one.
            install_path = GetKeyValueSC("Path")

            '  Images
            PB_recherche.BackgroundImage = Drawing.Image.FromFile(install_path + "BIB\recherche.png")
            ' The search icon is shared with the menu item; TV_VisibleChanged checks this so that
            ' it never disposes this image.
            CMS_BIB_recherche.Image = PB_recherche.BackgroundImage
            CMS_BIB_inserer.Image = Drawing.Image.FromFile(install_path + "BIB\inserer.png")
            CMS_BIB_MAJ.Image = Drawing.Image.FromFile(install_path + "BIB\MAJ.png")
            CMS_selection.Image = Drawing.Image.FromFile(install_path + "BIB\selection.png")
            CMS_inserer.Image = Drawing.Image.FromFile(install_path + "BIB\inserer.png")
            CMS_MAJ_rapide.Image = Drawing.Image.FromFile(install_path + "BIB\MAJ.png")
            CMS_effacer.Image = Drawing.Image.FromFile(install_path + "BIB\annuler.png")

            ' Options
            CheckBoxNoRotate.Checked = GetKeyValueSC("Rot")
            TextBoxAngle.Text = GetKeyValueSC("RotAng")
            CheckBoxMiroirX.Checked = GetKeyValueSC("MirX")
            CheckBoxMiroirY.Checked = GetKeyValueSC("MirY")
            CheckBoxMiroirZ.Checked = GetKeyValueSC("MirZ")
            CheckBoxInsertMultiple.Checked = GetKeyValueSC("InserMult")
            CBApercu1.Checked = GetKeyValueSC("Apercu")

            ' Afficher options
            If Not CBool(GetKeyValueSC("AfficherOption")) Then
                Call afficher_option(False)
            End If

        Catch ex As System.Exception
            MsgBox("ERREUR : " + ex.Message, MsgBoxStyle.OkOnly, "Erreur dans le module 'UserControl_BIB_Load'")
        End Try
    End Sub

    ''' <summary>
    ''' Lays the controls out from the current size; e.g. a width of 300 with marge 4 gives w = 296
    ''' for the tree and the search panel. The option rows stack at full width below 250 px of FLP,
    ''' use two columns below 500 px, and use four columns otherwise.
    ''' </summary>
    Private Sub UserControl_BIB_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        Dim optionwidth As Short = 100

        ' Réajuster les dimensions en fonction de la hauteur et la largeur du usercontrol
        Dim w As Integer = Me.Size.Width - marge
        Dim h As Integer = Me.Size.Height

        GBOption.Top = h - GBOption.Height - marge
        TV.Width = w
        TLP_recherche.Width = w
        ' Keeps the row-count label at the right edge of the grid, allowing for horizontal
        ' scrolling.
        L_nb_ligne.Left = w - L_nb_ligne.Width - DGV.HorizontalScrollingOffset - 20 - marge
        ButtonInserer.Width = w - ButtonInserer.Left - marge
        ButtonInserer.Top = h - ButtonInserer.Height - marge
        ' The tree extends down to just above the insert button.
        TV.Height = ButtonInserer.Top - marge

        PBOptionAfficher.Top = h - PBOptionAfficher.Height - marge / 2
        CBApercu2.Top = PBOptionAfficher.Top

        ' e.g. an FLP width of 400 gives TLP1 = 100 - 2 = 98, TLP2 = 400 - 100 - 2 = 298, and TLP3
        ' = TLP4 = 200 - 2 = 198.
        If FLP.Width < 250 Then
            TLP1.Width = FLP.Width - marge
            TLP2.Width = FLP.Width - marge
            TLP3.Width = FLP.Width - marge
            TLP4.Width = FLP.Width - marge
        ElseIf FLP.Width < 500 Then
            TLP1.Width = optionwidth - marge / 2
            TLP2.Width = FLP.Width - optionwidth - marge / 2
            TLP3.Width = FLP.Width / 2 - marge / 2
            TLP4.Width = FLP.Width / 2 - marge / 2
        Else
            TLP1.Width = optionwidth - marge / 4
            ' With an FLP width of 600: (600 - 100) / 3 - 1 = 165.67, which rounds to 166 when
            ' assigned to Width.
            TLP2.Width = (FLP.Width - optionwidth) / 3 - marge / 4
            TLP3.Width = TLP2.Width
            TLP4.Width = TLP2.Width
        End If

        ' The dropdown list is never narrower than 150 px.
        CB_recherche.DropDownWidth = System.Math.Max(150, CB_recherche.Width)

    End Sub

    Private Sub TV_Resize(sender As Object, e As EventArgs) Handles TV.Resize
        ' The search panel matches the tree height, so either view fills the same space when they
        ' are swapped.
        TLP_recherche.Height = TV.Height
        L_nb_ligne.Top = TLP_recherche.Height - L_nb_ligne.Height - DGV.VerticalScrollingOffset - 16 - marge
        PB_recherche.Top = TV.Height - PB_recherche.Height - 16 - marge
    End Sub

    ' Ajout des options d'insertion

    Private Sub CheckBoxNoRotate_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxNoRotate.CheckedChanged

        ' The angle buttons and the text box are enabled only while this box is checked; its state
        ' is saved as "Rot".
        Dim _enabled As Boolean = CheckBoxNoRotate.Checked
        ButtonAngle0.Enabled = _enabled
        ButtonAngle90.Enabled = _enabled
        ButtonAngle180.Enabled = _enabled
        ButtonAngle270.Enabled = _enabled
        TextBoxAngle.Enabled = _enabled

        SetKeyValueSC("Rot", CheckBoxNoRotate.Checked, Microsoft.Win32.RegistryValueKind.Unknown)
    End Sub

    ''' <summary>
    ''' Holds the angle text captured when the box gains focus; each change passes it to
    ''' test_numeric_TB together with the text box.
    ''' </summary>
    Private save_text As String

    Private Sub TextBoxAngle_Enter(sender As Object, e As EventArgs) Handles TextBoxAngle.Enter
        save_text = TextBoxAngle.Text
        test_numeric_TB(TextBoxAngle, save_text)
    End Sub

    Private Sub TextBoxAngle_TextChanged(sender As Object, e As EventArgs) Handles TextBoxAngle.TextChanged
        test_numeric_TB(TextBoxAngle, save_text)
        ' Saved on every change after test_numeric_TB has run, so the angle buttons below are
        ' persisted through this handler as well.
        SetKeyValueSC("RotAng", TextBoxAngle.Text, Microsoft.Win32.RegistryValueKind.String)

    End Sub

    Private Sub CheckBoxMiroirX_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMiroirX.CheckedChanged
        SetKeyValueSC("MirX", CheckBoxMiroirX.Checked, Microsoft.Win32.RegistryValueKind.Unknown)
    End Sub

    Private Sub CheckBoxMiroirY_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMiroirY.CheckedChanged
        SetKeyValueSC("MirY", CheckBoxMiroirY.Checked, Microsoft.Win32.RegistryValueKind.Unknown)
    End Sub

    Private Sub CheckBoxMiroirZ_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMiroirZ.CheckedChanged
        SetKeyValueSC("MirZ", CheckBoxMiroirZ.Checked, Microsoft.Win32.RegistryValueKind.Unknown)
    End Sub

    Private Sub CheckBoxInsertMultiple_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInsertMultiple.CheckedChanged
        SetKeyValueSC("InserMult", CheckBoxInsertMultiple.Checked, Microsoft.Win32.RegistryValueKind.Unknown)
    End Sub

    ''' <summary>
    ''' Queues (lancer_insert_BIB) without activating the document; the command string itself
    ''' carries no block path.
    ''' </summary>
    Private Sub insert_bloc()
        Dim cmd As String
        cmd = "(lancer_insert_BIB)"
        Core.Application.DocumentManager.MdiActiveDocument.SendStringToExecute(cmd + vbCr, False, False, False)
    End Sub

    Private Sub ButtonInserer_Click(sender As Object, e As EventArgs) Handles ButtonInserer.Click
        insert_bloc()
    End Sub

    Private Sub ButtonAngle0_Click(sender As Object, e As EventArgs) Handles ButtonAngle0.Click
        ' Preset angle buttons only set the text; TextChanged then validates and saves it.
        TextBoxAngle.Text = "0"
    End Sub

    Private Sub ButtonAngle90_Click(sender As Object, e As EventArgs) Handles ButtonAngle90.Click
        TextBoxAngle.Text = "90"
    End Sub

    Private Sub ButtonAngle180_Click(sender As Object, e As EventArgs) Handles ButtonAngle180.Click
        TextBoxAngle.Text = "180"
    End Sub

    Private Sub ButtonAngle270_Click(sender As Object, e As EventArgs) Handles ButtonAngle270.Click
        TextBoxAngle.Text = "270"
    End Sub

    ''' <summary>
    ''' Returns the first line of the file with "Version " removed, so "Version 2.3" gives "2.3". A
    ''' missing file, or any read error, returns "Version inconnue".
    ''' </summary>
    Public Function lire_version(iChemin As String) As String
        Try
            If IO.File.Exists(iChemin) Then
                Dim monStreamReader As New IO.StreamReader(iChemin)
                Dim Str As String
                Str = monStreamReader.ReadLine
                lire_version = Replace(Str, "Version ", "")
                monStreamReader.Close()
            Else
                lire_version = "Version inconnue"
            End If
        Catch ex As System.Exception
            lire_version = "Version inconnue"
        End Try
    End Function

    Private Sub TV_DoubleClick(sender As Object, e As EventArgs) Handles TV.DoubleClick
        ' Only leaves, which have a non-empty Name, are inserted from the tree; folders are
        ' ignored.
        If TV.SelectedNode IsNot Nothing AndAlso TV.SelectedNode.Name <> "" Then
            insert_bloc()
        End If
    End Sub

    Private Sub TV_MouseDown(sender As Object, e As MouseEventArgs) Handles TV.MouseDown
        ' The context menu is shown first and then moved to the screen position of the cursor.
        If MouseButtons = Windows.Forms.MouseButtons.Right Then
            CMS_BIB.Show()
            CMS_BIB.Left = MousePosition.X
            CMS_BIB.Top = MousePosition.Y
        End If
    End Sub

    Private Sub CMS_BIB_inserer_Click(sender As Object, e As EventArgs) Handles CMS_BIB_inserer.Click
        If TV.SelectedNode IsNot Nothing AndAlso TV.SelectedNode.Name <> "" Then
            insert_bloc()
        End If
    End Sub

    Private Sub CMS_BIB_MAJ_Click(sender As Object, e As EventArgs) Handles CMS_BIB_MAJ.Click
        ' Re-scans the folders into the tree only; the XML catalogue is not touched.
        maj_nodes()
        MsgBox("Mise à jour de la BIB effectuée.", vbInformation, "BIB")
    End Sub

    Private Sub CMS_BIB_recherche_Click(sender As Object, e As EventArgs) Handles CMS_BIB_recherche.Click
        PB_recherche_Click()
    End Sub

    ' Affichage des options
    Private Sub PBOptionMasquer_Click(sender As Object, e As EventArgs) Handles PBOptionMasquer.Click
        Call afficher_option(False)
    End Sub
    Private Sub PBOptionAfficher_Click(sender As Object, e As EventArgs) Handles PBOptionAfficher.Click
        Call afficher_option(True)
    End Sub

    ''' <summary>
    ''' Shows or hides the option group and gives its space to the tree and the button, or takes it
    ''' back. The shift uses delta = GBOption.Height - PBOptionAfficher.Height; e.g. with 120 and
    ''' 20, hiding adds 100 to TV.Height and moves the button down 100, and showing reverses this.
    ''' Because the change is relative, calls must alternate between True and False. The state is
    ''' persisted.
    ''' </summary>
    Private Sub afficher_option(ByVal iOption As Boolean)

        GBOption.Visible = iOption
        PBOptionAfficher.Visible = Not iOption
        CBApercu2.Visible = PBOptionAfficher.Visible

        Dim _delta As Integer = GBOption.Height - PBOptionAfficher.Height
        If iOption Then
            _delta = -_delta
        End If

        ButtonInserer.Height = ButtonInserer.Height - _delta
        ButtonInserer.Top = ButtonInserer.Top + _delta
        TV.Height = TV.Height + _delta

        SetKeyValueSC("AfficherOption", iOption, Microsoft.Win32.RegistryValueKind.Unknown)
    End Sub

    ' Aperçu
    Private Sub CBApercu1_CheckedChanged(sender As Object, e As EventArgs) Handles CBApercu1.CheckedChanged
        ' When ticked, this previews the selected leaf, or the default image for a folder. The
        ' inner Try falls back to the default image when no node is selected. Unticking closes the
        ' preview. The two preview boxes mirror each other, and the loop stops because
        ' CheckedChanged fires only when the value actually changes.
        Try
            If CBApercu1.Checked Then
                Try
                    If TV.SelectedNode.Name = "" Then
                        afficher_thumbnail(fichier_img)
                    Else
                        afficher_thumbnail(TV.SelectedNode.Name)
                    End If
                Catch
                    afficher_thumbnail(fichier_img)
                End Try
            Else
                lancer_command("(fermer_thumb_BIB)")
            End If
            CBApercu2.Checked = CBApercu1.Checked
            SetKeyValueSC("Apercu", CBApercu1.Checked, Microsoft.Win32.RegistryValueKind.Unknown)
        Catch
        End Try
    End Sub

    Private Sub CBApercu2_CheckedChanged(sender As Object, e As EventArgs) Handles CBApercu2.CheckedChanged
        CBApercu1.Checked = CBApercu2.Checked
    End Sub

    ' Recherche de bloc

    Private Sub PB_recherche_Click() Handles PB_recherche.Click
        ' Toggles between the tree and the search panel. TV_VisibleChanged has already flipped
        ' TLP_recherche by the time the next line reads it, so the catalogue is loaded lazily, and
        ' only on the first display.
        TV.Visible = Not TV.Visible
        If TLP_recherche.Visible Then
            If DGV.DataSource Is Nothing Then
                recharger_XML()
            End If
        End If
    End Sub

    Private Sub TV_VisibleChanged(sender As Object, e As EventArgs) Handles TV.VisibleChanged
        ' Keeps the tree and the search panel mutually exclusive and swaps the toggle icon. The
        ' previous image is disposed unless it is the one shared with the search menu item.
        TLP_recherche.Visible = Not TV.Visible
        L_nb_ligne.Visible = TLP_recherche.Visible
        Dim _ancienne As Drawing.Image = PB_recherche.BackgroundImage
        If TV.Visible Then
            PB_recherche.BackgroundImage = Drawing.Image.FromFile(install_path + "BIB\recherche.png")
        Else
            PB_recherche.BackgroundImage = Drawing.Image.FromFile(install_path + "BIB\dossier.png")
        End If
        If _ancienne IsNot Nothing AndAlso _ancienne IsNot CMS_BIB_recherche.Image Then
            _ancienne.Dispose()
        End If
    End Sub

    ' Recharge la liste des blocs en cas de changements
    Public Sub recharger_XML(Optional ByVal iMsg As Boolean = False)
        ' Chooses which catalogue to load. With only the master file, the master is loaded. With
        ' only the perso copy, the perso copy is loaded. When both exist and the master is newer,
        ' the master is loaded and the user is asked whether to overwrite the perso copy and run a
        ' quick update. Otherwise the perso copy is loaded. If neither file exists, charger_xml
        ' offers to create the catalogue.
        Dim _ok As Boolean = True
        Try
            Dim _chemin1 As String = dir_bib + "\Biblio\" + file_bib
            Dim _chemin2 As String = dir_bib + "\Biblio\" + file_bib_perso
            If IO.File.Exists(_chemin2) Then
                If IO.File.Exists(_chemin1) Then
                    With My.Computer.FileSystem
                        If .GetFileInfo(_chemin1).LastWriteTime > .GetFileInfo(_chemin2).LastWriteTime Then
                            _ok = charger_xml(_chemin1)
                            Dim _msgr As MsgBoxResult = MsgBox("La liste des blocs a été modifiée, voulez-vous la mettre à jour ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, nom_bib)
                            If _msgr = MsgBoxResult.Yes Then
                                ' The quick update that follows compares against ds_BIB, which was
                                ' just loaded from the master file.
                                IO.File.Copy(_chemin1, _chemin2, True)
                                MAJ_liste(False)
                            End If
                        Else
                            _ok = charger_xml(_chemin2)
                        End If
                    End With
                Else
                    _ok = charger_xml(_chemin2)
                End If
            Else
                _ok = charger_xml(_chemin1)
            End If

        Catch ex As System.Exception
            _ok = False
            MsgBox("Error in recharger_XML: " & ex.Message)
        End Try
        ' The cursor is reset whatever the outcome; the success message appears only when
        ' requested and when loading did not fail.
        Cursor = Cursors.Default
        If iMsg AndAlso _ok Then
            MsgBox("Mise à jour des blocs terminée avec succès.", vbInformation, nom_bib)
        End If
    End Sub

    ''' <summary>
    ''' Reads the XML into a new DataSet, binds the grid to table "Bloc", resets the search mode,
    ''' updates the count and restores each column width from "BIB_larg_col_&lt;name&gt;", or 50 if
    ''' that read fails. A missing file leads to an offer to run a full update instead. The function
    ''' returns False only on an exception; declining the offer still returns True.
    ''' </summary>
    Private Function charger_xml(iFichier As String) As Boolean
        Try
            If IO.File.Exists(iFichier) Then
                Cursor = Cursors.WaitCursor
                ' données
                ds_BIB = New DataSet
                ds_BIB.ReadXml(iFichier)

                ' Rechargement du DGV
                DGV.DataSource = ds_BIB
                DGV.DataMember = "Bloc"

                ' Remplissage ds_Row
                ds_row = ds_BIB.Tables(0).Select("Nom = '*'")
                ' When the index actually changes, CB_recherche_SelectedIndexChanged reruns the
                ' filter in "contains" mode.
                CB_recherche.SelectedIndex = 0

                MAJ_nb_blocs()

                ' Largeur des colonnes
                For Each dgvc As DataGridViewColumn In DGV.Columns
                    Try
                        ' Each width assigned here raises DGV_ColumnWidthChanged, which writes the
                        ' value back.
                        dgvc.Width = GetKeyValueSC("BIB_larg_col_" + dgvc.Name)
                    Catch
                        dgvc.Width = 50
                    End Try
                Next
                Cursor = Cursors.Default

            Else
                Dim _msgr As MsgBoxResult = MsgBox("La liste des blocs n'existe pas, voulez-vous la créer ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, nom_bib)
                If _msgr = MsgBoxResult.Yes Then
                    ' 1) recherche puis maj xml
                    MAJ_liste(True, True)
                End If
            End If
        Catch ex As System.Exception
            MsgBox("Error in charger_xml: " & ex.Message)
            Return False
        End Try
        Return True
    End Function

    Private Sub DGV_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles DGV.ColumnWidthChanged
        ' Widths are stored as DWord values, the same values charger_xml reads back.
        SetKeyValueSC("BIB_larg_col_" + e.Column.Name, e.Column.Width.ToString(), Microsoft.Win32.RegistryValueKind.DWord)
    End Sub

    ' Recherche de blocs non présents dans la biblio
    Private Sub MAJ_liste(Optional ByVal iMsgBox As Boolean = True, Optional ByVal iMAJ_complete As Boolean = False)

        ' Writes the temporary file: three header lines (Biblio folder, reload command name,
        ' "True" or "False" for a full update), then two lines for each new block. If at least one
        ' block was written, (generer_xml_BIB) is launched and the file and the wait cursor are
        ' left as they are. Otherwise the file is deleted and the cursor reset. A scan error also
        ' deletes the file.
        Cursor = Cursors.WaitCursor

        ' Lecture de la liste des blocs NC
        Dim _chemin As String = dir_bib + "\Biblio\" + file_bib_NC_perso
        ' The per-user NC list takes precedence. When neither list exists, a one-element
        ' placeholder array is used so that Array.IndexOf still has a non-null array to search.
        If Not IO.File.Exists(_chemin) Then
            _chemin = dir_bib + "\Biblio\" + file_bib_NC
            If Not IO.File.Exists(_chemin) Then
                noms_bloc_imb = Split("tableau vide", ";", Compare:=vbBinaryCompare)
                GoTo parcours
            End If
        End If

        Dim monStreamReader As New System.IO.StreamReader(New System.IO.FileStream(_chemin, IO.FileMode.Open, IO.FileAccess.Read), System.Text.Encoding.Default)
        ' Only the first line is read; e.g. "Cartouche;Logo" excludes those two names, matched
        ' with exact case.
        noms_bloc_imb = Split(monStreamReader.ReadLine, ";", Compare:=vbBinaryCompare)
        monStreamReader.Close()

parcours:

        Dim _nv_bloc As Boolean = False

        ' Preparation du fichier de sauvegarde
        Dim _filepath As String = install_path + file_bib_temp
        Dim _sw As New IO.StreamWriter(_filepath, False, System.Text.Encoding.Default)

        Try
            ' Envoi du chemin du répertoire biblio et du nom de la commande recharger XML
            _sw.WriteLine(dir_bib + "\Biblio")
            _sw.WriteLine(nom_cmd_recharger_XML)
            ' Envoi le type de recherche (MAJ complete ou rapide)
            _sw.WriteLine(iMAJ_complete)

            ' Parcours de l'arboressence à la recherche des blocs
            Dim reps As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(dir_bib + "\Biblio")
            If reps.Count > 0 Then
                For x As Short = 0 To reps.Count - 1
                    list_repertoire_recherche(reps.Item(x), Replace(reps.Item(x), dir_bib + "\Biblio\", ""), iMAJ_complete, _sw, _nv_bloc)
                Next
            End If
        Catch ex As System.Exception
            _sw.Close()
            IO.File.Delete(_filepath)
            Cursor = Cursors.Default
            MsgBox("Error in MAJ_liste: " & ex.Message)
            Exit Sub
        End Try
        _sw.Close()

        If _nv_bloc Then
            lancer_command("(generer_xml_BIB)")
        Else
            IO.File.Delete(_filepath)
            Cursor = Cursors.Default
            If iMsgBox Then
                MsgBox("Aucun nouveau bloc trouvé.", vbInformation, "Recherche blocs")
            End If
        End If
    End Sub

    ' Fonction récursive : balaye le répertoire source et écrit les nouveaux blocs trouvés
    Private Sub list_repertoire_recherche(repertoire As String, Node_Name As String, iMAJ_complete As Boolean, ByRef iSW As IO.StreamWriter, ByRef iNv_bloc As Boolean)

        ' Eviter les répertoire de travail, etc
        If repertoire.ToUpper.Contains("TRAVAIL") Then
            ' The check runs on the whole upper-cased path, so a folder is skipped, together with
            ' all its subfolders, whenever TRAVAIL appears anywhere in its path, even inside a
            ' longer word.
            Exit Sub
        End If
        If repertoire.ToUpper.Contains("(NE PAS UTILISER)") Then
            Exit Sub
        End If

        ' Uses the same depth-first walk as list_repertoire. The writer and the found flag are
        ' passed ByRef through every level, and the flag is only ever set to True.
        Try

            ' Si sous-répertoire, récursivité
            Dim Reps As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(repertoire)
            Dim x As Short
            If Reps.Count > 0 Then
                For x = 0 To Reps.Count - 1
                    list_repertoire_recherche(Reps(x), Replace(Reps(x), repertoire + "\", ""), iMAJ_complete, iSW, iNv_bloc)
                Next
            End If

            ' Ajout des fichiers DWG seulement
            Dim files As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(repertoire)
            Dim _nom_sans_ext As String
            Dim _chemin_rel As String
            Dim _compare As Boolean

            For x = 0 To files.Count - 1
                If Microsoft.VisualBasic.Right(files(x), 3) = "dwg" Then
                    _nom_sans_ext = Microsoft.VisualBasic.Left(Microsoft.VisualBasic.FileSystem.Dir(files(x)), FileSystem.Dir(files(x)).Length - 4)
                    ' Names found in the NC list are skipped in both modes.
                    _compare = Not (Array.IndexOf(noms_bloc_imb, _nom_sans_ext) >= 0)
                    If _compare Then
                        ' e.g. "D:\lib\Biblio\Vannes\Inox" becomes "Vannes\Inox"; the same
                        ' relative folder is rebuilt by DGV_chemin_bloc.
                        _chemin_rel = Replace(repertoire, dir_bib + "\Biblio\", "")
                        ' A full update writes every DWG that is not excluded. A quick update
                        ' writes only names absent from the loaded catalogue, with quotes doubled
                        ' for the filter, so "L'angle" is queried as 'L''angle'.
                        If iMAJ_complete Then
                        Else
                            ds_row = ds_BIB.Tables(0).Select("Nom = '" + Replace(_nom_sans_ext, "'", "''") + "'")
                            If ds_row.Length <> 0 Then
                                GoTo _next
                            End If

                        End If
                        iNv_bloc = True
                        ' Each block takes two lines: the relative folder, then the name without
                        ' its extension.
                        iSW.WriteLine(_chemin_rel)
                        iSW.WriteLine(_nom_sans_ext)
                    End If
                End If
_next:
            Next
        Catch e As Autodesk.AutoCAD.Runtime.Exception
            MsgBox("ERREUR : " & e.Message)
        End Try
    End Sub
    ' --- Actions diverses ---

    Private Sub MAJ_nb_blocs()
        ' The label reads "bloc" for a count of 0 or 1 and "blocs" above that.
        If DGV.RowCount > 1 Then
            L_nb_ligne.Text = CStr(DGV.RowCount) + " blocs"
        Else
            L_nb_ligne.Text = CStr(DGV.RowCount) + " bloc"
        End If
    End Sub
    ' Rechercher après saisie
    Private Sub champs_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tb_designation.KeyUp, tb_code.KeyUp, tb_nom.KeyUp, tb_type.KeyUp, tb_chemin.KeyUp
        ' Shared by the five search fields: a non-empty field is tinted green, and the filter
        ' reruns on every key release.
        Try
            If sender.Text = "" Then
                sender.BackColor = SystemColors.Window
            Else
                sender.BackColor = Color.FromArgb(219, 255, 219)
            End If
            MAJ_recherche()
        Catch ex As System.Exception
            MsgBox("Error in champs_KeyUp: " & ex.Message)
        End Try
    End Sub

    ' Rechercher au changement
    Private Sub CB_recherche_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_recherche.SelectedIndexChanged
        MAJ_recherche()
    End Sub

    Private Sub MAJ_recherche()
        Try
            ' Runs only while the search panel is shown. Column widths are captured before the
            ' DataSource is replaced and reapplied afterwards. The filter starts with "1=1" so
            ' each field clause can begin with " AND"; e.g. only tb_nom = "vis" gives "1=1 AND
            ' (Nom LIKE '%vis%')".
            If TLP_recherche.Visible Then

                ' The array has ColumnCount + 1 slots, and the restore loop stops at UBound - 1,
                ' so it covers exactly the columns.
                Dim dgvWidth(DGV.ColumnCount) As Short
                For x As Short = 0 To DGV.ColumnCount - 1
                    dgvWidth(x) = DGV.Columns(x).Width
                Next

                Dim Requete As String
                Requete = "1=1"
                Requete &= mise_en_forme_requete(tb_nom, "Nom")
                Requete &= mise_en_forme_requete(tb_code, "Code")
                Requete &= mise_en_forme_requete(tb_designation, "Designation")
                Requete &= mise_en_forme_requete(tb_type, "Type")
                Requete &= mise_en_forme_requete(tb_chemin, "Chemin")
                DGV.DataSource = fctRecherche(ds_BIB, "Bloc", "Nom ASC", Requete)

                CMS_effacer.Visible = True
                CMS_Separateur2.Visible = True

                For x As Short = 0 To UBound(dgvWidth) - 1
                    DGV.Columns(x).Width = dgvWidth(x)
                Next

            End If

        Catch ex As System.Exception
            MsgBox("Error in MAJ_recherche: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one field clause. A single leading or trailing ';' is removed so that no empty '%%'
    ''' alternative matches everything. Inside the text, ';' separates OR alternatives, while e, é,
    ''' è, ê, ë, * and % all become split points joined by AND. In mode 0, "vis;clou" on Nom gives "
    ''' AND (Nom LIKE '%vis%' OR Nom LIKE '%clou%')". Modes 1 to 3 differ only at the outer ends of
    ''' the pattern.
    ''' </summary>
    Private Function mise_en_forme_requete(ByRef itb As TextBox, ByRef iNom_Champ As String)

        If Not itb.Text = "" Then

            Dim iSearch_source As String = itb.Text
            If Microsoft.VisualBasic.Left(iSearch_source, 1) = ";" Then
                iSearch_source = iSearch_source.Substring(1, iSearch_source.Length - 1)
            End If
            If Microsoft.VisualBasic.Right(iSearch_source, 1) = ";" Then
                iSearch_source = iSearch_source.Substring(0, iSearch_source.Length - 1)
            End If

            iSearch_source = Replace(iSearch_source, "'", "''")
            iSearch_source = Replace(Replace(Replace(Replace(Replace(iSearch_source, "e", "&"), "é", "&"), "è", "&"), "ê", "&"), "ë", "&")
            iSearch_source = Replace(iSearch_source, "*", "&")
            iSearch_source = iSearch_source.Replace("%", "&")

            iNom_Champ += " LIKE "

            Select Case CB_recherche.SelectedIndex
                Case 0 ' Contenant
                    Return " AND (" + iNom_Champ + "'%" + Replace(Replace(iSearch_source, ";", "%' OR " + iNom_Champ + "'%"), "&", "%' AND " + iNom_Champ + "'%") + "%')"
                Case 1 ' Commençant par
                    Return " AND (" + iNom_Champ + "'" + Replace(Replace(iSearch_source, ";", "%' OR " + iNom_Champ + "'%"), "&", "%' AND " + iNom_Champ + "'%") + "%')"
                Case 2 ' Terminant par
                    Return " AND (" + iNom_Champ + "'%" + Replace(Replace(iSearch_source, ";", "%' OR " + iNom_Champ + "'%"), "&", "%' AND " + iNom_Champ + "'%") + "')"
                Case 3 ' Correspondance exacte
                    Return " AND (" + iNom_Champ + "'" + Replace(Replace(iSearch_source, ";", "%' OR " + iNom_Champ + "'%"), "&", "%' AND " + iNom_Champ + "'%") + "')"
            End Select

        End If

        ' An empty field, or an index outside 0 to 3, adds nothing to the filter.
        Return ""

    End Function

    ''' <summary>
    ''' Returns a DataView over the named table with the given sort and filter. Sort is set before
    ''' RowFilter, so if the filter raises an error the view still sorts but shows every row.
    ''' </summary>
    Function fctRecherche(objDataSet As DataSet, ByVal strNomTable As String, ByVal strChampASCDESC As String, ByVal strFiltre As String)

        Dim objDataView As New DataView
        Try
            With objDataView
                .Table = objDataSet.Tables(strNomTable)
                .Sort = strChampASCDESC
                .RowFilter = strFiltre
            End With

        Catch ex As System.Exception
            MsgBox("Error in fctRecherche: " & ex.Message)
        End Try

        Return objDataView

    End Function
   
    ' Sélectionner bloc 
    Private Sub CMS_selection_Click(sender As Object, e As EventArgs) Handles CMS_selection.Click
        ' Looks up the tree node whose key equals the full path built from the selected row, then
        ' switches back to the tree view whether or not the node was found.
        Dim _tvn() As TreeNode = TV.Nodes.Find(DGV_chemin_bloc(), True)
        If Not _tvn Is Nothing AndAlso _tvn.Length > 0 Then
            TV.SelectedNode = _tvn(0)
            TV.Focus()
        Else
            MsgBox("Bloc non trouvé")
        End If
        TV.Visible = Not TV.Visible
    End Sub
    Private Sub CMS_inserer_Click(sender As Object, e As EventArgs) Handles CMS_inserer.Click
        insert_bloc()
    End Sub
    Private Sub DGV_DoubleClick(sender As Object, e As EventArgs) Handles DGV.DoubleClick
        ' Inserts from the grid without checking the row, unlike the tree double-click.
        insert_bloc()
    End Sub
    Private Sub CMS_MAJ_rapide_Click(sender As Object, e As EventArgs) Handles CMS_MAJ_rapide.Click
        ' Quick update: only blocks absent from the catalogue, with a message if none are found.
        MAJ_liste()
    End Sub
    Private Sub CMS_MAJ_complete_Click(sender As Object, e As EventArgs) Handles CMS_MAJ_complete.Click
        ' Full update: every block that is not excluded.
        MAJ_liste(True, True)
    End Sub
   
    ''' <summary>
    ''' Clears and untints the five fields and hides the clear items; the rerun filter is then
    ''' "1=1", which shows every row.
    ''' </summary>
    Private Sub CMS_effacer_Click(sender As Object, e As EventArgs) Handles CMS_effacer.Click
        Dim listetb() As TextBox
        listetb = New TextBox() {tb_nom, tb_code, tb_designation, tb_type, tb_chemin}

        For Each tb As TextBox In listetb
            tb.Text = ""
            tb.BackColor = SystemColors.Window
        Next

        CMS_effacer.Visible = False
        CMS_Separateur2.Visible = False

        MAJ_recherche()
    End Sub

    Private Function DGV_chemin_bloc() As String
        ' Retourne le chemin/nom du bloc de la ligne sélectionnée du DataGridView
        Dim i As Integer
        ' Uses the first selected row and raises an error when none is selected;
        ' DGV_SelectionChanged swallows that error.
        i = DGV.SelectedRows(0).Index
        ' Rebuilds the same full path that list_repertoire stores as a node Name; e.g. Chemin
        ' "Vannes\Inox" and Nom "V50" give dir_bib\Biblio\Vannes\Inox\V50.dwg.
        Return dir_bib + "\Biblio\" & DGV(DGV.Columns("Chemin").Index, i).Value & "\" & DGV(DGV.Columns("Nom").Index, i).Value & ".dwg"
    End Function

    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        ' Previews the row's block and stores its path in CheminBloc, as selecting a tree leaf
        ' does.
        Try
            Dim chemin_bloc As String
            chemin_bloc = DGV_chemin_bloc()
            afficher_thumbnail(chemin_bloc)
            SetKeyValueSC("CheminBloc", chemin_bloc, Microsoft.Win32.RegistryValueKind.String)
        Catch
        End Try
    End Sub

    

    Private Sub UserControl_BIB_CursorChanged(sender As Object, e As EventArgs) Handles MyBase.CursorChanged
        ' The grid shows the wait cursor while the control is busy, and a hand cursor otherwise.
        If Cursor = Cursors.WaitCursor Then
            DGV.Cursor = Cursors.WaitCursor
        Else
            DGV.Cursor = Cursors.Hand
        End If
    End Sub

End Class
