' Generates CAN access code from the CANdb tables in myDataSet and the options on the ADwin and
' online-mode forms. The output is an ADbasic include with per-message Init_, Get_, Set_, Send_,
' Receive_ and Read_Timestamp_ routines and per-signal Write_ and Read_ routines, plus a .DEF file
' of signal index defines. In dynamic or online mode it also writes a message administration
' process, a work process and a project file; with Simulink selected it writes MATLAB Read_/Write_
' function texts into one folder per CANdb instead. Quellcode_erstellen first turns the chosen
' system, channel option and message-box mode into argument and separator strings, partly kept in
' Variablen. It then walks CANdb, active unit, active message and signal, filling separate
' ArrayLists that are written to files in a fixed order only at the end. A failed CANdb load, too
' many fixed boxes, mixed ID lengths in dynamic mode or duplicate routine names stop the run
' before this method opens any file.
Imports System.IO
Imports JKomponente

Partial Public Class J_frmMain
    Inherits JKomponente.J_Form

#Region "Quellcode_erstellen()"
    ''' <summary>
    ''' Creates all functions and include files.
    ''' </summary>
    ''' <param name="strFilename">The name and the path where to store the created include file
    ''' (String)</param>
    ''' <param name="blnOnlinemode">Marks if the file should be created for online modus or offline mode
    ''' (Boolean)</param>
    ''' <param name="blnBeispiel">Marks if an message for user interface should be returned or an include file
    ''' (Boolean)</param>
    ''' <remarks>Hier wird der Quellcode für die Include Datei und die benötigten
    ''' Funktionen und Prozeduren erzeugt.</remarks>
    Sub Quellcode_erstellen(Optional ByVal strFilename As String = "", Optional ByVal blnOnlinemode As Boolean = False, Optional ByVal blnBeispiel As Boolean = False)
        ' The progress window is created on entry but shown only outside example mode; every exit
        ' taken after it has been shown disposes it.
        Dim frmProgress As New formProgressBar
        Dim CreationFinish As Integer = 0
        ' CreationCounter counts active messages, one storage record each. It sizes the generated
        ' DATA array and bounds the record search in Copy_Messages, so it must stay in step with
        ' Variablen.intAktMessage, which gives the same records their #DEFINE offsets.
        Dim CreationCounter As Integer = 0
        ' longCounter and FloatCounter number active signals separately by their Float flag.
        ' Signal n of a kind owns index 2n-1 (its SignalID) and 2n (its value) in the matching
        ' online-mode DATA array, and 2n is the number its name is defined as in the .DEF file.
        Dim longCounter As Integer = 0
        Dim FloatCounter As Integer = 0
        ' Text placed between "DATA_n[" and the message offset in multi-channel code. The chip row
        ' is (module-1) * 2 + can_no, so module 2, can_no 1 selects row 3 of DATA_n[row][offset].
        ' It is set per system below and replaced by "[k]" or "" when Copy_Messages is built.
        Dim ModulAdresse As String = "(module-1) * 2 + can_no]["
        Dim strIDSelection As String
        Dim InitOnlineModeCodeDatenrumpfFloat As String
        Dim SendeArray As String
        ' Suffix for the names of Init_all, TRANSMIT_DYN, GetFreeHardwareBox, Copy_Messages and
        ' CDB_Set_Processdelay; it stays empty unless channel distinction is switched on, see the
        ' block further down.
        Dim anzahlDurchlaeufeName_Offset As String = ""
        ' HeaderTrennung goes between the chip arguments and the baud rate or register arguments
        ' in Init_all's calls. RumpfTrennung goes between chip parameters and buffer[] or value in
        ' Get_, Set_ and Write_ headers and is recomputed from Variablen.strmodulecan_noHeader
        ' below.
        Dim strFunctionModulCan_noHeaderTrennung As String = ","
        ' Loop variables passed as chip arguments inside Init_all's generated FOR loops: "i,j" for
        ' module and channel on Pro, "j" for channel only on Gold, empty on ADwinLight.
        Dim CopyMsgboxFunctionHeader As String = "i,j"
        Dim InitOnlineModeCodeDatenrumpf As String
        Dim strFunctionModulCan_noRumpfTrennung As String = ","
        Dim ADdevice As String = ""
        ' Name of the read routine that each Receive_ function calls; it is reset per message to
        ' Read_Msg_Con or Read_Msg with the device prefix.
        Dim ReadMsgboxControllerHeader As String = "Read_Msg"
        ' Two CAN chips per module: 4 modules give 8. This is the first dimension of the
        ' multi-channel DATA array and the bound of the FOR j and FOR k loops that sweep all
        ' chips.
        Dim anzMaxModulCanchip As Integer = main.frmADwin.J_nmbAnzCANModule.IntegerWert * 2
        strIDSelection = ""
        ' Simulink switches the output from ADbasic include text to MATLAB function text, the file
        ' dialog to a folder browser, and the return types from LONG/FLOAT to int32/double.
        Dim boolSimulinkCreation As Boolean = False
        ' Positions in SimulinkReadCodeArray and SimulinkWriteCodeArray where the current
        ' message's block began; the message's header lines are inserted there once its signals
        ' are done.
        Dim intStartIdSignal As Integer = 0
        Dim intLastId As Integer = 0
        If main.frmADwin.jcmbADwinSystem.Text = "Simulink" Then
            boolSimulinkCreation = True
        End If
        ' The label shows --- unless a Copy_Messages routine is generated in example mode, where
        ' it is set to that routine's header.
        main.frmADwin.J_Lbl_BeispielCopy.Text = "---"

        ' Each list holds one part of the output. They are filled side by side during the loops
        ' and written out in a fixed order at the end, so the order of generation differs from the
        ' order in the files.
        Dim FunktioneDesInculdeCodeArrayMessages As ArrayList
        Dim FloatDatenrumpf As ArrayList
        Dim FloatWertUebergabeCode As ArrayList
        Dim FunktioneDesInculdeDefinitioneArray As ArrayList
        Dim IncludeKopfArray As ArrayList
        Dim Unit_MessageCodeArray As ArrayList
        Dim InitOnlineModusCodeArray As ArrayList
        Dim GetInit_CAN As ArrayList
        Dim GetInit_Message As ArrayList
        Dim GetReceiveCode As ArrayList
        Dim GetReadCode As ArrayList
        Dim GetSendCode As ArrayList
        Dim Set_function As ArrayList
        Dim GetTimeCode As ArrayList
        Dim GetWriteCode As ArrayList
        Dim ReadOnlineModusCodeArray As ArrayList
        Dim AdbasicProgrammCode As ArrayList
        Dim FunktioneDesInculdeCodeArray As ArrayList
        Dim AdbasicIncCode As ArrayList
        Dim SimulinkReadCodeArray As ArrayList
        Dim SimulinkWriteCodeArray As ArrayList
        Dim strSimSignalId As String
        Dim strSimSignalName As String
        Dim strIDSelectionIntern As String

        'Abhängig vom AD System werden die folgenden Codeteile vorbereit.
        'Falls der Code in dem Online Modus verwendet werden soll, werden die selben
        'Vorbereitungen durchgeführt.
        If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro" Or main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Or _
           (blnOnlinemode And main.frmOnlineModus.J_CmbADwinSystem_BM.Text = "ADwinPro" Or main.frmOnlineModus.J_CmbADwinSystem_BM.Text = "ADwinPro II") Then
            ' Pro systems address a chip by module and channel, so routines carry two chip
            ' arguments and the chip row is computed from both.
            CopyMsgboxFunctionHeader = "i,j"
            strFunctionModulCan_noHeaderTrennung = ","
            ModulAdresse = "(module-1) * 2 + can_no]["
            ' With J_rdbcan_noFixed checked, the form's numbers are put straight into every
            ' hardware call, e.g. "2,1" for module 2 channel 1, and the generated routines take no
            ' chip parameters (empty header). Otherwise calls and headers use the names module and
            ' can_no, which the caller passes or a #DEFINE supplies.
            If main.frmADwin.J_rdbcan_noFixed.Checked Then
                'Am PC konfigurierter Kanal. Falls die beiden Module können nur in der Mode 
                'BusMonitor ausgelesen werden
                If blnOnlinemode Then
                    ' Online mode takes module and channel from the bus-monitor fields of the
                    ' online form instead of the ADwin form.
                    Variablen.strmodulecan_noRumpf = main.frmOnlineModus.J_nmbModuladresse_BM.IntegerWert.ToString & "," & main.frmOnlineModus.J_nmbKanalnummer_BM.IntegerWert.ToString
                Else
                    'Am PC konfigurierter Kanal
                    Variablen.strmodulecan_noRumpf = main.frmADwin.J_nmbModuladresse.IntegerWert.ToString & "," & main.frmADwin.J_nmbKanalnummer.IntegerWert.ToString
                End If
                Variablen.strmodulecan_noHeader = ""
            Else 'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen. 
                Variablen.strmodulecan_noRumpf = "module,can_no"
                Variablen.strmodulecan_noHeader = "module,can_no"
            End If
            ' Pro II hardware routines carry the P2_ prefix: the init_can, set_can_baudrate,
            ' Read_Msg, TRANSMIT, EN_TRANSMIT, EN_RECEIVE, Set_CAN_REG, get_can_reg and READ_MSG
            ' calls below are built as ADdevice & name, e.g. P2_init_can(i,j).
            If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                ADdevice = "P2_"
            End If
        End If


        'Abhängig vom AD System werden die folgenden Codeteile vorbereit.
        If main.frmADwin.jcmbADwinSystem.Text = "ADwinGold" Or main.frmADwin.jcmbADwinSystem.Text = "ADwinGold II" Then
            ' Gold systems have channels only, so there is one chip argument and the row index is
            ' the channel number itself: can_no 2 selects row 2.
            CopyMsgboxFunctionHeader = "j"
            strFunctionModulCan_noHeaderTrennung = ","
            ModulAdresse = "can_no]["
            If main.frmADwin.J_rdbcan_noFixed.Checked Then
                'Am PC konfigurierter Kanal
                Variablen.strmodulecan_noRumpf = main.frmADwin.J_nmbKanalnummer.IntegerWert.ToString
                Variablen.strmodulecan_noHeader = ""
            Else 'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen. 
                Variablen.strmodulecan_noRumpf = "can_no"
                Variablen.strmodulecan_noHeader = "can_no"
            End If
        End If

        ' ADwinLight has a single CAN interface: no chip arguments at all, and the EN_TRANSMIT,
        ' EN_RECEIVE, Set_CAN_REG and READ_MSG calls below have separate Light forms without them.
        If main.frmADwin.jcmbADwinSystem.Text = "ADwinLight" Then
            CopyMsgboxFunctionHeader = ""
            strFunctionModulCan_noHeaderTrennung = ""
            Variablen.strmodulecan_noRumpf = ""
            Variablen.strmodulecan_noHeader = ""
        End If

        'Variable für Trennung zwischen Modul und CANkanal
        If Variablen.strmodulecan_noHeader = "" Then
            ' Without chip parameters the separator must be empty, giving Get_X(buffer[]); with
            ' "module,can_no" it gives Get_X(module,can_no,buffer[]).
            strFunctionModulCan_noRumpfTrennung = ""
        Else
            strFunctionModulCan_noRumpfTrennung = ","
        End If

        'Madnatory Value
        If main.frmADwin.J_chbMitKanalunterscheidung.Checked And main.frmADwin.J_chbMitKanalunterscheidung.Enabled Then
            ' A suffix is built only with channel distinction on and no run-time channel loop. Pro
            ' module 3 channel 2 gives "_3_2", Gold channel 1 gives "_1", and the name option
            ' overrides both, e.g. "_Motor", so includes generated for different channels get
            ' different routine names.
            If main.frmADwin.J_rdbcan_noMultible.Checked And blnOnlinemode = False Then
                anzahlDurchlaeufeName_Offset = ""
            Else 'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen.
                If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro" Or main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                    anzahlDurchlaeufeName_Offset = "_" & main.frmADwin.J_nmbModuladresse.IntegerWert.ToString & "_" & main.frmADwin.J_nmbKanalnummer.IntegerWert.ToString
                End If
                If main.frmADwin.jcmbADwinSystem.Text = "ADwinGold" Or main.frmADwin.jcmbADwinSystem.Text = "ADwinGold II" Then
                    anzahlDurchlaeufeName_Offset = "_" & main.frmADwin.J_nmbKanalnummer.IntegerWert.ToString
                End If
                If main.frmADwin.J_trbKanalunterscheidungName.Checked Then
                    anzahlDurchlaeufeName_Offset = "_" & main.frmADwin.J_TbxName.Text
                End If
            End If
        Else
            anzahlDurchlaeufeName_Offset = ""
        End If
        'End Madnatory Value

        If main.frmADwin.J_rtbMessageboxUebergeben.Checked = True And blnOnlinemode = False Then
            ' Three message-box modes. Passed: Init_, Send_ and Receive_ take
            ' send_msgbox/receive_msgbox parameters. Fixed: box numbers are counted per message at
            ' generation time and written in. Dynamic, and always in online mode: no box
            ' parameters, and Send_ calls TRANSMIT_DYN, which picks a box at run time. The dynamic
            ' block comes last, so it takes effect whenever online mode is on.
            Variablen.strSendMsgboxHeader = "send_msgbox"
            Variablen.strSendMsgboxRumpf = "send_msgbox"
            Variablen.strReceiveMsgboxHeader = "receive_msgbox"
            Variablen.strReceiveMsgboxRumpf = "receive_msgbox"
            Variablen.strTransmit = ADdevice & "TRANSMIT"
        End If
        If main.frmADwin.J_rtbMessageboxFest.Checked = True And blnOnlinemode = False Then
            Variablen.strSendMsgboxHeader = ""
            ' In fixed mode these numbers are reassigned for each message inside the loop, so the
            ' values set here are replaced before use.
            Variablen.strSendMsgboxRumpf = Variablen.intAktMessagebox.ToString
            Variablen.strReceiveMsgboxHeader = ""
            Variablen.strReceiveMsgboxRumpf = Variablen.intAktMessagebox.ToString
            Variablen.strTransmit = ADdevice & "TRANSMIT"
        End If
        If main.frmADwin.J_rtnMessageboxDynamisch.Checked = True Or blnOnlinemode = True Then
            Variablen.strSendMsgboxHeader = ""
            Variablen.strSendMsgboxRumpf = ""
            Variablen.strReceiveMsgboxHeader = ""
            Variablen.strReceiveMsgboxRumpf = ""
            ' TRANSMIT_DYN carries the same suffix as the routine of that name generated further
            ' down, e.g. TRANSMIT_DYN_3_2, so the calls and the definition match.
            Variablen.strTransmit = "TRANSMIT_DYN" & anzahlDurchlaeufeName_Offset
        End If

        'Prüfe ob Messgbox und Kanalnummer in einer Parameterliste callbar sind. Dies ist notwendig,
        'da nur in diesem Fall das Trennungszeichen zweischen diesen Werten gesetzt werden muss.
        If Variablen.strmodulecan_noHeader <> "" And Variablen.strSendMsgboxHeader <> "" Then
            ' A comma is emitted only when both neighbours are non-empty. Pro with module/can_no
            ' parameters and passed boxes gives Init_X(module,can_no,send_msgbox,receive_msgbox);
            ' a fixed channel with passed boxes gives Init_X(send_msgbox,receive_msgbox).
            Variablen.strTrennungmoduleMessageHeader = ","
        Else
            Variablen.strTrennungmoduleMessageHeader = ""
        End If
        ' The call-side separator follows the same rule, e.g.
        ' Read_Msg(module,can_no,receive_msgbox) in a Receive_ function. It is derived from the
        ' send part only, and every mode above fills or empties send and receive together.
        If Variablen.strmodulecan_noRumpf <> "" And Variablen.strSendMsgboxRumpf <> "" Then
            Variablen.strTrennungmoduleMessageRumpf = ","
        Else
            Variablen.strTrennungmoduleMessageRumpf = ""
        End If
        If Variablen.strSendMsgboxHeader <> "" And Variablen.strReceiveMsgboxHeader <> "" Then
            Variablen.strTrennungSendReceive = ","
        Else
            Variablen.strTrennungSendReceive = ""
        End If


        ' SendeArray is the DATA_n array that holds the message records; online mode takes n from
        ' the online form. The two other names are the DATA arrays that carry LONG and FLOAT
        ' signal values to the PC in online mode.
        If blnOnlinemode = True Then
            SendeArray = "DATA_" & main.frmOnlineModus.J_nmbSpeicherData.IntegerWert.ToString
        Else
            SendeArray = "DATA_" & main.frmADwin.J_nmbSpeicherData.IntegerWert.ToString
        End If
        InitOnlineModeCodeDatenrumpf = "DATA_" & main.frmOnlineModus.J_nmbLongData.IntegerWert.ToString
        InitOnlineModeCodeDatenrumpfFloat = "DATA_" & main.frmOnlineModus.J_nmbFloatData.IntegerWert.ToString

        ' The dialogs are prepared even when a file name was passed in, but they are opened only
        ' when strFilename is empty.
        If boolSimulinkCreation Then
            FolderBrowserDialog.Description = "Save Simulinkfile"
            If J_lblSimulinkPfadMerker.Text <> "" Then
                FolderBrowserDialog.SelectedPath = J_lblSimulinkPfadMerker.Text
            Else
                FolderBrowserDialog.SelectedPath = Application.StartupPath
            End If
        Else
            SaveFileDialog.Title = "Save Include"
            SaveFileDialog.Filter = "Include file (*.inc)|*.inc"
        End If
        If J_lblIncludePfadMerker.Text <> "" Then
            SaveFileDialog.InitialDirectory = J_lblIncludePfadMerker.Text
        Else
            SaveFileDialog.InitialDirectory = Application.StartupPath
        End If
        'Standardmäßig kein Speicherort festgelegt. Daher muss einer abgefragt werden.
        If boolSimulinkCreation Then
            'Pfad für Simulink
            If strFilename = "" Then
                ' Cancel leaves SelectedPath at the folder preset above, so generation continues
                ' into that folder and it is remembered as the Simulink path.
                FolderBrowserDialog.ShowDialog()
                strFilename = FolderBrowserDialog.SelectedPath
                Me.J_lblSimulinkPfadMerker.Text = FolderBrowserDialog.SelectedPath
            End If
        Else
            'Name und Pfad für die Include Datei
            If strFilename = "" Then
                ' Cancel leaves strFilename empty, which skips all generation below; only the
                ' progress window is shown and then disposed at the end. The full file name is
                ' remembered, not only its folder.
                If SaveFileDialog.ShowDialog = DialogResult.OK Then
                    strFilename = SaveFileDialog.FileName
                    Me.J_lblIncludePfadMerker.Text = SaveFileDialog.FileName
                End If
            End If
        End If
        ' Repaints the form after the dialog has closed, before the long synchronous generation
        ' run starts.
        Me.Update()

        'Progressbar erzeugen. Wird nur erzeugt, wenn keine Beispielkonfiguration erzeugt wird.
        If blnBeispiel = False Then
            ' Centres the progress window over the form: form at X 100 and 800 wide with a
            ' 300-wide progress window gives X = 100 + 250 = 350. The division yields a Double
            ' that is converted to the Integer coordinate.
            Dim LocationPoint As New Point
            LocationPoint.X = Me.Location.X + (Me.Width - frmProgress.Width) / 2
            LocationPoint.Y = Me.Location.Y + (Me.Height - frmProgress.Height) / 2
            frmProgress.Location = LocationPoint
            frmProgress.Show()
            ' Progress values are fixed steps (10, 30, 40 up to 100), not proportional to the work
            ' done.
            frmProgress.PgbCreation.Value = 10
        End If

        ' Everything from here needs a target; an empty name skips straight to the cleanup at the
        ' end of the method.
        If strFilename <> "" Then
            FloatWertUebergabeCode = New ArrayList
            FloatDatenrumpf = New ArrayList
            IncludeKopfArray = New ArrayList
            FunktioneDesInculdeDefinitioneArray = New ArrayList
            FunktioneDesInculdeCodeArray = New ArrayList
            SimulinkWriteCodeArray = New ArrayList
            SimulinkReadCodeArray = New ArrayList
            Unit_MessageCodeArray = New ArrayList
            AdbasicIncCode = New ArrayList
            ReadOnlineModusCodeArray = New ArrayList
            InitOnlineModusCodeArray = New ArrayList
            AdbasicProgrammCode = New ArrayList
            FunktioneDesInculdeCodeArrayMessages = New ArrayList
            GetSendCode = New ArrayList
            GetReadCode = New ArrayList
            GetTimeCode = New ArrayList
            GetInit_Message = New ArrayList
            GetReceiveCode = New ArrayList
            GetWriteCode = New ArrayList
            GetInit_CAN = New ArrayList
            Set_function = New ArrayList
            strSimSignalId = ""
            strSimSignalName = ""

            'Rausfinden welche CANdb werden benötigt?
            If Not blnBeispiel Then
                ' Reloads every CANdb listed in the table before its units are read. A False
                ' result aborts the run with nothing written. Exceptions from the load are caught
                ' and ignored, and the next CANdb is tried. Example mode skips the reload and uses
                ' the data already in myDataSet.
                For Each CANdbRow As DataRow In myDataSet.Tables("CANdb").Rows
                    Try
                        If Not ladeCANdb(False, CStr(CANdbRow("CANdbName")), False) Then
                            frmProgress.Dispose()
                            Exit Sub
                        End If
                    Catch
                    End Try
                Next
            End If

            'Inhalt der einzelnen ArrayListen löschen.
            FloatWertUebergabeCode.Clear()
            FloatDatenrumpf.Clear()
            FunktioneDesInculdeCodeArray.Clear()
            SimulinkWriteCodeArray.Clear()
            SimulinkReadCodeArray.Clear()
            FunktioneDesInculdeDefinitioneArray.Clear()
            IncludeKopfArray.Clear()
            Unit_MessageCodeArray.Clear()
            AdbasicIncCode.Clear()
            ReadOnlineModusCodeArray.Clear()
            InitOnlineModusCodeArray.Clear()
            AdbasicProgrammCode.Clear()
            strEinzug = ""
            strInitEinzug = ""

            'Cheader und Kopfdaten erzeugen.
            'Quellcode für die Include Datei
            IncludeKopfArray.Add("'<ADbasic Header, Headerversion 001.001>")
            ' The positions in this header list matter: index 6 is the blank line after Version,
            ' where the setup-file line is inserted before writing, and the duplicate-name check
            ' starts at index 1.
            IncludeKopfArray.Add("'<Header End>")
            IncludeKopfArray.Add("'Include-File to enable CANdb use on ADwin system.")
            ' One timestamp is taken so the .DEF file and the include carry the same time.
            Dim time As DateTime = Now()   'Initialisiert die Variable mit der aktuellen Zeit

            'Arraylist an die DEFINE-Werte übergeben.
            FloatWertUebergabeCode.Add("'Date               : " & Date.Today())
            ' Hours, minutes and seconds are not zero-padded: 14:05:09 is written as 14:5:9.
            ' Date.Today is formatted in the current culture.
            FloatWertUebergabeCode.Add("'Time               : " & time.TimeOfDay.Hours.ToString & ":" & time.TimeOfDay.Minutes.ToString & ":" & time.TimeOfDay.Seconds.ToString)
            FloatWertUebergabeCode.Add("'Version            : " & Application.ProductVersion)
            FloatWertUebergabeCode.Add("")   'Leerzeile einfügen
            ' FloatWertUebergabeCode becomes the first part of the .DEF file (LONG signal defines)
            ' and FloatDatenrumpf the second part (FLOAT signal defines).
            FloatWertUebergabeCode.Add("'This file inherrits defines corresponding to the Signalnames.")
            FloatWertUebergabeCode.Add("'The numbers corresponding to the position in the Datas")
            FloatWertUebergabeCode.Add("'by using the bus monitor. So you can use the funktions")
            FloatWertUebergabeCode.Add("'in combination with the defines.")
            FloatWertUebergabeCode.Add("")   'Leerzeile einfügen
            FloatWertUebergabeCode.Add("'Signals with long return values  :")
            FloatWertUebergabeCode.Add("")   'Leerzeile einfügen
            FloatDatenrumpf.Add("")   'Leerzeile einfügen
            FloatDatenrumpf.Add("'Signals with float return values :")
            FloatDatenrumpf.Add("")   'Leerzeile einfügen

            'Arraylist an den Include Quellcode übergeben.
            IncludeKopfArray.Add("'Date               : " & Date.Today())
            IncludeKopfArray.Add("'Time               : " & time.TimeOfDay.Hours.ToString & ":" & time.TimeOfDay.Minutes.ToString & ":" & time.TimeOfDay.Seconds.ToString)
            IncludeKopfArray.Add("'Version            : " & Application.ProductVersion)
            IncludeKopfArray.Add("")   'Leerzeile einfügen
            IncludeKopfArray.Add("'This include file defines the following functions and procedures:")
            IncludeKopfArray.Add("")   'Leerzeile einfügen

            'ReadOnlineMode
            If boolSimulinkCreation = False Then
                FunktioneDesInculdeCodeArray.Add("")   'Leerzeile einfügen
            End If
            Unit_MessageCodeArray.Add("")   'Leerzeile einfügen
            ReadOnlineModusCodeArray.Add("")   'Leerzeile einfügen
            ' ReadOnlineMode and InitOnlineMode are opened here, get one line per active signal in
            ' the loop and are closed with ENDSUB after it; they are written to the include only
            ' in online mode.
            ReadOnlineModusCodeArray.Add("SUB ReadOnlineMode()")

            InitOnlineModusCodeArray.Add("")   'Leerzeile einfügen
            InitOnlineModusCodeArray.Add("SUB InitOnlineMode()")

            'Initalisierungsfunktion einfügen
            If main.frmADwin.J_rdbcan_noMultible.Checked = True And blnOnlinemode = False Then
                ' Multi-channel Init_all sweeps every chip with FOR i over modules (Pro only) and
                ' FOR j = 1 TO 2, initialising each chip, setting its baud rate and then calling
                ' each message's INIT_ routine. These loops stay open through the message loop and
                ' are closed after it. The header is added only without passed boxes; in passed
                ' mode this list is not written to the include.
                If main.frmADwin.J_rtbMessageboxUebergeben.Checked = False Or blnOnlinemode = True Then
                    Unit_MessageCodeArray.Add("'******************************************************************************")
                    Unit_MessageCodeArray.Add("'''Initialize CAN interface, CAN baud rate and all message boxes.")
                    Unit_MessageCodeArray.Add("'''******************************************************************************")
                    Unit_MessageCodeArray.Add("SUB Init_all()")
                End If
                ' The SUB line just added is copied, tab-indented, into the include overview,
                ' where the duplicate-name check also sees it.
                IncludeKopfArray.Add("'" & vbTab & Unit_MessageCodeArray(Unit_MessageCodeArray.Count - 1))
                incInitEinzug()
                Unit_MessageCodeArray.Add(strInitEinzug & "DIM ret AS LONG")
                Unit_MessageCodeArray.Add(strInitEinzug & "DIM j AS LONG")
                incInitEinzug()
                ' Pro needs an outer FOR i loop over the configured module count; DIM i is emitted
                ' one level further out so that it lines up with the other DIM lines.
                If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro" Or main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                    'ADwinPro hat bis zu 16 CANModule, daher wird eine zweite Schleife benötigt.(ADwinPro only)
                    decInitEinzug()
                    Unit_MessageCodeArray.Add(strInitEinzug & "DIM i AS LONG")
                    incInitEinzug()
                    ' With 4 modules this gives FOR i = 1 TO 4 around FOR j = 1 TO 2, reaching all
                    ' 8 chips as init_can(i,j).
                    Unit_MessageCodeArray.Add(strInitEinzug & "FOR i = 1 TO " & main.frmADwin.J_nmbAnzCANModule.IntegerWert.ToString)
                    incInitEinzug()
                End If
                Unit_MessageCodeArray.Add(strInitEinzug & "FOR j = 1 TO 2")
                incInitEinzug()
                Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "init_can(" & CopyMsgboxFunctionHeader & ")")
                If blnOnlinemode = True Then
                    ' set_can_baudrate gets the chip arguments, the separator and then the baud
                    ' rate from the online or the ADwin form, e.g. set_can_baudrate(i,j,500000).
                    Unit_MessageCodeArray.Add(strInitEinzug & "ret = " & ADdevice & "set_can_baudrate(" & CopyMsgboxFunctionHeader & strFunctionModulCan_noHeaderTrennung & main.frmOnlineModus.J_NmbBaudrate.IntegerWert.ToString & ")")
                Else
                    Unit_MessageCodeArray.Add(strInitEinzug & "ret = " & ADdevice & "set_can_baudrate(" & CopyMsgboxFunctionHeader & strFunctionModulCan_noHeaderTrennung & main.frmADwin.J_NmbBaudrate.IntegerWert.ToString & ")")
                End If
            Else
                ' Single-chip Init_all: the name carries the suffix and the parameters are the
                ' chip header, e.g. SUB Init_all_2_1() with fixed numbers and channel distinction,
                ' or SUB Init_all(module,can_no) with parameters.
                Unit_MessageCodeArray.Add("'******************************************************************************")
                Unit_MessageCodeArray.Add("'''Initialize CAN interface, CAN baud rate and all message boxes.")
                Unit_MessageCodeArray.Add("'''******************************************************************************")
                Unit_MessageCodeArray.Add("SUB Init_all" & anzahlDurchlaeufeName_Offset & "(" & Variablen.strmodulecan_noHeader & ")")
                IncludeKopfArray.Add("'" & vbTab & Unit_MessageCodeArray(Unit_MessageCodeArray.Count - 1))
                incInitEinzug()
                Unit_MessageCodeArray.Add(strInitEinzug & "DIM ret AS LONG")
                incInitEinzug()
                Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "init_can(" & Variablen.strmodulecan_noRumpf & ")")
                If blnOnlinemode = True Then
                    Unit_MessageCodeArray.Add(strInitEinzug & "ret = " & ADdevice & "set_can_baudrate(" & Variablen.strmodulecan_noRumpf & strFunctionModulCan_noHeaderTrennung & main.frmOnlineModus.J_NmbBaudrate.IntegerWert.ToString & ")")
                Else
                    Unit_MessageCodeArray.Add(strInitEinzug & "ret = " & ADdevice & "set_can_baudrate(" & Variablen.strmodulecan_noRumpf & strFunctionModulCan_noHeaderTrennung & main.frmADwin.J_NmbBaudrate.IntegerWert.ToString & ")")
                End If
            End If

            'Variablen für Nachrichten Box
            Variablen.intAktMessagebox = 0
            ' Both counters restart for every run: intAktMessagebox numbers fixed boxes, two per
            ' message, and intAktMessage numbers the storage records that give each message its
            ' #DEFINE offset.
            Variablen.intAktMessage = 0

            'Funktionen für das Anfordern von CAN Nachrichten erzeugen.
            Dim LastId As String = ""
            ' LastId and is11bitID track whether all active messages share one ID_length. Any
            ' change between two active messages in a row clears the flag, which is checked only
            ' for dynamic mode, after generation.
            Dim is11bitID As Boolean = True

            ' Main walk: every CANdb, its active units, their active messages, then each message's
            ' signals. Per message it emits Get_, Set_, Init_, Read_Timestamp_, Send_ and, unless
            ' dynamic, Receive_; per active signal it emits Write_ in two variants and Read_, plus
            ' the online-mode and .DEF entries.
            For Each CANdbRow As DataRow In myDataSet.Tables("CANdb").Rows
                ' Reset per CANdb, so the message list written for Simulink holds only this
                ' CANdb's messages.
                strSimSignalName = ""
                For Each UnitRow As DataRow In CANdbRow.GetChildRows("CANdbToUnit")
                    If CBool(UnitRow("UnitAktiv")) Then
                        For Each MessageRow As DataRow In UnitRow.GetChildRows("UnitToMessage")
                            If CBool(MessageRow("MessageAktiv")) Then
                                If LastId <> "" Then
                                    If LastId <> CStr(MessageRow("ID_length")) Then
                                        is11bitID = False
                                    End If
                                End If
                                LastId = CStr(MessageRow("ID_length"))
                                ' Messages flagged Konsistent are received through Read_Msg_Con,
                                ' others through Read_Msg, both with the device prefix.
                                If CBool(MessageRow("Konsistent")) Then   'Eine "read_"-Funktion für den jeweiligen Nachrichtentyp.
                                    ReadMsgboxControllerHeader = ADdevice & "Read_Msg_Con"
                                Else    'Eine "read_"-Funktion für den jeweiligen Nachrichtentyp.
                                    ReadMsgboxControllerHeader = ADdevice & "Read_Msg"
                                End If
                                Dim strVorherigeMessage As String = ""
                                ' Fixed boxes: each message takes the next two numbers, send odd
                                ' and receive even, so the first message gets 1 and 2 and the
                                ' third gets 5 and 6. Going past intAktMessageboxMax aborts the
                                ' whole run before any file is written.
                                If main.frmADwin.J_rtbMessageboxFest.Checked = True And blnOnlinemode = False Then
                                    'Nutzung von festen Meldungsboxen.
                                    'Hochzählen der aktuell genutzten Messageboxnummer (pro CAN Modul)
                                    inc(Variablen.intAktMessagebox)
                                    Variablen.strSendMsgboxRumpf = Variablen.intAktMessagebox.ToString
                                    inc(Variablen.intAktMessagebox)
                                    Variablen.strReceiveMsgboxRumpf = Variablen.intAktMessagebox.ToString
                                    If Variablen.intAktMessagebox > intAktMessageboxMax Then
                                        MsgBox("There are to many messages for fix allocation of the messageboxes." & vbCrLf & "The creation of the include file will be stopped.", MsgBoxStyle.OkOnly, "Configurationerror")

                                        ' The progress window closes with the run.
                                        frmProgress.Dispose()
                                        Exit Sub
                                    End If
                                End If
                                ' strMessagename is shared with the signal loop and the Simulink
                                ' header inserts; unless J_chbOhneUnit is checked it is prefixed
                                ' with the unit, e.g. Engine_Status.
                                strMessagename = CStr(MessageRow("MessageName"))
                                If Not main.frmADwin.J_chbOhneUnit.Checked Then
                                    strMessagename = CStr(UnitRow("Unitname")) & "_" & strMessagename
                                End If

                                'COMMENTARES FÜR DIE FUNKTIONSAUFRUFE ERSTELLEN
                                create_comments(GetSendCode, GetTimeCode, GetInit_Message, GetReceiveCode, GetWriteCode, GetInit_CAN, Set_function, GetReadCode)

                                ' One storage record per active message; the count sizes DATA_n
                                ' and bounds the record search in Copy_Messages. The eight lists
                                ' passed just above are the ones spliced in with AddRange right
                                ' before each routine header below.
                                inc(CreationCounter)   'Für die Erhöhung der durch die "SIGNALE" ausgeführten Anzahl von Funktionen.

                                ' With global data a message gets a #DEFINE offset into DATA_n of
                                ' record index times intByteProMessage; the third message gets 2 *
                                ' intByteProMessage. Each record uses +1..+8 for data bytes, +9
                                ' DLC, +10 ID, +11 timestamp and +12 a flag that is -1 until the
                                ' message arrives and 0 after, so records stay apart only if
                                ' intByteProMessage is at least 12. Local data gives each message
                                ' its own 12-element array.
                                If main.frmADwin.J_ChbDatenglobal.Checked Or blnOnlinemode = True Then   'Globaler Variablen.
                                    'Variablen für die MessageBoxen. In diesem Bereich werden die Einträge erzeugt.
                                    FunktioneDesInculdeDefinitioneArray.Add("#DEFINE " & strMessagename & " " & (Variablen.intAktMessage * intByteProMessage).ToString & "   ''<HIDE>")
                                Else   'Lokale Variablen.
                                    FunktioneDesInculdeDefinitioneArray.Add("DIM " & strMessagename & "[12] AS LONG")
                                End If
                                'Code für die Funktionen erzeugen wenn Code für Simulnk, hier wird dieser Code nicht benötigt.
                                If boolSimulinkCreation = False Then
                                    'Funktion um lokale Variablen zu füllen, wenn gewünscht.
                                    If main.frmADwin.J_rdbcan_noMultible.Checked = True And blnOnlinemode = False Then
                                        ' Get_ copies the eight data bytes of the message record
                                        ' into the caller's buffer[]. With J_rdbcan_noMultible
                                        ' (not online) it takes chip parameters and indexes the
                                        ' chip row, e.g. DATA_3[(module-1) * 2 +
                                        ' can_no][Engine_Status + i].
                                        FunktioneDesInculdeCodeArray.AddRange(GetInit_CAN)
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "SUB Get_" & strMessagename & "(" & Variablen.strmodulecan_noHeader & strFunctionModulCan_noRumpfTrennung & "buffer[])")
                                    Else 'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen. 
                                        FunktioneDesInculdeCodeArray.AddRange(GetInit_CAN)
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "SUB Get_" & strMessagename & "(buffer[])")
                                    End If
                                    ' Each routine header is copied, tab-indented, into the
                                    ' include overview; these copies are what the duplicate-name
                                    ' check compares.
                                    IncludeKopfArray.Add("")
                                    IncludeKopfArray.Add("'" & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))
                                    incEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM i AS LONG")
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 1 To 8")
                                    incEinzug()
                                    ' Three ways of addressing storage recur in every routine
                                    ' below: multi-channel DATA_n[chip row][Msg + i], global
                                    ' DATA_n[Msg + i], and local Msg[i].
                                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer[i] = " & SendeArray & "[" & ModulAdresse & strMessagename & " + i]")
                                    Else
                                        If main.frmADwin.J_ChbDatenglobal.Checked Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer[i] = " & SendeArray & "[" & strMessagename & " + i]")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer[i] = " & strMessagename & "[i]")
                                        End If
                                    End If
                                    decEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                    decEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDSUB")
                                    FunktioneDesInculdeCodeArray.Add("")

                                    'Funktion um lokale Variablen auszulesen, wenn gewünscht.
                                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                        ' Set_ mirrors Get_: it writes buffer[1..8] into the
                                        ' record's data bytes and leaves DLC, ID, timestamp and
                                        ' flag untouched.
                                        FunktioneDesInculdeCodeArray.AddRange(Set_function)
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "SUB Set_" & strMessagename & "(" & Variablen.strmodulecan_noHeader & strFunctionModulCan_noRumpfTrennung & "buffer[]" & ")")
                                    Else    'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen. 
                                        FunktioneDesInculdeCodeArray.AddRange(Set_function)
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "SUB Set_" & strMessagename & "(buffer[])")
                                    End If
                                    IncludeKopfArray.Add("'" & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))
                                    incEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM i AS LONG")
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 1 To 8")
                                    incEinzug()
                                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & ModulAdresse & strMessagename & " + i]" & " = buffer[i]")
                                    Else
                                        If main.frmADwin.J_ChbDatenglobal.Checked Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + i]" & " = buffer[i]")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[i]" & " = buffer[i]")
                                        End If
                                    End If
                                    decEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                    decEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDSUB")
                                    FunktioneDesInculdeCodeArray.Add("")
                                    'Initialisierungsfunktionen für die Nachrichten können erzeugt werden.
                                    If CBool(MessageRow("extendet")) Then strIDSelection = "1" Else strIDSelection = "0"
                                    ' strIDSelection is "1" for extended-ID messages, else "0",
                                    ' and is the last argument of EN_TRANSMIT and EN_RECEIVE.
                                    ' After the loop it still holds the last generated message's
                                    ' value, which Init_all and TRANSMIT_DYN use. In passed mode
                                    ' Init_ also takes the box numbers as parameters; otherwise
                                    ' only the chip parameters.
                                    If main.frmADwin.J_rtbMessageboxUebergeben.Checked = True And blnOnlinemode = False Then
                                        FunktioneDesInculdeCodeArray.AddRange(GetInit_Message)
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "SUB Init_" & strMessagename & "(" & Variablen.strmodulecan_noHeader & Variablen.strTrennungmoduleMessageHeader & Variablen.strSendMsgboxHeader & Variablen.strTrennungSendReceive & Variablen.strReceiveMsgboxHeader & ")")
                                    Else
                                        FunktioneDesInculdeCodeArray.AddRange(GetInit_Message)
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "SUB Init_" & strMessagename & "(" & Variablen.strmodulecan_noHeader & ")")
                                    End If

                                    ' Example mode shows the Init_ header on the options form. The
                                    ' example entry added next uses Mid from position 5 to drop
                                    ' "SUB ": with an empty strEinzug, "SUB
                                    ' Init_Engine_Status(module,can_no)" becomes
                                    ' "Init_Engine_Status(module,can_no)". The first entries of
                                    ' that list become the sample calls in the work process.
                                    If blnBeispiel Then
                                        main.frmADwin.J_Lbl_BeispielInit.Text = FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1)
                                    End If
                                    'Beispielkonfiguration erstellen
                                    FunktioneDesInculdeCodeArrayMessages.Add("'Example code:  '  " & Mid(FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1), 5))
                                    IncludeKopfArray.Add("'" & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))
                                    ' Init_all calls each INIT_ routine with the chip loop
                                    ' variables in multi-channel mode, e.g.
                                    ' INIT_Engine_Status(i,j), and otherwise with the same
                                    ' parameter text as the routine's own header.
                                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                        Unit_MessageCodeArray.Add(strInitEinzug & "INIT_" & strMessagename & "(" & CopyMsgboxFunctionHeader & ")")
                                    Else
                                        Unit_MessageCodeArray.Add(strInitEinzug & "INIT_" & strMessagename & "(" & Variablen.strmodulecan_noHeader & Variablen.strTrennungmoduleMessageHeader & Variablen.strSendMsgboxHeader & Variablen.strTrennungSendReceive & Variablen.strReceiveMsgboxHeader & ")")
                                    End If
                                    ' Init_ clears the data bytes and writes DLC, ID and the flag
                                    ' into the record, for every chip row in multi-channel mode,
                                    ' then enables the message's boxes.
                                    incEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM i AS LONG")
                                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM j AS LONG")
                                    End If
                                    incEinzug()
                                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR j = 1 TO " & CStr(anzMaxModulCanchip))
                                        incEinzug()
                                    End If
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 1 TO 8")
                                    incEinzug()

                                    ' -1 at +12 marks a message as not yet received:
                                    ' Read_Timestamp_ and each of its Read_ functions return
                                    ' -2147483648 while it stays -1, and Copy_Messages or Receive_
                                    ' set it to 0. Local data only gets the DLC at [9].
                                    If main.frmADwin.J_ChbDatenglobal.Checked Or blnOnlinemode = True Then
                                        If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[j][" & strMessagename & " + i]" & " = 0")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + i]" & " = 0")
                                        End If
                                    Else
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[i]" & " = " & "0")
                                    End If
                                    decEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                    If main.frmADwin.J_ChbDatenglobal.Checked Or blnOnlinemode = True Then
                                        If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[j][" & strMessagename & " + 9]" & " = " & MessageRow("DLC"))
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[j][" & strMessagename & " + 10]" & " = " & MessageRow("ID"))
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[j][" & strMessagename & " + 12]" & " = -1")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + 9]" & " = " & MessageRow("DLC"))
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + 10]" & " = " & MessageRow("ID"))
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + 12]" & " = -1")
                                        End If
                                    Else
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[9]" & " = " & MessageRow("DLC"))
                                    End If

                                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                        decEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT j")
                                    End If

                                    'ProtokollMessageBoxen werden erzeugt.
                                    If main.frmADwin.J_rtbMessageboxUebergeben.Checked = True And blnOnlinemode = False Then
                                        ' Passed boxes are enabled only when non-zero, so a caller
                                        ' can pass 0 to leave the send or the receive side
                                        ' unconfigured. strIDSelection gives the ID kind as the
                                        ' last argument.
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "IF (" & Variablen.strSendMsgboxRumpf & " <> 0) THEN")
                                        incEinzug()
                                        If main.frmADwin.jcmbADwinSystem.Text = "ADwinLight" Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_TRANSMIT(" & Variablen.strSendMsgboxRumpf & "," & MessageRow("Id") & "," & strIDSelection & ")")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_TRANSMIT(" & Variablen.strmodulecan_noRumpf & "," & Variablen.strSendMsgboxRumpf & "," & MessageRow("Id") & "," & strIDSelection & ")")
                                        End If
                                        decEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDIF")
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "IF (" & Variablen.strReceiveMsgboxRumpf & " <> 0) THEN")
                                        incEinzug()
                                        If main.frmADwin.jcmbADwinSystem.Text = "ADwinLight" Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_RECEIVE(" & Variablen.strReceiveMsgboxRumpf & "," & MessageRow("Id") & "," & strIDSelection & ")")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_RECEIVE(" & Variablen.strmodulecan_noRumpf & "," & Variablen.strReceiveMsgboxRumpf & "," & MessageRow("Id") & "," & strIDSelection & ")")
                                        End If
                                        decEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDIF")
                                    End If
                                    'ProtokollMessageBoxen werden erzeugt.
                                    If main.frmADwin.J_rtbMessageboxFest.Checked = True And blnOnlinemode = False Then
                                        ' Fixed boxes are always enabled with the numbers counted
                                        ' above, e.g. EN_TRANSMIT(module,can_no,1,256,0) and
                                        ' EN_RECEIVE(module,can_no,2,256,0) for a first message
                                        ' with ID 256 and a standard ID.
                                        If main.frmADwin.jcmbADwinSystem.Text = "ADwinLight" Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_TRANSMIT(" & Variablen.strSendMsgboxRumpf & "," & MessageRow("Id") & "," & strIDSelection & ")")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_RECEIVE(" & Variablen.strReceiveMsgboxRumpf & "," & MessageRow("Id") & "," & strIDSelection & ")")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_TRANSMIT(" & Variablen.strmodulecan_noRumpf & "," & Variablen.strSendMsgboxRumpf & "," & MessageRow("Id") & "," & strIDSelection & ")")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_RECEIVE(" & Variablen.strmodulecan_noRumpf & "," & Variablen.strReceiveMsgboxRumpf & "," & MessageRow("Id") & "," & strIDSelection & ")")
                                        End If
                                    End If   'Positionierung Messageboxabfrage
                                    decEinzug()   'Positionierung messageBoxabfrage
                                    decEinzug()   'Positionierung For-Next Schleife
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDSUB")
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "")
                                    'Read_timestamp Funktion für die Nachrichten können erzeugt
                                    FunktioneDesInculdeCodeArray.AddRange(GetTimeCode)
                                    ' Read_Timestamp_ returns the record's +11 entry once the flag
                                    ' shows an arrival, and -2147483648 otherwise.
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "FUNCTION Read_Timestamp_" & strMessagename & "(" & Variablen.strmodulecan_noHeader & ") AS LONG")
                                    IncludeKopfArray.Add("'" & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))
                                    incEinzug()
                                    If main.frmADwin.J_ChbDatenglobal.Checked Or blnOnlinemode = True Then
                                        If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_Timestamp_" & strMessagename & " = " & "-2147483648")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & " IF(" & SendeArray & "[" & ModulAdresse & strMessagename & " + 12] <> -1) THEN")
                                            incEinzug()
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_Timestamp_" & strMessagename & " = " & SendeArray & "[" & ModulAdresse & strMessagename & " + 11]")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_Timestamp_" & strMessagename & " = " & "-2147483648")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & " IF(" & SendeArray & "[" & strMessagename & " + 12] <> -1) THEN")
                                            incEinzug()
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_Timestamp_" & strMessagename & " = " & SendeArray & "[" & strMessagename & " + 11]")
                                        End If
                                    Else
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_Timestamp_" & strMessagename & " = " & "-2147483648")
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & " IF(" & strMessagename & "[12] <> -1) THEN")
                                        incEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_Timestamp_" & strMessagename & " = " & strMessagename & "[11]")
                                    End If
                                    decEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDIF")
                                    decEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDFUNCTION")
                                    FunktioneDesInculdeCodeArray.Add("")

                                    'SendFunktionen werden erzeugt
                                    FunktioneDesInculdeCodeArray.AddRange(GetSendCode)
                                    ' Send_ copies DLC data bytes into CAN_MSG[1..DLC], puts the
                                    ' DLC into CAN_MSG[9] and then calls strTransmit; Pro with
                                    ' module/can_no parameters and passed boxes gives
                                    ' TRANSMIT(module,can_no,send_msgbox).
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "SUB Send_" & strMessagename & "(" & Variablen.strmodulecan_noHeader & Variablen.strTrennungmoduleMessageHeader & Variablen.strSendMsgboxHeader & ")")

                                    If blnBeispiel Then
                                        main.frmADwin.J_Lbl_BeispielSend.Text = FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1)
                                    End If
                                    'Beispielkonfiguration erstellen
                                    FunktioneDesInculdeCodeArrayMessages.Add("'Example code:  '  " & Mid(FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1), 5))
                                    IncludeKopfArray.Add("'" & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))
                                    incEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM i AS LONG")
                                    incEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 1 TO " & MessageRow("DLC"))
                                    incEinzug()
                                    If main.frmADwin.J_ChbDatenglobal.Checked Or blnOnlinemode = True Then
                                        If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "CAN_MSG[i] = " & SendeArray & "[" & ModulAdresse & strMessagename & " + i]")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "CAN_MSG[i] = " & SendeArray & "[" & strMessagename & " + i]")
                                        End If
                                    Else
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "CAN_MSG[i] = " & strMessagename & "[i]")
                                    End If
                                    decEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "CAN_MSG[9] = " & MessageRow("DLC"))
                                    ' In dynamic mode the message ID becomes TRANSMIT_DYN's id
                                    ' argument, with a comma only when something comes before it:
                                    ' TRANSMIT_DYN(module,can_no,256) or TRANSMIT_DYN(256).
                                    If main.frmADwin.J_rtnMessageboxDynamisch.Checked = True Then
                                        If Variablen.strSendMsgboxRumpf <> "" Or Variablen.strmodulecan_noHeader <> "" Then
                                            strIDSelectionIntern = "," & MessageRow("ID")
                                        Else
                                            strIDSelectionIntern = CStr(MessageRow("ID"))
                                        End If
                                    Else
                                        strIDSelectionIntern = ""
                                    End If

                                    FunktioneDesInculdeCodeArray.Add(strEinzug & Variablen.strTransmit & "(" & Variablen.strmodulecan_noHeader & Variablen.strTrennungmoduleMessageHeader & Variablen.strSendMsgboxRumpf & strIDSelectionIntern & ")")
                                    decEinzug()
                                    decEinzug()
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDSUB")
                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "")

                                    'ReceiveFunktionen werden erzeugt
                                    If main.frmADwin.J_rtnMessageboxDynamisch.Checked = False Then
                                        ' Receive_ exists only without dynamic boxes. It reads the
                                        ' receive box, and when the returned ID equals the
                                        ' message's ID it copies CAN_MSG[1..CAN_MSG[9]] and the
                                        ' DLC into the record, sets the flag at +12 to 0 and
                                        ' returns the ID; any other result returns -1.
                                        FunktioneDesInculdeCodeArray.AddRange(GetReceiveCode)
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "FUNCTION Receive_" & strMessagename & "(" & Variablen.strmodulecan_noHeader & Variablen.strTrennungmoduleMessageHeader & Variablen.strReceiveMsgboxHeader & ") AS LONG")
                                        IncludeKopfArray.Add("'" & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))
                                        incEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM i AS LONG")
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM ret AS LONG")
                                        incEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = " & ReadMsgboxControllerHeader & "(" & Variablen.strmodulecan_noRumpf & Variablen.strTrennungmoduleMessageRumpf & Variablen.strReceiveMsgboxRumpf & ")")
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "IF (ret = " & MessageRow("Id") & ") THEN")
                                        incEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 1 TO CAN_MSG[9]")
                                        incEinzug()
                                        If main.frmADwin.J_ChbDatenglobal.Checked Or blnOnlinemode = True Then
                                            If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & ModulAdresse & strMessagename & " + i]" & " = " & "CAN_MSG[i]")
                                            Else
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + i]" & " = " & "CAN_MSG[i]")
                                            End If
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[i]" & " = " & "CAN_MSG[i]")
                                        End If
                                        decEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                        If main.frmADwin.J_ChbDatenglobal.Checked Or blnOnlinemode = True Then
                                            If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & ModulAdresse & strMessagename & " + 9]" & " = " & "CAN_MSG[9]")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & ModulAdresse & strMessagename & " + 12]" & " = 0")
                                            Else
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + 9]" & " = " & "CAN_MSG[9]")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + 12]" & " = 0")
                                            End If
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[9]" & " = " & "CAN_MSG[9]")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[12]" & " = 0")
                                        End If
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Receive_" & strMessagename & " = ret")
                                        decEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "ELSE")
                                        incEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Receive_" & strMessagename & " = -1")
                                        decEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDIF")
                                        decEinzug()
                                        decEinzug()
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDSUB")
                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "")
                                    End If
                                End If 'Kein Simulink

                                'Jeden Signal durchgehen
                                For Each MessageSignalRow As DataRow In MessageRow.GetChildRows("MessageToSignal")
                                    ' Every signal row is visited, active or not; inactive ones
                                    ' only advance CreationFinish and the progress bar.
                                    inc(CreationFinish)
                                    ' The progress value is set to the same 30 for every signal.
                                    If Not blnBeispiel Then frmProgress.PgbCreation.Value = 30

                                    Dim FloatSignal As Boolean = False
                                    FloatSignal = CBool(MessageSignalRow("Float"))

                                    ' Signal names are Message_Signal, prefixed with the unit
                                    ' unless J_chbOhneUnit is checked, e.g. Engine_Status_Speed;
                                    ' Simulink uses the bare signal name.
                                    strSignalname = CStr(MessageRow("MessageName")) & "_" & CStr(MessageSignalRow("SignalName"))
                                    strPhysicalUnit = CStr(MessageSignalRow("Physical unit"))
                                    ' The return type is FLOAT for float-typed signals or those
                                    ' flagged Float, else LONG; Simulink uses double and int32
                                    ' instead.
                                    If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Float Or FloatSignal Then
                                        'Bei der Nutzung von ADwin Float ist der Sendewert als Float zu kennzeichnen.
                                        strRueckgabe = "FLOAT"
                                        If boolSimulinkCreation Then
                                            strRueckgabe = "double"
                                        End If
                                    Else
                                        strRueckgabe = "LONG"
                                        If boolSimulinkCreation Then
                                            strRueckgabe = "int32"
                                        End If
                                    End If

                                    'COMMENTARES FÜR DIE FUNKTIONSAUFRUFE ERSTELLEN
                                    create_comments(GetSendCode, GetTimeCode, GetInit_Message, GetReceiveCode, GetWriteCode, GetInit_CAN, Set_function, GetReadCode)

                                    If boolSimulinkCreation Then strSignalname = CStr(MessageSignalRow("SignalName"))

                                    'Unitname mit an Signalname dranhängen
                                    If main.frmADwin.J_chbOhneUnit.Checked = False And Not boolSimulinkCreation Then strSignalname = CStr(UnitRow("Unitname")) & "_" & strSignalname
                                    Dim strSimulinkRaw As String = ""
                                    Dim strHideDefinition As String = ""

                                    ' Two passes per active signal: pass 0 writes the scaled
                                    ' Write_ routine, pass 1 a Write_..._Raw variant marked
                                    ' ''<HIDE>.
                                    If CBool(MessageSignalRow("SignalAktiv")) Then
                                        For index = 0 To 1
                                            If index = 1 Then
                                                strHideDefinition = " ''<HIDE>"
                                                strSimulinkRaw = "_Raw"
                                            End If

                                            If main.frmADwin.J_chbOhneUnit.Checked Then
                                                strMessagename = CStr(MessageRow("MessageName"))
                                            Else
                                                strMessagename = CStr(UnitRow("Unitname")) & "_" & CStr(MessageRow("MessageName"))
                                            End If

                                            ' strVorherigeMessage is reset for each message, so
                                            ' this branch fires on the first active signal of
                                            ' every message. It restarts the signal list and
                                            ' records where that message's Simulink block begins.
                                            ' strSimSignalName is reset only per CANdb, so it
                                            ' keeps growing, e.g. "Status (ID 256)|Speed (ID
                                            ' 512)".
                                            If strMessagename <> strVorherigeMessage Then
                                                strSimSignalId = ""
                                                intStartIdSignal = SimulinkReadCodeArray.Count
                                                intLastId = SimulinkWriteCodeArray.Count
                                                strVorherigeMessage = strMessagename
                                                If strSimSignalName.Length = 0 Then
                                                    strSimSignalName = strMessagename & " (ID " & CStr(MessageRow("ID")) & ")"
                                                Else
                                                    strSimSignalName = strSimSignalName & "|" & strMessagename & " (ID " & CStr(MessageRow("ID")) & ")"
                                                End If
                                            End If

                                            'hier die Funktion mit Write
                                            If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False And (main.frmADwin.jcmbADwinSystem.Text <> "ADwinLight") Then
                                                FunktioneDesInculdeCodeArray.AddRange(GetWriteCode)
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "SUB Write_" & strSignalname & strSimulinkRaw & "(" & Variablen.strmodulecan_noHeader & strFunctionModulCan_noRumpfTrennung & "value)" & strHideDefinition)
                                            Else
                                                FunktioneDesInculdeCodeArray.AddRange(GetWriteCode)
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "SUB Write_" & strSignalname & strSimulinkRaw & "(value)" & strHideDefinition)
                                            End If
                                            ' Only the scaled variant is listed in the include
                                            ' overview, so the _Raw routine never takes part in
                                            ' the duplicate-name check.
                                            If Not boolSimulinkCreation And index = 0 Then
                                                IncludeKopfArray.Add("'" & vbTab & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))
                                            End If
                                            ' The example labels show the first scaled Write_
                                            ' header and the unit, message and signal it belongs
                                            ' to.
                                            If blnBeispiel And strSimulinkRaw = "" Then
                                                main.frmADwin.J_Lbl_BeispielWrite.Text = FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1)
                                                main.frmADwin.J_Lbl_unit.Text = CStr(UnitRow("Unitname"))
                                                main.frmADwin.J_Lbl_Message.Text = CStr(MessageRow("MessageName"))
                                                main.frmADwin.J_Lbl_Signal.Text = CStr(MessageSignalRow("SignalName"))
                                                FunktioneDesInculdeCodeArrayMessages.Add("'Example code:  '  " & Mid(FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1), 5))
                                            End If

                                            incEinzug()

                                            'Gleitkommawert ermitteln

                                            If Not boolSimulinkCreation Then
                                                ' ADbasic body of Write_: convert the value into the
                                                ' raw integer Ivalue, then set its bits one at a
                                                ' time in the message's data bytes.
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM Ivalue AS LONG")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM Fvalue AS FLOAT")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM i AS LONG")

                                                ' internFormat False: the signal's bits run from
                                                ' StartBit up to StartBit+Length-1, counted through
                                                ' data bytes 1..8 (the layout the read code calls
                                                ' CAN intern).
                                                If Not CBool(MessageSignalRow("internFormat")) Then

                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM ziel_byte AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM bit_in_byte AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM buffer1 AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM buffer2 AS LONG")
                                                    incEinzug()
                                                    If index = 1 Then
                                                        ' Pass 1 writes the value unscaled; pass 0 inverts
                                                        ' the read scaling, raw = (value - Offset) /
                                                        ' Multiplier, plus 0.5 so that a truncating store
                                                        ' into the LONG rounds. Offset -40, Multiplier 0.5
                                                        ' and value 20 give 120.5. CStr of a number follows
                                                        ' the current culture, so Replace turns a decimal
                                                        ' comma into the dot the generated code needs.
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Fvalue = value + 0.5")
                                                    Else
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Fvalue = ((value - " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ") / " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & ") + 0.5")
                                                    End If
                                                    ' Float-typed signals send the bit pattern of the
                                                    ' value via CAST_FLOATTOLONG, without offset or
                                                    ' multiplier.
                                                    If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Float Then
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Fvalue = value")
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Ivalue = CAST_FLOATTOLONG(Fvalue)")
                                                    Else
                                                        'Fall ohne Offset und Multiplikator. dann gleich senden.
                                                        If CStr(MessageSignalRow("Offset")) = "0" And CStr(MessageSignalRow("Multiplier")) = "1" Then
                                                            ' Offset and Multiplier are compared as text, so
                                                            ' only exactly "0" and "1" take this direct path;
                                                            ' "1.0" still goes through Fvalue.
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "Ivalue = value")
                                                        Else
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "Ivalue = Fvalue")
                                                        End If
                                                    End If

                                                    ' Bit loop, highest bit first: bit Length-1-i of
                                                    ' Ivalue goes to message bit StartBit+Length-1-i.
                                                    ' StartBit 12, Length 4 generates ziel_byte = (15-i)
                                                    ' / 8 + 1; in whole-number arithmetic i = 0 gives
                                                    ' byte 2, bit 7, and i = 3 gives byte 2, bit 4.
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 0 TO " & CInt(MessageSignalRow("Length")) - 1)
                                                    incEinzug()

                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ziel_byte = (" & CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1 & "-i) / 8 + 1")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "bit_in_byte = (" & CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1 & "-i) - (ziel_byte - 1)  * 8")

                                                    ' buffer1 holds the new bit in place and buffer2 is
                                                    ' a mask with only the target bit cleared, so the
                                                    ' AND then OR pair replaces one bit and keeps the
                                                    ' rest of the byte.
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_RIGHT(Ivalue, " & CInt(MessageSignalRow("Length")) - 1 & " - i) AND 1")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_LEFT(buffer1, bit_in_byte)")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer2 = 0ffffffffh XOR SHIFT_LEFT(1,bit_in_byte)")
                                                    'Bit eintragen
                                                    If (main.frmADwin.J_ChbDatenglobal.Checked = True) Or blnOnlinemode = True Then
                                                        If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & ModulAdresse & strMessagename & " + ziel_byte]" & " = " & SendeArray & "[" & ModulAdresse & strMessagename & " + ziel_byte] AND buffer2")
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & ModulAdresse & strMessagename & " + ziel_byte]" & " = " & SendeArray & "[" & ModulAdresse & strMessagename & " + ziel_byte] OR buffer1")
                                                        Else
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + ziel_byte]" & " = " & SendeArray & "[" & strMessagename & " + ziel_byte] AND buffer2")
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + ziel_byte]" & " = " & SendeArray & "[" & strMessagename & " + ziel_byte] OR buffer1")
                                                        End If
                                                    Else
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[ziel_byte] = " & strMessagename & "[ziel_byte] AND buffer2")

                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[ziel_byte] = " & strMessagename & "[ziel_byte] OR buffer1")
                                                    End If

                                                    decEinzug()
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                                    decEinzug()
                                                    decEinzug()
                                                Else
                                                    'interne Formatierung unterscheidet sich.
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM buffer1 AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM buffer2 AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM ziel_byte AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM ziel_bit AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM bytes_belegt AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM quelle_byte AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM bit_high_byte AS LONG")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM quelle_bit AS LONG")
                                                    incEinzug()
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ziel_byte = 0")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ziel_bit = 0")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "quelle_byte = 0")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "quelle_bit = 0")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "bytes_belegt = 0")
                                                    ' bit_high_byte is the top bit's position within its
                                                    ' byte: StartBit 12, Length 4 gives 15 - 8 = 7.
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "bit_high_byte = " & CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1 - Int((CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1) / 8) * 8)
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "Fvalue = ((value - " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ") / " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & ") + 0.5")
                                                    If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Float Then
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Fvalue = value")
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "Ivalue = CAST_FLOATTOLONG(Fvalue)")
                                                    Else
                                                        'Fall ohne Offset und Multiplikator. dann gleich senden.
                                                        If CStr(MessageSignalRow("Offset")) = "0" And CStr(MessageSignalRow("Multiplier")) = "1" Then
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "Ivalue = value")
                                                        Else
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "Ivalue = Fvalue")
                                                        End If
                                                    End If
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 0 TO " & CInt(MessageSignalRow("Length")) - 1)
                                                    incEinzug()
                                                    'Variablen für das Eintragen des Bit.
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "quelle_bit = " & CInt(MessageSignalRow("Length")) - 1 & "-i")
                                                    ' internFormat True: StartBit 12 generates ziel_byte
                                                    ' = (11+i) / 8 + 1 and ziel_bit = (-12-i) +
                                                    ' (ziel_byte * 8). In whole-number arithmetic i = 0
                                                    ' lands in byte 2 at bit 4 and i = 1 in byte 2 at
                                                    ' bit 3, so the value's top bit sits at StartBit and
                                                    ' lower bits follow downward.
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ziel_byte = (" & 7 - CInt(MessageSignalRow("StartBit")) Mod 8 + (CInt(MessageSignalRow("StartBit")) \ 8) * 8 & "+i) / 8 + 1")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ziel_bit = (" & CInt(MessageSignalRow("StartBit")) Mod 8 - (CInt(MessageSignalRow("StartBit")) \ 8 + 1) * 8 & "-i) + (ziel_byte * 8)")

                                                    'Bit eintragen
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_RIGHT(Ivalue, quelle_bit) AND 1")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_LEFT(buffer1, ziel_bit)")
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer2 = 0ffffffffh XOR SHIFT_LEFT(1,ziel_bit)")
                                                    If (main.frmADwin.J_ChbDatenglobal.Checked = True) Or blnOnlinemode = True Then
                                                        If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & ModulAdresse & strMessagename & " + ziel_byte]" & " = " & SendeArray & "[" & ModulAdresse & strMessagename & " + ziel_byte] AND buffer2")
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & ModulAdresse & strMessagename & " + ziel_byte]" & " = " & SendeArray & "[" & ModulAdresse & strMessagename & " + ziel_byte] OR buffer1")
                                                        Else
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + ziel_byte]" & " = " & SendeArray & "[" & strMessagename & " + ziel_byte] AND buffer2")
                                                            FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & "[" & strMessagename & " + ziel_byte]" & " = " & SendeArray & "[" & strMessagename & " + ziel_byte] OR buffer1")
                                                        End If
                                                    Else
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[ziel_byte] = " & strMessagename & "[ziel_byte] AND buffer2")
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & strMessagename & "[ziel_byte] = " & strMessagename & "[ziel_byte] OR buffer1")
                                                    End If
                                                    decEinzug()
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                                    decEinzug()
                                                    decEinzug()
                                                End If
                                                ' ENDSUB closes the Write_ routine at column 0,
                                                ' whatever strEinzug holds at this point.
                                                FunktioneDesInculdeCodeArray.Add("ENDSUB")
                                                FunktioneDesInculdeCodeArray.Add("")
                                            Else
                                                ' Simulink gets only the scaled pass, as MATLAB text
                                                ' in SimulinkWriteCodeArray; the _Raw pass adds
                                                ' nothing there. strEinzug is cleared so the MATLAB
                                                ' lines start at column 0.
                                                If index = 0 Then
                                                    'Erstellen der Arraylist für Code für Simulink.
                                                    strEinzug = ""
                                                    SimulinkWriteCodeArray.Add("")
                                                    'Gleitkommawert ermitteln
                                                    SimulinkWriteCodeArray.Add(strEinzug & "Fvalue = ((double(" & strSignalname & ") - " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ") / " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & ");")

                                                    ' Same inverse scaling as the ADbasic write but
                                                    ' without the 0.5, since MATLAB's int32 and uint32
                                                    ' conversions round to nearest; float-typed signals
                                                    ' take the single-precision bit pattern via
                                                    ' typecast.
                                                    If Not CBool(MessageSignalRow("internFormat")) Then
                                                        If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Float Then
                                                            SimulinkWriteCodeArray.Add(strEinzug & "Ivalue = typecast(single(Fvalue),'uint32');")
                                                        ElseIf CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Signed Then
                                                            SimulinkWriteCodeArray.Add(strEinzug & "Ivalue = typecast(int32(Fvalue),'uint32');")
                                                        Else
                                                            SimulinkWriteCodeArray.Add(strEinzug & "Ivalue = typecast(uint32(Fvalue),'uint32');")
                                                        End If

                                                        ' CANMessage holds two 32-bit data words and the
                                                        ' DLC, and bitget/bitset count from 1. StartBit 40,
                                                        ' Length 8 gives top bit 47, so k = 0 lands in dword
                                                        ' floor(47/32 + 1) = 2 at bit 15, which is bitset
                                                        ' position 16.
                                                        SimulinkWriteCodeArray.Add(strEinzug & "for k = 0:" & CInt(MessageSignalRow("Length")) - 1)
                                                        incEinzug()
                                                        'Variablen festlegen
                                                        SimulinkWriteCodeArray.Add(strEinzug & "ziel_dword = floor((" & CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1 & "-k) / 32 + 1);")
                                                        SimulinkWriteCodeArray.Add(strEinzug & "bit_in_dword = (" & CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1 & "-k) - (ziel_dword - 1)  * 32;")
                                                        SimulinkWriteCodeArray.Add(strEinzug & "buffer1 = bitget(Ivalue, " & CInt(MessageSignalRow("Length")) - 1 & " - k + 1);")
                                                        SimulinkWriteCodeArray.Add(strEinzug & "CANMessage(ziel_dword) = bitset(CANMessage(ziel_dword), bit_in_dword + 1, buffer1);")
                                                        decEinzug()
                                                        SimulinkWriteCodeArray.Add(strEinzug & "end")
                                                        SimulinkWriteCodeArray.Add("")
                                                    Else
                                                        'interne Formatierung unterscheidet sich.
                                                        If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Float Then
                                                            SimulinkWriteCodeArray.Add(strEinzug & "Ivalue = typecast(single(Fvalue),'uint32');")
                                                        ElseIf CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Signed Then
                                                            SimulinkWriteCodeArray.Add(strEinzug & "Ivalue = typecast(int32(Fvalue),'uint32');")
                                                        Else
                                                            SimulinkWriteCodeArray.Add(strEinzug & "Ivalue = typecast(uint32(Fvalue),'uint32');")
                                                        End If
                                                        SimulinkWriteCodeArray.Add(strEinzug & "for k = 0:" & CInt(MessageSignalRow("Length")) - 1)
                                                        incEinzug()
                                                        'Variablen für das Eintragen des Bit.
                                                        SimulinkWriteCodeArray.Add(strEinzug & "quelle_bit = " & CInt(MessageSignalRow("Length")) - 1 & "-k;")
                                                        SimulinkWriteCodeArray.Add(strEinzug & "ziel_byte = floor((" & 7 - CInt(MessageSignalRow("StartBit")) Mod 8 + (CInt(MessageSignalRow("StartBit")) \ 8) * 8 & "+k) / 8 + 1);")
                                                        SimulinkWriteCodeArray.Add(strEinzug & "ziel_bit = (" & CInt(MessageSignalRow("StartBit")) Mod 8 - (CInt(MessageSignalRow("StartBit")) \ 8 + 1) * 8 & "-k) + (ziel_byte * 8);")
                                                        SimulinkWriteCodeArray.Add(strEinzug & "ziel_dword = floor((" & 7 - CInt(MessageSignalRow("StartBit")) Mod 8 + (CInt(MessageSignalRow("StartBit")) \ 8) * 8 & "+k) / 32 + 1);")
                                                        ' Motorola bits reuse the byte and bit formulas of
                                                        ' the ADbasic write, then turn them into a dword
                                                        ' position: StartBit 12 and k = 0 give byte 2, bit
                                                        ' 4, dword floor(11/32 + 1) = 1 and bit_in_dword = 4
                                                        ' + (2 - 0 - 1) * 8 = 12.
                                                        SimulinkWriteCodeArray.Add(strEinzug & "bit_in_dword = ziel_bit + (ziel_byte - (ziel_dword - 1) * 4 - 1) * 8;")
                                                        'Bit eintragen
                                                        SimulinkWriteCodeArray.Add(strEinzug & "buffer1 = bitget(Ivalue, quelle_bit + 1);")
                                                        SimulinkWriteCodeArray.Add(strEinzug & "CANMessage(ziel_dword) = bitset(CANMessage(ziel_dword),bit_in_dword + 1,buffer1);")
                                                        decEinzug()
                                                        SimulinkWriteCodeArray.Add(strEinzug & "end")
                                                    End If
                                                    'Funktionsende
                                                    FunktioneDesInculdeCodeArray.Add("ENDSUB")
                                                    FunktioneDesInculdeCodeArray.Add("")
                                                    ' strSimSignalId collects the message's signal names
                                                    ' in order, e.g. "Speed,Rpm", and becomes the output
                                                    ' list of Read_ and the parameter list of Write_.
                                                    If strSimSignalId.Length = 0 Then
                                                        strSimSignalId = strSignalname
                                                    Else
                                                        strSimSignalId = strSimSignalId & "," & strSignalname
                                                    End If
                                                End If

                                            End If

                                        Next

                                        'Code für die einzelnen Nachrichten erzeugen, deren Signal als Floatdefiniert ist.
                                        If CBool(MessageSignalRow("Float")) Then
                                            ' Online-mode entries: the nth float signal gets its
                                            ' SignalID at DATA_f[2n-1] and the value slot
                                            ' DATA_f[2n], set to -2147483648 at init and to its
                                            ' READ_ result on each update, and the .DEF defines
                                            ' its name as 2n. The third float signal uses 5 and 6
                                            ' and is defined as 6; LONG signals work the same on
                                            ' their own counter and array.
                                            inc(FloatCounter)   'Für die Erhöhung der durch die "SIGNALE" ausgeführten Anzahl von Funktionen.
                                            ReadOnlineModusCodeArray.Add(vbTab & InitOnlineModeCodeDatenrumpfFloat & "[" & (FloatCounter * 2) & "] = READ_" & strSignalname & "()")
                                            InitOnlineModusCodeArray.Add(vbTab & InitOnlineModeCodeDatenrumpfFloat & "[" & (FloatCounter * 2 - 1) & "] = " & MessageSignalRow("SignalID"))
                                            InitOnlineModusCodeArray.Add(vbTab & InitOnlineModeCodeDatenrumpfFloat & "[" & (FloatCounter * 2) & "] = " & "-2147483648")
                                            FloatDatenrumpf.Add("#Define" & vbTab & strSignalname & vbTab & (FloatCounter * 2).ToString)
                                        Else
                                            inc(longCounter)   'Für die Erhöhung der durch die "SIGNALE" ausgeführten Anzahl von Funktionen.
                                            ReadOnlineModusCodeArray.Add(vbTab & InitOnlineModeCodeDatenrumpf & "[" & (longCounter * 2) & "] = READ_" & strSignalname & "()")
                                            InitOnlineModusCodeArray.Add(vbTab & InitOnlineModeCodeDatenrumpf & "[" & (longCounter * 2 - 1) & "] = " & MessageSignalRow("SignalID"))
                                            InitOnlineModusCodeArray.Add(vbTab & InitOnlineModeCodeDatenrumpf & "[" & (longCounter * 2) & "] = " & "-2147483648")
                                            FloatWertUebergabeCode.Add("#Define" & vbTab & strSignalname & vbTab & (longCounter * 2).ToString)
                                        End If

                                        ' Read_ header; with J_rdbcan_noMultible (not online) it
                                        ' takes chip parameters, e.g. Function
                                        ' Read_Engine_Status_Speed(module,can_no) AS LONG.
                                        If Not boolSimulinkCreation Then
                                            If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                                FunktioneDesInculdeCodeArray.AddRange(GetReceiveCode)
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "Function Read_" & strSignalname & "(" & Variablen.strmodulecan_noHeader & ") AS " & strRueckgabe)
                                            Else
                                                'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen. 
                                                FunktioneDesInculdeCodeArray.AddRange(GetReceiveCode)
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "Function Read_" & strSignalname & "() AS " & strRueckgabe)
                                            End If
                                        End If

                                        If blnBeispiel And Not boolSimulinkCreation Then main.frmADwin.J_Lbl_BeispielRead.Text = FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1)
                                        If Not boolSimulinkCreation Then IncludeKopfArray.Add("'" & vbTab & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))

                                        ' The example call is cut from the header: from character
                                        ' 10, after "Function ", with the length reduced by 12
                                        ' plus the type name. With an empty strEinzug, "Function
                                        ' Read_Speed() AS LONG" yields "Par_1 = Read_Speed() ".
                                        If Not boolSimulinkCreation Then FunktioneDesInculdeCodeArrayMessages.Add("'Example code:  '  Par_1 = " & Mid(FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1), 10, Len(FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1)) - 12 - Len(strRueckgabe)))
                                        'Kopfzeile jeder Funktion
                                        'Code Selbst erzeugen.
                                        If Not boolSimulinkCreation Then

                                            incEinzug()
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM buffer1 AS LONG")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM buffer2 AS LONG")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM byte AS LONG")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM byte_offset AS LONG")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM alt_byte AS LONG")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM bit_in_byte AS LONG")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM i AS LONG")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM ret AS LONG")
                                            incEinzug()
                                            ' Read_ starts at -2147483648 and keeps it unless the
                                            ' record's flag at +12 shows that the message has
                                            ' arrived.
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_" & strSignalname & " = -2147483648")
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = 0")
                                        Else
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = uint32(0);")
                                        End If

                                        If Not boolSimulinkCreation Then
                                            If main.frmADwin.J_ChbDatenglobal.Checked = True Or blnOnlinemode = True Then
                                                If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "IF(" & SendeArray & "[" & ModulAdresse & strMessagename & " + 12] <> -1) THEN")
                                                Else
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "IF(" & SendeArray & "[" & strMessagename & " + 12] <> -1) THEN")
                                                End If
                                            Else
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "IF(" & strMessagename & "[12] <> -1) THEN")
                                            End If
                                            incEinzug()

                                        End If

                                        ' The read loops rebuild the raw value in ret from the
                                        ' stored bytes, then scale it into the function result;
                                        ' signed signals are corrected after that.
                                        If Not boolSimulinkCreation Then
                                            'Code der Read Funktionen, abhängig von der Signalposition.
                                            If Not CBool(MessageSignalRow("internFormat")) Then

                                                'CAN intern Format
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 0 TO " & CInt(MessageSignalRow("Length")) - 1)
                                                incEinzug()
                                                'Ergebnis umkopieren
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = SHIFT_LEFT(ret, 1)")
                                                'Variablen für das Auslesen des Bit.
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "byte = (" & CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1 & "-i) / 8 + 1")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "bit_in_byte = (" & CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1 & "-i) - (byte - 1)  * 8")

                                                If (main.frmADwin.J_ChbDatenglobal.Checked = True) Or blnOnlinemode = True Then
                                                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_RIGHT(" & SendeArray & "[" & ModulAdresse & strMessagename & " + byte],bit_in_byte) AND 1")
                                                    Else
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_RIGHT(" & SendeArray & "[" & strMessagename & " + byte],bit_in_byte) AND 1")
                                                    End If
                                                Else
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_RIGHT(" & strMessagename & "[byte],bit_in_byte) AND 1")
                                                End If

                                                ' Each step shifts ret left and ORs in the next
                                                ' lower message bit: StartBit 12, Length 4 reads
                                                ' bits 15, 14, 13 and 12, so bit 15 ends up as bit 3
                                                ' of ret.
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = ret OR buffer1")

                                                decEinzug()
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                                ' Scaling back is physical = raw * Multiplier +
                                                ' Offset, with float-typed signals first
                                                ' reinterpreted from their bit pattern; raw 120,
                                                ' Multiplier 0.5 and Offset -40 give 20.
                                                If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Float Then
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_" & strSignalname & " = " & "CAST_LONGTOFLOAT" & "(ret) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", "."))
                                                Else
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_" & strSignalname & " = ret * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", "."))
                                                End If
                                            Else
                                                'Motorola Format (mmh...ein Wahrheitsformat oder sind das die Anderen? Ich komm da immer durcheinander.)
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "byte = 0")
                                                ' The Motorola read uses the same byte and bit
                                                ' formulas as the Motorola write and ORs each bit
                                                ' straight into position Length-1-i, so ret needs no
                                                ' running shift.
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 0 TO " & CInt(MessageSignalRow("Length")) - 1)
                                                incEinzug()
                                                'Variablen für das Auslesen des Bit.
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "byte = (" & 7 - CInt(MessageSignalRow("StartBit")) Mod 8 + (CInt(MessageSignalRow("StartBit")) \ 8) * 8 & "+i) / 8 + 1")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "bit_in_byte =  (" & CInt(MessageSignalRow("StartBit")) Mod 8 - (CInt(MessageSignalRow("StartBit")) \ 8 + 1) * 8 & "-i) + (byte * 8)")
                                                If (main.frmADwin.J_ChbDatenglobal.Checked = True) Or blnOnlinemode = True Then
                                                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_RIGHT(" & SendeArray & "[" & ModulAdresse & strMessagename & " + byte],bit_in_byte) AND 1")
                                                    Else
                                                        FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_RIGHT(" & SendeArray & "[" & strMessagename & " + byte],bit_in_byte) AND 1")
                                                    End If
                                                Else
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_RIGHT(" & strMessagename & "[byte],bit_in_byte) AND 1")
                                                End If
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = ret OR SHIFT_LEFT(buffer1, " & CInt(MessageSignalRow("Length")) - 1 & "-i)")
                                                decEinzug()
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                                If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Float Then
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_" & strSignalname & " = " & "CAST_LONGTOFLOAT" & "(ret) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", "."))
                                                Else
                                                    FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_" & strSignalname & " = ret * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", "."))
                                                End If
                                                decEinzug()
                                            End If
                                            ' Signed signals: buffer1 becomes the sign bit 1 <<
                                            ' (Length-1) and buffer2 a mask of Length ones. Inside
                                            ' the IF the raw value is negated as two's complement
                                            ' and scaled again: Length 4, raw 14 gives 14 XOR 15 =
                                            ' 1, plus 1 = 2, times -1 = -2. Otherwise the unsigned
                                            ' result from above stays.
                                            If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Signed Then
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = 1")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer1 = SHIFT_LEFT(buffer1, " & CInt(MessageSignalRow("Length")) - 1 & ")")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer2 = 0")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 1 TO " & CInt(MessageSignalRow("Length")))
                                                incEinzug()
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer2 = SHIFT_LEFT(buffer2, 1)")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "buffer2 = buffer2 OR 1")
                                                decEinzug()
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "IF (ret AND buffer1 = buffer1) THEN")
                                                incEinzug()
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = ret XOR buffer2")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = ret + 1")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = ret * -1")
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "Read_" & strSignalname & " = ret * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", "."))
                                                decEinzug()
                                                FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDIF")
                                                decEinzug()
                                            End If

                                        Else    'Simulink Code erstellen.
                                            ' The Simulink read code goes to SimulinkReadCodeArray
                                            ' at column 0 and uses the same bit layouts as the
                                            ' ADbasic read, expressed with bitget, bitor and
                                            ' bitshift on the dword-based CANMessage.
                                            strEinzug = ""

                                            If Not CBool(MessageSignalRow("internFormat")) Then
                                                'CAN intern Format
                                                SimulinkReadCodeArray.Add(strEinzug & "ret = uint32(0);")
                                                SimulinkReadCodeArray.Add(strEinzug & "for k = 0:" & CInt(MessageSignalRow("Length")) - 1)
                                                incEinzug()
                                                'Ergebnis umkopieren
                                                SimulinkReadCodeArray.Add(strEinzug & "ret = uint32(bitshift(ret, 1));")
                                                'Variablen für das Auslesen des Bit.
                                                SimulinkReadCodeArray.Add(strEinzug & "dword = floor((" & CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1 & "-k) / 32 + 1);")
                                                ' Dword addressing as in the Simulink write:
                                                ' StartBit 40, Length 8 and k = 0 read dword 2, bit
                                                ' 15, via bitget position 16.
                                                SimulinkReadCodeArray.Add(strEinzug & "bit_in_dword = (" & CInt(MessageSignalRow("StartBit")) + CInt(MessageSignalRow("Length")) - 1 & "-k) - (dword - 1)  * 32;")
                                                SimulinkReadCodeArray.Add(strEinzug & "buffer1 = bitget(CANMessage(dword),uint32(bit_in_dword+1));")
                                                SimulinkReadCodeArray.Add(strEinzug & "ret = bitor(ret,buffer1);")
                                                decEinzug()
                                                SimulinkReadCodeArray.Add(strEinzug & "end")

                                                If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Float Then
                                                    ' Float-typed signals are reinterpreted as single
                                                    ' from the raw bits; the Float flag then selects a
                                                    ' double or an int32 result.
                                                    SimulinkReadCodeArray.Add(strEinzug & strSignalname & "1 = typecast(ret,'single');")
                                                    If FloatSignal Then
                                                        SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = double(double(" & strSignalname & "1(1)) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                    Else
                                                        SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = int32(double(" & strSignalname & "1(1)) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                    End If

                                                Else
                                                    If FloatSignal Then
                                                        SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = double(double(ret) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                    Else
                                                        SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = int32(double(ret) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                    End If
                                                End If
                                            Else
                                                'Motorola Format
                                                SimulinkReadCodeArray.Add(strEinzug & "ret = uint32(0);")
                                                SimulinkReadCodeArray.Add(strEinzug & "for k = 0:" & CInt(MessageSignalRow("Length")) - 1)
                                                incEinzug()

                                                'Variablen für das Auslesen des Bit.
                                                SimulinkReadCodeArray.Add(strEinzug & "ziel_byte = floor((" & 7 - CInt(MessageSignalRow("StartBit")) Mod 8 + (CInt(MessageSignalRow("StartBit")) \ 8) * 8 & "+k) / 8 + 1);")
                                                SimulinkReadCodeArray.Add(strEinzug & "ziel_bit =  (" & CInt(MessageSignalRow("StartBit")) Mod 8 - (CInt(MessageSignalRow("StartBit")) \ 8 + 1) * 8 & "-k) + (ziel_byte * 8);")
                                                SimulinkReadCodeArray.Add(strEinzug & "ziel_dword = floor((" & 7 - CInt(MessageSignalRow("StartBit")) Mod 8 + (CInt(MessageSignalRow("StartBit")) \ 8) * 8 & "+k) / 32 + 1);")
                                                SimulinkReadCodeArray.Add(strEinzug & "bit_in_dword = ziel_bit + (ziel_byte - (ziel_dword - 1) * 4 -1)*8;")

                                                'Bit auslesen
                                                SimulinkReadCodeArray.Add(strEinzug & "buffer1 = bitget(CANMessage(ziel_dword),uint32(bit_in_dword+1));")
                                                SimulinkReadCodeArray.Add(strEinzug & "ret = bitor(ret,bitshift(buffer1," & CInt(MessageSignalRow("Length")) - 1 & "-k));")
                                                decEinzug()
                                                SimulinkReadCodeArray.Add(strEinzug & "end")

                                                If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Float Then
                                                    SimulinkReadCodeArray.Add(strEinzug & strSignalname & "1 = typecast(ret,'single');")
                                                    If FloatSignal Then
                                                        SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = double(double(" & strSignalname & "1(1)) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                    Else
                                                        SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = int32(double(" & strSignalname & "1(1)) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                    End If
                                                Else
                                                    If FloatSignal Then
                                                        SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = double(double(ret) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                    Else
                                                        SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = int32(double(ret) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                    End If
                                                End If
                                                decEinzug()
                                            End If
                                            ' Same signed conversion as the ADbasic read, done in
                                            ' uint32 and switched to int32 for the negation.
                                            If CInt(MessageSignalRow("internTyp")) = DBCsignaltypes.DST_Signed Then
                                                SimulinkReadCodeArray.Add(strEinzug & "buffer1 = uint32(1);")
                                                SimulinkReadCodeArray.Add(strEinzug & "buffer1 = bitshift(buffer1, " & CInt(MessageSignalRow("Length")) - 1 & ");")
                                                SimulinkReadCodeArray.Add(strEinzug & "buffer2 = uint32(0);")
                                                SimulinkReadCodeArray.Add(strEinzug & "for k = 1:" & CInt(MessageSignalRow("Length")))
                                                incEinzug()
                                                SimulinkReadCodeArray.Add(strEinzug & "buffer2 = bitshift(buffer2, 1);")
                                                SimulinkReadCodeArray.Add(strEinzug & "buffer2 = bitor(buffer2,1);")
                                                decEinzug()
                                                SimulinkReadCodeArray.Add(strEinzug & "end")
                                                SimulinkReadCodeArray.Add(strEinzug & "if (bitand(ret,buffer1) == buffer1)")
                                                incEinzug()
                                                SimulinkReadCodeArray.Add(strEinzug & "ret = bitxor(ret,buffer2);")
                                                SimulinkReadCodeArray.Add(strEinzug & "ret1 = int32(ret + 1);")
                                                SimulinkReadCodeArray.Add(strEinzug & "ret1 = ret1 * -1;")
                                                If FloatSignal Then
                                                    SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = double(double(ret1) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                Else
                                                    SimulinkReadCodeArray.Add(strEinzug & strSignalname & " = int32(double(ret1) * " & CStr(MessageSignalRow("Multiplier")).Replace(",", ".") & " + " & CStr(MessageSignalRow("Offset")).Replace(",", ".") & ");")
                                                End If
                                                decEinzug()
                                                SimulinkReadCodeArray.Add(strEinzug & "end")

                                                decEinzug()

                                            End If
                                        End If

                                        ' Closes the guard IF and the Read_ function; the blank
                                        ' line separates routines in the include.
                                        If Not boolSimulinkCreation Then
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDIF")
                                            decEinzug()
                                            decEinzug()
                                            decEinzug()
                                            FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDFUNCTION")
                                        End If
                                        FunktioneDesInculdeCodeArray.Add("")

                                        'Simulink Code erstellen.
                                        SimulinkReadCodeArray.Add("")
                                    End If
                                    ' Example mode leaves after the first signal row, active or
                                    ' not; the matching checks after the message, unit and CANdb
                                    ' loops limit it to the first of each as well.
                                    If blnBeispiel Then Exit For
                                Next
                                ' The message's write header goes in at the position recorded with
                                ' its first active signal. Inserting at one index in reverse order
                                ' leaves the lines in reading order: CANdbName, function line,
                                ' blank, and the initialiser uint32([0,0,DLC]).
                                SimulinkWriteCodeArray.Insert(intLastId, "CANMessage = uint32([0,0," & MessageRow("DLC").ToString & "]);")
                                SimulinkWriteCodeArray.Insert(intLastId, "")
                                SimulinkWriteCodeArray.Insert(intLastId, "function CANMessage = Write_" & strMessagename & "(" & strSimSignalId & ")")
                                SimulinkWriteCodeArray.Insert(intLastId, "CANdbName: " & CANdbRow("CANdbName").ToString)

                                'Simulink Code erstellen.
                                SimulinkReadCodeArray.Insert(intStartIdSignal, "")
                                ' Read side in reading order: CANdbName, PopupMessages with the
                                ' list so far, the function line whose outputs are the signal
                                ' names, then a blank. The Simulink writer below recognises these
                                ' lines by their text, so the prefixes must stay as they are.
                                SimulinkReadCodeArray.Insert(intStartIdSignal, "function [" & strSimSignalId & "] = Read_" & strMessagename & "(CANMessage)")
                                SimulinkReadCodeArray.Insert(intStartIdSignal, "PopupMessages: " & strSimSignalName)
                                SimulinkReadCodeArray.Insert(intStartIdSignal, "CANdbName: " & CANdbRow("CANdbName").ToString)

                                ' Next record index; it stays equal to CreationCounter, so the
                                ' #DEFINE offsets and the size of DATA_n agree.
                                inc(Variablen.intAktMessage)
                            End If
                            If blnBeispiel Then Exit For

                        Next
                    End If
                    If blnBeispiel Then Exit For
                Next
                If blnBeispiel Then Exit For
            Next

            If Not blnBeispiel Then frmProgress.PgbCreation.Value = 40

            ' Init_all's tail: fixed register writes and EN_RECEIVE on box 15, the same box
            ' Copy_Messages reads, then the chip loops opened before the message loop are closed.
            ' strIDSelection here is the last generated message's value.
            If (main.frmADwin.J_ChbDatenglobal.Checked = True) Or blnOnlinemode = True Then
                If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                    Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(" & CopyMsgboxFunctionHeader & strFunctionModulCan_noHeaderTrennung & "0CH,0H)")
                    Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(" & CopyMsgboxFunctionHeader & strFunctionModulCan_noHeaderTrennung & "0DH,0H)")
                    Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(" & CopyMsgboxFunctionHeader & strFunctionModulCan_noHeaderTrennung & "0EH,0H)")
                    Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(" & CopyMsgboxFunctionHeader & strFunctionModulCan_noHeaderTrennung & "0FH,0H)")
                    Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "EN_RECEIVE(" & CopyMsgboxFunctionHeader & strFunctionModulCan_noHeaderTrennung & "15,1," & strIDSelection & ")")
                    decInitEinzug()
                    Unit_MessageCodeArray.Add(strInitEinzug & "NEXT j")
                    If (main.frmADwin.jcmbADwinSystem.Text = "ADwinPro" Or main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II") Then
                        decInitEinzug()
                        Unit_MessageCodeArray.Add(strInitEinzug & "NEXT i")
                    End If
                    decInitEinzug()
                Else
                    ' ADwinLight uses the forms without chip arguments; the other systems pass
                    ' strmodulecan_noRumpf first.
                    If main.frmADwin.jcmbADwinSystem.Text = "ADwinLight" Then
                        'muss bei dem ADwinLight gemacht, da dieser nur eine CANadapter hat.
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(0CH,0H)")
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(0DH,0H)")
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(0EH,0H)")
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(0FH,0H)")
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "EN_RECEIVE(15,1," & strIDSelection & ")")
                    Else
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(" & Variablen.strmodulecan_noRumpf & ",0CH,0H)")
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(" & Variablen.strmodulecan_noRumpf & ",0DH,0H)")
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(" & Variablen.strmodulecan_noRumpf & ",0EH,0H)")
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "Set_CAN_REG(" & Variablen.strmodulecan_noRumpf & ",0FH,0H)")
                        Unit_MessageCodeArray.Add(strInitEinzug & ADdevice & "EN_RECEIVE(" & Variablen.strmodulecan_noRumpf & ",15,1," & strIDSelection & ")")
                    End If
                End If

                decInitEinzug()
            End If
            ' All three subs are closed even when their lists are not written.
            Unit_MessageCodeArray.Add("ENDSUB")
            ReadOnlineModusCodeArray.Add("ENDSUB")
            InitOnlineModusCodeArray.Add("ENDSUB")

            ' The storage array, the dynamic-box routines, Copy_Messages, CDB_Set_Processdelay and
            ' the process text exist only with global data or in online mode, and never for
            ' Simulink.
            If (main.frmADwin.J_ChbDatenglobal.Checked = True Or blnOnlinemode = True) And boolSimulinkCreation = False Then
                'Code für Initialisieren der benötigten Variablen
                Dim DefineDelimitorModulCan_No As String = ""
                'Online-Mode
                If Variablen.strmodulecan_noHeader = "" Then
                    'Variablen für Trennzeichen abfragen
                    DefineDelimitorModulCan_No = ""
                End If
                ' This delimiter puts a comma between chip parameters and id, e.g.
                ' TRANSMIT_DYN(module,can_no,id), or nothing, giving TRANSMIT_DYN(id).
                If Variablen.strmodulecan_noHeader <> "" Then
                    'Trennzeichen für die Parameterliste ist ein ,
                    DefineDelimitorModulCan_No = ","
                End If
                ' The storage array goes first in the definitions: chip count rows in
                ' multi-channel mode, and active messages times intByteProMessage columns, so 5
                ' messages give 5 * intByteProMessage entries.
                If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                    FunktioneDesInculdeDefinitioneArray.Insert(0, "DIM " & SendeArray & "[" & CStr(anzMaxModulCanchip) & "][" & (CreationCounter * intByteProMessage).ToString & "] AS LONG  ' Array to store the current CAN values")
                Else
                    'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen. 
                    FunktioneDesInculdeDefinitioneArray.Insert(0, "DIM " & SendeArray & "[" & (CreationCounter * intByteProMessage).ToString & "] AS LONG  ' Array to store the current CAN values")
                End If
                ' Online mode inserts the FLOAT and then the LONG transfer array at the front, two
                ' entries per signal and at least 2, so the order becomes LONG array, FLOAT array,
                ' blank, storage array, message entries. Otherwise one blank follows the storage
                ' array.
                If blnOnlinemode Then
                    If FloatCounter > 0 Then
                        FunktioneDesInculdeDefinitioneArray.Insert(0, "DIM " & InitOnlineModeCodeDatenrumpfFloat & "[" & (FloatCounter * 2).ToString & "] AS FLOAT  ' DATA to transfer values to the PC in mode bus monitor")
                    Else
                        FunktioneDesInculdeDefinitioneArray.Insert(0, "DIM " & InitOnlineModeCodeDatenrumpfFloat & "[2] AS FLOAT  ' DATA to transfer values to the PC in mode bus monitor")
                    End If
                    If longCounter > 0 Then
                        FunktioneDesInculdeDefinitioneArray.Insert(0, "DIM " & InitOnlineModeCodeDatenrumpf & "[" & (longCounter * 2).ToString & "] AS LONG  ' DATA to transfer values to the PC in mode bus monitor")
                    Else
                        FunktioneDesInculdeDefinitioneArray.Insert(0, "DIM " & InitOnlineModeCodeDatenrumpf & "[2] AS LONG  ' DATA to transfer values to the PC in mode bus monitor")
                    End If
                    If FunktioneDesInculdeDefinitioneArray.Count > 1 Then FunktioneDesInculdeDefinitioneArray.Insert(2, "")
                Else
                    If FunktioneDesInculdeDefinitioneArray.Count > 0 Then FunktioneDesInculdeDefinitioneArray.Insert(1, "")
                End If

                'Code für ProtokollMessageBoxen
                If main.frmADwin.J_rtnMessageboxDynamisch.Checked = True Or blnOnlinemode = True Then
                    ' GetFreeHardwareBox scans boxes 1 to 14, reading three registers at box *
                    ' 010h + 1..3 (box 2 reads 021h to 023h). It returns the first box whose
                    ' stored ID equals id or whose TxRqst bits equal 010h, and -1 when none
                    ' qualifies by box 14.
                    FunktioneDesInculdeCodeArray.Add("Function GetFreeHardwareBox" & anzahlDurchlaeufeName_Offset & "(" & Variablen.strmodulecan_noHeader & DefineDelimitorModulCan_No & "id) AS LONG   ''<HIDE>")
                    incEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM Control1 AS LONG")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM Arbitration0 AS LONG")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM Arbitration1 AS LONG")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM cntMessagebox AS LONG")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM TxRqst AS LONG")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM HardID AS LONG")
                    incEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "GetFreeHardwareBox" & anzahlDurchlaeufeName_Offset & " = -1")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "cntMessagebox = 0")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DO")
                    incEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "INC(cntMessagebox)")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "Control1 = " & ADdevice & "get_can_reg(" & Variablen.strmodulecan_noRumpf & ",(cntMessagebox * 010h) + 1)")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "Arbitration0 = " & ADdevice & "get_can_reg(" & Variablen.strmodulecan_noRumpf & ",(cntMessagebox * 010h) + 2)")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "Arbitration1 = " & ADdevice & "get_can_reg(" & Variablen.strmodulecan_noRumpf & ",(cntMessagebox * 010h) + 3)")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "TxRqst = Control1 AND 030H")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "HardID = SHIFT_LEFT(Arbitration0,3) OR SHIFT_RIGHT(Arbitration1,5)")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "IF((HardID = ID) OR (TxRqst = 010H)) THEN GetFreeHardwareBox" & anzahlDurchlaeufeName_Offset & " = cntMessagebox")
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "UNTIL((GetFreeHardwareBox" & anzahlDurchlaeufeName_Offset & " <> -1) OR (cntMessagebox >= 14))")
                    decEinzug()
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add("ENDFUNCTION")

                    FunktioneDesInculdeCodeArray.Add("")
                    ' TRANSMIT_DYN sends through the box found above: EN_TRANSMIT with the id and
                    ' strIDSelection, then TRANSMIT. When no box is free nothing is sent and
                    ' nothing reports it.
                    FunktioneDesInculdeCodeArray.Add("SUB TRANSMIT_DYN" & anzahlDurchlaeufeName_Offset & "(" & Variablen.strmodulecan_noHeader & DefineDelimitorModulCan_No & "id)   ''<HIDE>")
                    incEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM HardBox AS LONG")
                    incEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "HardBox = GetFreeHardwareBox" & anzahlDurchlaeufeName_Offset & "(" & Variablen.strmodulecan_noHeader & DefineDelimitorModulCan_No & "id)")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "IF (HardBox <> -1) THEN")
                    incEinzug()
                    If main.frmADwin.jcmbADwinSystem.Text = "ADwinLight" Then
                        'muss bei dem ADwinLight gemacht, da dieser nur eine CANadapter hat.
                        FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_TRANSMIT(HardBox,ID," & strIDSelection & ")")
                        FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "TRANSMIT(HardBox)")
                    Else
                        FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "EN_TRANSMIT(" & Variablen.strmodulecan_noRumpf & ",HardBox,ID," & strIDSelection & ")")
                        FunktioneDesInculdeCodeArray.Add(strEinzug & ADdevice & "TRANSMIT(" & Variablen.strmodulecan_noRumpf & ",HardBox)")
                    End If
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDIF")
                    decEinzug()
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add("ENDSUB")
                    FunktioneDesInculdeCodeArray.Add("")

                    'Beim Observerhörer wird die Nachricht nur empfangen und gespeichert
                    FunktioneDesInculdeCodeArray.Add("'******************************************************************************")
                    ' Copy_Messages drains box 15 until READ_MSG returns -1. Each received ID is
                    ' compared with the ID stored at +10 of every record; on a match the nine
                    ' CAN_MSG entries go to +1..+9, READ_TIMER to +11, and +12 is set to 0. A
                    ' match in record 2 fills from 2 * intByteProMessage + 1 on.
                    FunktioneDesInculdeCodeArray.Add("'''Read and copy incoming CAN messages to the array " & SendeArray & ".")
                    FunktioneDesInculdeCodeArray.Add("'''******************************************************************************")
                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                        FunktioneDesInculdeCodeArray.Add("SUB Copy_Messages()")
                    Else
                        'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen. 
                        FunktioneDesInculdeCodeArray.Add("SUB Copy_Messages" & anzahlDurchlaeufeName_Offset & "(" & Variablen.strmodulecan_noHeader & ")")
                    End If
                    If blnBeispiel Then
                        main.frmADwin.J_Lbl_BeispielCopy.Text = FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1)
                        FunktioneDesInculdeCodeArrayMessages.Add(Mid(FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1), 5))   'löscht die Kommentarzeichen raus
                    End If
                    IncludeKopfArray.Add("")   'leerzeile
                    IncludeKopfArray.Add("'" & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))
                    incEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM ret AS LONG")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM i AS LONG")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM j AS LONG")
                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                        FunktioneDesInculdeCodeArray.Add(strEinzug & "DIM k AS LONG")
                    End If
                    incEinzug()
                    ' Multi-channel Copy_Messages loops k over all chips, and each DO loop inside
                    ' drains that chip before k moves on.
                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                        FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR k = 1 TO " & CStr(anzMaxModulCanchip))
                        incEinzug()
                    End If
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "DO")
                    incEinzug()
                    'Vorher einmal die aktuelle Nachricht
                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                        If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro" Or main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                            ' Module and channel are derived from k, the inverse of the chip-row
                            ' formula: in whole-number arithmetic k = 2 gives module 3 / 2 = 1 and
                            ' channel (3 AND 1) + 1 = 2, matching row (1-1) * 2 + 2 = 2.
                            FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = " & ADdevice & "READ_MSG(((k + 1) / 2),(((k + 1) AND 1) + 1),15)")
                        End If
                        If main.frmADwin.jcmbADwinSystem.Text = "ADwinGold" Or main.frmADwin.jcmbADwinSystem.Text = "ADwinGold II" Then
                            FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = " & ADdevice & "READ_MSG((((k + 1) AND 1) + 1),15)")
                        End If
                        ' ModulAdresse is switched to Copy_Messages' indexing, "[k]" giving
                        ' DATA_n[k][(i * B) + 10], or empty for a single chip; nothing after this
                        ' point uses the earlier value.
                        ModulAdresse = "[k]"
                    Else
                        If main.frmADwin.jcmbADwinSystem.Text = "ADwinLight" Then
                            FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = " & ADdevice & "READ_MSG(15)")   'muss bei dem ADwinLight gemacht, da dieser nur eine CANadapter hat.
                        Else
                            FunktioneDesInculdeCodeArray.Add(strEinzug & "ret = " & ADdevice & "READ_MSG(" & Variablen.strmodulecan_noRumpf & ",15)")
                        End If
                        ModulAdresse = ""
                    End If

                    FunktioneDesInculdeCodeArray.Add(strEinzug & "IF(ret <> -1) THEN")
                    incEinzug()
                    ' i runs over every record from 0 to CreationCounter - 1; record i starts at i
                    ' * intByteProMessage, the same offsets the #DEFINE lines give.
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR i = 0  TO " & CStr(CreationCounter - 1))
                    incEinzug()
                    'Daten nach SendArray
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "IF (ret = " & SendeArray & ModulAdresse & "[(i * " & CStr(intByteProMessage) & ") + 10]) THEN")
                    incEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "FOR j = 1 TO 9")
                    incEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & ModulAdresse & "[(i * " & CStr(intByteProMessage) & ") + j] = CAN_MSG[j]")
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT j")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & ModulAdresse & "[(i * " & CStr(intByteProMessage) & ") + 11] = READ_TIMER()")
                    FunktioneDesInculdeCodeArray.Add(strEinzug & SendeArray & ModulAdresse & "[(i * " & CStr(intByteProMessage) & ") + 12] = 0")   'Falls vorhanden wird die aktuallisierung der Nachricht quittiert.
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDIF")
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT i")
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "ENDIF")
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "UNTIL(ret = -1)")
                    If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                        decEinzug()
                        FunktioneDesInculdeCodeArray.Add(strEinzug & "NEXT k")
                    End If
                    decEinzug()
                    FunktioneDesInculdeCodeArray.Add("ENDSUB")
                End If

                'Funktion für das Setzen von der Prozessdelay.
                FunktioneDesInculdeCodeArray.Add("")
                ' CDB_Set_Processdelay holds three delays chosen by the generated #IF PROZESSOR
                ' blocks, each the processor's clock constant divided by baud rate / 92 and
                ' rounded by CLng. A baud rate of 920000 gives the divisor 10000. A baud rate of 0
                ' makes the quotient infinite and CLng throws an OverflowException.
                FunktioneDesInculdeCodeArray.Add("'******************************************************************************")
                FunktioneDesInculdeCodeArray.Add("'''Set processdelay fast enough to ensure no message to be lost.")
                FunktioneDesInculdeCodeArray.Add("'''+ Use only in program section ""Init""")
                FunktioneDesInculdeCodeArray.Add("'''******************************************************************************")
                ' The name carries the suffix, so the Init: section of the process below calls the
                ' same name.
                FunktioneDesInculdeCodeArray.Add("SUB CDB_Set_Processdelay" & anzahlDurchlaeufeName_Offset & "()")
                IncludeKopfArray.Add("'" & vbTab & FunktioneDesInculdeCodeArray(FunktioneDesInculdeCodeArray.Count - 1))
                FunktioneDesInculdeCodeArray.Add("#IF PROZESSOR = T12 THEN")
                incEinzug()
                If blnOnlinemode Then
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "PROCESSDELAY = " & CStr(CLng(intT12ProzessorTakt / (main.frmOnlineModus.J_NmbBaudrate.IntegerWert / 92))))
                Else
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "PROCESSDELAY = " & CStr(CLng(intT12ProzessorTakt / (main.frmADwin.J_NmbBaudrate.IntegerWert / 92))))
                End If
                decEinzug()
                FunktioneDesInculdeCodeArray.Add("#ELSE")
                FunktioneDesInculdeCodeArray.Add("#IF PROZESSOR = T11 THEN")
                incEinzug()
                If blnOnlinemode Then
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "PROCESSDELAY = " & CStr(CLng(intT11ProzessorTakt / (main.frmOnlineModus.J_NmbBaudrate.IntegerWert / 92))))
                Else
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "PROCESSDELAY = " & CStr(CLng(intT11ProzessorTakt / (main.frmADwin.J_NmbBaudrate.IntegerWert / 92))))
                End If
                FunktioneDesInculdeCodeArray.Add("#ELSE")
                If blnOnlinemode Then
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "PROCESSDELAY = " & CStr(CLng(intT9ProzessorTakt / (main.frmOnlineModus.J_NmbBaudrate.IntegerWert / 92))))
                Else
                    FunktioneDesInculdeCodeArray.Add(strEinzug & "PROCESSDELAY = " & CStr(CLng(intT9ProzessorTakt / (main.frmADwin.J_NmbBaudrate.IntegerWert / 92))))
                End If
                decEinzug()
                FunktioneDesInculdeCodeArray.Add("#ENDIF")
                FunktioneDesInculdeCodeArray.Add("#ENDIF")
                FunktioneDesInculdeCodeArray.Add("ENDSUB")

                'Code für die Process-File.
                AdbasicIncCode.Add("'<ADbasic Header, Headerversion 001.001>")
                ' The message administration process: header, device include, the generated
                ' include by its full path, chip defines where needed, then Init: with process
                ' delay, Init_all and online init, and Event: with Copy_Messages.
                If blnOnlinemode Then
                    AdbasicIncCode.Add("' Process_Number = " & main.frmOnlineModus.J_nmbProzessnummer.IntegerWert.ToString)
                Else
                    AdbasicIncCode.Add("' Process_Number = 1")
                End If
                AdbasicIncCode.Add("' Initial_Processdelay           = 3000")
                AdbasicIncCode.Add("' Eventsource                    = Timer")
                AdbasicIncCode.Add("' Control_long_Delays_for_Stop   = No")
                AdbasicIncCode.Add("' Priority                       = High")
                AdbasicIncCode.Add("' Version                        = 1")
                AdbasicIncCode.Add("' ADbasic_Version                = 5.0.0")
                AdbasicIncCode.Add("' Optimize                       = Yes")
                AdbasicIncCode.Add("' Optimize_Level                 = 1")
                AdbasicIncCode.Add("'<Header End>")
                AdbasicIncCode.Add("'This process is used in combination with the dynamic mode.")
                AdbasicIncCode.Add("'To ensure to loose no message the process must run with high priority")
                AdbasicIncCode.Add("'and with enough speed. It must run fast enough that the messages")
                AdbasicIncCode.Add("'are read faster from the controller that they can arrive by")
                AdbasicIncCode.Add("'CAN bus.")
                AdbasicIncCode.Add("'After creating this process by ADcandb the process is configurated")
                AdbasicIncCode.Add("'fast enough that no message will be lost.")
                AdbasicIncCode.Add("'The calculation is based on the baudrate which is selected in ADcandb.")
                AdbasicIncCode.Add("")
                'Include Datei
                If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro" Or main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                    ' One device include per system; Simulink never reaches this part.
                    AdbasicIncCode.Add("#INCLUDE ADwinPro_ALL.INC")
                End If
                If main.frmADwin.jcmbADwinSystem.Text = "ADwinGold" Then
                    AdbasicIncCode.Add("#INCLUDE ADwGCAN.INC")
                End If
                If main.frmADwin.jcmbADwinSystem.Text = "ADwinGold II" Then
                    AdbasicIncCode.Add("#INCLUDE ADwinGoldII.INC")
                End If
                If main.frmADwin.jcmbADwinSystem.Text = "ADwinLight" Then
                    AdbasicIncCode.Add("#INCLUDE ADwL16.INC")
                End If
                AdbasicIncCode.Add("#INCLUDE " & strFilename)
                ' With J_rdbcan_noFlexible (not ADwinLight, not online) the process defines module
                ' and can_no from the ADwin form; online mode defines them from the bus-monitor
                ' fields.
                If main.frmADwin.J_rdbcan_noFlexible.Checked And (main.frmADwin.jcmbADwinSystem.Text <> "ADwinLight") And blnOnlinemode = False Then   'Falls auf feste Nummer gesetzt
                    AdbasicIncCode.Add("#DEFINE module " & main.frmADwin.J_nmbModuladresse.IntegerWert.ToString)
                    AdbasicIncCode.Add("#DEFINE can_no " & main.frmADwin.J_nmbKanalnummer.IntegerWert.ToString)
                End If
                If blnOnlinemode Then
                    AdbasicIncCode.Add("#DEFINE module " & main.frmOnlineModus.J_nmbModuladresse_BM.IntegerWert.ToString)
                    AdbasicIncCode.Add("#DEFINE can_no " & main.frmOnlineModus.J_nmbKanalnummer_BM.IntegerWert.ToString)
                    AdbasicIncCode.Add("DIM i AS LONG")
                End If
                AdbasicIncCode.Add("")
                AdbasicIncCode.Add("Init:")
                AdbasicIncCode.Add(vbTab & "CDB_Set_Processdelay" & anzahlDurchlaeufeName_Offset & "()")
                If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                    AdbasicIncCode.Add(vbTab & "Init_all()")
                Else
                    'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen. 
                    AdbasicIncCode.Add(vbTab & "Init_all" & anzahlDurchlaeufeName_Offset & "(" & Variablen.strmodulecan_noHeader & ")")
                End If
                If blnOnlinemode Then
                    AdbasicIncCode.Add(vbTab & "InitOnlineMode()")
                    AdbasicIncCode.Add(vbTab & "i = 1")
                End If
                AdbasicIncCode.Add("")
                AdbasicIncCode.Add("Event:")

                If (main.frmADwin.J_rdbcan_noMultible.Checked = True) And blnOnlinemode = False Then
                    AdbasicIncCode.Add(vbTab & "Copy_Messages()")
                Else
                    'Feste Übergabe der Kanalnummer, um eine Laufzeit Optimierung zu erzielen. 
                    AdbasicIncCode.Add(vbTab & "Copy_Messages" & anzahlDurchlaeufeName_Offset & "(" & Variablen.strmodulecan_noHeader & ")")
                End If

                'Beispiel-Code einfügen
                If blnOnlinemode Then
                    AdbasicIncCode.Add(vbTab & "INC i")
                    ' ReadOnlineMode runs on every Nth event, N being the baud rate / 92 rounded
                    ' by CInt, e.g. 500000 gives 5435; i restarts at 1 after each call.
                    AdbasicIncCode.Add(vbTab & "IF(i > " & CStr(CInt(main.frmOnlineModus.J_NmbBaudrate.IntegerWert / 92)) & ") THEN       'Reducing the update rate to 1 Hz für die visualisation on PC")
                    AdbasicIncCode.Add(vbTab & vbTab & "ReadOnlineMode()")
                    AdbasicIncCode.Add(vbTab & vbTab & "i = 1")
                    AdbasicIncCode.Add(vbTab & "ENDIF")
                End If
            End If
            ' Example mode ends here: the labels on the options form are filled and no file is
            ' written.
            If blnBeispiel = True Then Exit Sub
            ' Mixed ID lengths are rejected only in dynamic mode; no file has been opened yet when
            ' this stops.
            If main.frmADwin.J_rtnMessageboxDynamisch.Checked = True Then
                If is11bitID = False Then
                    MsgBox("It is not possible to mix 11 bit and 29 bit ID in dynamic mode.", MsgBoxStyle.OkOnly, "Error")
                    ' The progress window closes with the run.
                    frmProgress.Dispose()
                    Exit Sub
                End If
            End If
            Dim CodeLine As String = ""
            Dim AdbasicIncCodePath As String = ""
            Dim AdbasicProgrammPath As String = ""
            Dim ProjektfilePath As String = ""
            Dim Projektname As String = ""
            Dim GlobalOrLocaleVariablenzaehler As Integer = 1

            ' Progress is not updated in example mode, where the window was never shown.
            If Not blnBeispiel Then frmProgress.PgbCreation.Value = 50


            'Es wird nur eine inc Datei erzeugt, wenn es keine Simulinkdatei ist.
            If boolSimulinkCreation = False Then
                ' Every pair of overview lines from index 1 is compared, blanks excluded, so time
                ' grows with the square of the count. Equal lines mean two routines of one name,
                ' e.g. two units each with a message of the same name while J_chbOhneUnit is
                ' checked.
                Dim l As Integer
                For l = 1 To (IncludeKopfArray.Count - 1)
                    Dim k As Integer
                    For k = 1 To (IncludeKopfArray.Count - 1)
                        If IncludeKopfArray(l).ToString = IncludeKopfArray(k).ToString AndAlso IncludeKopfArray(l).ToString <> "" AndAlso l <> k Then
                            MsgBox("The Selection causes functions with the same name." & vbCrLf & "The creation of the file will be stopped." & vbCrLf & " The first double function is:" & vbCrLf & IncludeKopfArray(l).ToString, MsgBoxStyle.OkOnly, "Bug")
                            ' The progress window closes with the run.
                            frmProgress.Dispose()
                            Exit Sub
                        End If
                    Next
                Next
                ' The include is opened only after the check, so a stop leaves an existing file as it was.
                Dim FunktionsOutPdm As New StreamWriter(strFilename, False, System.Text.Encoding.Default)
                ' The bare file name: "C:\p\Motor.inc" gives "Motor.inc".
                CodeLine = Path.GetFileName(strFilename)

                ' The project name is the file name up to its first dot: "Motor.inc" gives
                ' "Motor", "Motor.v2.inc" also gives "Motor". A name without a dot makes the
                ' length -1, which Mid rejects with an ArgumentException.
                Projektname = Mid(CodeLine, 1, InStr(CodeLine, ".") - 1)
                ' The project file lists the include and the two generated processes by relative
                ' path; the numbers after each entry are written as they stand.
                AdbasicProgrammCode.Add("ADbasic Project File 1002000")
                AdbasicProgrammCode.Add("3")
                AdbasicProgrammCode.Add("44 0 1 -1 -1 -1 -1 86 50 1856 1038")
                AdbasicProgrammCode.Add(""".\" & CodeLine & """ 0 44 0 1 -1 -1 -1 -1 0 0 785 412")
                Dim strVerzeichnis As String = Path.GetDirectoryName(strFilename)
                ' Relative names go into the project and full paths are used for writing:
                ' C:\p\Motor.inc gives .\Motor_msgadmin.bas and C:\p\Motor_msgadmin.bas, and
                ' likewise Motor_work.bas and Motor.abp.
                AdbasicIncCodePath = Projektname & "_msgadmin.bas"
                AdbasicProgrammCode.Add(""".\" & AdbasicIncCodePath & """ 0 44 0 1 -1 -1 -1 -1 0 224 1388 448")
                AdbasicIncCodePath = strVerzeichnis & "\" & Projektname & "_msgadmin.bas"
                AdbasicProgrammPath = Projektname & "_work.bas"
                AdbasicProgrammCode.Add(""".\" & AdbasicProgrammPath & """ 0 44 2 3 -1 -1 -1 -1 -4 -30 1492 678")
                AdbasicProgrammPath = strVerzeichnis & "\" & Projektname & "_work.bas"
                ProjektfilePath = strVerzeichnis & "\" & Projektname & ".abp"
                ' C:\p\Motor.inc gives C:\p\Motor.set; the path is inserted at index 6, right
                ' after the Version line, and the same path is passed to
                ' Setup.SpeichereEinstellungen.
                Dim setupPath As String = Path.ChangeExtension(strFilename, "set")
                IncludeKopfArray.Insert(6, "'Setup file         : " & setupPath)
                'Einstellungen sichern
                Setup.SpeichereEinstellungen(setupPath, False)
                IncludeKopfArray.Add("")

                ' Include order: overview, definitions, Init_all (unless boxes are passed and
                ' online mode is off), the routines, then in online mode InitOnlineMode and
                ' ReadOnlineMode.
                For Each Codezeile As String In IncludeKopfArray
                    FunktionsOutPdm.WriteLine(Codezeile)
                Next
                For Each Codezeile As String In FunktioneDesInculdeDefinitioneArray
                    FunktionsOutPdm.WriteLine(Codezeile)
                Next

                If Not blnBeispiel Then frmProgress.PgbCreation.Value = 60

                If main.frmADwin.J_rtbMessageboxUebergeben.Checked = False Or blnOnlinemode = True Then
                    For Each Codezeile As String In Unit_MessageCodeArray
                        FunktionsOutPdm.WriteLine(Codezeile)
                    Next
                End If
                For Each Codezeile As String In FunktioneDesInculdeCodeArray
                    FunktionsOutPdm.WriteLine(Codezeile)
                Next
                If Not blnBeispiel Then frmProgress.PgbCreation.Value = 70
                If blnOnlinemode = True Then
                    For Each Codezeile As String In InitOnlineModusCodeArray
                        FunktionsOutPdm.WriteLine(Codezeile)
                    Next
                    For Each Codezeile As String In ReadOnlineModusCodeArray
                        FunktionsOutPdm.WriteLine(Codezeile)
                    Next
                End If

                If Not blnBeispiel Then frmProgress.PgbCreation.Value = 80
                ' The process and project files are written only in dynamic or online mode; the
                ' one StreamWriter variable is closed and reopened for each file.
                If main.frmADwin.J_rtnMessageboxDynamisch.Checked = True Or blnOnlinemode = True Then
                    FunktionsOutPdm.Close()
                    FunktionsOutPdm = New System.IO.StreamWriter(AdbasicIncCodePath, False, System.Text.Encoding.Default)
                    For Each Codezeile As String In AdbasicIncCode
                        FunktionsOutPdm.WriteLine(Codezeile)
                    Next
                    FunktionsOutPdm.Close()
                    FunktionsOutPdm = New System.IO.StreamWriter(ProjektfilePath, False, System.Text.Encoding.Default)
                    For Each Codezeile As String In AdbasicProgrammCode
                        FunktionsOutPdm.WriteLine(Codezeile)
                    Next
                    If Not blnBeispiel Then frmProgress.PgbCreation.Value = 90
                    FunktionsOutPdm.Close()
                    FunktionsOutPdm = New System.IO.StreamWriter(AdbasicProgrammPath, False, System.Text.Encoding.Default)
                    ' Index 1 is the Process_Number line. It is overwritten only after the
                    ' msgadmin file has been written, so that file keeps process 1 (or the online
                    ' number) and the work file gets 2. AdbasicIncCode is filled with global data
                    ' or in online mode; the options dialog keeps Global data ticked with dynamic boxes.
                    AdbasicIncCode(1) = "' Process_Number = 2"
                    For Each Codezeile As String In AdbasicIncCode
                        ' The work process copies the admin process lines up to '<Header End>',
                        ' then writes its own Init: and Event: sections from the example calls and
                        ' stops; the include lines after the header are not copied.
                        If Codezeile = "'<Header End>" Then
                            FunktionsOutPdm.WriteLine(Codezeile)
                            FunktionsOutPdm.WriteLine("'This process is used for customers application.")
                            FunktionsOutPdm.WriteLine("")
                            FunktionsOutPdm.WriteLine("")
                            FunktionsOutPdm.WriteLine("Init:")
                            ' The example entries are in creation order. Outside example mode, (0)
                            ' is the first message's Init_ call, (1) its Send_ call, and (2) the
                            ' Read_ call of its first active signal, or the next message's Init_
                            ' if it has none. A single message without active signals has no (2).
                            FunktionsOutPdm.WriteLine(FunktioneDesInculdeCodeArrayMessages(0))
                            FunktionsOutPdm.WriteLine("")
                            FunktionsOutPdm.WriteLine("Event:")
                            FunktionsOutPdm.WriteLine(FunktioneDesInculdeCodeArrayMessages(1))
                            If FunktioneDesInculdeCodeArrayMessages.Count > 2 Then FunktionsOutPdm.WriteLine(FunktioneDesInculdeCodeArrayMessages(2))
                            FunktionsOutPdm.WriteLine("")
                            Exit For
                        End If
                        FunktionsOutPdm.WriteLine(Codezeile)
                    Next
                End If
                FunktionsOutPdm.Close()
                ' The .DEF file sits next to the include with the last three characters of the
                ' name replaced, so C:\p\Motor.inc becomes C:\p\Motor.DEF; LONG defines come
                ' first, then FLOAT.
                FunktionsOutPdm = New System.IO.StreamWriter(Mid(strFilename, 1, strFilename.Length - 3) & "DEF", False, System.Text.Encoding.Default)
                For Each Codezeile As String In FloatWertUebergabeCode
                    FunktionsOutPdm.WriteLine(Codezeile)
                Next
                For Each Codezeile As String In FloatDatenrumpf
                    FunktionsOutPdm.WriteLine(Codezeile)
                Next
                FunktionsOutPdm.Close()
                If Not blnBeispiel Then frmProgress.PgbCreation.Value = 100

            Else  'Es wird eine Simulink-Datei erzeugt. Das inc File wird nicht mehr erzeugt.
                'Erzeugen der Simulinkfiles pro CANdb in einem eigenen Ordner.
                Dim StreamOutMFile As StreamWriter = Nothing
                ' Simulink output: one folder ADcandb_ plus the CANdb name under the chosen
                ' folder, holding Read_ and Write_ text files per message and
                ' ADcandbMessageList.txt.
                Dim MFileName As String = ""
                Dim CANdbOrdner As String = ""
                Dim strCANdbFile As String
                Dim StreamOutMessageList As StreamWriter
                Dim blnKopfzeileRead As Boolean
                Dim blnKopfzeileWrite As Boolean
                'Writing communication code
                For Each line As String In SimulinkReadCodeArray
                    ' Header lines are recognised by their text prefixes and are not copied into
                    ' the function files.
                    blnKopfzeileRead = False
                    If InStr(line, "CANdbName:") <> 0 Then
                        ' "CANdbName: C:\db\Car.dbc" gives Car, with .dbc matched
                        ' case-insensitively; a name without .dbc makes the length -1, which Mid
                        ' rejects. The folder is created here, before the write pass needs it.
                        strCANdbFile = Path.GetFileName(Mid(line, InStr(line, "CANdbName:") + 10))
                        strCANdbFile = Mid(strCANdbFile, 1, InStr(strCANdbFile, ".dbc", CompareMethod.Text) - 1)
                        CANdbOrdner = Path.Combine(strFilename, "ADcandb_" & strCANdbFile)
                        System.IO.Directory.CreateDirectory(CANdbOrdner)
                        blnKopfzeileRead = True
                    End If
                    If InStr(line, "PopupMessages: ") <> 0 Then
                        strCANdbFile = Mid(line, InStr(line, "PopupMessages: ") + 15)
                        ' Rewritten for every message; the last write per CANdb holds the whole
                        ' cumulative list, e.g. "Engine_Status (ID 256)|Engine_Temp (ID 512)".
                        StreamOutMessageList = New StreamWriter(CANdbOrdner & "\ADcandbMessageList.txt", False, System.Text.Encoding.Default)
                        StreamOutMessageList.Write(strCANdbFile)
                        StreamOutMessageList.Close()
                        blnKopfzeileRead = True
                    End If
                    If InStr(line, "function [") <> 0 Then
                        If StreamOutMFile IsNot Nothing Then
                            StreamOutMFile.Close()
                        End If
                        ' Adding 8 skips " = Read_", so "function [Speed,Rpm] =
                        ' Read_Engine_Status(CANMessage)" gives Engine_Status and the file
                        ' Read_Engine_Status.txt.
                        MFileName = Mid(line, InStr(line, " = ") + 8)
                        MFileName = Mid(MFileName, 1, InStr(MFileName, "(") - 1) & ".txt"
                        StreamOutMFile = New StreamWriter(CANdbOrdner & "\Read_" & MFileName, False, System.Text.Encoding.Default)
                    End If
                    ' Lines before the first function line have no open file and are dropped.
                    If Not (StreamOutMFile Is Nothing) And Not blnKopfzeileRead Then
                        StreamOutMFile.WriteLine(line)
                    End If
                Next
                If StreamOutMFile IsNot Nothing Then StreamOutMFile.Close()
                StreamOutMFile = Nothing
                If Not blnBeispiel Then frmProgress.PgbCreation.Value = 90
                'Writing projektCode Code
                For Each line As String In SimulinkWriteCodeArray
                    blnKopfzeileWrite = False
                    ' The write pass only recomputes the folder path; the read pass created the
                    ' folder for the same CANdb names.
                    If InStr(line, "CANdbName:") <> 0 Then
                        strCANdbFile = Path.GetFileName(Mid(line, InStr(line, "CANdbName:") + 10))
                        strCANdbFile = Mid(strCANdbFile, 1, InStr(strCANdbFile, ".dbc", CompareMethod.Text) - 1)
                        CANdbOrdner = Path.Combine(strFilename, "ADcandb_" & strCANdbFile)
                        blnKopfzeileWrite = True
                    End If
                    ' Any line containing "function " opens a new file; adding 9 skips " =
                    ' Write_", so "function CANMessage = Write_Engine_Status(Speed,Rpm)" gives
                    ' Write_Engine_Status.txt.
                    If InStr(line, "function ") <> 0 Then
                        If StreamOutMFile IsNot Nothing Then
                            StreamOutMFile.Close()
                        End If
                        MFileName = Mid(line, InStr(line, " = ") + 9)
                        MFileName = Mid(MFileName, 1, InStr(MFileName, "(") - 1) & ".txt"
                        StreamOutMFile = New StreamWriter(CANdbOrdner & "\Write_" & MFileName, False, System.Text.Encoding.Default)
                    End If
                    If Not (StreamOutMFile Is Nothing) And Not blnKopfzeileWrite Then
                        StreamOutMFile.WriteLine(line)
                    End If
                Next
                If StreamOutMFile IsNot Nothing Then StreamOutMFile.Close()
                If Not blnBeispiel Then frmProgress.PgbCreation.Value = 100
            End If
        End If

        'Knopf Properties richtig stellen
        If mnuHEX.Checked = True Then
            HEX_DEC_Update()
        End If

        ' Reached on the normal path, including when no file name was chosen and nothing was
        ' generated.
        frmProgress.Dispose()
    End Sub

#End Region


End Class
