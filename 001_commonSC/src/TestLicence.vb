Imports Microsoft.Win32
Imports commonSC.Registre
Imports System.Environment


Partial Public Class TestLicence

	''' <summary>
	''' Holds the dash-separated groups of the machine-wide "Serial" value. test_Serial fills it,
	''' and get_Register and get_Requete read it afterwards, so test_Serial has to run before either
	''' of them.
	''' </summary>
	Public Shared mySerial As Array
	''' <summary>
	''' These are two-digit fields cut out of the serial by test_Serial, and myDD is the hexadecimal
	''' volume serial written by search_DD. Because all of them are shared, every call overwrites
	''' them.
	''' </summary>
	Public Shared myClient As String, myLicence As String, myDD As String, myVersion_SC As String, myJour As String, myMois As String, myNum As String

	''' <summary>
	''' Native volume query. search_DD reads only the volume serial number from it, and the name
	''' buffers just satisfy the signature.
	''' </summary>
	<System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetVolumeInformation")> _
	Public Shared Function GetVolumeInformation(ByVal PathName As String, ByVal VolumeNameBuffer As System.Text.StringBuilder, ByVal VolumeNameSize As UInt32, ByRef VolumeSerialNumber As UInt32, ByRef MaximumComponentLength As UInt32, ByRef FileSystemFlags As UInt32, ByVal FileSystemNameBuffer As System.Text.StringBuilder, ByVal FileSystemNameSize As UInt32) As Boolean
	End Function

	''' <summary>
	''' The checks run in order: installation flag, then serial, then the demo or registration
	''' branch. Any exception shows its message and returns False.
	''' </summary>
	Public Shared Function test_licence() As Boolean
		Try

			test_licence = False

			If test_TI() Then

				If test_Serial() Then
					' The all-zero serial is a demo. It is allowed while fewer than 30 days have
					' passed since installation, for example 23 days used leaves "7 jour(s)".
					If GetKeyValueLMSC("Serial") = "0000-000000-0000" Then
						If get_TDI() < 30 Then
							MsgBox("Version de démonstration : Il vous reste " & 30 - get_TDI() & " jour(s) pour pouvoir utiliser Scaff'CAD.", vbInformation, "Scaff'CAD")
							test_licence = True
						Else
							MsgBox("La version de démonstration de Scaff'CAD a expirée.", vbInformation, "Scaff'CAD")
						End If
					Else
						If test_Register() Then
							'On teste la TDV que si le registre est OK
							If GetKeyValueSC("MAJAuto") = 0 Then
								test_licence = True
							Else
								test_licence = test_TDV()
							End If
						Else
							' An unregistered copy still runs inside the 30-day grace period and
							' offers to register. After that it launches the registration tool
							' with "\register" and returns False.
							If get_TDI() < 30 Then

								test_licence = True

								If MsgBox("Il vous reste " & 30 - get_TDI() & " jour(s) pour enregistrer votre licence Scaff'CAD." & vbCr & vbCr & _
										  "Voulez-vous enregistrer Scaff'CAD maintenant ?", vbInformation + vbYesNo, "Enregistrement Scaff'CAD") = vbYes Then
									Process.Start(GetKeyValueSC("Path") & Commun.NomProcessParam & ".exe", "\register")
								End If
							Else
								MsgBox("Vous devez enregistrer votre licence Scaff'CAD pour pouvoir l'utiliser.", vbInformation, "Enregistrement Scaff'CAD")
								Process.Start(GetKeyValueSC("Path") & Commun.NomProcessParam & ".exe", "\register")
							End If
						End If

					End If


				Else
					MsgBox("Votre N° de série de Scaff'CAD n'est pas valide.", MsgBoxStyle.Critical, "Scaff'CAD")
				End If

			End If
		Catch ex As Exception
			MsgBox("ERREUR : " & ex.Message)
			test_licence = False
		End Try

	End Function

#Region "Tests Int"

	''' <summary>
	''' Succeeds only when the machine-wide TI value is exactly "Ok".
	''' </summary>
	Public Shared Function test_TI() As Boolean

		Dim myTI As Object

		myTI = GetKeyValueLMSC("TI")

		If myTI = "Ok" Then
			test_TI = True
		Else
			MsgBox("Erreur 001 : Installation incomplète. Vous devez réinstaller Scaff'CAD.", MsgBoxStyle.Critical, "Erreur Scaff'CAD")
			test_TI = False
		End If

	End Function

	''' <summary>
	''' Sets the TDI registry value once. It takes it from a .sys file in the roaming application
	''' data folder, and creates that file first if it is missing. The value survives removal of the
	''' registry key as long as the file remains.
	''' </summary>
	Public Shared Sub test_TDI()


		Dim myTDI_Key As String

		If GetKeyValueSC("TDI") = "" Then
			'si la TDI n'est pas renseignée

			Dim myTDI_File As String = GetFolderPath(SpecialFolder.ApplicationData) + "\" + Commun.MyVersion + ".sys"

			If Not IO.File.Exists(myTDI_File) Then
				'Si pas de fichier on l'écrit
				myTDI_Key = CDbl("&H" & Date.Today.Year - 100 & Format_dizaine(Date.Today.Month) & Format_dizaine(Date.Today.Day))
				Dim monFileOut As New IO.StreamWriter(myTDI_File)
				monFileOut.WriteLine(myTDI_Key)
				monFileOut.Close()
				monFileOut = Nothing
			Else
				Dim monFileIn As New IO.StreamReader(myTDI_File)
				myTDI_Key = monFileIn.ReadLine()
				monFileIn.Close()
				monFileIn = Nothing
			End If
			SetKeyValueSC("TDI", myTDI_Key, RegistryValueKind.String)

		End If

	End Sub


