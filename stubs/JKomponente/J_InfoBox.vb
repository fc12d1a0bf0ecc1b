' Stand-in for J_InfoBox of the maker's component library JKomponente: written from its callers
' in ADCANdb, not the original. The About box: the program's name and version.
Imports System.ComponentModel

Namespace JKomponente

    Public Class J_InfoBox
        Inherits Component

        Public Property Englisch As Boolean
        ''' <summary>How many parts of the version are shown.</summary>
        Public Property Versionsstellen As Short = 3
        Public Property Versionsverwaltung As Object

        ''' <summary>Shows the name and version of the assembly that holds the owner's class.</summary>
        Public Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
            Dim name As Reflection.AssemblyName = owner.GetType.Assembly.GetName
            Using frm As New Form, lblText As New Label, btnOK As New Button
                frm.Name = "J_InfoBox"
                frm.Text = If(Englisch, "About ", "Info über ") & name.Name
                frm.FormBorderStyle = FormBorderStyle.FixedDialog
                frm.ClientSize = New Size(300, 110)
                frm.StartPosition = FormStartPosition.CenterParent
                lblText.Name = "lblText"
                lblText.SetBounds(12, 12, 276, 50)
                lblText.Text = name.Name & vbCrLf & "Version " & name.Version.ToString(Versionsstellen)
                btnOK.Text = "OK"
                btnOK.DialogResult = DialogResult.OK
                btnOK.SetBounds(213, 75, 75, 23)
                frm.Controls.Add(lblText)
                frm.Controls.Add(btnOK)
                frm.AcceptButton = btnOK
                Return frm.ShowDialog(owner)
            End Using
        End Function

    End Class

End Namespace
