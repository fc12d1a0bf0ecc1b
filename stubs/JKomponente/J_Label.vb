' Stand-in for J_Label of the maker's component library JKomponente: written from its callers
' in ADCANdb, not the original. A label whose text the settings store keeps.
Imports System.ComponentModel

Namespace JKomponente

    Public Class J_Label
        Inherits Label
        Implements IJKomponente

        ''' <summary>Raised before a load sets the text; e.Cancel keeps the label as it is.</summary>
        Public Event VorLadeKomponente(ByVal sender As Object, ByVal Verwaltung As J_Verwaltung, ByVal e As CancelEventArgs)

        ''' <summary>False leaves the label out of the setup file.</summary>
        Public Property Speichern As Boolean = True
        ''' <summary>False leaves the label out of the remembered values.</summary>
        Public Property Merken As Boolean = True
        ''' <summary>The start text.</summary>
        Public Property StandardWert As String = ""

        Friend Function LadenAbgebrochen(ByVal Verwaltung As J_Verwaltung) As Boolean
            Dim e As New CancelEventArgs
            RaiseEvent VorLadeKomponente(Me, Verwaltung, e)
            Return e.Cancel
        End Function

        Private Property Wert As String Implements IJKomponente.Wert
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property

        Private Sub SetzeStandardwert() Implements IJKomponente.SetzeStandardwert
            Text = StandardWert
        End Sub

    End Class

End Namespace
