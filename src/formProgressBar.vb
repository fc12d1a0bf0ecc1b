''' <summary>
''' The small window that Quellcode_erstellen shows while it creates the include files.
''' </summary>
Public Class formProgressBar

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
