' Stand-in for J_CheckBox of the maker's component library JKomponente: written from its
' callers in ADCANdb, not the original. A check box whose state the settings store keeps.
Namespace JKomponente

    Public Class J_CheckBox
        Inherits CheckBox
        Implements IJKomponente

        ''' <summary>The start state.</summary>
        Public Property StandardWert As CheckState = CheckState.Unchecked

        Private Property Wert As String Implements IJKomponente.Wert
            Get
                Return CheckState.ToString
            End Get
            Set(ByVal value As String)
                CheckState = CType([Enum].Parse(GetType(CheckState), value), CheckState)
            End Set
        End Property

        Private Sub SetzeStandardwert() Implements IJKomponente.SetzeStandardwert
            CheckState = StandardWert
        End Sub

    End Class

End Namespace