#End Region

#Region "Tests TDV"

	Public Shared Function test_TDV() As Boolean

		test_TDV = False

		' Or evaluates all three conditions, so get_TDV always runs. A check made within 30 days,
		' or no network, counts as valid.
		If get_TDV() < 30 Or Not My.Computer.Network.IsAvailable() Or Not Commun.isConnected() Then
			' Si la date de vérification est inférieure à 30 jours ou pas connecté à internet
			' Alors on retourne que la licence est bonne.
			test_TDV = True
		Else
			'Si la date de vérification est supérieure à 30 jours
			'On teste sur internet si le code d'activation est toujours valide
			Dim myTable_Activation As New Connection_base_donnee
			'Ouverture de la connexion
			myTable_Activation.OpenConnexion("ACTIVATION")

			'Requete de filtre sans créer de DV temporaire
			myTable_Activation.GetDGEqual("LB_CODE_ACTIVATION", CStr(GetKeyValueSC("Register")), "temp")

			' No matching activation code leaves the result False. The expiry message is then
			' shown.
			If myTable_Activation.GetNbRows > 0 Then
				'le code d'activation existe
				'Test des lignes : Active, MaJ, ...
				For intRow As Integer = 0 To myTable_Activation.GetNbRows - 1
					' A single inactive row blocks the licence. In that case the TDV is not
					' refreshed.
					If Not CBool(myTable_Activation.GetQuery("BL_ACTIVATION_ACTIVE", "temp", intRow)) Then
						'Si La licences est bloquée
						GoTo Licence_Bloquee
					End If
				Next

				'Ecriture de la TDV
				set_TDV(myTable_Activation)
				test_TDV = True

			End If

