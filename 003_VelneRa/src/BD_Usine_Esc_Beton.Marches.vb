Partial Class BD_Usine_Esc_Beton

  ''' <summary>
  ''' Step height and going of the stair between the picked supports: n step heights share the
  ''' rise, and the run holds n - 1 goings, the last step landing on the upper support (hence at
  ''' least 2 steps). For example, 1.20 m of rise and 1.50 m of run with 6 steps give 0.20 and 0.30.
  ''' </summary>
  Private Sub maj_htmarche_giron()
    Dim nbMarches As Double = CDbl(CBnbhtMarche.Text)
    L_HtMarche.Text = FormatNumber(htAppuis / nbMarches, 2) & " m."
    L_Giron.Text = FormatNumber(lgAppuis / (nbMarches - 1), 2) & " m."
  End Sub

End Class
