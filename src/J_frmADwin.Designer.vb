Partial Class J_frmADwin
    Inherits JKomponente.J_Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(J_frmADwin))
        Me.gbSystem = New System.Windows.Forms.GroupBox
        Me.lblSystem = New System.Windows.Forms.Label
        Me.jcmbADwinSystem = New JKomponente.J_ComboBox
        Me.lblBaudrate = New System.Windows.Forms.Label
        Me.J_NmbBaudrate = New JKomponente.J_NumericBox
        Me.lblAnzCANModule = New System.Windows.Forms.Label
        Me.J_nmbAnzCANModule = New JKomponente.J_NumericBox
        Me.lblSpeicherData = New System.Windows.Forms.Label
        Me.J_nmbSpeicherData = New JKomponente.J_NumericBox
        Me.gbKanal = New System.Windows.Forms.GroupBox
        Me.J_rdbcan_noFixed = New System.Windows.Forms.RadioButton
        Me.J_rdbcan_noFlexible = New System.Windows.Forms.RadioButton
        Me.J_rdbcan_noMultible = New System.Windows.Forms.RadioButton
        Me.lblModuladresse = New System.Windows.Forms.Label
        Me.J_nmbModuladresse = New JKomponente.J_NumericBox
        Me.lblKanalnummer = New System.Windows.Forms.Label
        Me.J_nmbKanalnummer = New JKomponente.J_NumericBox
        Me.gbMessagebox = New System.Windows.Forms.GroupBox
        Me.J_rtbMessageboxUebergeben = New System.Windows.Forms.RadioButton
        Me.J_rtbMessageboxFest = New System.Windows.Forms.RadioButton
        Me.J_rtnMessageboxDynamisch = New System.Windows.Forms.RadioButton
        Me.gbNamen = New System.Windows.Forms.GroupBox
        Me.J_chbMitKanalunterscheidung = New JKomponente.J_CheckBox
        Me.pnlKanalunterscheidung = New System.Windows.Forms.Panel
        Me.J_trbKanalunterscheidungNummer = New System.Windows.Forms.RadioButton
        Me.J_trbKanalunterscheidungName = New System.Windows.Forms.RadioButton
        Me.J_TbxName = New System.Windows.Forms.TextBox
        Me.J_chbOhneUnit = New JKomponente.J_CheckBox
        Me.J_ChbDatenglobal = New JKomponente.J_CheckBox
        Me.gbBeispiel = New System.Windows.Forms.GroupBox
        Me.lblUnit = New System.Windows.Forms.Label
        Me.J_Lbl_unit = New JKomponente.J_Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.J_Lbl_Message = New JKomponente.J_Label
        Me.lblSignal = New System.Windows.Forms.Label
        Me.J_Lbl_Signal = New JKomponente.J_Label
        Me.lblBeispielInit = New System.Windows.Forms.Label
        Me.J_Lbl_BeispielInit = New JKomponente.J_Label
        Me.lblBeispielSend = New System.Windows.Forms.Label
        Me.J_Lbl_BeispielSend = New JKomponente.J_Label
        Me.lblBeispielWrite = New System.Windows.Forms.Label
        Me.J_Lbl_BeispielWrite = New JKomponente.J_Label
        Me.lblBeispielRead = New System.Windows.Forms.Label
        Me.J_Lbl_BeispielRead = New JKomponente.J_Label
        Me.lblBeispielCopy = New System.Windows.Forms.Label
        Me.J_Lbl_BeispielCopy = New JKomponente.J_Label
        Me.gbSystem.SuspendLayout()
        Me.gbKanal.SuspendLayout()
        Me.gbMessagebox.SuspendLayout()
        Me.gbNamen.SuspendLayout()
        Me.pnlKanalunterscheidung.SuspendLayout()
        Me.gbBeispiel.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbSystem
        '
        Me.gbSystem.Controls.Add(Me.lblSystem)
        Me.gbSystem.Controls.Add(Me.jcmbADwinSystem)
        Me.gbSystem.Controls.Add(Me.lblBaudrate)
        Me.gbSystem.Controls.Add(Me.J_NmbBaudrate)
        Me.gbSystem.Controls.Add(Me.lblAnzCANModule)
        Me.gbSystem.Controls.Add(Me.J_nmbAnzCANModule)
        Me.gbSystem.Controls.Add(Me.lblSpeicherData)
        Me.gbSystem.Controls.Add(Me.J_nmbSpeicherData)
        Me.gbSystem.Location = New System.Drawing.Point(6, 6)
        Me.gbSystem.Size = New System.Drawing.Size(582, 80)
        Me.gbSystem.Name = "gbSystem"
        Me.gbSystem.TabIndex = 0
        Me.gbSystem.TabStop = False
        Me.gbSystem.Text = "ADwin system"
        '
        'lblSystem
        '
        Me.lblSystem.AutoSize = True
        Me.lblSystem.Location = New System.Drawing.Point(8, 22)
        Me.lblSystem.Name = "lblSystem"
        Me.lblSystem.TabIndex = 0
        Me.lblSystem.Text = "System"
        '
        'jcmbADwinSystem
        '
        Me.jcmbADwinSystem.Items.AddRange(New Object() {"ADwinLight", "ADwinGold", "ADwinGold II", "ADwinPro", "ADwinPro II", "Simulink"})
        Me.jcmbADwinSystem.Location = New System.Drawing.Point(130, 19)
        Me.jcmbADwinSystem.Size = New System.Drawing.Size(100, 21)
        Me.jcmbADwinSystem.StandardListe.AddRange(New String() {"ADwinLight", "ADwinGold", "ADwinGold II", "ADwinPro", "ADwinPro II", "Simulink"})
        Me.jcmbADwinSystem.StandardWert = "ADwinPro II"
        Me.jcmbADwinSystem.Name = "jcmbADwinSystem"
        Me.jcmbADwinSystem.TabIndex = 1
        Me.jcmbADwinSystem.Text = "ADwinPro II"
        '
        'lblBaudrate
        '
        Me.lblBaudrate.AutoSize = True
        Me.lblBaudrate.Location = New System.Drawing.Point(270, 22)
        Me.lblBaudrate.Name = "lblBaudrate"
        Me.lblBaudrate.TabIndex = 2
        Me.lblBaudrate.Text = "Baud rate"
        '
        'J_NmbBaudrate
        '
        Me.J_NmbBaudrate.DoubleWert = 500000
        Me.J_NmbBaudrate.Format = "0"
        Me.J_NmbBaudrate.Location = New System.Drawing.Point(400, 19)
        Me.J_NmbBaudrate.Maximum = 1000000
        Me.J_NmbBaudrate.Minimum = 1
        Me.J_NmbBaudrate.PruefeMaximum = True
        Me.J_NmbBaudrate.PruefeMinimum = True
        Me.J_NmbBaudrate.Size = New System.Drawing.Size(100, 20)
        Me.J_NmbBaudrate.StandardWert = 500000
        Me.J_NmbBaudrate.Name = "J_NmbBaudrate"
        Me.J_NmbBaudrate.TabIndex = 3
        Me.J_NmbBaudrate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAnzCANModule
        '
        Me.lblAnzCANModule.AutoSize = True
        Me.lblAnzCANModule.Location = New System.Drawing.Point(8, 52)
        Me.lblAnzCANModule.Name = "lblAnzCANModule"
        Me.lblAnzCANModule.TabIndex = 4
        Me.lblAnzCANModule.Text = "Number of CAN modules"
        '
        'J_nmbAnzCANModule
        '
        Me.J_nmbAnzCANModule.DoubleWert = 1
        Me.J_nmbAnzCANModule.Format = "0"
        Me.J_nmbAnzCANModule.Location = New System.Drawing.Point(130, 49)
        Me.J_nmbAnzCANModule.Maximum = 16
        Me.J_nmbAnzCANModule.Minimum = 1
        Me.J_nmbAnzCANModule.PruefeMaximum = True
        Me.J_nmbAnzCANModule.PruefeMinimum = True
        Me.J_nmbAnzCANModule.Size = New System.Drawing.Size(100, 20)
        Me.J_nmbAnzCANModule.StandardWert = 1
        Me.J_nmbAnzCANModule.Name = "J_nmbAnzCANModule"
        Me.J_nmbAnzCANModule.TabIndex = 5
        Me.J_nmbAnzCANModule.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSpeicherData
        '
        Me.lblSpeicherData.AutoSize = True
        Me.lblSpeicherData.Location = New System.Drawing.Point(270, 52)
        Me.lblSpeicherData.Name = "lblSpeicherData"
        Me.lblSpeicherData.TabIndex = 6
        Me.lblSpeicherData.Text = "DATA array of the messages"
        '
        'J_nmbSpeicherData
        '
        Me.J_nmbSpeicherData.DoubleWert = 200
        Me.J_nmbSpeicherData.Format = "0"
        Me.J_nmbSpeicherData.Location = New System.Drawing.Point(400, 49)
        Me.J_nmbSpeicherData.Maximum = 200
        Me.J_nmbSpeicherData.Minimum = 1
        Me.J_nmbSpeicherData.PruefeMaximum = True
        Me.J_nmbSpeicherData.PruefeMinimum = True
        Me.J_nmbSpeicherData.Size = New System.Drawing.Size(100, 20)
        Me.J_nmbSpeicherData.StandardWert = 200
        Me.J_nmbSpeicherData.Name = "J_nmbSpeicherData"
        Me.J_nmbSpeicherData.TabIndex = 7
        Me.J_nmbSpeicherData.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'gbKanal
        '
        Me.gbKanal.Controls.Add(Me.J_rdbcan_noFixed)
        Me.gbKanal.Controls.Add(Me.J_rdbcan_noFlexible)
        Me.gbKanal.Controls.Add(Me.J_rdbcan_noMultible)
        Me.gbKanal.Controls.Add(Me.lblModuladresse)
        Me.gbKanal.Controls.Add(Me.J_nmbModuladresse)
        Me.gbKanal.Controls.Add(Me.lblKanalnummer)
        Me.gbKanal.Controls.Add(Me.J_nmbKanalnummer)
        Me.gbKanal.Location = New System.Drawing.Point(6, 92)
        Me.gbKanal.Size = New System.Drawing.Size(582, 106)
        Me.gbKanal.Name = "gbKanal"
        Me.gbKanal.TabIndex = 1
        Me.gbKanal.TabStop = False
        Me.gbKanal.Text = "CAN channel"
        '
        'J_rdbcan_noFixed
        '
        Me.J_rdbcan_noFixed.Location = New System.Drawing.Point(11, 19)
        Me.J_rdbcan_noFixed.Size = New System.Drawing.Size(250, 20)
        Me.J_rdbcan_noFixed.Name = "J_rdbcan_noFixed"
        Me.J_rdbcan_noFixed.TabIndex = 0
        Me.J_rdbcan_noFixed.TabStop = True
        Me.J_rdbcan_noFixed.Text = "Fixed channel (numbers in the calls)"
        '
        'J_rdbcan_noFlexible
        '
        Me.J_rdbcan_noFlexible.Checked = True
        Me.J_rdbcan_noFlexible.Location = New System.Drawing.Point(11, 45)
        Me.J_rdbcan_noFlexible.Size = New System.Drawing.Size(250, 20)
        Me.J_rdbcan_noFlexible.Name = "J_rdbcan_noFlexible"
        Me.J_rdbcan_noFlexible.TabIndex = 1
        Me.J_rdbcan_noFlexible.TabStop = True
        Me.J_rdbcan_noFlexible.Text = "Flexible channel (module, can_no)"
        '
        'J_rdbcan_noMultible
        '
        Me.J_rdbcan_noMultible.Location = New System.Drawing.Point(11, 71)
        Me.J_rdbcan_noMultible.Size = New System.Drawing.Size(250, 20)
        Me.J_rdbcan_noMultible.Name = "J_rdbcan_noMultible"
        Me.J_rdbcan_noMultible.TabIndex = 2
        Me.J_rdbcan_noMultible.TabStop = True
        Me.J_rdbcan_noMultible.Text = "All modules and channels"
        '
        'lblModuladresse
        '
        Me.lblModuladresse.AutoSize = True
        Me.lblModuladresse.Location = New System.Drawing.Point(270, 22)
        Me.lblModuladresse.Name = "lblModuladresse"
        Me.lblModuladresse.TabIndex = 3
        Me.lblModuladresse.Text = "Module address"
        '
        'J_nmbModuladresse
        '
        Me.J_nmbModuladresse.DoubleWert = 1
        Me.J_nmbModuladresse.Format = "0"
        Me.J_nmbModuladresse.Location = New System.Drawing.Point(400, 19)
        Me.J_nmbModuladresse.Maximum = 255
        Me.J_nmbModuladresse.Minimum = 1
        Me.J_nmbModuladresse.PruefeMaximum = True
        Me.J_nmbModuladresse.PruefeMinimum = True
        Me.J_nmbModuladresse.Size = New System.Drawing.Size(100, 20)
        Me.J_nmbModuladresse.StandardWert = 1
        Me.J_nmbModuladresse.Name = "J_nmbModuladresse"
        Me.J_nmbModuladresse.TabIndex = 4
        Me.J_nmbModuladresse.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblKanalnummer
        '
        Me.lblKanalnummer.AutoSize = True
        Me.lblKanalnummer.Location = New System.Drawing.Point(270, 48)
        Me.lblKanalnummer.Name = "lblKanalnummer"
        Me.lblKanalnummer.TabIndex = 5
        Me.lblKanalnummer.Text = "Channel number"
        '
        'J_nmbKanalnummer
        '
        Me.J_nmbKanalnummer.DoubleWert = 1
        Me.J_nmbKanalnummer.Format = "0"
        Me.J_nmbKanalnummer.Location = New System.Drawing.Point(400, 45)
        Me.J_nmbKanalnummer.Maximum = 2
        Me.J_nmbKanalnummer.Minimum = 1
        Me.J_nmbKanalnummer.PruefeMaximum = True
        Me.J_nmbKanalnummer.PruefeMinimum = True
        Me.J_nmbKanalnummer.Size = New System.Drawing.Size(100, 20)
        Me.J_nmbKanalnummer.StandardWert = 1
        Me.J_nmbKanalnummer.Name = "J_nmbKanalnummer"
        Me.J_nmbKanalnummer.TabIndex = 6
        Me.J_nmbKanalnummer.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'gbMessagebox
        '
        Me.gbMessagebox.Controls.Add(Me.J_rtbMessageboxUebergeben)
        Me.gbMessagebox.Controls.Add(Me.J_rtbMessageboxFest)
        Me.gbMessagebox.Controls.Add(Me.J_rtnMessageboxDynamisch)
        Me.gbMessagebox.Location = New System.Drawing.Point(6, 204)
        Me.gbMessagebox.Size = New System.Drawing.Size(582, 54)
        Me.gbMessagebox.Name = "gbMessagebox"
        Me.gbMessagebox.TabIndex = 2
        Me.gbMessagebox.TabStop = False
        Me.gbMessagebox.Text = "Message boxes"
        '
        'J_rtbMessageboxUebergeben
        '
        Me.J_rtbMessageboxUebergeben.Checked = True
        Me.J_rtbMessageboxUebergeben.Location = New System.Drawing.Point(11, 20)
        Me.J_rtbMessageboxUebergeben.Size = New System.Drawing.Size(180, 20)
        Me.J_rtbMessageboxUebergeben.Name = "J_rtbMessageboxUebergeben"
        Me.J_rtbMessageboxUebergeben.TabIndex = 0
        Me.J_rtbMessageboxUebergeben.TabStop = True
        Me.J_rtbMessageboxUebergeben.Text = "Passed as parameters"
        '
        'J_rtbMessageboxFest
        '
        Me.J_rtbMessageboxFest.Location = New System.Drawing.Point(200, 20)
        Me.J_rtbMessageboxFest.Size = New System.Drawing.Size(180, 20)
        Me.J_rtbMessageboxFest.Name = "J_rtbMessageboxFest"
        Me.J_rtbMessageboxFest.TabIndex = 1
        Me.J_rtbMessageboxFest.TabStop = True
        Me.J_rtbMessageboxFest.Text = "Fixed allocation"
        '
        'J_rtnMessageboxDynamisch
        '
        Me.J_rtnMessageboxDynamisch.Location = New System.Drawing.Point(390, 20)
        Me.J_rtnMessageboxDynamisch.Size = New System.Drawing.Size(180, 20)
        Me.J_rtnMessageboxDynamisch.Name = "J_rtnMessageboxDynamisch"
        Me.J_rtnMessageboxDynamisch.TabIndex = 2
        Me.J_rtnMessageboxDynamisch.TabStop = True
        Me.J_rtnMessageboxDynamisch.Text = "Dynamic"
        '
        'gbNamen
        '
        Me.gbNamen.Controls.Add(Me.J_chbMitKanalunterscheidung)
        Me.gbNamen.Controls.Add(Me.pnlKanalunterscheidung)
        Me.gbNamen.Controls.Add(Me.J_chbOhneUnit)
        Me.gbNamen.Controls.Add(Me.J_ChbDatenglobal)
        Me.gbNamen.Location = New System.Drawing.Point(6, 264)
        Me.gbNamen.Size = New System.Drawing.Size(582, 106)
        Me.gbNamen.Name = "gbNamen"
        Me.gbNamen.TabIndex = 3
        Me.gbNamen.TabStop = False
        Me.gbNamen.Text = "Names and data"
        '
        'J_chbMitKanalunterscheidung
        '
        Me.J_chbMitKanalunterscheidung.Location = New System.Drawing.Point(11, 19)
        Me.J_chbMitKanalunterscheidung.Size = New System.Drawing.Size(250, 20)
        Me.J_chbMitKanalunterscheidung.Name = "J_chbMitKanalunterscheidung"
        Me.J_chbMitKanalunterscheidung.TabIndex = 0
        Me.J_chbMitKanalunterscheidung.Text = "Channel suffix on shared routine names"
        '
        'pnlKanalunterscheidung
        '
        Me.pnlKanalunterscheidung.Controls.Add(Me.J_trbKanalunterscheidungNummer)
        Me.pnlKanalunterscheidung.Controls.Add(Me.J_trbKanalunterscheidungName)
        Me.pnlKanalunterscheidung.Controls.Add(Me.J_TbxName)
        Me.pnlKanalunterscheidung.Location = New System.Drawing.Point(270, 16)
        Me.pnlKanalunterscheidung.Size = New System.Drawing.Size(300, 52)
        Me.pnlKanalunterscheidung.Name = "pnlKanalunterscheidung"
        Me.pnlKanalunterscheidung.TabIndex = 1
        '
        'J_trbKanalunterscheidungNummer
        '
        Me.J_trbKanalunterscheidungNummer.Checked = True
        Me.J_trbKanalunterscheidungNummer.Location = New System.Drawing.Point(0, 3)
        Me.J_trbKanalunterscheidungNummer.Size = New System.Drawing.Size(290, 20)
        Me.J_trbKanalunterscheidungNummer.Name = "J_trbKanalunterscheidungNummer"
        Me.J_trbKanalunterscheidungNummer.TabIndex = 0
        Me.J_trbKanalunterscheidungNummer.TabStop = True
        Me.J_trbKanalunterscheidungNummer.Text = "Module and channel numbers"
        '
        'J_trbKanalunterscheidungName
        '
        Me.J_trbKanalunterscheidungName.Location = New System.Drawing.Point(0, 29)
        Me.J_trbKanalunterscheidungName.Size = New System.Drawing.Size(80, 20)
        Me.J_trbKanalunterscheidungName.Name = "J_trbKanalunterscheidungName"
        Me.J_trbKanalunterscheidungName.TabIndex = 1
        Me.J_trbKanalunterscheidungName.TabStop = True
        Me.J_trbKanalunterscheidungName.Text = "Name"
        '
        'J_TbxName
        '
        Me.J_TbxName.Location = New System.Drawing.Point(86, 28)
        Me.J_TbxName.Size = New System.Drawing.Size(100, 20)
        Me.J_TbxName.Name = "J_TbxName"
        Me.J_TbxName.TabIndex = 2
        '
        'J_chbOhneUnit
        '
        Me.J_chbOhneUnit.Location = New System.Drawing.Point(11, 45)
        Me.J_chbOhneUnit.Size = New System.Drawing.Size(250, 20)
        Me.J_chbOhneUnit.Name = "J_chbOhneUnit"
        Me.J_chbOhneUnit.TabIndex = 2
        Me.J_chbOhneUnit.Text = "Without unit names"
        '
        'J_ChbDatenglobal
        '
        Me.J_ChbDatenglobal.Location = New System.Drawing.Point(11, 71)
        Me.J_ChbDatenglobal.Size = New System.Drawing.Size(250, 20)
        Me.J_ChbDatenglobal.Name = "J_ChbDatenglobal"
        Me.J_ChbDatenglobal.TabIndex = 3
        Me.J_ChbDatenglobal.Text = "Global data"
        '
        'gbBeispiel
        '
        Me.gbBeispiel.Controls.Add(Me.lblUnit)
        Me.gbBeispiel.Controls.Add(Me.J_Lbl_unit)
        Me.gbBeispiel.Controls.Add(Me.lblMessage)
        Me.gbBeispiel.Controls.Add(Me.J_Lbl_Message)
        Me.gbBeispiel.Controls.Add(Me.lblSignal)
        Me.gbBeispiel.Controls.Add(Me.J_Lbl_Signal)
        Me.gbBeispiel.Controls.Add(Me.lblBeispielInit)
        Me.gbBeispiel.Controls.Add(Me.J_Lbl_BeispielInit)
        Me.gbBeispiel.Controls.Add(Me.lblBeispielSend)
        Me.gbBeispiel.Controls.Add(Me.J_Lbl_BeispielSend)
        Me.gbBeispiel.Controls.Add(Me.lblBeispielWrite)
        Me.gbBeispiel.Controls.Add(Me.J_Lbl_BeispielWrite)
        Me.gbBeispiel.Controls.Add(Me.lblBeispielRead)
        Me.gbBeispiel.Controls.Add(Me.J_Lbl_BeispielRead)
        Me.gbBeispiel.Controls.Add(Me.lblBeispielCopy)
        Me.gbBeispiel.Controls.Add(Me.J_Lbl_BeispielCopy)
        Me.gbBeispiel.Location = New System.Drawing.Point(6, 376)
        Me.gbBeispiel.Size = New System.Drawing.Size(582, 196)
        Me.gbBeispiel.Name = "gbBeispiel"
        Me.gbBeispiel.TabIndex = 4
        Me.gbBeispiel.TabStop = False
        Me.gbBeispiel.Text = "Example"
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Location = New System.Drawing.Point(8, 20)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.TabIndex = 0
        Me.lblUnit.Text = "Unit"
        '
        'J_Lbl_unit
        '
        Me.J_Lbl_unit.AutoEllipsis = True
        Me.J_Lbl_unit.Location = New System.Drawing.Point(110, 20)
        Me.J_Lbl_unit.Size = New System.Drawing.Size(460, 16)
        Me.J_Lbl_unit.Speichern = False
        Me.J_Lbl_unit.Name = "J_Lbl_unit"
        Me.J_Lbl_unit.TabIndex = 1
        Me.J_Lbl_unit.Text = "---"
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(8, 41)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.TabIndex = 2
        Me.lblMessage.Text = "Message"
        '
        'J_Lbl_Message
        '
        Me.J_Lbl_Message.AutoEllipsis = True
        Me.J_Lbl_Message.Location = New System.Drawing.Point(110, 41)
        Me.J_Lbl_Message.Size = New System.Drawing.Size(460, 16)
        Me.J_Lbl_Message.Speichern = False
        Me.J_Lbl_Message.Name = "J_Lbl_Message"
        Me.J_Lbl_Message.TabIndex = 3
        Me.J_Lbl_Message.Text = "---"
        '
        'lblSignal
        '
        Me.lblSignal.AutoSize = True
        Me.lblSignal.Location = New System.Drawing.Point(8, 62)
        Me.lblSignal.Name = "lblSignal"
        Me.lblSignal.TabIndex = 4
        Me.lblSignal.Text = "Signal"
        '
        'J_Lbl_Signal
        '
        Me.J_Lbl_Signal.AutoEllipsis = True
        Me.J_Lbl_Signal.Location = New System.Drawing.Point(110, 62)
        Me.J_Lbl_Signal.Size = New System.Drawing.Size(460, 16)
        Me.J_Lbl_Signal.Speichern = False
        Me.J_Lbl_Signal.Name = "J_Lbl_Signal"
        Me.J_Lbl_Signal.TabIndex = 5
        Me.J_Lbl_Signal.Text = "---"
        '
        'lblBeispielInit
        '
        Me.lblBeispielInit.AutoSize = True
        Me.lblBeispielInit.Location = New System.Drawing.Point(8, 83)
        Me.lblBeispielInit.Name = "lblBeispielInit"
        Me.lblBeispielInit.TabIndex = 6
        Me.lblBeispielInit.Text = "Init"
        '
        'J_Lbl_BeispielInit
        '
        Me.J_Lbl_BeispielInit.AutoEllipsis = True
        Me.J_Lbl_BeispielInit.Location = New System.Drawing.Point(110, 83)
        Me.J_Lbl_BeispielInit.Size = New System.Drawing.Size(460, 16)
        Me.J_Lbl_BeispielInit.Speichern = False
        Me.J_Lbl_BeispielInit.Name = "J_Lbl_BeispielInit"
        Me.J_Lbl_BeispielInit.TabIndex = 7
        Me.J_Lbl_BeispielInit.Text = "---"
        '
        'lblBeispielSend
        '
        Me.lblBeispielSend.AutoSize = True
        Me.lblBeispielSend.Location = New System.Drawing.Point(8, 104)
        Me.lblBeispielSend.Name = "lblBeispielSend"
        Me.lblBeispielSend.TabIndex = 8
        Me.lblBeispielSend.Text = "Send"
        '
        'J_Lbl_BeispielSend
        '
        Me.J_Lbl_BeispielSend.AutoEllipsis = True
        Me.J_Lbl_BeispielSend.Location = New System.Drawing.Point(110, 104)
        Me.J_Lbl_BeispielSend.Size = New System.Drawing.Size(460, 16)
        Me.J_Lbl_BeispielSend.Speichern = False
        Me.J_Lbl_BeispielSend.Name = "J_Lbl_BeispielSend"
        Me.J_Lbl_BeispielSend.TabIndex = 9
        Me.J_Lbl_BeispielSend.Text = "---"
        '
        'lblBeispielWrite
        '
        Me.lblBeispielWrite.AutoSize = True
        Me.lblBeispielWrite.Location = New System.Drawing.Point(8, 125)
        Me.lblBeispielWrite.Name = "lblBeispielWrite"
        Me.lblBeispielWrite.TabIndex = 10
        Me.lblBeispielWrite.Text = "Write"
        '
        'J_Lbl_BeispielWrite
        '
        Me.J_Lbl_BeispielWrite.AutoEllipsis = True
        Me.J_Lbl_BeispielWrite.Location = New System.Drawing.Point(110, 125)
        Me.J_Lbl_BeispielWrite.Size = New System.Drawing.Size(460, 16)
        Me.J_Lbl_BeispielWrite.Speichern = False
        Me.J_Lbl_BeispielWrite.Name = "J_Lbl_BeispielWrite"
        Me.J_Lbl_BeispielWrite.TabIndex = 11
        Me.J_Lbl_BeispielWrite.Text = "---"
        '
        'lblBeispielRead
        '
        Me.lblBeispielRead.AutoSize = True
        Me.lblBeispielRead.Location = New System.Drawing.Point(8, 146)
        Me.lblBeispielRead.Name = "lblBeispielRead"
        Me.lblBeispielRead.TabIndex = 12
        Me.lblBeispielRead.Text = "Read"
        '
        'J_Lbl_BeispielRead
        '
        Me.J_Lbl_BeispielRead.AutoEllipsis = True
        Me.J_Lbl_BeispielRead.Location = New System.Drawing.Point(110, 146)
        Me.J_Lbl_BeispielRead.Size = New System.Drawing.Size(460, 16)
        Me.J_Lbl_BeispielRead.Speichern = False
        Me.J_Lbl_BeispielRead.Name = "J_Lbl_BeispielRead"
        Me.J_Lbl_BeispielRead.TabIndex = 13
        Me.J_Lbl_BeispielRead.Text = "---"
        '
        'lblBeispielCopy
        '
        Me.lblBeispielCopy.AutoSize = True
        Me.lblBeispielCopy.Location = New System.Drawing.Point(8, 167)
        Me.lblBeispielCopy.Name = "lblBeispielCopy"
        Me.lblBeispielCopy.TabIndex = 14
        Me.lblBeispielCopy.Text = "Copy"
        '
        'J_Lbl_BeispielCopy
        '
        Me.J_Lbl_BeispielCopy.AutoEllipsis = True
        Me.J_Lbl_BeispielCopy.Location = New System.Drawing.Point(110, 167)
        Me.J_Lbl_BeispielCopy.Size = New System.Drawing.Size(460, 16)
        Me.J_Lbl_BeispielCopy.Speichern = False
        Me.J_Lbl_BeispielCopy.Name = "J_Lbl_BeispielCopy"
        Me.J_Lbl_BeispielCopy.TabIndex = 15
        Me.J_Lbl_BeispielCopy.Text = "---"
        '
        'J_frmADwin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ButtonAbstandRechts = 5
        Me.ButtonAbstandUnten = 5
        Me.ClientSize = New System.Drawing.Size(593, 606)
        Me.Controls.Add(Me.gbSystem)
        Me.Controls.Add(Me.gbKanal)
        Me.Controls.Add(Me.gbMessagebox)
        Me.Controls.Add(Me.gbNamen)
        Me.Controls.Add(Me.gbBeispiel)
        Me.Englisch = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "J_frmADwin"
        Me.Speicherung = JKomponente.J_Form.enumSpeicherung.ÜberModul
        Me.Text = "Create Options"
        Me.Controls.SetChildIndex(Me.gbSystem, 0)
        Me.Controls.SetChildIndex(Me.gbKanal, 0)
        Me.Controls.SetChildIndex(Me.gbMessagebox, 0)
        Me.Controls.SetChildIndex(Me.gbNamen, 0)
        Me.Controls.SetChildIndex(Me.gbBeispiel, 0)
        Me.gbSystem.ResumeLayout(False)
        Me.gbSystem.PerformLayout()
        Me.gbKanal.ResumeLayout(False)
        Me.gbKanal.PerformLayout()
        Me.gbMessagebox.ResumeLayout(False)
        Me.gbMessagebox.PerformLayout()
        Me.gbNamen.ResumeLayout(False)
        Me.gbNamen.PerformLayout()
        Me.pnlKanalunterscheidung.ResumeLayout(False)
        Me.pnlKanalunterscheidung.PerformLayout()
        Me.gbBeispiel.ResumeLayout(False)
        Me.gbBeispiel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbSystem As System.Windows.Forms.GroupBox
    Friend WithEvents lblSystem As System.Windows.Forms.Label
    Friend WithEvents jcmbADwinSystem As JKomponente.J_ComboBox
    Friend WithEvents lblBaudrate As System.Windows.Forms.Label
    Friend WithEvents J_NmbBaudrate As JKomponente.J_NumericBox
    Friend WithEvents lblAnzCANModule As System.Windows.Forms.Label
    Friend WithEvents J_nmbAnzCANModule As JKomponente.J_NumericBox
    Friend WithEvents lblSpeicherData As System.Windows.Forms.Label
    Friend WithEvents J_nmbSpeicherData As JKomponente.J_NumericBox
    Friend WithEvents gbKanal As System.Windows.Forms.GroupBox
    Friend WithEvents J_rdbcan_noFixed As System.Windows.Forms.RadioButton
    Friend WithEvents J_rdbcan_noFlexible As System.Windows.Forms.RadioButton
    Friend WithEvents J_rdbcan_noMultible As System.Windows.Forms.RadioButton
    Friend WithEvents lblModuladresse As System.Windows.Forms.Label
    Friend WithEvents J_nmbModuladresse As JKomponente.J_NumericBox
    Friend WithEvents lblKanalnummer As System.Windows.Forms.Label
    Friend WithEvents J_nmbKanalnummer As JKomponente.J_NumericBox
    Friend WithEvents gbMessagebox As System.Windows.Forms.GroupBox
    Friend WithEvents J_rtbMessageboxUebergeben As System.Windows.Forms.RadioButton
    Friend WithEvents J_rtbMessageboxFest As System.Windows.Forms.RadioButton
    Friend WithEvents J_rtnMessageboxDynamisch As System.Windows.Forms.RadioButton
    Friend WithEvents gbNamen As System.Windows.Forms.GroupBox
    Friend WithEvents J_chbMitKanalunterscheidung As JKomponente.J_CheckBox
    Friend WithEvents pnlKanalunterscheidung As System.Windows.Forms.Panel
    Friend WithEvents J_trbKanalunterscheidungNummer As System.Windows.Forms.RadioButton
    Friend WithEvents J_trbKanalunterscheidungName As System.Windows.Forms.RadioButton
    Friend WithEvents J_TbxName As System.Windows.Forms.TextBox
    Friend WithEvents J_chbOhneUnit As JKomponente.J_CheckBox
    Friend WithEvents J_ChbDatenglobal As JKomponente.J_CheckBox
    Friend WithEvents gbBeispiel As System.Windows.Forms.GroupBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents J_Lbl_unit As JKomponente.J_Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents J_Lbl_Message As JKomponente.J_Label
    Friend WithEvents lblSignal As System.Windows.Forms.Label
    Friend WithEvents J_Lbl_Signal As JKomponente.J_Label
    Friend WithEvents lblBeispielInit As System.Windows.Forms.Label
    Friend WithEvents J_Lbl_BeispielInit As JKomponente.J_Label
    Friend WithEvents lblBeispielSend As System.Windows.Forms.Label
    Friend WithEvents J_Lbl_BeispielSend As JKomponente.J_Label
    Friend WithEvents lblBeispielWrite As System.Windows.Forms.Label
    Friend WithEvents J_Lbl_BeispielWrite As JKomponente.J_Label
    Friend WithEvents lblBeispielRead As System.Windows.Forms.Label
    Friend WithEvents J_Lbl_BeispielRead As JKomponente.J_Label
    Friend WithEvents lblBeispielCopy As System.Windows.Forms.Label
    Friend WithEvents J_Lbl_BeispielCopy As JKomponente.J_Label
End Class
