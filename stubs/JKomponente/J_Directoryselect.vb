' Stand-in for J_Directoryselect of the maker's component library JKomponente: written from its
' callers in ADCANdb, not the original. A folder text box with a browse button.
Namespace JKomponente

    Public Class J_Directoryselect
        Inherits UserControl
        Implements IJKomponente

        Private WithEvents txtVerzeichnis As New TextBox
        Private WithEvents btnSuchen As New Button

        ''' <summary>The start folder.</summary>
        Public Property StandardWert As String
        ''' <summary>The title of the folder dialog.</summary>
        Public Property Titel As String = ""

        Public Sub New()
            txtVerzeichnis.Name = "txtVerzeichnis"
            txtVerzeichnis.Dock = DockStyle.Fill
            btnSuchen.Name = "btnSuchen"
            btnSuchen.Text = "..."
            btnSuchen.Width = 24
            btnSuchen.Dock = DockStyle.Right
            Controls.Add(txtVerzeichnis)
            Controls.Add(btnSuchen)
        End Sub

        Public Property Verzeichnis As String
            Get
                Return txtVerzeichnis.Text
            End Get
            Set(ByVal value As String)
                txtVerzeichnis.Text = value
            End Set
        End Property

        ''' <summary>The same folder as Verzeichnis.</summary>
        Public Property pathname As String
            Get
                Return Verzeichnis
            End Get
            Set(ByVal value As String)
                Verzeichnis = value
            End Set
        End Property

        Private Sub btnSuchen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSuchen.Click
            Using dlg As New FolderBrowserDialog
                dlg.Description = Titel
                dlg.SelectedPath = Verzeichnis
                If dlg.ShowDialog(Me) = DialogResult.OK Then Verzeichnis = dlg.SelectedPath
            End Using
        End Sub

        Private Property Wert As String Implements IJKomponente.Wert
            Get
                Return Verzeichnis
            End Get
            Set(ByVal value As String)
                Verzeichnis = value
            End Set
        End Property

        Private Sub SetzeStandardwert() Implements IJKomponente.SetzeStandardwert
            If StandardWert IsNot Nothing Then Verzeichnis = StandardWert
        End Sub

    End Class

End Namespace
