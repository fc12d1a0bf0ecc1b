' Lays the form out as one or two stacked panels, a CANdb grid and a selection view, driven by two
' menu toggles, and saves settings on exit. Each toggle keeps at least one view checked, mirrors
' its state to a checkbox and re-runs the layout. A timer carries out selection updates that other
' code requests through two flags.
Partial Public Class J_frmMain
  Inherits JKomponente.J_Form

  'allgemein-----------------------------------------------------------------------------------------------------------------------

  Private Sub programmende()
    ' Labels and grid are brought up to date before the settings are saved; End then stops the
    ' process at once.
    J_lblCANdbID.Text = CANdbId.ToString
    J_lblUnitID.Text = UnitId.ToString
    J_lblMessageID.Text = MessageId.ToString
    dgCANdb.NavigateBack()
    dgCANdb.Update()
    Setup.SpeichereEinstellungen(strAnfangspfad & "\init.set", False)

    End
  End Sub

  Private Sub J_frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
    PanelsAnordnen()
  End Sub

  Private Sub tmrUpdate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrUpdate.Tick
    ' Both flags are cleared before UpdateSelection, so each request runs only once.
    If blnUpdateSelectionmerker = True AndAlso _
       ((myHitTest.Column <> intAktivColumn And myHitTest.Column <> intFloatColumn) Or blnRowChangednmerker = True) Then
      blnUpdateSelectionmerker = False
      blnRowChangednmerker = False
      UpdateSelection()
    End If
  End Sub

  Private Sub mnuCANdb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCANdb.Click
    ' Unchecking is refused while the other view is off.
    If mnuCANdb.Checked = True And mnuAuswahl.Checked = False Then Exit Sub
    mnuCANdb.Checked = Not mnuCANdb.Checked
    J_chbAnsichtCANdb.Checked = mnuCANdb.Checked
    PanelsAnordnen()
  End Sub

  Private Sub mnuAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAuswahl.Click
    If mnuAuswahl.Checked = True And mnuCANdb.Checked = False Then Exit Sub
    mnuAuswahl.Checked = Not mnuAuswahl.Checked
    J_chbAnsichtSelection.Checked = mnuAuswahl.Checked
    PanelsAnordnen()
  End Sub

  Private Sub PanelsAnordnen()
    If mnuCANdb.Checked = True Then
      pnlCANdb.Height = Me.ClientSize.Height
      pnlCANdb.Top = 0
      pnlCANdb.Visible = True
      pnlAuswahl.Visible = False
    End If

    If mnuAuswahl.Checked = True Then
      pnlAuswahl.Height = Me.ClientSize.Height
      pnlAuswahl.Top = 0
      pnlAuswahl.Visible = True
      pnlCANdb.Visible = False
    End If

    If mnuCANdb.Checked = True And mnuAuswahl.Checked = True Then
      ' When both views are on, this overrides the earlier blocks: a client height of 400 gives
      ' 399 / 2 = 199.5, which CInt rounds to 200.
      pnlCANdb.Height = CInt((Me.ClientSize.Height - 1) / 2)
      pnlAuswahl.Top = pnlCANdb.Top + pnlCANdb.Height
      pnlAuswahl.Height = pnlCANdb.Height
      pnlAuswahl.Visible = True
      pnlCANdb.Visible = True
    End If
  End Sub

End Class
