''' <summary>
''' The licence key dialog. OK hands the key to the licence check; a refused key leaves the dialog
''' open and says so. Variablen.blnLicenseOK takes the check's answer.
''' </summary>
Public Class frmLicenceKey

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Variablen.blnLicenseOK = Lizenz.Lizenzpruefung.IstGueltig(txtKey.Text)
        If Variablen.blnLicenseOK Then
            DialogResult = DialogResult.OK
        Else
            lblMeldung.Text = "The licence key is not valid."
        End If
    End Sub

End Class