Licence_Bloquee:
			If Not test_TDV Then
				MsgBox("Votre licence Scaff'CAD n'est plus valide." & vbCr & vbCr & _
					"Pour plus d'information, veuillez appeler notre support au 01 23 45 67 89" & vbCr & _
					"ou envoyez nous un mail avec vos coordonnées à l'adresse :" & vbCr & _
					"support@logiciel.example", MsgBoxStyle.Information, "Scaff'CAD")
			End If
		End If

	End Function

	''' <summary>
	''' Stores the new check date, then fills the last row of "temp" with the date, trimmed
	''' application path, login and first IP address. Update then saves that row.
	''' </summary>
	Public Shared Sub set_TDV(ByVal iTable As Connection_base_donnee)

		' The stored text is "1", day, month and year minus 200, converted to hexadecimal and
		' reversed. get_TDV undoes these steps.
		SetKeyValueSC("TDV", StrReverse(Hex("1" & Format_dizaine(Date.Today.Day) & Format_dizaine(Date.Today.Month) & Date.Today.Year - 200)), RegistryValueKind.String)
		iTable.SetLastRow("DT_VERIFICATION", CStr(Date.Today), "temp")
		iTable.SetLastRow("LB_VERSION_ACAD", CStr(GetKeyValueSC("CheminACAD")).Replace("C:\Program Files\", "").Replace("\acad.exe", ""), "temp")
		iTable.SetLastRow("LB_LOGIN", UserName.ToString, "temp")
		Try
			' A failure to resolve the host leaves LB_IP unset without stopping the update.
			iTable.SetLastRow("LB_IP", System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName()).AddressList(0).ToString, "temp")
		Catch ex As Exception

		End Try

		iTable.Update("temp")


	End Sub

	''' <summary>
	''' Returns the number of days since the last online check. With no TDV it returns 100, which
	''' forces an online check.
	''' </summary>
	Public Shared Function get_TDV() As Long

		Dim myTDV As String

		test_TDI()

		myTDV = CStr(GetKeyValueSC("TDV"))

		If myTDV = "" Then
			get_TDV = 100
		Else
			myTDV = CDbl("&H" & StrReverse(myTDV))
			' Take "1050718xx" for day 05 and month 07. Characters 2–3 give "05", the two before
			' the last four give "07", and the last four plus 200 give the year.
			get_TDV = Math.Abs(DateDiff(DateInterval.Day, CDate(Right(Left(myTDV, 3), 2) & "/" & Left(Right(myTDV, 6), 2) & "/" & CDbl(Right(myTDV, 4)) + 200), Date.Today))
		End If

	End Function

#End Region

#Region "Tests Serial"


	''' <summary>
	''' Using groups "0102" and "030405" as an example: version 01, client 02, licence 03, month 04,
	''' day 05. Their sum is 15, divided by 10 gives 1.5. Adding the digits of "0102030405" (15)
	''' gives 16.5. Int(16.5 × 182.5) = 3011, so the third group must be "3011".
	''' </summary>
	Public Shared Function test_Serial() As Boolean

		Dim i As Short, myTotal As Double

		mySerial = Split(GetKeyValueLMSC("Serial"), "-")

		'Version de Scaff'CAD
		myNum = mySerial(0)
		myVersion_SC = myNum(0) & myNum(1)
		myClient = myNum(2) & myNum(3)

		'Licence
		myNum = mySerial(1)
		myLicence = myNum(0) & myNum(1)
		myMois = myNum(2) & myNum(3)
		myJour = myNum(4) & myNum(5)

		'Numéro de série
		myNum = mySerial(0) & mySerial(1)

		myTotal = (CInt(myClient) + CInt(myLicence) + CInt(myVersion_SC) + CInt(myMois) + CInt(myJour)) / 10
		For i = 0 To Len(myNum) - 1
			myTotal += Val(myNum(i))
		Next

		' The version digits must also match the last two characters of Commun.MyVersion.
		If myVersion_SC = Microsoft.VisualBasic.Right(Commun.MyVersion, 2) And mySerial(2) = (Microsoft.VisualBasic.Int(myTotal * (199 - myTotal))) Then
			test_Serial = True
		Else
			test_Serial = False
		End If

		' The demo serial passes whatever the checksum gives.
		If GetKeyValueLMSC("Serial") = "0000-000000-0000" Then
			Return True
		End If


	End Function

#End Region

#Region "Tests Register"

	Public Shared Function test_Register() As Boolean

		If get_Register() = GetKeyValueSC("Register") Then
			Return True
		Else
			Return False
		End If

	End Function

	''' <summary>
	''' Result is "product-hex-register". The register part is the decimal value of hexadecimal
	''' "11", the volume serial, "11". The product multiplies its non-zero digits, so "1203" gives
	''' 6. The middle part is the hexadecimal of the serial digits minus a fixed constant.
	''' </summary>
	Public Shared Function get_Register() As String

		Dim myTotal As Long
		Dim iHex As String
		Dim iRegister As String = ""
		Dim i As Short

		myTotal = 1 : search_DD()

		iRegister = CDbl("&H11" & myDD & "11")

		iHex = Hex(CDbl(mySerial(0) & mySerial(1) & mySerial(2)) - 789987654321)

		For i = 0 To iRegister.Length - 1
			If iRegister(i).ToString <> "0" Then
				myTotal *= CInt(iRegister(i).ToString)
			End If
		Next

		Return CStr(myTotal) & "-" & iHex & "-" & iRegister

	End Function

	''' <summary>
	''' Builds the request from the reversed volume hexadecimal read as a number, plus the
	''' hexadecimal of the serial groups in reverse order. It is also stored under "Requete".
	''' </summary>
	Public Shared Function get_Requete() As String

		Dim str_Serial_DD As String, iRequete As String
		search_DD()

		str_Serial_DD = CDbl("&H" & StrReverse(myDD))

		iRequete = str_Serial_DD & "-" & Hex(mySerial(2) & mySerial(1) & mySerial(0))
		SetKeyValueSC("Requete", iRequete, RegistryValueKind.String)

		Return iRequete

	End Function

	Public Shared Sub search_DD()

		Dim VolumeSerialNumber As UInt32, MaximumComponentLength As UInt32, FileSystemFlags As UInt32, bReturn As Boolean
		Dim sVolumeName As New System.Text.StringBuilder(256), sFileSystemName As New System.Text.StringBuilder(256), myDrive As String

		' The drive root comes from the first three characters of the install path, with "C:\" as
		' the default when no path is stored.
		myDrive = Left(GetKeyValueSC("Path"), 3)
		If myDrive = "" Then myDrive = "C:\"

		bReturn = GetVolumeInformation(myDrive.ToString, sVolumeName, _
					   Convert.ToUInt32(sVolumeName.Capacity), _
					   VolumeSerialNumber, MaximumComponentLength, _
					   FileSystemFlags, sFileSystemName, _
					   Convert.ToUInt32(sFileSystemName.Capacity))

		If bReturn Then
			myDD = Hex(VolumeSerialNumber.ToString)
		Else
			' A fixed fallback is used when the volume cannot be read, so registration still
			' yields a value.
			myDD = "11111111"
		End If


	End Sub

	''' <summary>
	''' Keeps the last two digits and pads single digits with a zero. For example, 7 gives "07" and
	''' 123 gives 23.
	''' </summary>
	Public Shared Function Format_dizaine(ByVal iValeur As Short)
		iValeur = Right(CStr(iValeur), 2)
		If iValeur > 9 Then
			Format_dizaine = iValeur
		Else
			Format_dizaine = "0" & CStr(iValeur)
		End If

	End Function

#End Region

End Class
