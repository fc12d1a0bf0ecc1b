' Stand-in for the maker's licence check, which can't be had: it refuses every key, always.
Namespace Lizenz

    Public NotInheritable Class Lizenzpruefung

        Private Sub New()
        End Sub

        ''' <summary>Whether the key is a valid licence key: never, here.</summary>
        Public Shared Function IstGueltig(ByVal strSchluessel As String) As Boolean
            Return False
        End Function

    End Class

End Namespace
