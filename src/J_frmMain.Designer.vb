Partial Class J_frmMain
    Inherits JKomponente.J_Form

    Friend WithEvents mnuSetupSpeichernAls As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetupSpeichern As System.Windows.Forms.MenuItem
    Friend WithEvents J_lblUnitID As JKomponente.J_Label
    Friend WithEvents J_lblMessageID As JKomponente.J_Label
    Friend WithEvents J_lblCANdbID As JKomponente.J_Label
    Friend WithEvents mnuCANdbLink As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(J_frmMain))
        Me.lblSignal = New System.Windows.Forms.Label
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.pnlCANdb = New System.Windows.Forms.Panel
        Me.J_lblSimulinkPfadMerker = New JKomponente.J_Label
        Me.J_chbAnsichtSelection = New JKomponente.J_CheckBox
        Me.J_chbAnsichtCANdb = New JKomponente.J_CheckBox
        Me.J_lblMessageID = New JKomponente.J_Label
        Me.J_lblUnitID = New JKomponente.J_Label
        Me.J_lblCANdbID = New JKomponente.J_Label
        Me.J_lblFormatmerker = New JKomponente.J_Label
        Me.J_lblIncludePfadMerker = New JKomponente.J_Label
        Me.J_lblCANdbPfadMerker = New JKomponente.J_Label
        Me.J_lblSetupPfadMerker = New JKomponente.J_Label
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.pnlAuswahl = New System.Windows.Forms.Panel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuDatei = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuSetupLaden = New System.Windows.Forms.MenuItem
        Me.mnuSetupSpeichern = New System.Windows.Forms.MenuItem
        Me.mnuSetupSpeichernAls = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuCANdbLaden = New System.Windows.Forms.MenuItem
        Me.mnuCANdbUpdaten = New System.Windows.Forms.MenuItem
        Me.mnuCANdbLink = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuProgrammende = New System.Windows.Forms.MenuItem
        Me.mnuAnsicht = New System.Windows.Forms.MenuItem
        Me.mnuCANdb = New System.Windows.Forms.MenuItem
        Me.mnuAuswahl = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuDEC = New System.Windows.Forms.MenuItem
        Me.mnuHEX = New System.Windows.Forms.MenuItem
        Me.mnuGruppe = New System.Windows.Forms.MenuItem
        Me.mnuAlleAktivieren = New System.Windows.Forms.MenuItem
        Me.mnuAlleDeaktivieren = New System.Windows.Forms.MenuItem
        Me.mnuAlleFloat = New System.Windows.Forms.MenuItem
        Me.mnuAlleInteger = New System.Windows.Forms.MenuItem
        Me.mnuEnabFloats_l1 = New System.Windows.Forms.MenuItem
        Me.mnuEnabFloats_decimal = New System.Windows.Forms.MenuItem
        Me.mnuEinstellungen = New System.Windows.Forms.MenuItem
        Me.mnuADwinSystem = New System.Windows.Forms.MenuItem
        Me.mnuOnlinemodus = New System.Windows.Forms.MenuItem
        Me.mnuErstellen = New System.Windows.Forms.MenuItem
        Me.mnuOnline = New System.Windows.Forms.MenuItem
        Me.mnuHilfe = New System.Windows.Forms.MenuItem
        Me.mnuHelp_F1 = New System.Windows.Forms.MenuItem
        Me.mnuHelp_D = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuChangeLicense = New System.Windows.Forms.MenuItem
        Me.tmrUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.tmrOnline = New System.Windows.Forms.Timer(Me.components)
        Me.J_InfoBox = New JKomponente.J_InfoBox
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.pnlCANdb.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSignal
        '
        Me.lblSignal.BackColor = System.Drawing.Color.White
        Me.lblSignal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSignal.Location = New System.Drawing.Point(-80, 286)
        Me.lblSignal.Name = "lblSignal"
        Me.lblSignal.Size = New System.Drawing.Size(80, 16)
        Me.lblSignal.TabIndex = 33
        Me.lblSignal.Text = "Signalname"
        '
        'pnlCANdb
        '
        Me.pnlCANdb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCANdb.Controls.Add(Me.J_lblSimulinkPfadMerker)
        Me.pnlCANdb.Controls.Add(Me.J_chbAnsichtSelection)
        Me.pnlCANdb.Controls.Add(Me.J_chbAnsichtCANdb)
        Me.pnlCANdb.Controls.Add(Me.J_lblMessageID)
        Me.pnlCANdb.Controls.Add(Me.J_lblUnitID)
        Me.pnlCANdb.Controls.Add(Me.J_lblCANdbID)
        Me.pnlCANdb.Controls.Add(Me.J_lblFormatmerker)
        Me.pnlCANdb.Controls.Add(Me.J_lblIncludePfadMerker)
        Me.pnlCANdb.Controls.Add(Me.J_lblCANdbPfadMerker)
        Me.pnlCANdb.Controls.Add(Me.J_lblSetupPfadMerker)
        Me.pnlCANdb.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCANdb.Location = New System.Drawing.Point(0, 0)
        Me.pnlCANdb.Name = "pnlCANdb"
        Me.pnlCANdb.Size = New System.Drawing.Size(816, 516)
        Me.pnlCANdb.TabIndex = 66
        '
        'J_lblSimulinkPfadMerker
        '
        Me.J_lblSimulinkPfadMerker.AutoSize = True
        Me.J_lblSimulinkPfadMerker.Location = New System.Drawing.Point(157, 280)
        Me.J_lblSimulinkPfadMerker.Name = "J_lblSimulinkPfadMerker"
        Me.J_lblSimulinkPfadMerker.Size = New System.Drawing.Size(101, 13)
        Me.J_lblSimulinkPfadMerker.TabIndex = 10
        Me.J_lblSimulinkPfadMerker.Text = "SimulinkPfadMerker"
        Me.J_lblSimulinkPfadMerker.Visible = False
        '
        'J_chbAnsichtSelection
        '
        Me.J_chbAnsichtSelection.Location = New System.Drawing.Point(160, 355)
        Me.J_chbAnsichtSelection.Name = "J_chbAnsichtSelection"
        Me.J_chbAnsichtSelection.Size = New System.Drawing.Size(136, 24)
        Me.J_chbAnsichtSelection.TabIndex = 9
        Me.J_chbAnsichtSelection.Text = "AnsichtSelection"
        Me.J_chbAnsichtSelection.Visible = False
        '
        'J_chbAnsichtCANdb
        '
        Me.J_chbAnsichtCANdb.Location = New System.Drawing.Point(160, 315)
        Me.J_chbAnsichtCANdb.Name = "J_chbAnsichtCANdb"
        Me.J_chbAnsichtCANdb.Size = New System.Drawing.Size(136, 24)
        Me.J_chbAnsichtCANdb.TabIndex = 8
        Me.J_chbAnsichtCANdb.Text = "AnsichtCANdb"
        Me.J_chbAnsichtCANdb.Visible = False
        '
        'J_lblMessageID
        '
        Me.J_lblMessageID.Location = New System.Drawing.Point(120, 360)
        Me.J_lblMessageID.Name = "J_lblMessageID"
        Me.J_lblMessageID.Size = New System.Drawing.Size(100, 23)
        Me.J_lblMessageID.StandardWert = "-1"
        Me.J_lblMessageID.TabIndex = 7
        Me.J_lblMessageID.Visible = False
        '
        'J_lblUnitID
        '
        Me.J_lblUnitID.Location = New System.Drawing.Point(120, 320)
        Me.J_lblUnitID.Name = "J_lblUnitID"
        Me.J_lblUnitID.Size = New System.Drawing.Size(100, 23)
        Me.J_lblUnitID.StandardWert = "-1"
        Me.J_lblUnitID.TabIndex = 6
        Me.J_lblUnitID.Visible = False
        '
        'J_lblCANdbID
        '
        Me.J_lblCANdbID.Location = New System.Drawing.Point(120, 280)
        Me.J_lblCANdbID.Name = "J_lblCANdbID"
        Me.J_lblCANdbID.Size = New System.Drawing.Size(100, 23)
        Me.J_lblCANdbID.StandardWert = "-1"
        Me.J_lblCANdbID.TabIndex = 5
        Me.J_lblCANdbID.Visible = False
        '
        'J_lblFormatmerker
        '
        Me.J_lblFormatmerker.Location = New System.Drawing.Point(120, 240)
        Me.J_lblFormatmerker.Merken = False
        Me.J_lblFormatmerker.Name = "J_lblFormatmerker"
        Me.J_lblFormatmerker.Size = New System.Drawing.Size(100, 23)
        Me.J_lblFormatmerker.TabIndex = 4
        Me.J_lblFormatmerker.Visible = False
        '
        'J_lblIncludePfadMerker
        '
        Me.J_lblIncludePfadMerker.Location = New System.Drawing.Point(128, 144)
        Me.J_lblIncludePfadMerker.Name = "J_lblIncludePfadMerker"
        Me.J_lblIncludePfadMerker.Size = New System.Drawing.Size(100, 23)
        Me.J_lblIncludePfadMerker.TabIndex = 2
        Me.J_lblIncludePfadMerker.Visible = False
        '
        'J_lblCANdbPfadMerker
        '
        Me.J_lblCANdbPfadMerker.Location = New System.Drawing.Point(128, 96)
        Me.J_lblCANdbPfadMerker.Name = "J_lblCANdbPfadMerker"
        Me.J_lblCANdbPfadMerker.Size = New System.Drawing.Size(100, 23)
        Me.J_lblCANdbPfadMerker.TabIndex = 1
        Me.J_lblCANdbPfadMerker.Visible = False
        '
        'J_lblSetupPfadMerker
        '
        Me.J_lblSetupPfadMerker.Location = New System.Drawing.Point(128, 48)
        Me.J_lblSetupPfadMerker.Name = "J_lblSetupPfadMerker"
        Me.J_lblSetupPfadMerker.Size = New System.Drawing.Size(100, 23)
        Me.J_lblSetupPfadMerker.TabIndex = 0
        Me.J_lblSetupPfadMerker.Visible = False
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 515)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(816, 1)
        Me.Splitter1.TabIndex = 67
        Me.Splitter1.TabStop = False
        '
        'pnlAuswahl
        '
        Me.pnlAuswahl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAuswahl.Location = New System.Drawing.Point(0, 516)
        Me.pnlAuswahl.Name = "pnlAuswahl"
        Me.pnlAuswahl.Size = New System.Drawing.Size(816, 1)
        Me.pnlAuswahl.TabIndex = 65
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDatei, Me.mnuAnsicht, Me.mnuGruppe, Me.mnuEinstellungen, Me.mnuErstellen, Me.mnuOnline, Me.mnuHilfe})
        '
        'mnuDatei
        '
        Me.mnuDatei.Index = 0
        Me.mnuDatei.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.MenuItem7, Me.mnuSetupLaden, Me.mnuSetupSpeichern, Me.mnuSetupSpeichernAls, Me.MenuItem3, Me.mnuCANdbLaden, Me.mnuCANdbUpdaten, Me.mnuCANdbLink, Me.MenuItem4, Me.mnuProgrammende})
        Me.mnuDatei.Text = "File"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Text = "New"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'mnuSetupLaden
        '
        Me.mnuSetupLaden.Index = 2
        Me.mnuSetupLaden.Text = "Open Setup..."
        '
        'mnuSetupSpeichern
        '
        Me.mnuSetupSpeichern.Index = 3
        Me.mnuSetupSpeichern.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSetupSpeichern.Text = "Save Setup"
        '
        'mnuSetupSpeichernAls
        '
        Me.mnuSetupSpeichernAls.Index = 4
        Me.mnuSetupSpeichernAls.Text = "Save Setup as..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 5
        Me.MenuItem3.Text = "-"
        '
        'mnuCANdbLaden
        '
        Me.mnuCANdbLaden.Index = 6
        Me.mnuCANdbLaden.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuCANdbLaden.Text = "Open CANdb..."
        '
        'mnuCANdbUpdaten
        '
        Me.mnuCANdbUpdaten.Index = 7
        Me.mnuCANdbUpdaten.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Me.mnuCANdbUpdaten.Text = "Update from CANdb"
        '
        'mnuCANdbLink
        '
        Me.mnuCANdbLink.Index = 8
        Me.mnuCANdbLink.Text = "Link to similar CANdb..."
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 9
        Me.MenuItem4.Text = "-"
        '
        'mnuProgrammende
        '
        Me.mnuProgrammende.Index = 10
        Me.mnuProgrammende.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.mnuProgrammende.Text = "Exit"
        '
        'mnuAnsicht
        '
        Me.mnuAnsicht.Index = 1
        Me.mnuAnsicht.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCANdb, Me.mnuAuswahl, Me.MenuItem2, Me.mnuDEC, Me.mnuHEX})
        Me.mnuAnsicht.Text = "View"
        '
        'mnuCANdb
        '
        Me.mnuCANdb.Index = 0
        Me.mnuCANdb.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.mnuCANdb.Text = "CANdb"
        '
        'mnuAuswahl
        '
        Me.mnuAuswahl.Index = 1
        Me.mnuAuswahl.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.mnuAuswahl.Text = "Selected Signals"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'mnuDEC
        '
        Me.mnuDEC.Index = 3
        Me.mnuDEC.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.mnuDEC.Text = "Message ID: Decimal"
        '
        'mnuHEX
        '
        Me.mnuHEX.Index = 4
        Me.mnuHEX.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.mnuHEX.Text = "Message ID: Hexadecimal"
        '
        'mnuGruppe
        '
        Me.mnuGruppe.Index = 2
        Me.mnuGruppe.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAlleAktivieren, Me.mnuAlleDeaktivieren, Me.mnuAlleFloat, Me.mnuAlleInteger, Me.mnuEnabFloats_l1, Me.mnuEnabFloats_decimal})
        Me.mnuGruppe.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnuGruppe.Text = "Group commands"
        '
        'mnuAlleAktivieren
        '
        Me.mnuAlleAktivieren.Index = 0
        Me.mnuAlleAktivieren.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.mnuAlleAktivieren.Text = "Select all Signals"
        '
        'mnuAlleDeaktivieren
        '
        Me.mnuAlleDeaktivieren.Index = 1
        Me.mnuAlleDeaktivieren.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.mnuAlleDeaktivieren.Text = "Deselect all Signals"
        '
        'mnuAlleFloat
        '
        Me.mnuAlleFloat.Index = 2
        Me.mnuAlleFloat.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.mnuAlleFloat.Text = "Set all data types Float"
        '
        'mnuAlleInteger
        '
        Me.mnuAlleInteger.Index = 3
        Me.mnuAlleInteger.Shortcut = System.Windows.Forms.Shortcut.F9
        Me.mnuAlleInteger.Text = "Set all data types Long"
        '
        'mnuEnabFloats_l1
        '
        Me.mnuEnabFloats_l1.Index = 4
        Me.mnuEnabFloats_l1.Text = "Enable Floats if Multiplier < 1"
        '
        'mnuEnabFloats_decimal
        '
        Me.mnuEnabFloats_decimal.Index = 5
        Me.mnuEnabFloats_decimal.Text = "Enable Floats if decimal number"
        '
        'mnuEinstellungen
        '
        Me.mnuEinstellungen.Index = 3
        Me.mnuEinstellungen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuADwinSystem, Me.mnuOnlinemodus})
        Me.mnuEinstellungen.Text = "Options"
        '
        'mnuADwinSystem
        '
        Me.mnuADwinSystem.Index = 0
        Me.mnuADwinSystem.Text = "Create..."
        '
        'mnuOnlinemodus
        '
        Me.mnuOnlinemodus.Index = 1
        Me.mnuOnlinemodus.Text = "Bus monitor..."
        '
        'mnuErstellen
        '
        Me.mnuErstellen.Index = 4
        Me.mnuErstellen.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.mnuErstellen.Text = "Create Include"
        '
        'mnuOnline
        '
        Me.mnuOnline.Index = 5
        Me.mnuOnline.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuOnline.Text = "Start bus monitor"
        '
        'mnuHilfe
        '
        Me.mnuHilfe.Index = 6
        Me.mnuHilfe.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp_F1, Me.mnuHelp_D, Me.mnuAbout, Me.mnuChangeLicense})
        Me.mnuHilfe.Text = "Help"
        '
        'mnuHelp_F1
        '
        Me.mnuHelp_F1.Index = 0
        Me.mnuHelp_F1.Text = "Help english"
        '
        'mnuHelp_D
        '
        Me.mnuHelp_D.Index = 1
        Me.mnuHelp_D.Text = "Help german"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "About ADcandb..."
        '
        'mnuChangeLicense
        '
        Me.mnuChangeLicense.Index = 3
        Me.mnuChangeLicense.Text = "Change License..."
        '
        'tmrUpdate
        '
        Me.tmrUpdate.Enabled = True
        Me.tmrUpdate.Interval = 200
        '
        'tmrOnline
        '
        Me.tmrOnline.Interval = 1000
        '
        'J_InfoBox
        '
        Me.J_InfoBox.Englisch = True
        Me.J_InfoBox.Versionsstellen = CType(3, Short)
        Me.J_InfoBox.Versionsverwaltung = Nothing
        '
        'J_frmMain
        '
        Me.AbbrechenVisible = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(816, 517)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.pnlCANdb)
        Me.Controls.Add(Me.pnlAuswahl)
        Me.Controls.Add(Me.lblSignal)
        Me.Englisch = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "J_frmMain"
        Me.OKVisible = False
        Me.ShowInTaskbar = True
        Me.Speicherung = JKomponente.J_Form.enumSpeicherung.PfadNotwendig
        Me.Controls.SetChildIndex(Me.lblSignal, 0)
        Me.Controls.SetChildIndex(Me.pnlAuswahl, 0)
        Me.Controls.SetChildIndex(Me.pnlCANdb, 0)
        Me.Controls.SetChildIndex(Me.Splitter1, 0)
        Me.pnlCANdb.ResumeLayout(False)
        Me.pnlCANdb.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents J_chbAnsichtSelection As JKomponente.J_CheckBox
    Friend WithEvents J_chbAnsichtCANdb As JKomponente.J_CheckBox
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHilfe As System.Windows.Forms.MenuItem
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents J_lblSimulinkPfadMerker As JKomponente.J_Label
    Friend WithEvents mnuChangeLicense As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp_F1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnabFloats_l1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnabFloats_decimal As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp_D As System.Windows.Forms.MenuItem
End Class
