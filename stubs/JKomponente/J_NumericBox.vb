' Stand-in for J_NumericBox of the maker's component library JKomponente: written from its
' callers in ADCANdb, not the original. A text box for a number.
Imports System.Globalization

Namespace JKomponente

    Public Class J_NumericBox
        Inherits TextBox
        Implements IJKomponente

        ''' <summary>Raised whenever the integer value changes, typed or set by code.</summary>
        Public Event IntegerWertHatSichGeaendert(ByVal sender As Object)

        Private mWert As Double
        Private mFormat As String = ""

        Public Property StandardWert As Double
        Public Property Minimum As Double
        Public Property Maximum As Double
        Public Property PruefeMinimum As Boolean
        Public Property PruefeMaximum As Boolean

        ''' <summary>The format in which the value is shown, as Double.ToString takes it.</summary>
        Public Property Format As String
            Get
                Return mFormat
            End Get
            Set(ByVal value As String)
                mFormat = value
                Anzeigen()
            End Set
        End Property

        Public Property DoubleWert As Double
            Get
                Return mWert
            End Get
            Set(ByVal value As Double)
                Dim intAlt As Integer = IntegerWert
                mWert = value
                Anzeigen()
                If IntegerWert <> intAlt Then RaiseEvent IntegerWertHatSichGeaendert(Me)
            End Set
        End Property

        Public Property IntegerWert As Integer
            Get
                Return CInt(mWert)
            End Get
            Set(ByVal value As Integer)
                DoubleWert = value
            End Set
        End Property

        Private Sub Anzeigen()
            Text = mWert.ToString(mFormat)
        End Sub

        ''' <summary>Takes the typed text; a text that is no number or out of the checked range is
        ''' refused, and the old value is shown again.</summary>
        Private Sub Uebernehmen()
            Dim dblNeu As Double
            If Double.TryParse(Text, NumberStyles.Float, CultureInfo.CurrentCulture, dblNeu) _
               AndAlso Not (PruefeMinimum AndAlso dblNeu < Minimum) _
               AndAlso Not (PruefeMaximum AndAlso dblNeu > Maximum) Then
                DoubleWert = dblNeu
            Else
                Anzeigen()
            End If
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            Uebernehmen()
            MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then Uebernehmen()
            MyBase.OnKeyDown(e)
        End Sub

        Private Property Wert As String Implements IJKomponente.Wert
            Get
                Return mWert.ToString("R", CultureInfo.InvariantCulture)
            End Get
            Set(ByVal value As String)
                DoubleWert = Double.Parse(value, NumberStyles.Float, CultureInfo.InvariantCulture)
            End Set
        End Property

        Private Sub SetzeStandardwert() Implements IJKomponente.SetzeStandardwert
            DoubleWert = StandardWert
        End Sub

    End Class

End Namespace
