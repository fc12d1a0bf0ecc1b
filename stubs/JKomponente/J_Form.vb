' Stand-in for J_Form of the maker's component library JKomponente: written from its callers in
' ADCANdb, not the original. A form with a settings store (Setup), OK and Cancel buttons at its
' lower right, remembered values, and F1 help.
Imports System.IO

Namespace JKomponente

    Public Class J_Form
        Inherits Form

        Public Enum enumSpeicherung
            ''' <summary>The form owns a setup file.</summary>
            PfadNotwendig
            ''' <summary>The form is saved in the setup file of the form that owns one.</summary>
            ÜberModul
        End Enum

        Friend Shared ReadOnly ÜberModulFormulare As New List(Of J_Form)

        Public Event NachLade(ByVal Verwaltung As J_Verwaltung)
        Public Event VorSpeichere(ByVal Verwaltung As J_Verwaltung)

        Private ReadOnly mSetup As J_Verwaltung
        Private ReadOnly mGemerkt As New Dictionary(Of Control, String)
        Private WithEvents btnOK As New Button
        Private WithEvents btnAbbrechen As New Button
        Private mSpeicherung As enumSpeicherung = enumSpeicherung.PfadNotwendig
        Private mEnglisch As Boolean
        Private mOKVisible As Boolean = True
        Private mAbbrechenVisible As Boolean = True
        Private mAbstandRechts As Integer = 8
        Private mAbstandUnten As Integer = 8

        ''' <summary>The help document that F1 opens, a PDF beside the program.</summary>
        Public Property Hilfedatei As String = ""

        Public Sub New()
            mSetup = New J_Verwaltung(Me)
            btnOK.Name = "btnOK"
            btnAbbrechen.Name = "btnAbbrechen"
            Controls.Add(btnOK)
            Controls.Add(btnAbbrechen)
            Englisch = False
        End Sub

        Public ReadOnly Property Setup As J_Verwaltung
            Get
                Return mSetup
            End Get
        End Property

        Public ReadOnly Property claSetup As J_Verwaltung
            Get
                Return mSetup
            End Get
        End Property

        Public Property Speicherung As enumSpeicherung
            Get
                Return mSpeicherung
            End Get
            Set(ByVal value As enumSpeicherung)
                mSpeicherung = value
                ÜberModulFormulare.Remove(Me)
                If value = enumSpeicherung.ÜberModul Then ÜberModulFormulare.Add(Me)
            End Set
        End Property

        Public Property Englisch As Boolean
            Get
                Return mEnglisch
            End Get
            Set(ByVal value As Boolean)
                mEnglisch = value
                btnOK.Text = "OK"
                btnAbbrechen.Text = If(value, "Cancel", "Abbrechen")
            End Set
        End Property

        Public Property OKVisible As Boolean
            Get
                Return mOKVisible
            End Get
            Set(ByVal value As Boolean)
                mOKVisible = value
                ButtonsAnordnen()
            End Set
        End Property

        Public Property AbbrechenVisible As Boolean
            Get
                Return mAbbrechenVisible
            End Get
            Set(ByVal value As Boolean)
                mAbbrechenVisible = value
                ButtonsAnordnen()
            End Set
        End Property

        Public Property ButtonAbstandRechts As Integer
            Get
                Return mAbstandRechts
            End Get
            Set(ByVal value As Integer)
                mAbstandRechts = value
                ButtonsAnordnen()
            End Set
        End Property

        Public Property ButtonAbstandUnten As Integer
            Get
                Return mAbstandUnten
            End Get
            Set(ByVal value As Integer)
                mAbstandUnten = value
                ButtonsAnordnen()
            End Set
        End Property

        Public Sub LadeEinstellungen(ByVal strDatei As String, ByVal blnDialog As Boolean)
            mSetup.LadeEinstellungen(strDatei, blnDialog)
        End Sub

        Public Sub SpeichereEinstellungen(ByVal strDatei As String, ByVal blnDialog As Boolean)
            mSetup.SpeichereEinstellungen(strDatei, blnDialog)
        End Sub

        Friend Sub LoeseNachLadeAus(ByVal Verwaltung As J_Verwaltung)
            RaiseEvent NachLade(Verwaltung)
        End Sub

        Friend Sub LoeseVorSpeichereAus(ByVal Verwaltung As J_Verwaltung)
            RaiseEvent VorSpeichere(Verwaltung)
        End Sub

        ''' <summary>Remembers the values of the controls whose Merken is True.</summary>
        Friend Sub MerkeWerte()
            mGemerkt.Clear()
            For Each c As Control In J_Verwaltung.Komponenten(Me)
                If Not (TypeOf c Is J_Label AndAlso Not DirectCast(c, J_Label).Merken) Then mGemerkt(c) = J_Verwaltung.LeseKomponente(c)
            Next
        End Sub

        Friend Sub SetzeGemerkteWerte()
            For Each paar As KeyValuePair(Of Control, String) In mGemerkt.ToList
                J_Verwaltung.SetzeKomponente(paar.Key, paar.Value)
            Next
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
            MerkeWerte()
            DialogResult = DialogResult.OK
        End Sub

        Private Sub btnAbbrechen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAbbrechen.Click
            SetzeGemerkteWerte()
            DialogResult = DialogResult.Cancel
        End Sub

        Private Sub ButtonsAnordnen()
            Dim x As Integer = ClientSize.Width - mAbstandRechts
            Dim y As Integer = ClientSize.Height - mAbstandUnten - btnOK.Height
            If mAbbrechenVisible Then
                x -= btnAbbrechen.Width
                btnAbbrechen.Location = New Point(x, y)
                x -= mAbstandRechts
            End If
            btnOK.Location = New Point(x - btnOK.Width, y)
            btnOK.Visible = mOKVisible
            btnAbbrechen.Visible = mAbbrechenVisible
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            ButtonsAnordnen()
        End Sub

        ''' <summary>Places the buttons again once the form has scaled itself and them to its font.</summary>
        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            ButtonsAnordnen()
        End Sub

        ''' <summary>F1 opens Hilfedatei (".pdf" when it has no extension) beside the program; on Unix
        ''' through xdg-open, as Mono's Process.Start runs a document instead of opening it.</summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.F1 AndAlso Hilfedatei <> "" Then
                Dim strDatei As String = Hilfedatei
                If Path.GetExtension(strDatei) = "" Then strDatei &= ".pdf"
                strDatei = Path.Combine(Application.StartupPath, strDatei)
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    Process.Start("xdg-open", """" & strDatei & """")
                Else
                    Process.Start(strDatei)
                End If
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then ÜberModulFormulare.Remove(Me)
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
