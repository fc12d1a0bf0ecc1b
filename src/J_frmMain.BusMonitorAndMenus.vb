' Handles the main form's bus-monitor, bulk-edit and file menus. The monitor path compiles an
' ADbasic process, loads and starts it on the ADwin system, then lets tmrOnline copy its Long and
' Float data arrays into the Wert column of tSelection. Whether the monitor counts as running is
' read only from the strOnline marker in the form title, which mnuOnline_Click appends or strips
' and tmrOnline_Tick keeps in step with the connection test. Bulk edits walk the CANdb → unit →
' message → signal relations, with their scope chosen by CANdbId, UnitId and MessageId and the row
' indexes held elsewhere in the class. Several handlers end with UpdateSelection or
' AnsichtRekonstruieren so the grids show the changed dataset.
Imports System.Data.OleDb
Partial Public Class J_frmMain
    Inherits JKomponente.J_Form

#Region "Online Monitor anzeigen"
    ''' <summary>
    ''' Start needs at least one selected signal and the online-allowed box checked. It deletes old
    ''' outputs, writes Intern.INC and launches the compiler. It then waits for a result file,
    ''' optionally boots the system, tests the link and checks memory. Only after that does it load
    ''' and start the process and lock the menus. The stop branch restores the title, menus, timer
    ''' and Wert column, and makes no call to the ADwin system.
    ''' </summary>
    Private Sub mnuOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnline.Click
        Dim strMeldung As String = ""
        If tSelection.Rows.Count > 0 Then
            If main.frmOnlineModus.J_ChbOnlineZulassen.Checked = True Then
                If main.frmOnlineModus.J_ChbAutoBoot_BM.Checked = True Then
                    strMeldung = "Starting the bus monitor will delete all process on the ADwin system." & vbCrLf & "Start the bus monitor anyway?"
                Else
                    strMeldung = "Starting the bus monitor will load an additional process on the ADwin system. This may violate your existing application." & vbCrLf & "Start the bus monitor anyway?"
                End If
                ' InStr returns 0 when strOnline is not in the title, so this start branch runs
                ' only while the title lacks the online marker. The title text is the only running
                ' flag.
                If InStr(Me.Text, strOnline) = 0 Then
                    If MsgBox(strMeldung, MsgBoxStyle.YesNo, "Warning") = MsgBoxResult.Yes Then
                        ' Mid drops the first character of the processor combo text and prefixes
                        ' "P". For example, a text whose remainder is "11" gives "P11", which is
                        ' the value every processor test below compares against.
                        Dim Prozessor As String = "P" & Mid(main.frmOnlineModus.J_CmbProzessor_BM.Text, 2)
                        Dim btlfile, cmpfile, strprocess, erfile As String
                        Dim adbcomp As System.IO.FileInfo
                        ' Only P9 uses the "adwinS" boot-file stem. The others use "adwin" plus
                        ' the same suffix, so a suffix of "10" gives adwin10.btl in the Btl
                        ' directory.
                        If Prozessor = "P9" Then
                            btlfile = main.frmOnlineModus.J_drsBtlDirectory.pathname & "\adwinS" & Mid(main.frmOnlineModus.J_CmbProzessor_BM.Text, 2) & ".btl"
                        Else
                            btlfile = main.frmOnlineModus.J_drsBtlDirectory.pathname & "\adwin" & Mid(main.frmOnlineModus.J_CmbProzessor_BM.Text, 2) & ".btl"
                        End If
                        strprocess = ""
                        cmpfile = main.frmOnlineModus.J_drsADBasicDirectory.pathname & "\ADbasicCompiler.exe"
                        adbcomp = New System.IO.FileInfo(cmpfile)
                        ' The output extension depends on the processor: T9, TA, TB or TC,
                        ' followed by the process number. For example, P11 with process number 3
                        ' expects Intern_msgadmin.TB3. Only P9 to P12 assign strprocess; for any
                        ' other processor it stays empty.
                        If Prozessor = "P9" Then strprocess = Application.StartupPath & "\Intern_msgadmin.T9" & main.frmOnlineModus.J_nmbProzessnummer.IntegerWert.ToString
                        If Prozessor = "P10" Then strprocess = Application.StartupPath & "\Intern_msgadmin.TA" & main.frmOnlineModus.J_nmbProzessnummer.IntegerWert.ToString
                        If Prozessor = "P11" Then strprocess = Application.StartupPath & "\Intern_msgadmin.TB" & main.frmOnlineModus.J_nmbProzessnummer.IntegerWert.ToString
                        If Prozessor = "P12" Then
                            strprocess = Application.StartupPath & "\Intern_msgadmin.TC" & main.frmOnlineModus.J_nmbProzessnummer.IntegerWert.ToString
                            cmpfile = main.frmOnlineModus.J_drsADBasicDirectory.pathname & "\ADbasic_C.exe"
                            adbcomp = New System.IO.FileInfo(cmpfile)
                        End If
                        erfile = Application.StartupPath & "\Intern_msgadmin.ERR"
                        Dim filerprocess As New IO.FileInfo(strprocess)
                        If filerprocess.Exists = True Then filerprocess.Delete()
                        Dim filer As New IO.FileInfo(erfile)
                        If filer.Exists = True Then filer.Delete()
                        ' The include file is regenerated in the startup folder before the
                        ' compiler runs, so each start compiles against the current selection.
                        main.frmMain.Quellcode_erstellen(Application.StartupPath & "\Intern.INC", True, False)
                        Dim arguments, includeswitch As String
                        If adbcomp.Exists = True Then 'Vorhandensein der Basic-Compiler
                            includeswitch = " /SL " 'Directory des Interface-Includes
                            ' includeswitch keeps " /SL " unless the selected system text matches
                            ' one of the four names exactly.
                            If main.frmOnlineModus.J_CmbADwinSystem_BM.SelectedItem = "ADwinGold" Then includeswitch = " /SG "
                            If main.frmOnlineModus.J_CmbADwinSystem_BM.SelectedItem = "ADwinGold II" Then includeswitch = " /SGII "
                            If main.frmOnlineModus.J_CmbADwinSystem_BM.SelectedItem = "ADwinPro" Then includeswitch = " /SP "
                            If main.frmOnlineModus.J_CmbADwinSystem_BM.SelectedItem = "ADwinPro II" Then includeswitch = " /SPII "
                            arguments = "/M /LG /" & Prozessor & includeswitch & """" & Application.StartupPath & "\Intern_msgadmin.BAS"" /ET /O1 /PN" & main.frmOnlineModus.J_nmbProzessnummer.IntegerWert.ToString & " /PH /PD3000 /V1"
                            ' Process.Start returns without waiting for the compiler, so
                            ' completion is detected by polling for its output files below.
                            System.Diagnostics.Process.Start(cmpfile, arguments)
                        Else
                            MsgBox("The ADbasic compiler could not be found. The bus monitor will not be activated.",, "Error")
                            Exit Sub
                        End If
                        filerprocess.Refresh()
                        filer.Refresh()
                        ' Refresh is needed on each pass because FileInfo caches Exists. The loop
                        ' runs on the UI thread and exits only once the process file or the error
                        ' file exists.
                        Do While filerprocess.Exists = False And filer.Exists = False
                            filerprocess.Refresh()
                            filer.Refresh()
                        Loop
                        ' The error file takes precedence: if both files exist, the start is
                        ' abandoned.
                        If filer.Exists = True Then
                            MsgBox("The compilation of a binary file was not possible. The bus monitor will not be activated.",, "Error")
                            Exit Sub
                        End If
                        If main.frmOnlineModus.J_ChbAutoBoot_BM.Checked = True Then
                            Dim fileprozessorfile As New IO.FileInfo(btlfile)
                            If fileprozessorfile.Exists = True Then
                                ' Booting happens only when auto-boot is checked and the .btl file
                                ' exists; otherwise the start is abandoned before touching the
                                ' system.
                                main.frmOnlineModus.ADwinSystem1.Boot(6)
                            Else
                                MsgBox("The Btl file could not be found in the Btl directory. The bus monitor will not be activated.",, "Error")
                                Exit Sub
                            End If
                        End If
                        Dim antwort As ADwin.Driver.CommunicationState
                        antwort = main.frmOnlineModus.ADwinSystem1.TestCommunication()
                        ' A CommunicationState of 0 is treated as success. Any other value aborts
                        ' and hides the Wert column by setting its width to 0.
                        If antwort <> 0 Then
                            MsgBox("The connection to the ADwin system could not be established. The bus monitor will not be activated.",, "Error")
                            tsSelection.GridColumnStyles("Wert").Width = 0
                            Exit Sub
                        End If
                        If Prozessor <> "P12" Then 'Mindestens eine bestimmte Anzahl an leeren Speicherzellen verfügbar sein
                            ' Except for P12, the value GetFreeMemory(1) returns is compared with
                            ' the compiled file's length in bytes, and the start stops if it is
                            ' smaller.
                            If main.frmOnlineModus.ADwinSystem1.GetFreeMemory(1) < filerprocess.Length Then
                                MsgBox("There are to many signals for the memory of the ADwin system. The bus monitor will not be activated.",, "Error")
                                tsSelection.GridColumnStyles("Wert").Width = 0
                                Exit Sub
                            End If
                        End If
                        main.frmOnlineModus.ADwinSystem1.Processes.Load(strprocess)
                        ' The process slot started here is the same number passed to the compiler
                        ' as /PN, so the loaded file and the started slot match.
                        main.frmOnlineModus.ADwinSystem1.Processes(main.frmOnlineModus.J_nmbProzessnummer.IntegerWert).Start()
                        antwort = main.frmOnlineModus.ADwinSystem1.TestCommunication()
                        ' A second connection test after starting decides whether the form
                        ' actually switches into monitor mode.
                        If antwort = 0 Then
                            ' The selection view is switched on through its own click handler, so
                            ' the Wert column widened below is visible.
                            If mnuAuswahl.Checked = False Then mnuAuswahl_Click(sender, e)
                            ' This appended marker is what the InStr test above and tmrOnline_Tick
                            ' read as the running state.
                            Me.Text = Me.Text & strOnline 'Schreiben im Überschriftfester
                            mnuDatei.Enabled = False
                            mnuAnsicht.Enabled = False
                            mnuErstellen.Enabled = False
                            mnuEinstellungen.Enabled = False
                            mnuGruppe.Enabled = False
                            mnuOnline.Text = "Stop bus monitor"
                            tmrOnline.Enabled = True
                            tsSelection.GridColumnStyles("Wert").Width = 50
                        Else
                            MsgBox("The connection to the ADwin system could not be established.",, "Error")
                            tsSelection.GridColumnStyles("Wert").Width = 0
                        End If
                    End If
                Else
                    ' Mid keeps the text up to just before the marker, so the marker and anything
                    ' after it are removed.
                    Me.Text = Mid(Me.Text, 1, InStr(Me.Text, strOnline) - 1)
                    mnuDatei.Enabled = True
                    mnuAnsicht.Enabled = True
                    mnuErstellen.Enabled = True
                    mnuEinstellungen.Enabled = True
                    mnuGruppe.Enabled = True
                    mnuOnline.Text = "Start bus monitor"
                    tmrOnline.Enabled = False
                    tsSelection.GridColumnStyles("Wert").Width = 0
                End If
            Else
                MsgBox("The bus monitor is not activated." & vbCrLf & vbCrLf & "The function will be stopped.",, "Error")
            End If
        Else
            MsgBox("No signal is selected." & vbCrLf & vbCrLf & "The function will be stopped.",, "Error")
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Each tick first tests the connection. On success it ensures the title marker and polls every
    ''' 1000 ms; on failure it strips the marker, backs off to 30000 ms and returns. With a
    ''' connection, it reads both data arrays as (SignalID, value) pairs starting at index 1 and
    ''' copies matching values into the Wert column of every tSelection row.
    ''' </summary>
    Private Sub tmrOnline_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrOnline.Tick
        Dim LongDaten() As Integer
        Dim FloatDaten() As Single
        Dim i As Integer
        Dim FloatDatenLade As Short

        ' The Long array length is read before the connection test, and is held in a Short.
        Dim LongDatenLade As Short = main.frmOnlineModus.ADwinSystem1.Datas(main.frmOnlineModus.J_nmbLongData.IntegerWert).Length
        Dim antwort As ADwin.Driver.CommunicationState = main.frmOnlineModus.ADwinSystem1.TestCommunication()
        If antwort = 0 Then
            If (InStr(Me.Text, strOnline) = 0) Then
                Me.Text = Me.Text & strOnline
            End If
            tmrOnline.Interval = 1000
        Else
            tmrOnline.Interval = 30000
            If (InStr(Me.Text, strOnline) <> 0) Then
                Me.Text = Mid(Me.Text, 1, InStr(Me.Text, strOnline) - 1)
            End If
            Exit Sub
        End If
        ' ReDim to the length gives length+1 elements, so the 1-based GetAsInt32 target fits and
        ' index 0 stays unused. For example, a length of 6 fills indexes 1 to 6 as the pairs
        ' (1,2), (3,4) and (5,6).
        ReDim LongDaten(LongDatenLade)
        FloatDatenLade = main.frmOnlineModus.ADwinSystem1.Datas(main.frmOnlineModus.J_nmbFloatData.IntegerWert).Length
        ReDim FloatDaten(FloatDatenLade)
        If LongDatenLade > 0 Then
            main.frmOnlineModus.ADwinSystem1.Datas(main.frmOnlineModus.J_nmbLongData.IntegerWert).GetAsInt32(1, LongDatenLade, LongDaten, 1)
        End If
        If FloatDatenLade > 0 Then
            main.frmOnlineModus.ADwinSystem1.Datas(main.frmOnlineModus.J_nmbFloatData.IntegerWert).GetAsSingle(1, FloatDatenLade, FloatDaten, 1)
        End If
        For Each nv_row As DataRow In tSelection.Rows
            ' Odd indexes hold the SignalID and the following even index holds its value. The loop
            ' stops at the first matching ID.
            For i = 1 To LongDatenLade Step 2
                If LongDaten(i) = CInt(nv_row("SignalID")) Then
                    ' Int32.MinValue in the value slot means no value, so Wert is set to Nothing
                    ' instead of a number.
                    If LongDaten(i + 1) <> System.Int32.MinValue Then
                        nv_row("Wert") = LongDaten(i + 1)
                    Else
                        nv_row("Wert") = Nothing
                    End If
                    Exit For
                End If
            Next i
            ' The Float loop runs after the Long loop, so a SignalID found in both arrays ends up
            ' with the Float value.
            For i = 1 To FloatDatenLade Step 2
                ' The ID is stored as a Single and compared with the integer SignalID. Single
                ' represents whole numbers exactly only up to 2^24.
                If FloatDaten(i) = CInt(nv_row("SignalID")) Then
                    ' Float values use a greater-than test against Int32.MinValue, so any value at
                    ' or below -2147483648 becomes Nothing.
                    If FloatDaten(i + 1) > System.Int32.MinValue Then
                        nv_row("Wert") = FloatDaten(i + 1)
                    Else
                        nv_row("Wert") = Nothing
                    End If
                    Exit For
                End If
            Next i
        Next nv_row
    End Sub

#Region "Alle Zahlendaten wählen"
    ''' <summary>
    ''' Six menu items share this handler, and the action is chosen by exact caption text, so
    ''' changing a caption silently disables its branch. Each caption sets the target column and
    ''' value, and optionally a Multiplier or decimal filter. The ID variables then pick the scope:
    ''' all CANdbs, one CANdb, one unit or one message. The grids are rebuilt afterwards.
    ''' </summary>
    Public Sub mnuAlleAktivieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    mnuAlleAktivieren.Click, _
    mnuAlleDeaktivieren.Click, _
    mnuEnabFloats_decimal.Click, _
    mnuEnabFloats_l1.Click, _
    mnuAlleFloat.Click, _
    mnuAlleInteger.Click
        Dim check_dez As Boolean = False
        Dim newValue As Boolean
        Dim check_l1, check_decimal As Boolean
        Dim Spaltenname As String = ""
        Dim topCANdb As DataRow
        Dim UnitCANdb As DataRow
        Dim Message As DataRow
        Dim CurrentSignal As DataRow
        Dim CANdbUnits As DataRow()
        Dim UnitMessages As DataRow()

        check_l1 = False
        check_decimal = False

        ' Each caption test is independent; at most one can match because the captions are
        ' distinct.
        If CType(sender, MenuItem).Text = "Select all Signals" Then 'alle Signale
            newValue = True
            Spaltenname = "SignalAktiv"
        End If
        If CType(sender, MenuItem).Text = "Deselect all Signals" Then 'kein Signal
            newValue = False
            Spaltenname = "SignalAktiv"
        End If
        If CType(sender, MenuItem).Text = "Set all data types Float" Then
            newValue = True
            Spaltenname = "Float"
        End If
        If CType(sender, MenuItem).Text = "Set all data types Long" Then
            newValue = False
            Spaltenname = "Float"
        End If
        If CType(sender, MenuItem).Text = "Enable Floats if Multiplier < 1" Then
            check_l1 = True
            newValue = True
            Spaltenname = "Float"
        End If
        If CType(sender, MenuItem).Text = "Enable Floats if decimal number" Then
            check_decimal = True
            newValue = True
            Spaltenname = "Float"
        End If

        ' CANdbId = -1 means no CANdb is focused, so every CANdb is processed. For signal
        ' selection, the CANdb, unit and message Aktiv flags are also set to newValue, in both
        ' directions.
        If CANdbId = -1 Then
            For Each topCANdb In myDataSet.Tables("CANdb").Rows
                If Spaltenname = "SignalAktiv" Then topCANdb("CANdbAktiv") = newValue
                For Each UnitCANdb In topCANdb.GetChildRows("CANdbToUnit")
                    If Spaltenname = "SignalAktiv" Then UnitCANdb("UnitAktiv") = newValue
                    For Each Message In UnitCANdb.GetChildRows("UnitToMessage")
                        If Spaltenname = "SignalAktiv" Then Message("MessageAktiv") = newValue
                        For Each CurrentSignal In Message.GetChildRows("MessageToSignal")
                            If check_l1 = True Then
                                ' With the Multiplier filter, qualifying signals get newValue and
                                ' all others are forced to False. For example, multipliers 0.5 and
                                ' 2 give Float True and False respectively.
                                If CurrentSignal("Multiplier") < 1 Then
                                    CurrentSignal(Spaltenname) = newValue
                                Else
                                    CurrentSignal(Spaltenname) = False
                                End If
                            Else
                                If check_decimal = True Then
                                    ' check_decimalnumber receives Multiplier and Offset as
                                    ' strings, and its Boolean result decides between newValue and
                                    ' False in the same way as the Multiplier filter.
                                    check_dez = check_decimalnumber(CurrentSignal("Multiplier").ToString, CurrentSignal("Offset").ToString)
                                    If check_dez = True Then
                                        CurrentSignal(Spaltenname) = newValue
                                    Else
                                        CurrentSignal(Spaltenname) = False
                                    End If
                                Else
                                    CurrentSignal(Spaltenname) = newValue
                                End If
                            End If
                        Next
                    Next
                Next
            Next
        Else
            ' Here a CANdb is focused but no unit, so only the CANdb at row intUnitreihe is
            ' processed. The index names are shifted one level: intUnitreihe indexes CANdbs and
            ' intMessagereihe indexes units.
            If UnitId = -1 Then
                For Each UnitCANdb In myDataSet.Tables("CANdb").Rows(intUnitreihe).GetChildRows("CANdbToUnit")
                    If Spaltenname = "SignalAktiv" Then UnitCANdb("UnitAktiv") = newValue
                    For Each Message In UnitCANdb.GetChildRows("UnitToMessage")
                        If Spaltenname = "SignalAktiv" Then Message("MessageAktiv") = newValue
                        For Each CurrentSignal In Message.GetChildRows("MessageToSignal")
                            If check_l1 = True Then
                                If CurrentSignal("Multiplier") < 1 Then
                                    CurrentSignal(Spaltenname) = newValue
                                Else
                                    CurrentSignal(Spaltenname) = False
                                End If
                            Else
                                If check_decimal = True Then
                                    check_dez = check_decimalnumber(CurrentSignal("Multiplier").ToString, CurrentSignal("Offset").ToString)
                                    If check_dez = True Then
                                        CurrentSignal(Spaltenname) = newValue
                                    Else
                                        CurrentSignal(Spaltenname) = False
                                    End If
                                Else
                                    CurrentSignal(Spaltenname) = newValue
                                End If
                            End If
                        Next
                    Next
                Next
            Else
                If MessageId = -1 Then
                    CANdbUnits = myDataSet.Tables("CANdb").Rows(intUnitreihe).GetChildRows("CANdbToUnit")
                    ' In unit scope the unit's Aktiv flag is only raised when selecting and is
                    ' left unchanged on deselect, while its messages follow newValue both ways.
                    If newValue = True And Spaltenname = "SignalAktiv" Then
                        CANdbUnits(intMessagereihe)("UnitAktiv") = newValue
                    End If
                    For Each Message In CANdbUnits(intMessagereihe).GetChildRows("UnitToMessage")
                        If Spaltenname = "SignalAktiv" Then Message("MessageAktiv") = newValue
                        For Each CurrentSignal In Message.GetChildRows("MessageToSignal")
                            If check_l1 = True Then
                                If CurrentSignal("Multiplier") < 1 Then
                                    CurrentSignal(Spaltenname) = newValue
                                Else
                                    CurrentSignal(Spaltenname) = False
                                End If
                            Else
                                If check_decimal = True Then
                                    check_dez = check_decimalnumber(CurrentSignal("Multiplier").ToString, CurrentSignal("Offset").ToString)
                                    If check_dez = True Then
                                        CurrentSignal(Spaltenname) = newValue
                                    Else
                                        CurrentSignal(Spaltenname) = False
                                    End If
                                Else
                                    CurrentSignal(Spaltenname) = newValue
                                End If
                            End If
                        Next
                    Next
                Else
                    CANdbUnits = myDataSet.Tables("CANdb").Rows(intUnitreihe).GetChildRows("CANdbToUnit")
                    UnitMessages = CANdbUnits(intMessagereihe).GetChildRows("UnitToMessage")
                    If newValue = True And Spaltenname = "SignalAktiv" Then
                        myDataSet.Tables("CANdb").Rows(intUnitreihe)("CandbAktiv") = newValue
                        CANdbUnits(intMessagereihe)("UnitAktiv") = newValue
                        UnitMessages(intSignalreihe)("MessageAktiv") = newValue
                    End If
                    For Each CurrentSignal In UnitMessages(intSignalreihe).GetChildRows("MessageToSignal")
                        CurrentSignal(Spaltenname) = newValue
                    Next
                End If
            End If
        End If
        ' The selection list is refreshed before the tree view is rebuilt.
        UpdateSelection()
        AnsichtRekonstruieren()
    End Sub
#End Region

#Region "Min-Max-Werte eines Signals eintragen wenn Drop-down Menü geschlossen wird"
    ''' <summary>
    ''' When the pointer leaves the grid after a hit test and a selection update is pending, the
    ''' grid navigates back and then forward into the deepest relation that is focused, so it
    ''' reshows the refreshed child rows. blnHandNavigation is set only around this navigation. If
    ''' the current cell is empty or cannot be read, an Up key moves the cursor off it.
    ''' </summary>
    Private Sub dgCANdb_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles dgCANdb.MouseLeave
        If Not myHitTest Is Nothing Then
            If blnUpdateSelectionmerker = True Then
                blnUpdateSelectionmerker = False
                blnHandNavigation = True
                dgCANdb.NavigateBack()
                ' The deepest focused level is checked first: message, then unit, then CANdb.
                If MessageId <> -1 Then
                    dgCANdb.NavigateTo(intSignalreihe, "MessageToSignal")
                Else
                    If UnitId <> -1 Then
                        dgCANdb.NavigateTo(intMessagereihe, "UnitToMessage")
                    Else
                        If CANdbId <> -1 Then
                            dgCANdb.NavigateTo(intUnitreihe, "CANdbToUnit")
                        End If
                    End If
                End If
                UpdateSelection()
                blnHandNavigation = False
            End If
            Try
                ' SendKeys goes to the control with focus, so the Up key is meant for the grid
                ' cursor.
                If CStr(dgCANdb(dgCANdb.CurrentCell.RowNumber, dgCANdb.CurrentCell.ColumnNumber)) = "" Then
                    System.Windows.Forms.SendKeys.Send("{UP}")
                End If
            Catch
                System.Windows.Forms.SendKeys.Send("{UP}")
            End Try
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Both path labels share this handler. A non-empty label text sets Cancel on the event args;
    ''' an empty text leaves them untouched.
    ''' </summary>
    Private Sub J_lblSetupPfadMerker_VorLadeKomponente(ByVal sender As Object, ByVal Verwaltung As JKomponente.J_Verwaltung, ByVal e As System.ComponentModel.CancelEventArgs) Handles J_lblSetupPfadMerker.VorLadeKomponente, J_lblCANdbPfadMerker.VorLadeKomponente
        If CType(sender, JKomponente.J_Label).Text <> "" Then
            e.Cancel = True
        End If
    End Sub

#Region "Versionsnummer und Lizenzdaten anzeigen"
    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        J_InfoBox.ShowDialog(Me)
    End Sub
#End Region

#Region "HEX-Darstellung wählen"
    Private Sub mnuHEX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHEX.Click
        ' Re-clicking the active format must do nothing, because converting twice would
        ' reinterpret the text. For example, ID 291 becomes "123", and a second pass would turn
        ' "123" into "7B".
        If mnuHEX.Checked = True Then
            Exit Sub
        Else
            mnuHEX.Checked = True
            mnuDEC.Checked = False
            ' The label keeps the chosen menu item's string form as the remembered format.
            J_lblFormatmerker.Text = mnuHEX.ToString
            HEX_DEC_Update()
        End If
    End Sub
#End Region

#Region "DEC-Darstellung wählen"
    Private Sub mnuDEC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDEC.Click
        If mnuDEC.Checked = True Then
            Exit Sub
        Else
            mnuHEX.Checked = False
            mnuDEC.Checked = True
            J_lblFormatmerker.Text = mnuDEC.ToString
            HEX_DEC_Update()
        End If
    End Sub
#End Region

#Region "HEX <-> DEC update aller IDs und anzeigen"
    ''' <summary>
    ''' Every tMessage ID is rewritten in place: decimal to hex text with Hex$, or hex text to an
    ''' integer by parsing it with an "&amp;H" prefix. For example, 291 and "123" map to each other.
    ''' Any exception ends the loop silently, leaving earlier rows converted and skipping
    ''' AnsichtRekonstruieren.
    ''' </summary>
    Private Sub HEX_DEC_Update()
        Try
            If mnuHEX.Checked = True Then
                For Each zeile As DataRow In tMessage.Rows
                    zeile("ID") = Hex$(CInt(CStr(zeile("ID"))))
                Next
            Else
                For Each zeile As DataRow In tMessage.Rows
                    zeile("ID") = CInt("&H" & CStr(zeile("ID")))
                Next
            End If
            AnsichtRekonstruieren()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Darstellung des Bus-Monitor wählen"
    Private Sub mnuOnlinemodus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOnlinemodus.Click
        ' The bus-monitor settings read by mnuOnline_Click and tmrOnline_Tick are edited in this
        ' modal dialog.
        main.frmOnlineModus.ShowDialog()
    End Sub
#End Region

#Region "Einstellungen speichern"
    Private Sub mnuSetupSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetupSpeichern.Click
        ' Settings are saved to the path shown in the setup path label.
        Setup.SpeichereEinstellungen(J_lblSetupPfadMerker.Text, False)
    End Sub
#End Region

    Private Sub dgSelection_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSelection.CurrentCellChanged
        Try
            If Not myHitTest Is Nothing Then
                ' The read value is discarded; the read exists only so that an unreadable row at
                ' the hit-test position throws and triggers the Up key in the Catch.
                Dim tmp As String = CStr(CType(sender, datagrid_custom)(myHitTest.Row, 0))
            End If
        Catch
            System.Windows.Forms.SendKeys.Send("{UP}")
        End Try
    End Sub

    Private Sub dgSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSelection.Click
        Try
            ' Without the null check used above, a missing myHitTest also lands in the Catch and
            ' sends Up.
            Dim tmp As String = CStr(CType(sender, datagrid_custom)(myHitTest.Row, 0))
        Catch
            System.Windows.Forms.SendKeys.Send("{UP}")
        End Try
    End Sub

#Region "CANdb verlinken"
    ''' <summary>
    ''' Linking works only with exactly one CANdb. Every Vorhanden flag is cleared, ladeCANdb is
    ''' called, and any CANdb, unit, message or signal whose flag is still False afterwards is
    ''' deleted. If ladeCANdb returns False, the cleared flags stay and nothing is deleted.
    ''' </summary>
    Private Sub mnuCANdbLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCANdbLink.Click
        Dim CurrentRow, CANdb_row, CANdbUnit_row, UnitMessage_row, MessageSignal_row As DataRow
        If myDataSet.Tables("CANdb").Rows.Count <> 1 Then
            MsgBox("It is not possiple to link a CANdb when more than one CANdb in included.")
            Exit Sub
        End If
        For Each CANdb_row In myDataSet.Tables("CANdb").Rows
            CANdb_row("CANdbVorhanden") = False 'Verfügbarkeit eines Knoten initialisieren
            For Each CANdbUnit_row In CANdb_row.GetChildRows("CANdbToUnit")
                CANdbUnit_row("UnitVorhanden") = False 'Verfügbarkeit eines Knoten initialisieren
                For Each UnitMessage_row In CANdbUnit_row.GetChildRows("UnitToMessage")
                    UnitMessage_row("MessageVorhanden") = False 'Verfügbarkeit eines Knoten initialisieren
                    For Each MessageSignal_row In UnitMessage_row.GetChildRows("MessageToSignal")
                        MessageSignal_row("SignalVorhanden") = False 'Verfügbarkeit eines Knoten initialisieren
                    Next
                Next
            Next
        Next
        AnsichtRekonstruieren()
        ' The only existing CANdb row is captured before ladeCANdb runs, so the checks below apply
        ' to it.
        CurrentRow = myDataSet.Tables("CANdb").Rows(0)
        If Not ladeCANdb(True, "", True) Then Exit Sub
        If CBool(CurrentRow("CANdbVorhanden")) = False Then
            CurrentRow.Delete()
        Else
            ' GetChildRows returns an array, so deleting rows inside these loops does not change
            ' what is enumerated.
            For Each CANdbUnit_row In CurrentRow.GetChildRows("CANdbToUnit")
                If CBool(CANdbUnit_row("UnitVorhanden")) = False Then
                    CANdbUnit_row.Delete()
                Else
                    For Each UnitMessage_row In CANdbUnit_row.GetChildRows("UnitToMessage")
                        If CBool(UnitMessage_row("MessageVorhanden")) = False Then
                            UnitMessage_row.Delete()
                        Else
                            For Each MessageSignal_row In UnitMessage_row.GetChildRows("MessageToSignal")
                                If CBool(MessageSignal_row("SignalVorhanden")) = False Then MessageSignal_row.Delete()
                            Next
                        End If
                    Next
                End If
            Next
        End If
        UpdateSelection()

        ' Only the menu checkmarks are reset to DEC; HEX_DEC_Update is not called here.
        mnuHEX.Checked = False
        mnuDEC.Checked = True
    End Sub
#End Region

#Region "Menu Neue Datei wird aktive"
    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        If MsgBox("Do you want to delete all settings?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The upper bound is evaluated once, and each pass deletes the row currently at index
            ' 0.
            For i As Long = 1 To myDataSet.Tables("CANdb").Rows.Count
                myDataSet.Tables("CANdb").Rows(0).Delete()
            Next
            ' Resetting all three IDs to -1 returns the bulk-edit scope to the whole dataset.
            CANdbId = -1
            UnitId = -1
            MessageId = -1
            UpdateSelection()
        End If
    End Sub
#End Region

End Class
