' Stand-in for J_Verwaltung of the maker's component library JKomponente: written from its
' callers in ADCANdb, not the original. A settings store written to a plain text setup file,
' one "key=value" line each; numbers are written and read in the invariant culture.
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace JKomponente

    ''' <summary>What the store does with a J_ control: read and set its value, set its standard value.</summary>
    Friend Interface IJKomponente
        Property Wert As String
        Sub SetzeStandardwert()
    End Interface

    Public Class J_Verwaltung

        Private Const strFilter As String = "Setup file (*.set)|*.set|All files (*.*)|*.*"
        Private ReadOnly mForm As J_Form
        Private ReadOnly mWerte As New Dictionary(Of String, String)

        Public Property Dateiname As String = ""
        Public Property InitialDirectory As String = ""

        Friend Sub New(ByVal frm As J_Form)
            mForm = frm
        End Sub

        ''' <summary>Writes the values of the forms (see Formulare) to strDatei, or to a file chosen in a
        ''' dialog; an empty name means Dateiname. The file written becomes Dateiname.</summary>
        Public Sub SpeichereEinstellungen(ByVal strDatei As String, ByVal blnDialog As Boolean)
            If blnDialog Then
                Using dlg As New SaveFileDialog
                    dlg.Filter = strFilter
                    dlg.InitialDirectory = Verzeichnis(InitialDirectory)
                    If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                    strDatei = dlg.FileName
                End Using
            End If
            If strDatei = "" Then strDatei = Dateiname
            mWerte.Clear()
            For Each frm As J_Form In Formulare()
                frm.LoeseVorSpeichereAus(Me)
            Next
            For Each frm As J_Form In Formulare()
                For Each c As Control In Komponenten(frm)
                    If Speichert(c) Then mWerte(Schluessel(frm, c)) = LeseKomponente(c)
                Next
                frm.MerkeWerte()
            Next
            Using schreiber As New StreamWriter(strDatei, False, Encoding.UTF8)
                For Each paar As KeyValuePair(Of String, String) In mWerte
                    schreiber.WriteLine(paar.Key & "=" & paar.Value)
                Next
            End Using
            Dateiname = strDatei
        End Sub

        ''' <summary>Reads strDatei (or a file chosen in a dialog; an empty name means Dateiname) and
        ''' sets the controls of the forms; a control with no stored value gets its standard value, a
        ''' missing file gives standard values everywhere. Then raises NachLade on each form.</summary>
        Public Sub LadeEinstellungen(ByVal strDatei As String, ByVal blnDialog As Boolean)
            If blnDialog Then
                Using dlg As New OpenFileDialog
                    dlg.Filter = strFilter
                    dlg.InitialDirectory = Verzeichnis(InitialDirectory)
                    If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                    strDatei = dlg.FileName
                End Using
            End If
            If strDatei = "" Then strDatei = Dateiname
            mWerte.Clear()
            If File.Exists(strDatei) Then
                For Each zeile As String In File.ReadAllLines(strDatei, Encoding.UTF8)
                    Dim intTrenner As Integer = zeile.IndexOf("="c)
                    If intTrenner > 0 Then mWerte(zeile.Substring(0, intTrenner)) = zeile.Substring(intTrenner + 1)
                Next
            End If
            Dateiname = strDatei
            For Each frm As J_Form In Formulare()
                For Each c As Control In Komponenten(frm)
                    If Not Speichert(c) Then Continue For
                    If TypeOf c Is J_Label AndAlso DirectCast(c, J_Label).LadenAbgebrochen(Me) Then Continue For
                    Dim wert As String = Nothing
                    If mWerte.TryGetValue(Schluessel(frm, c), wert) Then
                        SetzeKomponente(c, wert)
                    ElseIf TypeOf c Is IJKomponente Then
                        DirectCast(c, IJKomponente).SetzeStandardwert()
                    End If
                Next
                frm.MerkeWerte()
            Next
            For Each frm As J_Form In Formulare()
                frm.LoeseNachLadeAus(Me)
            Next
        End Sub

        ''' <summary>Puts back the values that frm remembered at the last load, save or OK.</summary>
        Public Sub SetzeGemerkteWerte(ByVal frm As J_Form)
            frm.SetzeGemerkteWerte()
        End Sub

        Public Sub FuegeWertAn(ByVal strSchluessel As String, ByVal wert As String, ByVal blnReserve As Boolean)
            mWerte(strSchluessel) = wert
        End Sub

        Public Sub FuegeWertAn(ByVal strSchluessel As String, ByVal wert As Integer, ByVal blnReserve As Boolean)
            mWerte(strSchluessel) = wert.ToString(CultureInfo.InvariantCulture)
        End Sub

        Public Sub FuegeWertAn(ByVal strSchluessel As String, ByVal wert As Single, ByVal blnReserve As Boolean)
            mWerte(strSchluessel) = wert.ToString("R", CultureInfo.InvariantCulture)
        End Sub

        Public Sub FuegeWertAn(ByVal strSchluessel As String, ByVal wert As Boolean, ByVal blnReserve As Boolean)
            mWerte(strSchluessel) = wert.ToString
        End Sub

        ''' <summary>The LeseWertAus overloads leave wert as it is when the key is missing.</summary>
        Public Sub LeseWertAus(ByVal strSchluessel As String, ByRef wert As String, ByVal blnReserve As Boolean)
            Dim strWert As String = Nothing
            If mWerte.TryGetValue(strSchluessel, strWert) Then wert = strWert
        End Sub

        Public Sub LeseWertAus(ByVal strSchluessel As String, ByRef wert As Integer, ByVal blnReserve As Boolean)
            Dim strWert As String = Nothing
            If mWerte.TryGetValue(strSchluessel, strWert) Then wert = Integer.Parse(strWert, CultureInfo.InvariantCulture)
        End Sub

        Public Sub LeseWertAus(ByVal strSchluessel As String, ByRef wert As Single, ByVal blnReserve As Boolean)
            Dim strWert As String = Nothing
            If mWerte.TryGetValue(strSchluessel, strWert) Then wert = Single.Parse(strWert, NumberStyles.Float, CultureInfo.InvariantCulture)
        End Sub

        Public Sub LeseWertAus(ByVal strSchluessel As String, ByRef wert As Boolean, ByVal blnReserve As Boolean)
            Dim strWert As String = Nothing
            If mWerte.TryGetValue(strSchluessel, strWert) Then wert = Boolean.Parse(strWert)
        End Sub

        ''' <summary>The store's own form and, for a form that owns the path, every form saved over it.</summary>
        Private Function Formulare() As List(Of J_Form)
            Dim liste As New List(Of J_Form) From {mForm}
            If mForm.Speicherung = J_Form.enumSpeicherung.PfadNotwendig Then liste.AddRange(J_Form.ÜberModulFormulare)
            Return liste
        End Function

        ''' <summary>The controls whose values are kept, in tab order: J_ components, and radio buttons
        ''' and text boxes whose name starts with J_.</summary>
        Friend Shared Function Komponenten(ByVal behaelter As Control) As List(Of Control)
            Dim liste As New List(Of Control)
            For Each c As Control In behaelter.Controls.Cast(Of Control).OrderBy(Function(k) k.TabIndex)
                If TypeOf c Is IJKomponente OrElse ((TypeOf c Is RadioButton OrElse TypeOf c Is TextBox) AndAlso c.Name.StartsWith("J_")) Then
                    liste.Add(c)
                Else
                    liste.AddRange(Komponenten(c))
                End If
            Next
            Return liste
        End Function

        Friend Shared Function LeseKomponente(ByVal c As Control) As String
            If TypeOf c Is IJKomponente Then Return DirectCast(c, IJKomponente).Wert
            If TypeOf c Is RadioButton Then Return DirectCast(c, RadioButton).Checked.ToString
            Return c.Text
        End Function

        Friend Shared Sub SetzeKomponente(ByVal c As Control, ByVal wert As String)
            If TypeOf c Is IJKomponente Then
                DirectCast(c, IJKomponente).Wert = wert
            ElseIf TypeOf c Is RadioButton Then
                DirectCast(c, RadioButton).Checked = Boolean.Parse(wert)
            Else
                c.Text = wert
            End If
        End Sub

        Private Shared Function Speichert(ByVal c As Control) As Boolean
            Return Not (TypeOf c Is J_Label AndAlso Not DirectCast(c, J_Label).Speichern)
        End Function

        Private Shared Function Schluessel(ByVal frm As J_Form, ByVal c As Control) As String
            Return frm.Name & "." & c.Name
        End Function

        ''' <summary>The folder of a path that may name a file.</summary>
        Private Shared Function Verzeichnis(ByVal strPfad As String) As String
            If strPfad = "" OrElse Directory.Exists(strPfad) Then Return strPfad
            Return Path.GetDirectoryName(strPfad)
        End Function

    End Class

End Namespace
