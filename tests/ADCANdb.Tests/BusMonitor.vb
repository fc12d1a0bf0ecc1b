Imports System.IO
Imports ADCANdb.main
Imports ADCANdb.Tests.Programm

''' <summary>Options > Bus monitor... and Start/Stop bus monitor with the stand-in device and compiler.</summary>
Public Class BusMonitor

    ''' <summary>
    ''' Marker text for the main window title; Aus and the start test check for it, because it is
    ''' expected in the title only while the monitor runs.
    ''' </summary>
    Private Const strGestartet As String = "bus monitor started"

    ''' <summary>Motor11.dbc with all signals selected; the bus monitor enabled, ADwinPro II with T11,
    ''' the stand-in compiler's folder and a boot-file folder that holds adwin11.btl.</summary>
    Private Shared Sub Einrichten(Optional ByVal aenderung As Action = Nothing)
        ' The boot-file folder only needs the file to exist, so an empty file with the expected
        ' name is enough.
        Dim strBtl As String = NeuerOrdner()
        File.WriteAllText(Path.Combine(strBtl, "adwin11.btl"), "")
        Neu()
        ' All control changes run in one Tue call. The optional change runs last, so a test can
        ' override any value set here, as the start test does with process number 2.
        Tue(Sub()
                frmMain.ladeCANdb(False, Daten("Motor11.dbc"), False)
                frmMain.mnuAlleAktivieren.PerformClick()
                frmADwin.jcmbADwinSystem.Text = "ADwinPro II"
                frmADwin.J_rtbMessageboxUebergeben.Checked = True
                frmOnlineModus.J_ChbOnlineZulassen.Checked = True
                frmOnlineModus.J_ChbAutoBoot_BM.Checked = True
                frmOnlineModus.J_CmbADwinSystem_BM.Text = "ADwinPro II"
                frmOnlineModus.J_CmbProzessor_BM.Text = "T11"
                frmOnlineModus.J_nmbProzessnummer.IntegerWert = 1
                frmOnlineModus.J_drsADBasicDirectory.Verzeichnis = Path.Combine(Ordner, "ADbasic")
                frmOnlineModus.J_drsBtlDirectory.Verzeichnis = strBtl
                ' The device log is cleared, so after a start it holds only the calls made by that
                ' start.
                frmOnlineModus.ADwinSystem1.Protokoll.Clear()
                If aenderung IsNot Nothing Then aenderung()
            End Sub)
    End Sub

    ''' <summary>
    ''' True only when every sign of a running monitor is gone: the menu text is back to Start, the
    ''' File menu is enabled, the online timer has stopped, the title lacks the marker and the Wert
    ''' column is hidden at width 0. The refusal tests use it to show nothing was left half started.
    ''' </summary>
    Private Shared Function Aus() As Boolean
        Return Lies(Function() frmMain.mnuOnline.Text = "Start bus monitor" AndAlso frmMain.mnuDatei.Enabled AndAlso
                               Not frmMain.tmrOnline.Enabled AndAlso Not frmMain.Text.Contains(strGestartet) AndAlso
                               frmMain.tsSelection.GridColumnStyles("Wert").Width = 0)
    End Function

    ''' <summary>
    ''' Looks a signal up in the selection table, not in the signal table. Single throws when no row
    ''' or more than one row has the name, so names must be unique among the selected signals.
    ''' </summary>
    Private Shared Function Signal(ByVal strName As String) As DataRow
        Return Zeilen(frmMain.tSelection, "SignalName = '" & strName & "'").Single
    End Function

    ''' <summary>Waits until the next ticks of the bus monitor have passed.</summary>
    Private Shared Sub WarteAufTakt()
        ' The sleep runs outside Tue, so the monitor's timer can fire meanwhile. The DoEvents call
        ' then handles the messages queued during the wait before the next read.
        Threading.Thread.Sleep(2500)
        Tue(Sub() Application.DoEvents())
    End Sub

    <Fact>
    Public Sub StartShowsTheDevicesValuesAndStopEndsIt()
        ' Process number 2 replaces the 1 set by Einrichten, and the device log must then end with
        ' "Start 2", which ties the start to the chosen process.
        Einrichten(Sub() frmOnlineModus.J_nmbProzessnummer.IntegerWert = 2)
        ' Ja answers the question that the click asks before the monitor starts.
        Tue(Sub() frmMain.mnuOnline.PerformClick(), Ja)
        ' Starting compiles first; these two files in the program folder are its output.
        Assert.True(File.Exists(Path.Combine(Ordner, "Intern.INC")))
        Assert.True(File.Exists(Path.Combine(Ordner, "Intern_msgadmin.TB2")))
        ' Exactly three device calls in this order: boot, load of the compiled file by its full
        ' path, start. A trailing slash is trimmed from the folder and a backslash joins the name,
        ' so the expected path matches the form the program passes.
        Assert.Equal({"Boot 6", "Load " & Ordner.TrimEnd("/"c) & "\Intern_msgadmin.TB2", "Start 2"}, Lies(Function() frmOnlineModus.ADwinSystem1.Protokoll.ToArray))
        Assert.True(Lies(Function() frmMain.Text.Contains(strGestartet) AndAlso frmMain.mnuOnline.Text = "Stop bus monitor"))
        Assert.False(Lies(Function() frmMain.mnuDatei.Enabled OrElse frmMain.mnuGruppe.Enabled OrElse frmMain.mnuEinstellungen.Enabled))
        ' The Wert column grows from the hidden width 0 to 50 while running.
        Assert.Equal(50, Lies(Function() frmMain.tsSelection.GridColumnStyles("Wert").Width))

        ' The device arrays address signals by their SignalId, so the ids are read from the rows
        ' instead of being fixed in the test.
        Dim intSpeed As Integer = CInt(Signal("EngSpeed")("SignalId"))
        Dim intRunning As Integer = CInt(Signal("Running")("SignalId"))
        Dim intVoltage As Integer = CInt(Signal("Voltage")("SignalId"))
        Tue(Sub()
                ' Each array holds pairs of signal id and value. Array 198 carries two whole
                ' values and 199 the fractional 12.5, and the monitor writes each value into the
                ' Wert cell of the signal with that id.
                frmOnlineModus.ADwinSystem1.Datas(198).Values = {intSpeed, 1500, intRunning, 1}
                frmOnlineModus.ADwinSystem1.Datas(199).Values = {intVoltage, 12.5}
            End Sub)
        WarteAufTakt()
        ' The voltage is formatted with the invariant culture, so 12.5 keeps its dot whatever the
        ' machine's locale is.
        Assert.Equal("1500 1 12.5", Lies(Function() Signal("EngSpeed")("Wert") & " " & Signal("Running")("Wert") & " " & Convert.ToString(Signal("Voltage")("Wert"), Globalization.CultureInfo.InvariantCulture)))
        ' EngSpeed gets a new value, while Running gets Integer.MinValue. The expected text "1600
        ' " (ending in a space) shows that this value leaves Running's cell empty.
        Tue(Sub() frmOnlineModus.ADwinSystem1.Datas(198).Values = {intSpeed, 1600, intRunning, Integer.MinValue})
        WarteAufTakt()
        Assert.Equal("1600 ", Lies(Function() Signal("EngSpeed")("Wert") & " " & Signal("Running")("Wert").ToString))

        ' The second click stops the monitor and needs no dialog answer.
        Tue(Sub() frmMain.mnuOnline.PerformClick())
        Assert.True(Aus())
    End Sub

    ''' <summary>The pixels that the screen shows in the Wert cell of a selected signal.</summary>
    Private Shared Function WertAufDemSchirm(ByVal strName As String) As Integer()
        ' Cell bounds come from the row index of the signal's row and the column index of Wert,
        ' converted to screen coordinates and copied into a bitmap of the same size. Pixel i is at
        ' x = i Mod width and y = i \ width; for example, width 50 and i = 53 gives (3, 1).
        Return Lies(Function()
                        Dim grid As DataGrid = frmMain.dgSelection
                        Dim zelle As Rectangle = grid.RectangleToScreen(grid.GetCellBounds(frmMain.tSelection.Rows.IndexOf(Signal(strName)), frmMain.tsSelection.GridColumnStyles.IndexOf(frmMain.tsSelection.GridColumnStyles("Wert"))))
                        Using bild As New Bitmap(zelle.Width, zelle.Height), g As Graphics = Graphics.FromImage(bild)
                            g.CopyFromScreen(zelle.Location, Point.Empty, zelle.Size)
                            Return Enumerable.Range(0, bild.Width * bild.Height).Select(Function(i) bild.GetPixel(i Mod bild.Width, i \ bild.Width).ToArgb).ToArray
                        End Using
                    End Function)
    End Function

    <Fact>
    Public Sub ANewValueIsShownOnTheScreen()
        Einrichten()
        Tue(Sub() frmMain.mnuOnline.PerformClick(), Ja)
        ' The stop in Finally runs even when the assertion fails, so the next test does not meet a
        ' running monitor.
        Try
            ' The first wait lets a tick paint the cell, so the before-picture shows the cell as
            ' the monitor draws it, not the state just after the start.
            WarteAufTakt()
            Dim vorher() As Integer = WertAufDemSchirm("EngSpeed")
            Dim intSpeed As Integer = CInt(Signal("EngSpeed")("SignalId"))
            Tue(Sub() frmOnlineModus.ADwinSystem1.Datas(198).Values = {intSpeed, 1500})
            WarteAufTakt()
            ' Only the screen pixels are compared, so this proves that the grid repainted, not
            ' merely that the table value changed.
            Assert.NotEqual(vorher, WertAufDemSchirm("EngSpeed"))
        Finally
            Tue(Sub() frmMain.mnuOnline.PerformClick())
        End Try
    End Sub

    <Fact>
    Public Sub WithoutSelectedSignalsTheMonitorStaysOff()
        Einrichten()
        Tue(Sub() frmMain.mnuAlleDeaktivieren.PerformClick())
        ' OK closes the message box the click opens, and Meldungen then holds its text.
        Tue(Sub() frmMain.mnuOnline.PerformClick(), OK)
        ' Single also checks that no second dialog followed the refusal.
        Assert.StartsWith("No signal is selected.", Meldungen.Single)
        Assert.True(Aus())
    End Sub

    <Fact>
    Public Sub WhenNotEnabledTheMonitorStaysOff()
        Einrichten(Sub() frmOnlineModus.J_ChbOnlineZulassen.Checked = False)
        Tue(Sub() frmMain.mnuOnline.PerformClick(), OK)
        Assert.StartsWith("The bus monitor is not activated.", Meldungen.Single)
        Assert.True(Aus())
    End Sub

    <Fact>
    Public Sub WithoutCompilerTheMonitorStaysOff()
        ' A new empty folder as the compiler directory, so no compiler file can be found there.
        Einrichten(Sub() frmOnlineModus.J_drsADBasicDirectory.Verzeichnis = NeuerOrdner())
        ' Ja answers the start question and OK the failure message, which is therefore the second
        ' message, at index 1.
        Tue(Sub() frmMain.mnuOnline.PerformClick(), Ja, OK)
        Assert.Equal("The ADbasic compiler could not be found. The bus monitor will not be activated.", Meldungen(1))
        Assert.True(Aus())
    End Sub

    <Fact>
    Public Sub OnACompileErrorTheMonitorStaysOff()
        ' a compiler that reports an error: it writes <source>.ERR
        Dim strCompiler As String = NeuerOrdner()
        ' The script turns backslashes in its arguments into slashes before it forms the .ERR
        ' name, because the paths it receives may use backslashes.
        File.WriteAllText(Path.Combine(strCompiler, "ADbasicCompiler.exe"), "#!/bin/sh" & vbLf & "for a in ""$@""; do case ""$a"" in *.BAS) f=$(echo ""$a"" | tr '\\' '/'); echo error > ""${f%.BAS}.ERR"";; esac; done" & vbLf)
        ' The file must be executable to run as the compiler; WaitForExit makes sure the mode is
        ' set before the start click.
        Process.Start("chmod", "+x " & Path.Combine(strCompiler, "ADbasicCompiler.exe")).WaitForExit()
        Einrichten(Sub() frmOnlineModus.J_drsADBasicDirectory.Verzeichnis = strCompiler)
        Tue(Sub() frmMain.mnuOnline.PerformClick(), Ja, OK)
        Assert.Equal("The compilation of a binary file was not possible. The bus monitor will not be activated.", Meldungen(1))
        Assert.True(Aus())
    End Sub

    <Fact>
    Public Sub WithAnUnknownDeviceNumberTheMonitorStaysOff()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Geraet.set")
        ' A setup file holding nothing but device number 2, loaded through Open setup before
        ' Einrichten, so the start meets that number.
        File.WriteAllLines(strDatei, {"J_frmOnlinemodus.J_nmbDeviceNoBuffer=2"})
        Tue(Sub() frmMain.mnuSetupLaden.PerformClick(), Datei(strDatei))
        Einrichten()
        Try
            Tue(Sub() frmMain.mnuOnline.PerformClick(), Ja, OK)
            Assert.Equal("The connection to the ADwin system could not be established. The bus monitor will not be activated.", Meldungen(1))
            Assert.True(Aus())
        Finally
            ' Runs even when an assertion fails, so device number 2 from the setup does not stay
            ' for later tests.
            Standardwerte()
        End Try
    End Sub

    <Fact>
    Public Sub OptionsRebuildTheProcessorListAndChooseTheDevice()
        Dim listen As New List(Of String)
        Tue(Sub() frmMain.mnuOnlinemodus.PerformClick(),
            Sub(frm)
                ' Each choice of system refills the processor box. By the expected lists, the
                ' first system offers four processors but keeps T11 with the box disabled, the
                ' second offers T9 and T10 with T10 chosen, and the third offers T11 and T12 with
                ' T11 chosen.
                For Each strSystem As String In {"ADwinGold II", "ADwinPro", "ADwinPro II"}
                    frmOnlineModus.J_CmbADwinSystem_BM.SelectedItem = strSystem
                    listen.Add(String.Join(",", frmOnlineModus.J_CmbProzessor_BM.Items.Cast(Of String)) & "/" & frmOnlineModus.J_CmbProzessor_BM.Text & "/" & frmOnlineModus.J_CmbProzessor_BM.Enabled)
                Next
                ' DeviceNumber is set to 5 first, so the later check of 1 shows that the selection
                ' wrote it.
                frmOnlineModus.ADwinSystem1.DeviceNumber = 5
                ' Clearing the selection before choosing index 0 makes the change handler run even
                ' if index 0 was already selected. The expected "1 1" shows that the first entry
                ' writes device 1 into both the buffer and DeviceNumber.
                frmOnlineModus.J_CmbDevice_BM.SelectedIndex = -1
                frmOnlineModus.J_CmbDevice_BM.SelectedIndex = 0
                Knopf(frm, "btnOK")
            End Sub)
        Assert.Equal({"T9,T10,T11,T12/T11/False", "T9,T10/T10/True", "T11,T12/T11/True"}, listen)
        Assert.Equal("1 1", Lies(Function() frmOnlineModus.J_nmbDeviceNoBuffer.IntegerWert & " " & frmOnlineModus.ADwinSystem1.DeviceNumber))
    End Sub

    <Fact>
    Public Sub AnUnknownDeviceNumberIsReportedWhenTheOptionsOpen()
        ' Device number 2 is set before the dialog opens, and opening it then reports that the
        ' device is unknown.
        Tue(Sub() frmOnlineModus.J_nmbDeviceNoBuffer.IntegerWert = 2)
        ' the message comes while the dialog opens; the dialog is closed once it is answered
        Dim antwort As Action(Of Form) = Nothing
        ' Any other window, such as the message box, gets OK. The options dialog, while a message
        ' box is still open, posts itself a retry with BeginInvoke instead of waiting, and is
        ' cancelled only once the box is gone. The lambda calls itself, so the variable is
        ' declared first and assigned afterwards.
        antwort = Sub(frm)
                      If Not TypeOf frm Is J_frmOnlinemodus Then
                          frm.DialogResult = DialogResult.OK
                      ElseIf Application.OpenForms.OfType(Of Form).Any(Function(f) f.GetType.Name = "MessageBoxForm") Then
                          frm.BeginInvoke(Sub() antwort(frm))
                      Else
                          Knopf(frm, "btnAbbrechen")
                      End If
                  End Sub
        Try
            ' The handler is passed twice because two windows open: the options dialog and the
            ' message box.
            Tue(Sub() frmMain.mnuOnlinemodus.PerformClick(), antwort, antwort)
            Assert.Equal("Device number does not exist.", Meldungen(0))
        Finally
            Standardwerte()
        End Try
    End Sub

    <Fact>
    Public Sub EnablingTheMonitorAsksFirstAndStartFollowsTheBox()
        ' After each check, the box state and whether the Start bus monitor menu is enabled are
        ' recorded.
        Dim zustand As New List(Of String)
        Tue(Sub() frmOnlineModus.J_ChbOnlineZulassen.Checked = False)
        Tue(Sub() frmMain.mnuOnlinemodus.PerformClick(),
            Sub(frm)
                Aktiviere(frm)
                ' The first check is answered Nein, so the box stays clear and the menu disabled
                ' ("False False"). The second check is answered Ja and gives "True True".
                frmOnlineModus.J_ChbOnlineZulassen.Checked = True
                zustand.Add(frmOnlineModus.J_ChbOnlineZulassen.Checked & " " & frmMain.mnuOnline.Enabled)
                frmOnlineModus.J_ChbOnlineZulassen.Checked = True
                zustand.Add(frmOnlineModus.J_ChbOnlineZulassen.Checked & " " & frmMain.mnuOnline.Enabled)
                Aktiviere(Nothing)
                Knopf(frm, "btnOK")
            End Sub,
            Nein, Ja)
        Assert.StartsWith("Starting the bus monitor may harm your exicisting application.", Meldungen(0))
        Assert.Equal({"False False", "True True"}, zustand)
    End Sub

End Class
