Imports System.Globalization
Imports System.IO
Imports ADCANdb.main
Imports ADCANdb.Tests.Programm

''' <summary>The rules of the setup file that saving and loading rest on (J_Verwaltung).</summary>
Public Class Setupdatei

    Private Shared Sub Oeffne(ByVal strDatei As String)
        Tue(Sub() frmMain.mnuSetupLaden.PerformClick(), Datei(strDatei))
    End Sub

    <Fact>
    Public Sub AControlWithoutStoredValueGetsItsStandardValue()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Teil.set")
        File.WriteAllLines(strDatei, {"J_frmADwin.J_nmbKanalnummer=2"})
        NeuMitMotor()
        ' Baudrate is moved off its standard first, so the check below shows that loading a file
        ' that omits a control resets it to its standard value, 500000, rather than keeping
        ' 250000.
        Tue(Sub() frmADwin.J_NmbBaudrate.IntegerWert = 250000)
        Oeffne(strDatei)
        Assert.Equal(2, Lies(Function() frmADwin.J_nmbKanalnummer.IntegerWert))
        Assert.Equal(500000, Lies(Function() frmADwin.J_NmbBaudrate.IntegerWert))
        ' The loaded file has no CANdb lines, so the table NeuMitMotor filled is left with no
        ' rows.
        Assert.Equal(0, Lies(Function() frmMain.tCANdb.Rows.Count))
    End Sub

    <Fact>
    Public Sub ARememberedPathIsKeptWhenASetupIsOpened()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Pfade.set")
        File.WriteAllLines(strDatei, {"J_frmMain.J_lblCANdbPfadMerker=/neu/Motor.dbc", "J_frmMain.J_lblIncludePfadMerker=/neu/Motor.inc"})
        Tue(Sub() frmMain.J_lblCANdbPfadMerker.Text = "/alt/Motor.dbc")
        Oeffne(strDatei)
        ' The CANdb path remembered before opening wins over the file's value, while the include
        ' path takes the file's value.
        Assert.Equal("/alt/Motor.dbc", Lies(Function() frmMain.J_lblCANdbPfadMerker.Text))
        Assert.Equal("/neu/Motor.inc", Lies(Function() frmMain.J_lblIncludePfadMerker.Text))
    End Sub

    <Fact>
    Public Sub ALabelThatIsNotSavedStaysOutOfTheFile()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Motor.set")
        Tue(Sub() frmMain.mnuSetupSpeichernAls.PerformClick(), Datei(strDatei))
        Dim zeilen() As String = File.ReadAllLines(strDatei)
        ' Saving leaves out the label J_Label3 but writes the number field J_nmbLongData, both on
        ' frmOnlinemodus.
        Assert.DoesNotContain(zeilen, Function(z) z.StartsWith("J_frmOnlinemodus.J_Label3="))
        Assert.Contains(zeilen, Function(z) z.StartsWith("J_frmOnlinemodus.J_nmbLongData="))
    End Sub

    <Fact>
    Public Sub NumbersAreWrittenAndReadTheSameInAnyCulture()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Motor.set")
        ' The culture is read through Lies so the Finally block can restore the same thread's
        ' setting through Tue.
        Dim kultur As CultureInfo = Lies(Function() Threading.Thread.CurrentThread.CurrentCulture)
        Try
            Tue(Sub() Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE"))
            NeuMitMotor()
            Tue(Sub() frmMain.mnuSetupSpeichernAls.PerformClick(), Datei(strDatei))
            ' de-DE writes decimals with a comma, so this line proves the file still uses a point:
            ' 0.25, not 0,25.
            Assert.Contains("Signal_Faktor0=0.25", File.ReadAllLines(strDatei))
            Neu()
            Oeffne(strDatei)
            ' Reading back under de-DE must give 0.25 again, not a value parsed with the wrong
            ' separator.
            Assert.Equal(0.25F, Lies(Function() CSng(frmMain.tSignal.Rows(0)("Multiplier"))))
        Finally
            Tue(Sub() Threading.Thread.CurrentThread.CurrentCulture = kultur)
        End Try
    End Sub

End Class
