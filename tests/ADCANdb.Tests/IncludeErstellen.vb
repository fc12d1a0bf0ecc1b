Imports System.IO
Imports ADCANdb.main
Imports ADCANdb.Tests.Programm

''' <summary>Options > Create... and Create Include: the files for each system and mode, and the stops.</summary>
Public Class IncludeErstellen

    ''' <summary>The Create options with flexible channel and message boxes passed as parameters; then
    ''' the changes of a test.</summary>
    Private Shared Sub Optionen(ByVal strSystem As String, Optional ByVal aenderung As Action = Nothing)
        ' Runs with no answers, so a modal window opened by any of these settings fails the test.
        ' The forms are shared by every test of a run, so each option a test may touch is set here
        ' first. aenderung runs last, so a test's own choice overrides these defaults instead of
        ' being reset by them.
        Tue(Sub()
                frmADwin.jcmbADwinSystem.Text = strSystem
                frmADwin.J_rdbcan_noFlexible.Checked = True
                frmADwin.J_rtbMessageboxUebergeben.Checked = True
                frmADwin.J_chbMitKanalunterscheidung.Checked = False
                frmADwin.J_trbKanalunterscheidungNummer.Checked = True
                frmADwin.J_chbOhneUnit.Checked = False
                frmADwin.J_ChbDatenglobal.Checked = False
                ' Module 3 and channel 2 are the numbers that show up in fixed-channel output, as
                ' in "init_can(3,2)" and the suffix "_3_2" asserted below.
                frmADwin.J_nmbModuladresse.IntegerWert = 3
                frmADwin.J_nmbKanalnummer.IntegerWert = 2
                frmADwin.J_nmbAnzCANModule.IntegerWert = 2
                If aenderung IsNot Nothing Then aenderung()
            End Sub)
    End Sub

    ''' <summary>Selects all signals of the file, runs Create Include into Motor.inc of a new folder, and
    ''' gives that folder.</summary>
    Private Shared Function Erstelle(ByVal strDbc As String, ByVal ParamArray antworten() As Action(Of Form)) As String
        ' The folder exists and is empty before the run, so tests that stop can compare it with ""
        ' to show that nothing was written into it.
        Dim strOrdner As String = NeuerOrdner()
        ' File > New answered Yes first, so no CANdb of an earlier test stays loaded beside this
        ' one.
        Neu()
        Tue(Sub()
                frmMain.ladeCANdb(False, Daten(strDbc), False)
                frmMain.mnuAlleAktivieren.PerformClick()
            End Sub)
        ' Answers are taken in order: the first modal window (the save dialog) gets the Motor.inc
        ' path, and each further window gets the next of antworten. If more windows open than
        ' there are answers, or some answer is left over, Tue fails the test.
        Tue(Sub() frmMain.mnuErstellen.PerformClick(), {Datei(Path.Combine(strOrdner, "Motor.inc"))}.Concat(antworten).ToArray)
        Return strOrdner
    End Function

    ''' <summary>
    ''' Lines come back trimmed, so asserts match generated code whatever its indentation; without
    ''' strDatei the include is read.
    ''' </summary>
    Private Shared Function Zeilen(ByVal strOrdner As String, Optional ByVal strDatei As String = "Motor.inc") As String()
        Return File.ReadAllLines(Path.Combine(strOrdner, strDatei)).Select(Function(z) z.Trim).ToArray
    End Function

    ''' <summary>
    ''' Ordinal order puts capitals first, so "Motor.DEF" comes before "Motor.abp" and "Motor.inc",
    ''' the order the expected strings are written in; an empty folder gives "".
    ''' </summary>
    Private Shared Function Dateien(ByVal strOrdner As String) As String
        Return String.Join(" ", Directory.GetFiles(strOrdner).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(d) d, StringComparer.Ordinal))
    End Function

    ''' <summary>
    ''' Read through Lies on the UI thread; false after a run means no progress window was left
    ''' open, whether the run finished or stopped.
    ''' </summary>
    Private Shared ReadOnly Fortschritt As Func(Of Boolean) = Function() Application.OpenForms.OfType(Of formProgressBar).Any

    <Fact>
    Public Sub CreateIncludeWritesTheIncludeItsDefinesAndItsSetup()
        Optionen("ADwinPro II")
        Dim strOrdner As String = Erstelle("Motor.dbc")
        ' Passed boxes with flexible channels give only these three files; dynamic boxes, below,
        ' add the .abp and two .bas files.
        Assert.Equal("Motor.DEF Motor.inc Motor.set", Dateien(strOrdner))
        Dim inc() As String = Zeilen(strOrdner)
        ' The include's header names the setup file written beside it by its full path.
        Assert.Contains("'Setup file         : " & Path.Combine(strOrdner, "Motor.set"), inc)
        Assert.Contains("SUB Send_Engine_EngineData(module,can_no,send_msgbox)", inc)
        Assert.Contains("FUNCTION Receive_Gateway_GatewayStatus(module,can_no,receive_msgbox) AS LONG", inc)
        Assert.Contains("Function Read_Gateway_GatewayStatus_Voltage() AS FLOAT", inc)
        Assert.Contains("SUB Write_Engine_EngineData_EngSpeed(value)", inc)
        Assert.Contains("SUB Get_Engine_EngineData(buffer[])", inc)
        Assert.Contains("SUB Set_Engine_EngineData(buffer[])", inc)
        Assert.Contains("CANdbRows=1", Zeilen(strOrdner, "Motor.set"))
        Assert.Contains("'Signals with float return values :", Zeilen(strOrdner, "Motor.DEF"))
        Assert.False(Lies(Fortschritt))
    End Sub

    <Fact>
    Public Sub CancelInTheSaveDialogWritesNothing()
        Optionen("ADwinPro II")
        Dim strOrdner As String = NeuerOrdner()
        NeuMitMotor()
        Tue(Sub() frmMain.mnuAlleAktivieren.PerformClick())
        ' The one queued answer cancels the save dialog; any message shown after it would have no
        ' answer and fail the test.
        Tue(Sub() frmMain.mnuErstellen.PerformClick(), Abbrechen)
        Assert.Equal("", Dateien(strOrdner))
        Assert.False(Lies(Fortschritt))
    End Sub

    <Fact>
    Public Sub SimulinkWritesAFolderPerCANdb()
        Dim strOrdner As String = NeuerOrdner()
        Optionen("Simulink")
        NeuMitMotor()
        Tue(Sub()
                frmMain.mnuAlleAktivieren.PerformClick()
                ' The label gives the target folder in place of a save dialog; the window the run
                ' then opens is closed by its button with the text "OK", searched among all nested
                ' controls.
                frmMain.J_lblSimulinkPfadMerker.Text = strOrdner
            End Sub)
        Tue(Sub() frmMain.mnuErstellen.PerformClick(), Sub(frm) Alle(frm).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
        ' Simulink output goes into a subfolder of "ADcandb_" and the CANdb's name, with one Read_
        ' and one Write_ file per message and a message list.
        Dim strCANdb As String = Path.Combine(strOrdner, "ADcandb_Motor")
        Assert.Equal("ADcandbMessageList.txt Read_Engine_EngineData.txt Read_Engine_EngineStatus.txt Read_Gateway_GatewayStatus.txt Write_Engine_EngineData.txt Write_Engine_EngineStatus.txt Write_Gateway_GatewayStatus.txt", Dateien(strCANdb))
        ' The first line is the function header; its outputs are the message's signals.
        Assert.Equal("function [Counter,Voltage] = Read_Gateway_GatewayStatus(CANMessage)", Zeilen(strCANdb, "Read_Gateway_GatewayStatus.txt")(0))
        Assert.Contains("Gateway_GatewayStatus (ID 512)", File.ReadAllText(Path.Combine(strCANdb, "ADcandbMessageList.txt")))
    End Sub

    <Fact>
    Public Sub TheDialogShowsExamplesOfTheOptions()
        Optionen("ADwinPro II")
        NeuMitMotor()
        Tue(Sub() frmMain.mnuAlleAktivieren.PerformClick())
        Dim beispiele As New List(Of String)
        ' The sample labels are read inside the answer, while the options dialog is still open,
        ' before and after "without unit" is ticked.
        Tue(Sub() frmMain.mnuADwinSystem.PerformClick(),
            Sub(frm)
                beispiele.Add(frmADwin.J_Lbl_BeispielSend.Text)
                frmADwin.J_chbOhneUnit.Checked = True
                ' Without unit the node part is dropped: Send_Engine_EngineData becomes
                ' Send_EngineData.
                beispiele.Add(frmADwin.J_Lbl_BeispielSend.Text)
                beispiele.Add(frmADwin.J_Lbl_Message.Text & " " & frmADwin.J_Lbl_Signal.Text)
                Knopf(frm, "btnAbbrechen")
            End Sub)
        Assert.Equal({"SUB Send_Engine_EngineData(module,can_no,send_msgbox)", "SUB Send_EngineData(module,can_no,send_msgbox)", "EngineData EngSpeed"}, beispiele)
        Assert.False(Lies(Function() frmADwin.J_chbOhneUnit.Checked))
    End Sub

    ''' <summary>
    ''' Dynamic boxes are chosen so that the msgadmin .bas file is written, whose #INCLUDE names
    ''' each system's library; the init call's parameters differ too, down to ADwinLight's
    ''' init_can() with none.
    ''' </summary>
    <Theory>
    <InlineData("ADwinPro II", "#INCLUDE ADwinPro_ALL.INC", "P2_init_can(module,can_no)")>
    <InlineData("ADwinPro", "#INCLUDE ADwinPro_ALL.INC", "init_can(module,can_no)")>
    <InlineData("ADwinGold II", "#INCLUDE ADwinGoldII.INC", "init_can(can_no)")>
    <InlineData("ADwinGold", "#INCLUDE ADwGCAN.INC", "init_can(can_no)")>
    <InlineData("ADwinLight", "#INCLUDE ADwL16.INC", "init_can()")>
    Public Sub EachSystemHasItsIncludeAndItsCalls(ByVal strSystem As String, ByVal strInclude As String, ByVal strAufruf As String)
        Optionen(strSystem, Sub()
                                frmADwin.J_rtnMessageboxDynamisch.Checked = True
                            End Sub)
        Dim strOrdner As String = Erstelle("Motor11.dbc")
        ' In dynamic mode the six files are the same for every system.
        Assert.Equal("Motor.DEF Motor.abp Motor.inc Motor.set Motor_msgadmin.bas Motor_work.bas", Dateien(strOrdner))
        Assert.Contains(strInclude, Zeilen(strOrdner, "Motor_msgadmin.bas"))
        Assert.Contains(strAufruf, Zeilen(strOrdner))
    End Sub

    ''' <summary>
    ''' Fixed puts Optionen's 3 and 2 into the calls, Flexible passes module and can_no through, and
    ''' Multiple loops over i and j (only j on ADwinGold).
    ''' </summary>
    <Theory>
    <InlineData("ADwinPro", "Fixed", "SUB Init_all()", "init_can(3,2)", "EN_TRANSMIT(3,2,1,100,0)")>
    <InlineData("ADwinPro", "Flexible", "SUB Init_all(module,can_no)", "init_can(module,can_no)", "EN_TRANSMIT(module,can_no,1,100,0)")>
    <InlineData("ADwinPro", "Multiple", "SUB Init_all()", "init_can(i,j)", "SUB Get_Engine_EngineData(module,can_no,buffer[])")>
    <InlineData("ADwinGold", "Multiple", "SUB Init_all()", "init_can(j)", "INIT_Engine_EngineData(j)")>
    Public Sub EachChannelModeAddressesItsChannels(ByVal strSystem As String, ByVal strKanal As String, ByVal strInit As String, ByVal strAufruf As String, ByVal strZeile As String)
        Optionen(strSystem, Sub()
                                 frmADwin.J_rtbMessageboxFest.Checked = True
                                 ' With neither Fixed nor Multiple chosen, Optionen's Flexible
                                 ' default stays.
                                 If strKanal = "Fixed" Then frmADwin.J_rdbcan_noFixed.Checked = True
                                 If strKanal = "Multiple" Then frmADwin.J_rdbcan_noMultible.Checked = True
                             End Sub)
        Dim inc() As String = Zeilen(Erstelle("Motor11.dbc"))
        Assert.Contains(strInit, inc)
        Assert.Contains(strAufruf, inc)
        Assert.Contains(strZeile, inc)
    End Sub

    ''' <summary>
    ''' Fixed boxes transmit through box 1; Dynamic uses TRANSMIT_DYN, writes no Receive_ functions
    ''' and adds the extra files.
    ''' </summary>
    <Theory>
    <InlineData("Passed", "SUB Send_Engine_EngineData(module,can_no,send_msgbox)", "EN_TRANSMIT(module,can_no,send_msgbox,100,0)", True, "Motor.DEF Motor.inc Motor.set")>
    <InlineData("Fixed", "SUB Send_Engine_EngineData(module,can_no)", "EN_TRANSMIT(module,can_no,1,100,0)", True, "Motor.DEF Motor.inc Motor.set")>
    <InlineData("Dynamic", "SUB Send_Engine_EngineData(module,can_no)", "TRANSMIT_DYN(module,can_no,100)", False, "Motor.DEF Motor.abp Motor.inc Motor.set Motor_msgadmin.bas Motor_work.bas")>
    Public Sub EachMessageBoxModeSendsItsWay(ByVal strModus As String, ByVal strSend As String, ByVal strZeile As String, ByVal blnReceive As Boolean, ByVal strDateien As String)
        Optionen("ADwinPro", Sub()
                                 If strModus = "Fixed" Then frmADwin.J_rtbMessageboxFest.Checked = True
                                 If strModus = "Dynamic" Then frmADwin.J_rtnMessageboxDynamisch.Checked = True
                                 ' Global data is switched on only for Dynamic and switched off
                                 ' explicitly otherwise.
                                 frmADwin.J_ChbDatenglobal.Checked = strModus = "Dynamic"
                             End Sub)
        Dim strOrdner As String = Erstelle("Motor11.dbc")
        Dim inc() As String = Zeilen(strOrdner)
        Assert.Contains(strSend, inc)
        Assert.Contains(strZeile, inc)
        Assert.Equal(blnReceive, inc.Any(Function(z) z.StartsWith("FUNCTION Receive_")))
        Assert.Equal(strDateien, Dateien(strOrdner))
    End Sub

    <Fact>
    Public Sub DynamicBoxesChosenInTheDialogKeepGlobalData()
        Optionen("ADwinPro")
        Dim zustand As New List(Of String)
        Tue(Sub() frmMain.mnuADwinSystem.PerformClick(),
            Sub(frm)
                ' PerformClick rather than Checked, so the dialog's own handlers run: dynamic
                ' checks global data and disables it ("True False"); back to fixed enables it
                ' again but leaves it checked ("True True").
                frmADwin.J_rtnMessageboxDynamisch.PerformClick()
                zustand.Add(frmADwin.J_ChbDatenglobal.Checked & " " & frmADwin.J_ChbDatenglobal.Enabled)
                frmADwin.J_rtbMessageboxFest.PerformClick()
                zustand.Add(frmADwin.J_ChbDatenglobal.Checked & " " & frmADwin.J_ChbDatenglobal.Enabled)
                frmADwin.J_rtnMessageboxDynamisch.PerformClick()
                ' OK keeps dynamic boxes, and Erstelle does not call Optionen, so the next run
                ' uses the dialog's choice.
                Knopf(frm, "btnOK")
            End Sub)
        Assert.Equal({"True False", "True True"}, zustand)
        Dim strOrdner As String = Erstelle("Motor11.dbc")
        Assert.Equal("Motor.DEF Motor.abp Motor.inc Motor.set Motor_msgadmin.bas Motor_work.bas", Dateien(strOrdner))
        Assert.Contains("' Process_Number = 2", Zeilen(strOrdner, "Motor_work.bas"))
        Assert.False(Lies(Fortschritt))
    End Sub

    <Fact>
    Public Sub SharedRoutinesTakeTheChannelSuffix()
        Optionen("ADwinPro", Sub()
                                 frmADwin.J_rtbMessageboxFest.Checked = True
                                 frmADwin.J_chbMitKanalunterscheidung.Checked = True
                             End Sub)
        ' Channel distinction by number appends module and channel from Optionen: Init_all_3_2.
        Assert.Contains("SUB Init_all_3_2(module,can_no)", Zeilen(Erstelle("Motor11.dbc")))
        ' Optionen resets every option first, so this second run starts from the defaults and
        ' switches to the typed name "Eng".
        Optionen("ADwinPro", Sub()
                                 frmADwin.J_rtbMessageboxFest.Checked = True
                                 frmADwin.J_chbMitKanalunterscheidung.Checked = True
                                 frmADwin.J_trbKanalunterscheidungName.Checked = True
                                 frmADwin.J_TbxName.Text = "Eng"
                             End Sub)
        Assert.Contains("SUB Init_all_Eng(module,can_no)", Zeilen(Erstelle("Motor11.dbc")))
    End Sub

    <Fact>
    Public Sub NamesWithoutUnitsAndGlobalData()
        Optionen("ADwinPro II", Sub()
                                    frmADwin.J_chbOhneUnit.Checked = True
                                    frmADwin.J_ChbDatenglobal.Checked = True
                                End Sub)
        Dim inc() As String = Zeilen(Erstelle("Motor11.dbc"))
        Assert.Contains("SUB Send_EngineData(module,can_no,send_msgbox)", inc)
        ' With global data and no units, the message becomes a hidden #DEFINE of 0 and no DIM
        ' array is declared for it.
        Assert.Contains("#DEFINE EngineData 0   ''<HIDE>", inc)
        Assert.DoesNotContain("DIM EngineData[12] AS LONG", inc)
    End Sub

    ''' <summary>The answer to a stop's message: the progress window is shown until then.</summary>
    Private Shared Function Stopp(ByVal sichtbar As List(Of Boolean)) As Action(Of Form)
        ' For each stop message it records whether a visible progress window was open at that
        ' moment, then closes the message with OK.
        Return Sub(frm)
                   sichtbar.Add(Application.OpenForms.OfType(Of formProgressBar).Any(Function(f) f.Visible))
                   frm.DialogResult = DialogResult.OK
               End Sub
    End Function

    <Fact>
    Public Sub FixedBoxesStopAfterSevenMessages()
        Optionen("ADwinPro", Sub() frmADwin.J_rtbMessageboxFest.Checked = True)
        Dim sichtbar As New List(Of Boolean)
        Dim strOrdner As String = Erstelle("Acht.dbc", Stopp(sichtbar))
        ' Single fails on zero or several messages, so the stop must be shown exactly once.
        Assert.StartsWith("There are to many messages for fix allocation of the messageboxes.", Meldungen.Single)
        Assert.Equal("", Dateien(strOrdner))
        ' The progress window was visible while the stop was shown, and Fortschritt shows it is
        ' gone afterwards.
        Assert.Equal({True}, sichtbar)
        Assert.False(Lies(Fortschritt))
    End Sub

    <Fact>
    Public Sub DynamicModeStopsOnMixedIdLengths()
        Optionen("ADwinPro", Sub()
                                 frmADwin.J_rtnMessageboxDynamisch.Checked = True
                             End Sub)
        Dim sichtbar As New List(Of Boolean)
        Dim strOrdner As String = Erstelle("Motor.dbc", Stopp(sichtbar))
        ' In dynamic mode Motor.dbc stops the run before any file is written.
        Assert.Equal("It is not possible to mix 11 bit and 29 bit ID in dynamic mode.", Meldungen.Single)
        Assert.Equal("", Dateien(strOrdner))
        Assert.False(Lies(Fortschritt))
    End Sub

    <Fact>
    Public Sub FunctionsOfTheSameNameStopAndLeaveTheIncludeAsItWas()
        ' Without units, the selection of Doppelt.dbc leads to two functions with the same name.
        Optionen("ADwinPro", Sub() frmADwin.J_chbOhneUnit.Checked = True)
        Dim strOrdner As String = NeuerOrdner()
        ' An earlier include in place shows whether the stopped run overwrote it.
        File.WriteAllText(Path.Combine(strOrdner, "Motor.inc"), "'the include of an earlier run")
        Neu()
        Tue(Sub()
                frmMain.ladeCANdb(False, Daten("Doppelt.dbc"), False)
                frmMain.mnuAlleAktivieren.PerformClick()
            End Sub)
        ' After the save dialog, two more modal windows must open, each closed with OK;
        ' Meldungen.Last is the text of the later one.
        Tue(Sub() frmMain.mnuErstellen.PerformClick(), Datei(Path.Combine(strOrdner, "Motor.inc")), OK, OK)
        Assert.StartsWith("The Selection causes functions with the same name.", Meldungen.Last)
        Assert.Contains("Get_Status", Meldungen.Last)
        Assert.Equal("'the include of an earlier run", File.ReadAllText(Path.Combine(strOrdner, "Motor.inc")))
        ' No setup file was written either.
        Assert.False(File.Exists(Path.Combine(strOrdner, "Motor.set")))
        Assert.False(Lies(Fortschritt))
    End Sub

    <Fact>
    Public Sub DynamicBoxesWithASingleMessageWithoutSignals()
        Optionen("ADwinPro", Sub()
                                 frmADwin.J_rtnMessageboxDynamisch.Checked = True
                             End Sub)
        Dim strOrdner As String = NeuerOrdner()
        ' A CANdb with one node and one message, Ping, with ID 100, length 0 and no signals.
        File.WriteAllText(Path.Combine(strOrdner, "Ping.dbc"), "BU_: Engine" & vbLf & vbLf & "BO_ 100 Ping: 0 Engine" & vbLf)
        Neu()
        ' as batch mode does it
        Tue(Sub()
                frmMain.ladeCANdb(False, Path.Combine(strOrdner, "Ping.dbc"), False)
                ' The handler is called directly and Quellcode_erstellen gets the include path, so
                ' no menu click and no save dialog are involved.
                frmMain.mnuAlleAktivieren_Click(frmMain.mnuAlleAktivieren, Nothing)
                frmMain.Quellcode_erstellen(Path.Combine(strOrdner, "Motor.inc"), False, False)
            End Sub)
        ' SkipWhile drops everything before "Init:"; what remains must be exactly the Init and
        ' Event sections, each with one example call, even though the message has no signals.
        Assert.Equal({"Init:", "'Example code:  '  Init_Engine_Ping(module,can_no)", "", "Event:", "'Example code:  '  Send_Engine_Ping(module,can_no)", ""}, Zeilen(strOrdner, "Motor_work.bas").SkipWhile(Function(z) z <> "Init:"))
        Assert.False(Lies(Fortschritt))
    End Sub

    <Fact>
    Public Sub BatchModeWritesTheIncludeAndErrorTxt()
        ' strOrdner does not exist yet, so Starte copies the program into it; the include goes to
        ' another new folder.
        Dim strOrdner As String = NeuerOrdner() & "/Stapel"
        Dim strInclude As String = Path.Combine(NeuerOrdner(), "Motor.inc")
        ' Three arguments go to Sub Main as they are, as batch mode; exit code 0.
        Assert.Equal(0, Kindprozess.Starte(strOrdner, "GB", Daten("Motor.dbc"), strInclude))
        ' Error.txt in the working folder reports success.
        Assert.Equal({"Das Includefile wurde ohne Fehler erstellt."}, File.ReadAllLines(Path.Combine(strOrdner, "Error.txt")))
        Assert.Contains("Function Read_Engine_EngineData_EngTemp() AS FLOAT", Zeilen(Path.GetDirectoryName(strInclude)))
        ' The second run reuses the copy, since Starte copies only into a missing folder; a
        ' missing CANdb still exits with 0, and Error.txt holds only the new error.
        Assert.Equal(0, Kindprozess.Starte(strOrdner, "GB", "/fehlt/Motor.dbc", strInclude))
        Assert.Equal({"Die angegebene CANdb existiert nicht. /fehlt/Motor.dbc"}, File.ReadAllLines(Path.Combine(strOrdner, "Error.txt")))
    End Sub

End Class
