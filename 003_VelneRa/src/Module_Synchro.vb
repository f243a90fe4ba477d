Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports System.IO
Imports System.Threading
Imports commonSC

Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.GraphicsInterface
Imports System.Net

Public Module Module_Synchro

    ''' <summary>
    ''' Thread that runs thread_suivi_plan; it is started from the synchronisation thread once the
    ''' update checks are done.
    ''' </summary>
    Private monThread As Thread = Nothing
    ''' <summary>
    ''' Background thread started by main_synchro so that the network, process and version checks do
    ''' not block the AutoCAD command line.
    ''' </summary>
    Private monThreadSynchro As Thread = Nothing
    ''' <summary>
    ''' UI synchronisation context captured on the AutoCAD thread. lancer_MAJSC uses it to send the
    ''' quit request back to that thread, because it runs on a worker thread.
    ''' </summary>
    Private contexteUI As SynchronizationContext = Nothing

    <CommandMethod("test_synchro")> _
    Public Sub main_synchro()
        ' The context must be read here, on the thread that runs the command. Read from inside the
        ' worker thread it would not refer to AutoCAD's UI thread.
        contexteUI = SynchronizationContext.Current
        monThreadSynchro = New Thread(AddressOf thread_main_synchro)
        monThreadSynchro.Start()
    End Sub

    Private Sub thread_main_synchro()
        Try
            ' Every check must pass before anything runs: a network must be available, isConnected
            ' must be true, and no process named NomProcessParam may be running. If any check
            ' fails, neither the update prompt nor plan tracking runs.
            If My.Computer.Network.IsAvailable Then
                If isConnected() Then
                    If Process.GetProcessesByName(NomProcessParam).Length = 0 Then

                        ' Two specific Windows account names get their own rules. Every other
                        ' account goes to Case Else.
                        Select Case UCase(Environment.UserName)

                            Case "DUPONTJ"

                                ' For this account, a BIBE update alone triggers the prompt. A
                                ' BIBM update counts only when the PathBIB registry value is not
                                ' "C:\". An Outils update counts only when Path differs from the
                                ' default tools folder.
                                If MAJ.test_version_BIBE() Or (MAJ.test_version_BIBM() And Registre.GetKeyValueSC("PathBIB") <> "C:\") Or (MAJ.test_version_Outils() And Registre.GetKeyValueSC("Path") <> "C:\Bibliothèque BE-Outils\") Then
                                    lancer_MAJSC()
                                End If

                            Case "MARTINL"

                                ' This is the mirror of the previous case: BIBM alone triggers the
                                ' prompt, and BIBE and Outils are gated by the same registry path
                                ' conditions.
                                If MAJ.test_version_BIBM() Or (MAJ.test_version_BIBE() And Registre.GetKeyValueSC("PathBIB") <> "C:\") Or (MAJ.test_version_Outils() And Registre.GetKeyValueSC("Path") <> "C:\Bibliothèque BE-Outils\") Then
                                    lancer_MAJSC()
                                End If

                            Case Else

                                ' The chained If stops at the first version test that returns
                                ' true, so the later tests are not evaluated and lancer_MAJSC is
                                ' called at most once.
                                If MAJ.test_version_BIBE() Then lancer_MAJSC() _
                                    Else If MAJ.test_version_BIBM() Then lancer_MAJSC() _
                                    Else If MAJ.test_version_Outils() Then lancer_MAJSC()

                        End Select

                        ' Plan tracking starts after the Select whether or not an update was
                        ' offered. If the update succeeded, AutoCAD is already being asked to
                        ' quit.
                        monThread = New Thread(AddressOf thread_suivi_plan)
                        monThread.Start()

                    End If
                End If
            End If

        Catch ex As Autodesk.AutoCAD.Runtime.Exception
            affiche_msg_error(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so the MsgBox is shown from that thread. It downloads or copies
    ''' the update archive into the local tools folder, extracts it, launches the updater and then
    ''' asks AutoCAD to quit.
    ''' </summary>
    Public Sub lancer_MAJSC()
        If MsgBox("Une nouvelle mise à jour de Elmero'CAD est disponible !!!" & vbCrLf & "Fermez AutoCAD pour pouvoir effectuer la mise à jour." & vbCrLf & vbCrLf & "Voulez-vous lancer la mise à jour maintenant ?", vbQuestion + vbYesNo, "Mise à jour de Elmero'CAD") = vbYes Then
            Dim majOK As Boolean = False
            Try
                Dim wbC As New Net.WebClient()
                Dim cheminZIPDist As String = MAJ.GetCheminOutilsServeur() & CheminMAJ & NomFichierMAJZIP
                Dim cheminZIPLocal As String = Registre.GetKeyValueSC("Path") & CheminMAJ & NomFichierMAJZIP
                ' The local update folder may not exist on a first install, and both DownloadFile
                ' and File.Copy need the target directory to exist.
                If Not IO.Directory.Exists(IO.Path.GetDirectoryName(cheminZIPLocal)) Then
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(cheminZIPLocal))
                End If
                ' A server path starting with "http" is downloaded with WebClient. Any other path
                ' is treated as a file path and copied directly.
                If cheminZIPDist.Substring(0, 4) = "http" Then
                    If IO.File.Exists(cheminZIPLocal) Then
                        ' When an archive already exists, the download goes to a name suffixed
                        ' with the time of day in milliseconds. The existing archive is only
                        ' overwritten after the download has completed.
                        Dim cheminZIPTempo As String = cheminZIPLocal & Now.TimeOfDay.TotalMilliseconds
                        wbC.DownloadFile(cheminZIPDist, cheminZIPTempo)
                        System.IO.File.Copy(cheminZIPTempo, cheminZIPLocal, True)
                        System.IO.File.Delete(cheminZIPTempo)
                    Else
                        wbC.DownloadFile(cheminZIPDist, cheminZIPLocal)
                    End If
                Else
                    System.IO.File.Copy(cheminZIPDist, cheminZIPLocal, True)
                End If
                ' The archive's last write time is passed along with its path to the extraction
                ' routine.
                MAJ.decompresserFichierZIP(cheminZIPLocal, IO.File.GetLastWriteTimeUtc(cheminZIPLocal))

                ' The updater is started without taking focus, so the AutoCAD prompt stays in
                ' front.
                Shell(Registre.GetKeyValueSC("Path") & CheminMAJ & NomFichierMAJ, vbNormalNoFocus)
                majOK = True

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                affiche_msg_error(ex)
            Catch ex As System.Exception
                ecrire_rapport_erreur("ERREUR : " & ex.Message, "Erreur dans le module 'lancer_MAJSC'")
            End Try

            ' The quit request is only sent when every step above succeeded. Any caught exception
            ' leaves majOK False and AutoCAD open.
            If majOK Then
                If contexteUI IsNot Nothing Then
                    ' Post queues quitter_AutoCAD on the captured UI thread. The active document
                    ' must be driven from that thread, not from this worker.
                    contexteUI.Post(AddressOf quitter_AutoCAD, Nothing)
                Else
                    quitter_AutoCAD(Nothing)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The unused etat parameter gives the method the shape of a SendOrPostCallback, so it can be
    ''' passed to Post.
    ''' </summary>
    Private Sub quitter_AutoCAD(ByVal etat As Object)
        Try
            ' Queues the _quit command followed by Enter on the active document, as if typed by
            ' the user.
            Application.DocumentManager.MdiActiveDocument.SendStringToExecute("_quit" & vbCr, False, False, False)
        Catch ex As System.Exception
            ecrire_rapport_erreur("ERREUR : " & ex.Message, "Erreur dans le module 'quitter_AutoCAD'")
        End Try
    End Sub

    ''' <summary>
    ''' If test_SCAFF is true, the local plan file named by the cheminSC registry value is appended
    ''' to the user's remote "&lt;user&gt; - Plan.xls". If that remote file does not exist yet, the
    ''' local file is copied there instead. In every other case the local file is just deleted.
    ''' </summary>
    Public Sub thread_suivi_plan()
        Dim ficPlanLocal As String = Registre.GetKeyValueSC("cheminSC")
        If test_SCAFF() Then
            Try
                If IO.File.Exists(ficPlanLocal) Then
                    Dim ficPlanDist As String = Dir_Suivi & "Plan\" & Environment.UserName & " - Plan.xls"
                    If IO.File.Exists(ficPlanDist) Then
                        Dim objFSO
                        objFSO = CreateObject("Scripting.FileSystemObject")
                        ' FileSystemObject mode 1 opens for reading and format -2 uses the system
                        ' default. Below, mode 8 opens the remote file for appending and format 0
                        ' writes ASCII.
                        Dim objLocalTextFile = objFSO.OpenTextFile(ficPlanLocal, 1, -2)
                        Try
                            Dim objStream = objFSO.OpenTextFile(ficPlanDist, 8, 0)
                            Try
                                Dim contenu As String = objLocalTextFile.ReadAll
                                objStream.Write(contenu)
                            Finally
                                ' The nested Finally blocks close both text streams even when
                                ' reading or writing fails. The local file can then be deleted on
                                ' a later run.
                                objStream.Close
                            End Try
                        Finally
                            objLocalTextFile.Close
                        End Try
                    Else
                        IO.File.Copy(ficPlanLocal, ficPlanDist)
                    End If
                    ' Deletion happens only after the append or copy succeeded. An exception jumps
                    ' to the Catch and keeps the local file.
                    IO.File.Delete(ficPlanLocal)
                End If
            Catch ex As System.Exception
                ecrire_rapport_erreur("ERREUR : " & ex.Message, "Erreur dans le module 'thread_suivi_plan'")
            End Try
        Else
            Try
                ' Failure to delete is ignored; for example, a missing file is not reported.
                IO.File.Delete(ficPlanLocal)
            Catch
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Builds one message from the inner exception, message, stack trace, target site and help
    ''' link, then shows it in a dialog. A missing inner exception gives an empty string.
    ''' </summary>
    Public Sub affiche_msg_error(ByRef ex As Autodesk.AutoCAD.Runtime.Exception)
        Dim message = "Une erreur s'est produite : " & vbCrLf
        message += "    INNEREXCEPTION: " + If(ex.InnerException Is Nothing, "", ex.InnerException.ToString) + vbCrLf
        message += "    MESSAGE: " + ex.Message + vbCrLf
        message += "    STACKTRACE: " + ex.StackTrace + vbCrLf
        message += "    TARGETSITE: " + ex.TargetSite.ToString + vbCrLf
        message += "    HELPLINK: " + ex.HelpLink
        MsgBox(message, vbInformation, "Erreur")
    End Sub


End Module
