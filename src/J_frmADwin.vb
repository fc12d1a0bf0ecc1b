Imports ADCANdb.main
''' <summary>
''' Options > Create...: the options of the include files. While the dialog is open, the example
''' labels show what Quellcode_erstellen makes of the first selected message.
''' </summary>
Public Class J_frmADwin

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub J_frmADwin_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        BeispielErstellen()
    End Sub

    Private Sub Option_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles jcmbADwinSystem.SelectedIndexChanged, _
        J_rdbcan_noFixed.CheckedChanged, J_rdbcan_noFlexible.CheckedChanged, J_rdbcan_noMultible.CheckedChanged, _
        J_rtbMessageboxUebergeben.CheckedChanged, J_rtbMessageboxFest.CheckedChanged, J_rtnMessageboxDynamisch.CheckedChanged, _
        J_chbMitKanalunterscheidung.CheckedChanged, J_trbKanalunterscheidungName.CheckedChanged, J_TbxName.TextChanged, _
        J_chbOhneUnit.CheckedChanged, J_ChbDatenglobal.CheckedChanged
        ' Dynamic message boxes come with the msgadmin process, which is written from the global data:
        ' Global data stays ticked while they are chosen.
        J_ChbDatenglobal.Enabled = Not J_rtnMessageboxDynamisch.Checked
        If J_rtnMessageboxDynamisch.Checked Then J_ChbDatenglobal.Checked = True
        If Visible Then BeispielErstellen()
    End Sub

    Private Sub Zahl_Changed(ByVal sender As Object) Handles J_NmbBaudrate.IntegerWertHatSichGeaendert, _
        J_nmbAnzCANModule.IntegerWertHatSichGeaendert, J_nmbSpeicherData.IntegerWertHatSichGeaendert, _
        J_nmbModuladresse.IntegerWertHatSichGeaendert, J_nmbKanalnummer.IntegerWertHatSichGeaendert
        If Visible Then BeispielErstellen()
    End Sub

    ''' <summary>
    ''' Example mode writes no file; the file name only keeps the file dialogs closed.
    ''' </summary>
    Private Sub BeispielErstellen()
        frmMain.Quellcode_erstellen("Beispiel.inc", False, True)
    End Sub

End Class
