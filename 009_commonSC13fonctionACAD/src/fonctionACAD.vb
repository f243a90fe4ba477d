' Exposes AutoLISP functions that give AutoCAD scripts a licence check result, a key value and two
' temporary file paths. Each Lisp function ignores its argument buffer and passes its result to
' returnACAD, which wraps it as a ResultBuffer. The two path functions also write the path they
' return to the registry through Registre.SetKeyValueSC.
Imports commonSC
Imports Microsoft.Win32
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports System
Imports System.Diagnostics


Public Class fonctionACAD

       '#########################################################################################
       '##            Fonctions de Lisp
       '#########################################################################################
       <LispFunction("TestLicence")>
       Public Shared Function TestLicence(ByVal buff As ResultBuffer) As ResultBuffer
           ' When a process named NomProcessParam is running, the result is true and test_licence
           ' is never called.
           If Process.GetProcessesByName(NomProcessParam).Length > 0 Then
               Return (fonctionACAD.returnACAD(True))
           Else
               Return (fonctionACAD.returnACAD(test_licence()))
           End If
       End Function
       <LispFunction("RegKeySC")>
       Public Shared Function RegKeySC(ByVal buff As ResultBuffer) As ResultBuffer
           Return (fonctionACAD.returnACAD(MyKey))
       End Function

       <LispFunction("get_cheminCSV")>
       Public Shared Function get_cheminCSV(ByVal buff As ResultBuffer) As ResultBuffer
           Dim chemin As String
           ' The path is the Temp environment variable's folder plus FichAtt, and the registry
           ' value is rewritten on every call.
           chemin = Environment.GetEnvironmentVariable("Temp") & "\" & FichAtt
           Registre.SetKeyValueSC("cheminCSV", chemin, RegistryValueKind.String)

           ' Backslashes become forward slashes only in the value sent to Lisp, so the registry
           ' keeps the backslash form.
           Return (fonctionACAD.returnACAD(chemin.Replace("\", "/")))
       End Function
       <LispFunction("get_cheminSC")>
       Public Shared Function get_cheminSC(ByVal buff As ResultBuffer) As ResultBuffer
           Dim chemin As String
           chemin = Environment.GetEnvironmentVariable("Temp") & "\" + FichSuiviServeur
           Registre.SetKeyValueSC("cheminSC", chemin, RegistryValueKind.String)

           Return (fonctionACAD.returnACAD(chemin.Replace("\", "/")))
       End Function


       '#########################################################################################
       '##            Outils pour formater les données en retour à AUTOCAD
       '#########################################################################################
       Public Shared Function returnACAD(ByVal iStr As String) As ResultBuffer
           Dim objResultBuff As New ResultBuffer
           Try
               ' On an AutoCAD runtime exception, the message goes to the active document's editor
               ' and the caller gets Nothing instead of a buffer.
               objResultBuff.Add(New TypedValue(LispDataType.Text, iStr))
               Return (objResultBuff)
           Catch ex As Autodesk.AutoCAD.Runtime.Exception
               Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(ex.Message & vbLf)
               Return (Nothing)
           End Try
       End Function


   End Class
