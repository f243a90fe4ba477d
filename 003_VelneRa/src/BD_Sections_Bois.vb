' Offers preset timber cross-sections. Each button handler passes two fixed dimensions and a
' section-type label ("Madrier", "Bastaing", "Planche", "Liteau" or "CTBX") to
' Remlir_largeur_Hauteur. The cancel button closes the form without passing any values.
Imports commonSC.Registre
Public Class BD_Sections_Bois

	Private Sub BD_Sections_Bois_Load(sender As Object, e As System.EventArgs) Handles Me.Load
		' The registry "Path" value is joined directly to "Ico\S'C.ico" with no separator, so it
		' must end with a backslash. The Icon constructor throws if the resulting file is missing
		' or unreadable.
		Me.Icon = New System.Drawing.Icon(CStr(commonSC.Registre.GetKeyValueSC("Path") & "Ico\S'C.ico"))
	End Sub

	Private Sub Bouton_Annuler_Click(sender As System.Object, e As System.EventArgs) Handles Bouton_Annuler.Click
		Close()
	End Sub

	''' <summary>
	''' Values are metres taken from the centimetre figures in the button name: 7x21 gives 0.21 then
	''' 0.07.
	''' </summary>
	Private Sub Sec_Mad_7x21_Click(sender As System.Object, e As System.EventArgs) Handles Sec_Mad_7x21.Click
		Remlir_largeur_Hauteur(0.21,0.07,"Madrier")
	End Sub
	Private Sub Sec_Mad_8x22_Click(sender As Object, e As System.EventArgs) Handles Sec_Mad_8x22.Click
		Remlir_largeur_Hauteur(0.22,0.08,"Madrier")
	End Sub

	''' <summary>
	''' The first argument is not always the larger one: here 0.06 comes before 0.16.
	''' </summary>
	Private Sub Sec_Bast_6x16_Click(sender As Object, e As System.EventArgs) Handles Sec_Bast_6x16.Click
		Remlir_largeur_Hauteur(0.06,0.16,"Bastaing")
	End Sub

	''' <summary>
	''' 225x4 is read as 22.5 cm by 4 cm, giving 0.225 and 0.04.
	''' </summary>
	Private Sub Sect_planch_225x4_Click(sender As Object, e As System.EventArgs) Handles Sect_planch_225x4.Click
		Remlir_largeur_Hauteur(0.225,0.04,"Planche")
	End Sub

	Private Sub Sect_lit_4x4_Click(sender As Object, e As System.EventArgs) Handles Sect_lit_4x4.Click
		Remlir_largeur_Hauteur(0.04,0.04,"Liteau")
	End Sub

	Private Sub Sect_lit_45x45_Click(sender As Object, e As System.EventArgs) Handles Sect_lit_45x45.Click
		Remlir_largeur_Hauteur(0.045,0.045,"Liteau")
	End Sub

	Private Sub Sect_lit_5x5_Click(sender As Object, e As System.EventArgs) Handles Sect_lit_5x5.Click
		Remlir_largeur_Hauteur(0.05,0.05,"Liteau")
	End Sub

#Region "CTBX"

	''' <summary>
	''' The second argument is the name's millimetre figure in metres, so 18 gives 0.018. The first
	''' is 1.00 here and 1.22 in the 120 handlers.
	''' </summary>
	Private Sub Sect_CP_100x18_Click(sender As Object, e As System.EventArgs) Handles Sect_CP_100x18.Click
		Remlir_largeur_Hauteur(1.00,0.018,"CTBX")
	End Sub

	Private Sub Sect_CP_100x8_Click(sender As Object, e As System.EventArgs) Handles Sect_CP_100x8.Click
		Remlir_largeur_Hauteur(1.00,0.008,"CTBX")
	End Sub

	Private Sub Sect_CP_100x5_Click(sender As Object, e As System.EventArgs) Handles Sect_CP_100x5.Click
		Remlir_largeur_Hauteur(1.00,0.005,"CTBX")
	End Sub

	Private Sub Sect_CP_120x18_Click(sender As Object, e As EventArgs) Handles Sect_CP_120x18.Click
		Remlir_largeur_Hauteur(1.22,0.018,"CTBX")
	End Sub

	Private Sub Sect_CP_120x8_Click(sender As Object, e As EventArgs) Handles Sect_CP_120x8.Click
		Remlir_largeur_Hauteur(1.22,0.008,"CTBX")
	End Sub

	Private Sub Sect_CP_120x5_Click(sender As Object, e As EventArgs) Handles Sect_CP_120x5.Click
		Remlir_largeur_Hauteur(1.22,0.005,"CTBX")
	End Sub

#End Region

End Class
