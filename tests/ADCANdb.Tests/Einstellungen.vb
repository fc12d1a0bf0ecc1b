Imports System.IO
Imports ADCANdb.main
Imports ADCANdb.Tests.Programm

''' <summary>Sessions: init.set at start and end, setup files, the options dialogs' values.</summary>
Public Class Einstellungen

    <Fact>
    Public Sub FirstStartShowsEmptyGridsAndStandardValues()
        ' The report comes from a start in a folder that has never held an init.set.
        Dim bericht As Dictionary(Of String, String) = Schritte.Bericht(NeuerOrdner() & "/Erststart")
        Assert.Equal("0", bericht("CANdbRows"))
        Assert.Equal("0", bericht("SelectionRows"))
        Assert.Equal("-1 -1 -1", bericht("IDs"))
        Assert.Equal("ADwinPro II 1 500000 False", bericht("Create"))
        Assert.Equal("ADwinPro II T9 198 199 200", bericht("BusMonitor"))
    End Sub

    <Fact>
    Public Sub ExitWritesInitSetAndTheNextStartBringsTheSessionBack()
        Dim strOrdner As String = NeuerOrdner() & "/Sitzung"
        ' The steps run in a child process whose exit code 0 means they ran through. A separate
        ' process is needed because init.set is written when the program ends and read when it
        ' starts.
        Assert.Equal(0, Kindprozess.Starte(strOrdner, "Schritte.Einrichten"))
        Assert.True(File.Exists(Path.Combine(strOrdner, "init.set")))
        ' This report comes from a new start in the same folder, which reads the init.set the
        ' child wrote.
        Dim bericht As Dictionary(Of String, String) = Schritte.Bericht(strOrdner)
        Assert.Equal("1", bericht("CANdbRows"))
        Assert.Equal("7", bericht("SignalAktiv"))
        Assert.Equal("7", bericht("SelectionRows"))
        Assert.Equal("0 1 -1", bericht("IDs"))
        Assert.Equal("CANdb.CANdbToUnit.UnitToMessage 1", bericht("Ansicht"))
        Assert.Equal("64 C8 200", bericht("MessageIDs"))
        Assert.Equal("True False", bericht("HEX"))
        Assert.Equal("False True", bericht("Panels"))
        Assert.Equal("ADwinGold 2 500000 True", bericht("Create"))
        Assert.Equal("ADwinPro T10 150 199 200", bericht("BusMonitor"))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowWritesInitSet()
        Dim strOrdner As String = NeuerOrdner() & "/Schliessen"
        Assert.Equal(0, Kindprozess.Starte(strOrdner, "Schritte.Schliessen"))
        Assert.Equal("1", Schritte.Bericht(strOrdner)("CANdbRows"))
    End Sub

    <Fact>
    Public Sub SaveSetupAsWritesTheChosenFileAndShowsItInTheTitle()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Motor.set")
        NeuMitMotor()
        Tue(Sub() frmMain.mnuSetupSpeichernAls.PerformClick(), Datei(strDatei))
        ' The setup file is written as name=value lines.
        Assert.Contains("CANdbRows=1", File.ReadAllLines(strDatei))
        Assert.EndsWith(strDatei, Lies(Function() frmMain.Text))
    End Sub

    <Fact>
    Public Sub OpenSetupBringsBackTablesSelectionsAndOptions()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Motor.set")
        NeuMitMotor()
        Tue(Sub()
                frmMain.mnuAlleAktivieren.PerformClick()
                frmADwin.J_nmbKanalnummer.IntegerWert = 2
            End Sub)
        Tue(Sub() frmMain.mnuSetupSpeichernAls.PerformClick(), Datei(strDatei))
        Neu()
        ' The channel is reset to 1 before loading, so the 2 seen afterwards can only come from
        ' the file.
        Tue(Sub() frmADwin.J_nmbKanalnummer.IntegerWert = 1)
        Tue(Sub() frmMain.mnuSetupLaden.PerformClick(), Datei(strDatei))
        Assert.Equal(7, Lies(Function() frmMain.tSignal.Select("SignalAktiv").Length))
        Assert.Equal(7, Lies(Function() frmMain.tSelection.Rows.Count))
        Assert.Equal(2, Lies(Function() frmADwin.J_nmbKanalnummer.IntegerWert))
    End Sub

    ''' <summary>Each signal by its CANdb, unit and message.</summary>
    Private Shared Function Signale() As String
        ' Each signal is walked up three parent relations, so a reloaded signal attached to the
        ' wrong message, unit or CANdb changes the string.
        Return Lies(Function() String.Join(" ", frmMain.tSignal.Select().Select(Function(r) String.Join("/", r.GetParentRow("MessageToSignal").GetParentRow("UnitToMessage").GetParentRow("CANdbToUnit")("CANdbName"), r.GetParentRow("MessageToSignal").GetParentRow("UnitToMessage")("Unitname"), r.GetParentRow("MessageToSignal")("MessageName"), r("SignalName")))))
    End Function

    ''' <summary>A unit or a message that Update from CANdb adds to the first CANdb, of a name that the
    ''' second one (loaded later) holds: its rows come after the second one's.</summary>
    <Theory>
    <InlineData("BO_ 900 Wheel: 1 ABS")>
    <InlineData("BO_ 900 YawRate: 2 Engine")>
    Public Sub OpenSetupKeepsEqualNamesOfTwoCANdbsApart(ByVal strMessage As String)
        Dim strOrdner As String = NeuerOrdner()
        Dim strDbc As String = Path.Combine(strOrdner, "Motor.dbc")
        File.Copy(Daten("Motor.dbc"), strDbc)
        Neu()
        Tue(Sub()
                frmMain.ladeCANdb(False, strDbc, False)
                frmMain.ladeCANdb(False, Daten("Gier.dbc"), False)
            End Sub)
        ' The appended message carries one signal, Level, and goes into the first CANdb's file
        ' only.
        File.AppendAllText(strDbc, vbLf & strMessage & vbLf & " SG_ Level : 0|8@1+ (1,0) [0|255] """" Gateway" & vbLf)
        Tue(Sub() frmMain.mnuCANdbUpdaten.PerformClick())
        Dim strVorher As String = Signale()
        ' Update has taken the new signal before the setup is saved.
        Assert.Contains("/Level", strVorher)
        Tue(Sub() frmMain.mnuSetupSpeichernAls.PerformClick(), Datei(Path.Combine(strOrdner, "Motor.set")))
        Neu()
        Tue(Sub() frmMain.mnuSetupLaden.PerformClick(), Datei(Path.Combine(strOrdner, "Motor.set")))
        ' The same string after loading shows that every signal is under the same parents, in the
        ' same order.
        Assert.Equal(strVorher, Signale())
    End Sub

    <Fact>
    Public Sub SaveSetupWritesTheFileNamedInTheTitle()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Motor.set")
        NeuMitMotor()
        Tue(Sub() frmMain.mnuSetupSpeichernAls.PerformClick(), Datei(strDatei))
        Tue(Sub()
                frmOnlineModus.J_NmbBaudrate.IntegerWert = 125000
                ' Save writes the file named in the title without a dialog, since no answer is
                ' passed.
                frmMain.mnuSetupSpeichern.PerformClick()
            End Sub)
        Assert.Contains("J_frmOnlinemodus.J_NmbBaudrate=125000", File.ReadAllLines(strDatei))
    End Sub

    <Fact>
    Public Sub CancelInTheSetupDialogsChangesNothing()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Motor.set")
        NeuMitMotor()
        Tue(Sub() frmMain.mnuSetupSpeichernAls.PerformClick(), Datei(strDatei))
        Neu()
        Tue(Sub() frmMain.mnuSetupSpeichernAls.PerformClick(), Abbrechen)
        Tue(Sub() frmMain.mnuSetupLaden.PerformClick(), Abbrechen)
        Assert.Equal(0, Lies(Function() frmMain.tCANdb.Rows.Count))
        Assert.Contains("CANdbRows=1", File.ReadAllLines(strDatei))
        ' Both cancels change nothing, and the setup file name stays the last saved one, even
        ' after New.
        Assert.Equal(strDatei, Lies(Function() frmMain.Setup.Dateiname))
    End Sub

    <Fact>
    Public Sub BusMonitorOptionsRefuseOneDataNumberTwice()
        Dim intFloat As Integer = Lies(Function() frmOnlineModus.J_nmbFloatData.IntegerWert)
        Tue(Sub() frmMain.mnuOnlinemodus.PerformClick(),
            Sub(frm)
                ' Giving float data the long data's number is refused at once: the value falls
                ' back and a message appears, which OK answers.
                frmOnlineModus.J_nmbFloatData.IntegerWert = frmOnlineModus.J_nmbLongData.IntegerWert
                Assert.Equal(intFloat, frmOnlineModus.J_nmbFloatData.IntegerWert)
                Knopf(frm, "btnAbbrechen")
            End Sub,
            OK)
        Assert.Contains("It is not possible to use the same DATA twice.", Meldungen)
    End Sub

    <Fact>
    Public Sub BusMonitorOptionsCancelUndoesAndOKKeeps()
        Dim intBaudrate As Integer = Lies(Function() frmOnlineModus.J_NmbBaudrate.IntegerWert)
        Tue(Sub() frmMain.mnuOnlinemodus.PerformClick(),
            Sub(frm)
                frmOnlineModus.J_NmbBaudrate.IntegerWert = 250000
                ' Cancel must undo a change made while the dialog was open.
                Knopf(frm, "btnAbbrechen")
            End Sub)
        Assert.Equal(intBaudrate, Lies(Function() frmOnlineModus.J_NmbBaudrate.IntegerWert))
        Tue(Sub() frmMain.mnuOnlinemodus.PerformClick(),
            Sub(frm)
                frmOnlineModus.J_NmbBaudrate.IntegerWert = 250000
                Knopf(frm, "btnOK")
            End Sub)
        Assert.Equal(250000, Lies(Function() frmOnlineModus.J_NmbBaudrate.IntegerWert))
    End Sub

    <Fact>
    Public Sub AboutShowsNameAndVersion()
        Dim strText As String = ""
        Tue(Sub() frmMain.mnuAbout.PerformClick(),
            Sub(frm)
                ' The text is the dialog title plus its first label.
                strText = frm.Text & " " & Alle(frm).OfType(Of Label).First.Text
                frm.DialogResult = DialogResult.OK
            End Sub)
        Assert.Contains("About ADCANdb", strText)
        Assert.Contains("Version 1.0.0", strText)
    End Sub

    <Fact>
    Public Sub HelpOpensTheHelpDocuments()
        Dim strOrdner As String = NeuerOrdner()
        Dim strProtokoll As String = Path.Combine(strOrdner, "geoeffnet.txt")
        ' A script named xdg-open, put first in PATH, appends each argument it gets to a log, so
        ' the help clicks record which documents they open.
        File.WriteAllText(Path.Combine(strOrdner, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> " & strProtokoll & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(strOrdner, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", strOrdner & ":" & Environment.GetEnvironmentVariable("PATH"))
        Tue(Sub() frmMain.mnuHelp_D.PerformClick())
        Tue(Sub() frmMain.mnuHelp_F1.PerformClick())
        Dim geoeffnet() As String = {}
        ' The script runs in its own processes and may write after the clicks return, so the log
        ' is polled up to 50 times at 100 ms, about five seconds.
        For intVersuch As Integer = 1 To 50
            If File.Exists(strProtokoll) Then geoeffnet = File.ReadAllLines(strProtokoll)
            If geoeffnet.Length = 2 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' One line per click, in click order, with the documents in the program folder.
        Assert.Equal({Path.Combine(Ordner, "ADcandb_ger.pdf"), Path.Combine(Ordner, "ADcandb_eng.pdf")}, geoeffnet)
        Assert.All(geoeffnet, Sub(d) Assert.True(File.Exists(d)))
    End Sub

End Class
