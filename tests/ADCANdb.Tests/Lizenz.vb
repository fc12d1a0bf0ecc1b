Imports ADCANdb.main
Imports ADCANdb.Tests.Programm

''' <summary>The licence dialog: at every start (J_frmMain.init) and from Help > Change License...</summary>
Public Class Lizenz

    <Fact>
    Public Sub TypedKeyIsRefusedAndTheDialogStaysOpen()
        ' The answer runs while the dialog opened from the menu is modal.
        Tue(Sub() frmMain.mnuChangeLicense.PerformClick(),
            Sub(frm)
                Dim dialog As frmLicenceKey = DirectCast(frm, frmLicenceKey)
                dialog.txtKey.Text = "ABCD-EFGH-1234"
                ' A refused key leaves the dialog visible with no DialogResult and a message;
                ' Cancel then closes it so that Tue can end.
                dialog.btnOK.PerformClick()
                Assert.True(dialog.Visible)
                Assert.Equal(DialogResult.None, dialog.DialogResult)
                Assert.Equal("The licence key is not valid.", dialog.lblMeldung.Text)
                Assert.False(Variablen.blnLicenseOK)
                dialog.btnAbbrechen.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub CancelAtStartEndsTheProgram()
        ' Starte copies no .set files, so an init.set in the copy could only come from the child's
        ' own run.
        Dim strOrdner As String = NeuerOrdner() & "/Lizenz"
        Assert.Equal(0, Kindprozess.Starte(strOrdner, "Abbrechen"))
        ' it ended before any setup was read or written
        Assert.False(IO.File.Exists(IO.Path.Combine(strOrdner, "init.set")))
    End Sub

End Class
