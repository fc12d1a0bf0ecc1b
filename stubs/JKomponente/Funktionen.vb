' Stand-in for the module Funktionen of the maker's component library JKomponente:
' written from its callers in ADCANdb, not the original.
Imports System.Globalization

Namespace JKomponente

    Public Module Funktionen

        ''' <summary>Adds one to x.</summary>
        Public Sub inc(ByRef x As Integer)
            x += 1
        End Sub

        ''' <summary>Reads a number as a .dbc file writes it ("0.25", "-40", "1E-05"), whatever the culture.</summary>
        Public Function dblParser(ByVal strZahl As String) As Double
            Return Double.Parse(strZahl.Trim, NumberStyles.Float, CultureInfo.InvariantCulture)
        End Function

    End Module

End Namespace
