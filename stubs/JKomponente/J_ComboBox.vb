' Stand-in for J_ComboBox of the maker's component library JKomponente: written from its
' callers in ADCANdb, not the original. A combo box whose text the settings store keeps.
Namespace JKomponente

    Public Class J_ComboBox
        Inherits ComboBox
        Implements IJKomponente

        ''' <summary>The start text; Nothing keeps the text that the box has.</summary>
        Public Property StandardWert As String
        ''' <summary>The standard entries; they fill the list when it is empty.</summary>
        Public ReadOnly Property StandardListe As New List(Of String)

        ''' <summary>Sets the text, selecting the entry of that text when the list holds one.</summary>
        Private Property Wert As String Implements IJKomponente.Wert
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Dim intIndex As Integer = Items.IndexOf(value)
                If intIndex >= 0 Then
                    SelectedIndex = intIndex
                Else
                    Text = value
                End If
            End Set
        End Property

        Private Sub SetzeStandardwert() Implements IJKomponente.SetzeStandardwert
            If Items.Count = 0 Then Items.AddRange(StandardListe.ToArray)
            Wert = If(StandardWert, Text)
        End Sub

    End Class

End Namespace
