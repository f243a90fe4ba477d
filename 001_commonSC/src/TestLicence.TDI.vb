' Second half of the Partial class TestLicence (its original is not in the repository):
' get_TDI, written from test_TDI, get_TDV and set_TDV beside it.

Imports commonSC.Registre

Partial Public Class TestLicence

#Region "Tests TDI"

	Public Shared Function get_TDI() As Long
		'Nombre de jours depuis la date d'installation (TDI = CDbl("&H" & Annee-100 & MM & JJ), écrite par test_TDI)

		Dim myTDI As String

		test_TDI()

		myTDI = Hex(CDbl(GetKeyValueSC("TDI")))
		get_TDI = Math.Abs(DateDiff(DateInterval.Day, DateSerial(CInt(Left(myTDI, 4)) + 100, CInt(Mid(myTDI, 5, 2)), CInt(Right(myTDI, 2))), Date.Today))

	End Function

#End Region

End Class
