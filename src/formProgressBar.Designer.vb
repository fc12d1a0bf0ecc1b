Partial Class formProgressBar
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PgbCreation = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'PgbCreation
        '
        Me.PgbCreation.Location = New System.Drawing.Point(12, 12)
        Me.PgbCreation.Maximum = 100
        Me.PgbCreation.Minimum = 0
        Me.PgbCreation.Name = "PgbCreation"
        Me.PgbCreation.Size = New System.Drawing.Size(276, 23)
        Me.PgbCreation.TabIndex = 0
        '
        'formProgressBar
        '
        Me.ClientSize = New System.Drawing.Size(300, 47)
        Me.ControlBox = False
        Me.Controls.Add(Me.PgbCreation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "formProgressBar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Creating include file..."
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PgbCreation As System.Windows.Forms.ProgressBar
End Class
