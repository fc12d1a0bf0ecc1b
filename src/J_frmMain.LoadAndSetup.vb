' Builds the main form's data model and keeps it across sessions: a DataSet of four linked tables
' (CANdb, Unit, Message, Signal) plus a flat Selection table, each with a grid style, shown in two
' custom data grids. The Load handler runs the licence dialog, creates the grids, defines columns,
' relations and bindings, then loads the setup file and restores the caption, number format menu
' and last selected ids. J_frmMain_VorSpeichere flattens the four linked tables into numbered keys
' with a row count per table. J_frmMain_NachLade reads the same keys back in parent-to-child order
' through AddCANdb, AddUnit and the other Add methods, so each child row finds its parent.
' AddCANdb and AddUnit reuse a row whose name already exists, and they record the current id for
' the next child added.
Imports JKomponente.J_Verwaltung
Imports JKomponente
Partial Public Class J_frmMain
    Inherits J_Form

#Region " Vom Windows-Formular-Designer generierter Code "

#End Region


    'Applikationsspezifische Datentype

    'Datentyp CANdb

    'Datentyp Selection

    'Style für die .... vDataGrid Ansicht

    'Hilfedateien laden
    Public Property HilfeFile_D() As String
        Get
            Return _HilfeFile_D
        End Get
        Set(ByVal Value As String)
            _HilfeFile_D = Value
        End Set
    End Property

    ''' <summary>
    ''' Shows the licence dialog modally. Cancel stops the whole application with End before any
    ''' grid exists. Otherwise it creates both custom grids in code and docks them into their
    ''' panels. J_frmMain_Load calls this first, because the later steps add table styles to dgCANdb
    ''' and dgSelection and bind data to them.
    ''' </summary>
    Private Overloads Sub init()
        Dim frmL As frmLicenceKey
        frmL = New frmLicenceKey
        ' End terminates the process at once, so none of the remaining Load steps run.
        If (frmL.ShowDialog() = DialogResult.Cancel) Then
            End
        End If

        ' Setting Parent puts the grid into the panel, and Dock Fill makes it follow the panel's
        ' size whenever the panels are rearranged.
        dgCANdb = New datagrid_custom
        dgCANdb.Parent = pnlCANdb
        dgCANdb.Dock = DockStyle.Fill
        dgCANdb.ParentRowsBackColor = Color.LightGray
        dgCANdb.Name = "dgCANDB"

        dgSelection = New datagrid_custom
        dgSelection.Parent = pnlAuswahl
        dgSelection.Dock = DockStyle.Fill
        dgSelection.ParentRowsBackColor = Color.LightGray
        dgSelection.Name = "dgSelection"
    End Sub

    Private Sub J_frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim PrimaryKeys(1) As DataColumn

        ' Must stay the first step: it may end the application, and every grid access below needs
        ' the objects it creates.
        init()

        ' strSetupDatei still holds its first value here; the caption is cut before it again below.
        Me.Text = "ADcandb - CANdb configurator for ADwin-Systems         " & Me.Text & strSetupDatei

        '------------------------------------------ Open CANdb ------------------------------------------

        strAnfangspfad = Application.StartupPath
        ' Only the title and filter stay from here; the initial directory is replaced further down
        ' by the path stored in J_lblCANdbPfadMerker.
        OpenFileDialog.Title = "Load CANdb"
        OpenFileDialog.Filter = "CANdb file (*.dbc)|*.dbc"
        OpenFileDialog.InitialDirectory = strAnfangspfad

        ' Fills slots 0 to 3 of the shared signal type name table in DateiLesen before any file
        ' can be read.
        DateiLesen.strDBCsignaltypes(0) = "DST_Signed"
        DateiLesen.strDBCsignaltypes(1) = "DST_Unsigned"
        DateiLesen.strDBCsignaltypes(2) = "DST_Float"
        DateiLesen.strDBCsignaltypes(3) = "DST_Double"

        '------------------------------------------ DataSets ------------------------------------------

        myDataSet = New DataSet("myDataSet")
        mySelection = New DataSet("mySelection")

        ' In each table the fourth argument is True only for the Id column. These Id columns,
        ' together with the parent-id columns, are the ones the relations below join.
        AddColumn(tCANdb, tsCANdb, "CANdbId", True, Konstanten.Spaltentyp._Integer, False, 50, "CANdbId")
        AddColumn(tCANdb, tsCANdb, "CANdbAktiv", False, Konstanten.Spaltentyp._Boolean, True, 50, "CANdbAktiv")
        AddColumn(tCANdb, tsCANdb, "Dummy", False, Konstanten.Spaltentyp._String, True, 0, "")
        AddColumn(tCANdb, tsCANdb, "CANdbName", False, Konstanten.Spaltentyp._String, True, 500, "CANdb name")
        AddColumn(tCANdb, tsCANdb, "CANdbVorhanden", False, Konstanten.Spaltentyp._Boolean, False, 50, "CANdbVorhanden")

        ' The unique constraint means a lookup by CANdbName finds at most one row, which AddCANdb
        ' relies on in its Length = 1 test. DataTable raises a ConstraintException when a second
        ' row with the same name is added.
        tCANdb.Columns("CANdbName").Unique = True
        PrimaryKeys(1) = tCANdb.Columns("CANdbName")
        tCANdb.PrimaryKey = PrimaryKeys

        ' UnitCANdb holds the CANdbId of the owning row. Unitname is not unique, because the same
        ' unit name may appear under several CANdb rows.
        AddColumn(tUnit, tsUnit, "UnitId", True, Konstanten.Spaltentyp._Integer, False, 50, "UnitId")
        AddColumn(tUnit, tsUnit, "UnitCANdb", False, Konstanten.Spaltentyp._Integer, False, 50, "UnitCANdb")
        AddColumn(tUnit, tsUnit, "UnitAktiv", False, Konstanten.Spaltentyp._Boolean, True, 50, "UnitAktiv")
        AddColumn(tUnit, tsUnit, "Dummy", False, Konstanten.Spaltentyp._String, True, 0, "")
        AddColumn(tUnit, tsUnit, "Unitname", False, Konstanten.Spaltentyp._String, True, 200, "Unit name")
        AddColumn(tUnit, tsUnit, "UnitVorhanden", False, Konstanten.Spaltentyp._Boolean, False, 50, "UnitVorhanden")

        AddColumn(tMessage, tsMessage, "MessageAktiv", False, Konstanten.Spaltentyp._Boolean, True, 50, "MessageAktiv")
        AddColumn(tMessage, tsMessage, "MessageVorhanden", False, Konstanten.Spaltentyp._Boolean, False, 50, "MessageVorhanden")
        AddColumn(tMessage, tsMessage, "Extendet", False, Konstanten.Spaltentyp._Boolean, False, 100, "Extendet")
        AddColumn(tMessage, tsMessage, "Konsistent", False, Konstanten.Spaltentyp._Boolean, True, 60, "Consistent")
        ' MessageId is the key that Signal rows point to through SignalMessage, and MessageUnit
        ' points to the owning UnitId.
        AddColumn(tMessage, tsMessage, "MessageId", True, Konstanten.Spaltentyp._Integer, False, 50, "MessageId")
        AddColumn(tMessage, tsMessage, "MessageUnit", False, Konstanten.Spaltentyp._Integer, False, 50, "MessageUnit")
        AddColumn(tMessage, tsMessage, "MessageName", False, Konstanten.Spaltentyp._String, True, 200, "Message name")
        AddColumn(tMessage, tsMessage, "DLC", False, Konstanten.Spaltentyp._Integer, True, 50, "DLC")
        AddColumn(tMessage, tsMessage, "ID", False, Konstanten.Spaltentyp._String, True, 50, "ID")
        AddColumn(tMessage, tsMessage, "ID_Length", False, Konstanten.Spaltentyp._String, True, 100, "ID length")

        AddColumn(tSignal, tsSignal, "SignalAktiv", False, Konstanten.Spaltentyp._Boolean, True, 50, "SignalAktiv")
        AddColumn(tSignal, tsSignal, "SignalVorhanden", False, Konstanten.Spaltentyp._Boolean, False, 50, "SignalVorhanden")
        AddColumn(tSignal, tsSignal, "internFormat", False, Konstanten.Spaltentyp._Boolean, False, 50, "internFormat")
        AddColumn(tSignal, tsSignal, "Float", False, Konstanten.Spaltentyp._Boolean, True, 51, "Float")
        AddColumn(tSignal, tsSignal, "ModeAnhaengig", False, Konstanten.Spaltentyp._Boolean, False, 50, "ModeAnhaengig")
        ' SignalMessage holds the MessageId of the owning message, which makes Signal the lowest
        ' level of the chain.
        AddColumn(tSignal, tsSignal, "SignalId", True, Konstanten.Spaltentyp._Integer, False, 50, "SignalId")
        AddColumn(tSignal, tsSignal, "SignalMessage", False, Konstanten.Spaltentyp._Integer, False, 50, "SignalMessage")
        AddColumn(tSignal, tsSignal, "SignalName", False, Konstanten.Spaltentyp._String, True, 200, "Signal name")
        AddColumn(tSignal, tsSignal, "StartBit", False, Konstanten.Spaltentyp._Integer, True, 50, "StartBit")
        AddColumn(tSignal, tsSignal, "Length", False, Konstanten.Spaltentyp._Integer, True, 50, "Length")
        AddColumn(tSignal, tsSignal, "Format", False, Konstanten.Spaltentyp._String, True, 100, "Format")
        AddColumn(tSignal, tsSignal, "Typ", False, Konstanten.Spaltentyp._String, True, 100, "Typ")
        AddColumn(tSignal, tsSignal, "internTyp", False, Konstanten.Spaltentyp._Integer, False, 50, "internTyp")
        AddColumn(tSignal, tsSignal, "Multiplier", False, Konstanten.Spaltentyp._Single, True, 50, "Multiplier")
        AddColumn(tSignal, tsSignal, "Offset", False, Konstanten.Spaltentyp._Single, True, 50, "Offset")
        AddColumn(tSignal, tsSignal, "Physical unit", False, Konstanten.Spaltentyp._String, True, 100, "Physical unit")
        AddColumn(tSignal, tsSignal, "Mode", False, Konstanten.Spaltentyp._Integer, False, 50, "Mode")
        AddColumn(tSignal, tsSignal, "Message", False, Konstanten.Spaltentyp._String, True, 0, "Message")
        AddColumn(tSignal, tsSignal, "Unit", False, Konstanten.Spaltentyp._String, True, 0, "Unit")
        AddColumn(tSignal, tsSignal, "CANdb", False, Konstanten.Spaltentyp._String, True, 0, "CANdb")

        ' Selection repeats most Signal columns and adds Wert. No relation links it to the other
        ' tables, and J_frmMain_NachLade never clears it.
        AddColumn(tSelection, tsSelection, "SignalAktiv", False, Konstanten.Spaltentyp._Boolean, False, 50, "SignalAktiv")
        AddColumn(tSelection, tsSelection, "SignalVorhanden", False, Konstanten.Spaltentyp._Boolean, False, 50, "SignalVorhanden")
        AddColumn(tSelection, tsSelection, "internFormat", False, Konstanten.Spaltentyp._Boolean, False, 50, "internFormat")
        AddColumn(tSelection, tsSelection, "Float", False, Konstanten.Spaltentyp._Boolean, True, 50, "Float")
        AddColumn(tSelection, tsSelection, "ModeAnhaengig", False, Konstanten.Spaltentyp._Boolean, False, 50, "ModeAnhaengig")
        AddColumn(tSelection, tsSelection, "SignalId", True, Konstanten.Spaltentyp._Integer, False, 50, "SignalId")
        AddColumn(tSelection, tsSelection, "SignalMessage", False, Konstanten.Spaltentyp._Integer, False, 50, "SignalMessage")
        AddColumn(tSelection, tsSelection, "SignalName", False, Konstanten.Spaltentyp._String, True, 200, "SignalName")
        AddColumn(tSelection, tsSelection, "Wert", False, Konstanten.Spaltentyp._String, True, 0, "Wert")
        AddColumn(tSelection, tsSelection, "Physical unit", False, Konstanten.Spaltentyp._String, True, 100, "Physical unit")
        AddColumn(tSelection, tsSelection, "StartBit", False, Konstanten.Spaltentyp._Integer, True, 50, "Start bit")
        AddColumn(tSelection, tsSelection, "Length", False, Konstanten.Spaltentyp._Integer, True, 50, "Length")
        AddColumn(tSelection, tsSelection, "Format", False, Konstanten.Spaltentyp._String, True, 100, "Format")
        AddColumn(tSelection, tsSelection, "Typ", False, Konstanten.Spaltentyp._String, True, 100, "Typ")
        AddColumn(tSelection, tsSelection, "internTyp", False, Konstanten.Spaltentyp._Integer, False, 50, "internTyp")
        AddColumn(tSelection, tsSelection, "Multiplier", False, Konstanten.Spaltentyp._Single, True, 50, "Multiplier")
        AddColumn(tSelection, tsSelection, "Offset", False, Konstanten.Spaltentyp._Single, True, 50, "Offset")
        AddColumn(tSelection, tsSelection, "Mode", False, Konstanten.Spaltentyp._Integer, False, 50, "Mode")
        AddColumn(tSelection, tsSelection, "Message", False, Konstanten.Spaltentyp._String, True, 200, "Message")
        AddColumn(tSelection, tsSelection, "Unit", False, Konstanten.Spaltentyp._String, True, 200, "Unit")
        AddColumn(tSelection, tsSelection, "CANdb", False, Konstanten.Spaltentyp._String, True, 200, "CANdb")

        ' All tables must belong to the same DataSet before a DataRelation between them can be
        ' added. A table that already belongs to another DataSet cannot be added here.
        myDataSet.Tables.Add(tCANdb)
        myDataSet.Tables.Add(tUnit)
        myDataSet.Tables.Add(tMessage)
        myDataSet.Tables.Add(tSignal)
        myDataSet.Tables.Add(tSelection)
        '----in einem Datenset werden mehrere Tables zusammengefasst und deren mögl. Beziehungen dargestellt
        Dim dra As New DataRelation("CANdbToUnit", tCANdb.Columns("CANdbId"), tUnit.Columns("UnitCANdb"))
        ' Adding a relation with the default constructor also creates a unique constraint on the
        ' parent column and a foreign key constraint on the child column. As a result, a Unit row
        ' whose UnitCANdb has no matching CANdbId is rejected, and parents must be added before
        ' children.
        myDataSet.Relations.Add(dra)
        dra = New DataRelation("UnitToMessage", tUnit.Columns("UnitId"), tMessage.Columns("MessageUnit"))
        myDataSet.Relations.Add(dra)
        dra = New DataRelation("MessageToSignal", tMessage.Columns("MessageId"), tSignal.Columns("SignalMessage"))
        myDataSet.Relations.Add(dra)

        'einmalige Verbindung: Hier beginnt die DATENHALTUNG und die Ansicht ...
        tsCANdb.MappingName = "CANdb" 'oberster Level mit dem die graph. Ansicht gestartet wird
        ' Each MappingName must equal its table's name. The grid picks the style by table name,
        ' both for the member "CANdb" bound below and for the child tables reached through the
        ' relations.
        tsUnit.MappingName = "Unit"
        tsMessage.MappingName = "Message"
        tsSignal.MappingName = "Signal"

        ' Styles for the child tables are added as well, so the grid uses them when the user
        ' follows the relation links from a CANdb row down to Unit, Message and Signal.
        dgCANdb.TableStyles.Add(tsCANdb) 'einmalig an Ansicht binden
        dgCANdb.TableStyles.Add(tsUnit)
        dgCANdb.TableStyles.Add(tsMessage)
        dgCANdb.TableStyles.Add(tsSignal)

        'Binden einer DataGrid an eine Table
        dgCANdb.SetDataBinding(myDataSet, "CANdb")

        'Datengrid für die Selection (Top-Fenster) immer READONLY (kann nicht verändert werden)

        tsSelection.MappingName = "Selection"
        ' The read-only flag is on the style, so every column shown through tsSelection refuses
        ' edits.
        tsSelection.ReadOnly = True
        dgSelection.TableStyles.Add(tsSelection)
        ' Both grids bind to the same myDataSet, so rows added to tSelection appear in dgSelection
        ' directly.
        dgSelection.SetDataBinding(myDataSet, "Selection")

        ' Gives the read-only grid a visible caption, because it has no relation path from which
        ' the user could tell what it shows.
        dgSelection.CaptionText = "Selected Signals"

        '------------------------------------------ Dateinamen mit Vollpfad festlegen ------------------------------------------

        Setup.Dateiname = strAnfangspfad & "\init.set"

        '************************************************************************************************

        '------------------------------------------ Setup laden ------------------------------------------

        Setup.LadeEinstellungen("", False)  'Setupdatei anwählen
        ' These path labels are read only after Setup.LadeEinstellungen has run. An empty label
        ' falls back to the full setup file name as the initial directory.
        If J_lblSetupPfadMerker.Text = "" Then
            Setup.InitialDirectory = Setup.Dateiname
        Else
            Setup.InitialDirectory = J_lblSetupPfadMerker.Text
        End If
        ' Replaces the start-up directory set earlier with the stored CANdb path. The include path
        ' is used for saving.
        OpenFileDialog.InitialDirectory = J_lblCANdbPfadMerker.Text
        SaveFileDialog.InitialDirectory = J_lblIncludePfadMerker.Text

        '********************************* Ankopplung an Verwaltungsprogramm **************************************
        'Hinzugefügte Source-codes sind mit * gekennzeichnet !!! 

        '* Programmname aus der Titelleiste auslesen
        Me.Text = Mid(Me.Text, 1, InStr(Me.Text, strSetupDatei) - 1)

        '* Setupdateiname direkt ab Anfang des Programmname einblenden (dazu den übergebenen Dateinamen aus Me.text wieder entfernen)
        '* Format für den Anwender schön vorbereiten !
        strSetupDatei = "        Setup file: " & Setup.Dateiname
        ' The caption is first cut at the first occurrence of the old strSetupDatei and then gets
        ' the new text appended. For example, a caption "ADcandb ... " followed by the old value
        ' becomes "ADcandb ... " followed by eight spaces, "Setup file: " and the full path ending
        ' in "\init.set". The next cut must find exactly this strSetupDatei again.
        Me.Text = Me.Text & strSetupDatei

        '* Menü_punkt anhaken:   checked =true (siehe mnuHEX)
        '* dazu muß eine hidden Labeldatei angelegt werden: nur mit dem voll formatierten Stringinhalt

        If Me.J_lblFormatmerker.Text = Me.mnuHEX.ToString Then Me.mnuHEX.Checked = True
        ' The stored text must equal the item's whole ToString result. The two checks are
        ' independent: when neither matches, neither menu item is checked, and nothing is
        ' unchecked here.
        If Me.J_lblFormatmerker.Text = Me.mnuDEC.ToString Then Me.mnuDEC.Checked = True

        '*Letzten Selektionszustand wieder herstellen
        Me.CANdbId = CInt(Me.J_lblCANdbID.Text)
        ' CInt throws an InvalidCastException when a label holds text that is not a number, such
        ' as an empty string. These labels therefore need numeric content before Load reaches this
        ' point.
        Me.UnitId = CInt(Me.J_lblUnitID.Text)
        Me.MessageId = CInt(Me.J_lblMessageID.Text)

        '********************************************************************************************************

        AnsichtRekonstruieren()
        ' Runs after the ids are restored, so both calls see the last saved CANdb, Unit and
        ' Message selection.
        UpdateSelection()
    End Sub

    ''' <summary>
    ''' Rebuilds the four linked tables from the setup values. It clears the tables child first,
    ''' reads all four row counts, then adds rows table by table from parent to child, passing each
    ''' stored id. Child rows keep the parent ids they were saved with, and the foreign key
    ''' constraints accept them because their parents already exist. At the end it syncs the view
    ''' menus, rearranges the panels and resets the selection ids to -1.
    ''' </summary>
    Private Sub J_frmMain_NachLade(ByVal Verwaltung As JKomponente.J_Verwaltung)
        Dim intZeileCANdb, intZeileUnit, intZeileMessage, intZeileSignal, _
        intCANdbAnzahl, intUnitAnzahl, intMessageAnzahl, intSignalAnzahl, _
        intCANdbId, intUnitCANdb, intUnitId, intMessageId, intMessageUnit, intDLC, _
        intStartbit, intSignalId, intSignalMessage, intLength, intInternTyp, intMode As Integer
        Dim sngFaktor, sngOffset As Single
        Dim strCANdbName, strUnitname, strMessagename, strId, strId_Length, _
        strSignalname, strPhysikalischeEinheit As String
        Dim blnCANdbAktiv, blnExtendet, blnKonsistent, blnUnitAktiv, _
        blnMessageAktiv, blnSignalAktiv, blnInternFormat, blnModeAnhaengig, blnFloat As Boolean

        ' The order matters: with the relation constraints in force, clearing a parent table while
        ' its child table still holds rows raises an exception. Signal therefore goes first and
        ' CANdb last.
        tSignal.Rows.Clear()
        tMessage.Rows.Clear()
        tUnit.Rows.Clear()
        tCANdb.Rows.Clear()

        '------------------------------------------ Konfiguration auslesen ------------------------------------------

        '_________________________________________ Tabelle CANdb ________________________________________________

        Verwaltung.LeseWertAus("CANdbRows", intCANdbAnzahl, False)

        '_________________________________________ Tabelle Unit ________________________________________________

        Verwaltung.LeseWertAus("UnitRows", intUnitAnzahl, False)

        '_________________________________________ Tabelle Message ________________________________________________

        Verwaltung.LeseWertAus("MessageRows", intMessageAnzahl, False)

        '_________________________________________ Tabelle Signal ________________________________________________

        Verwaltung.LeseWertAus("SignalRows", intSignalAnzahl, False)

        '------------------------------------------ Daten schreiben ------------------------------------------

        '_________________________________________ Tabelle CANdb ________________________________________________

        strCANdbName = ""
        ' A count of 0 skips the loop. Keys run from 0 to count-1 with no gaps, matching what
        ' J_frmMain_VorSpeichere writes.
        For intZeileCANdb = 0 To intCANdbAnzahl - 1
            Verwaltung.LeseWertAus("CANdb_CANdbId" & intZeileCANdb.ToString, intCANdbId, False)
            Verwaltung.LeseWertAus("CANdb_CANdbName" & intZeileCANdb.ToString, strCANdbName, False)
            Verwaltung.LeseWertAus("CANdb_CANdbAktiv" & intZeileCANdb.ToString, blnCANdbAktiv, False)

            ' blnLinking False means a name that already exists only marks that row as present.
            ' The stored id is passed so that Units read next still match through UnitCANdb.
            AddCANdb(strCANdbName, intCANdbId, False, blnCANdbAktiv)
        Next

        '_________________________________________ Tabelle Unit ________________________________________________

        strUnitname = ""

        ' The stored UnitCANdb is passed explicitly, so AddUnit neither searches nor links under
        ' aktCANdbindex. Each unit lands under the CANdb it was saved with.
        For intZeileUnit = 0 To intUnitAnzahl - 1
            Verwaltung.LeseWertAus("Unit_UnitId" & intZeileUnit.ToString, intUnitId, False)
            Verwaltung.LeseWertAus("Unit_UnitCANdb" & intZeileUnit.ToString, intUnitCANdb, False)
            Verwaltung.LeseWertAus("Unit_UnitName" & intZeileUnit.ToString, strUnitname, False)
            Verwaltung.LeseWertAus("Unit_UnitAktiv" & intZeileUnit.ToString, blnUnitAktiv, False)

            'unabhängige Tabelle (zuerst Haupttabelle)
            AddUnit(strUnitname, blnUnitAktiv, intUnitCANdb, intUnitId)
        Next

        '_________________________________________ Tabelle Message ________________________________________________

        strMessagename = ""
        strId = ""
        strId_Length = ""
        ' All CANdb and Unit rows already exist here, which the MessageUnit foreign key needs.
        For intZeileMessage = 0 To intMessageAnzahl - 1
            Verwaltung.LeseWertAus("Message_MessageId" & intZeileMessage.ToString, intMessageId, False)
            Verwaltung.LeseWertAus("Message_MessageUnit" & intZeileMessage.ToString, intMessageUnit, False)
            Verwaltung.LeseWertAus("Message_MessageAktiv" & intZeileMessage.ToString, blnMessageAktiv, False)
            Verwaltung.LeseWertAus("Message_Messagename" & intZeileMessage.ToString, strMessagename, False)
            Verwaltung.LeseWertAus("Message_DLC" & intZeileMessage.ToString, intDLC, False)
            Verwaltung.LeseWertAus("Message_Id" & intZeileMessage.ToString, strId, False)
            ' These three keys carry no "Message_" prefix. They must stay identical to the writer
            ' in J_frmMain_VorSpeichere.
            Verwaltung.LeseWertAus("Konsistent" & intZeileMessage.ToString, blnKonsistent, False)
            Verwaltung.LeseWertAus("ID_Length" & intZeileMessage.ToString, strId_Length, False)
            Verwaltung.LeseWertAus("Extendet" & intZeileMessage.ToString, blnExtendet, False)

            'unabhängige Tabelle (zuerst Haupttabelle)
            AddMessage(strMessagename, intDLC, strId, strId_Length, blnExtendet, blnMessageAktiv, intMessageUnit, intMessageId, blnKonsistent)
        Next

        '_________________________________________ Tabelle Signal ________________________________________________

        strSignalname = ""
        strPhysikalischeEinheit = ""
        ' Some key names differ from the column names they fill: "Signal_Länge" feeds Length,
        ' "Signal_Faktor" feeds Multiplier and "Signal_Einheit" feeds "Physical unit". Each must
        ' match its writer exactly.
        For intZeileSignal = 0 To intSignalAnzahl - 1
            Verwaltung.LeseWertAus("Signal_SignalId" & intZeileSignal.ToString, intSignalId, False)
            Verwaltung.LeseWertAus("Signal_SignalMessage" & intZeileSignal.ToString, intSignalMessage, False)
            Verwaltung.LeseWertAus("Signal_SignalAktiv" & intZeileSignal.ToString, blnSignalAktiv, False)
            Verwaltung.LeseWertAus("Signal_Signalname" & intZeileSignal.ToString, strSignalname, False)
            Verwaltung.LeseWertAus("Signal_StartBit" & intZeileSignal.ToString, intStartbit, False)
            Verwaltung.LeseWertAus("Signal_Länge" & intZeileSignal.ToString, intLength, False)
            Verwaltung.LeseWertAus("Signal_internFormat" & intZeileSignal.ToString, blnInternFormat, False)
            Verwaltung.LeseWertAus("Signal_internTyp" & intZeileSignal.ToString, intInternTyp, False)
            Verwaltung.LeseWertAus("Signal_Faktor" & intZeileSignal.ToString, sngFaktor, False)
            Verwaltung.LeseWertAus("Signal_Offset" & intZeileSignal.ToString, sngOffset, False)
            Verwaltung.LeseWertAus("Signal_Einheit" & intZeileSignal.ToString, strPhysikalischeEinheit, False)
            Verwaltung.LeseWertAus("Signal_ModeAnhaengig" & intZeileSignal.ToString, blnModeAnhaengig, False)
            Verwaltung.LeseWertAus("Signal_Mode" & intZeileSignal.ToString, intMode, False)
            Verwaltung.LeseWertAus("Signal_Float" & intZeileSignal.ToString, blnFloat, False)

            'unabhängige Tabelle (zuerst Haupttabelle)
            AddSignal(strSignalname, intStartbit, intLength, blnInternFormat, intInternTyp, sngFaktor, sngOffset _
            , strPhysikalischeEinheit, blnModeAnhaengig, intMode, blnSignalAktiv, intSignalMessage, intSignalId, blnFloat)

        Next

        ' Menu checks are only set to True here, never cleared, so an unchecked checkbox leaves
        ' the menu item as it was.
        If Me.J_chbAnsichtCANdb.Checked Then Me.mnuCANdb.Checked = True
        If Me.J_chbAnsichtSelection.Checked Then Me.mnuAuswahl.Checked = True

        ' Runs after the menu checks are set, so the panel layout is arranged with the restored
        ' view choices.
        PanelsAnordnen()

        ' Unlike J_frmMain_Load, which restores the stored ids, a reload resets all three to -1
        ' before refreshing the selection.
        MessageId = -1
        UnitId = -1
        CANdbId = -1

        UpdateSelection()
    End Sub

    ''' <summary>
    ''' Writes each table as numbered keys plus a row count. These key names are the setup file
    ''' format, and J_frmMain_NachLade must use exactly the same spelling, so renaming one here makes
    ''' older setup files lose that value.
    ''' </summary>
    Private Sub J_frmMain_VorSpeichere(ByVal Verwaltung As JKomponente.J_Verwaltung)
        Dim intZeile As Integer
        Dim rCANdb As DataRow
        Dim rUnit As DataRow
        Dim rMessage As DataRow
        Dim rSignal As DataRow

        '------------------------------------------ Konfiguration schreiben ------------------------------------------

        '_________________________________________ Tabelle CANdb ________________________________________________


        intZeile = 0
        ' Only rows whose name is a String are written; a DBNull name skips the row. intZeile
        ' counts written rows only, so the keys stay gap-free. For example, three rows with a null
        ' name in the middle give keys 0 and 1 and CANdbRows = 2.
        For Each rCANdb In tCANdb.Rows()
            If TypeOf rCANdb("CANdbname") Is String Then
                Verwaltung.FuegeWertAn("CANdb_CANdbId" & intZeile.ToString, CStr(rCANdb("CANdbId")), False)
                Verwaltung.FuegeWertAn("CANdb_CANdbName" & intZeile.ToString, CStr(rCANdb("CANdbname")), False)
                Verwaltung.FuegeWertAn("CANdb_CANdbAktiv" & intZeile.ToString, CBool(rCANdb("CANdbAktiv")), False)
                intZeile += 1
            End If
        Next
        ' The count is written after the loop, because only then is the number of written rows
        ' known. J_frmMain_NachLade reads it first to bound its loop.
        Verwaltung.FuegeWertAn("CANdbRows", intZeile, False)

        '_________________________________________ Tabelle Unit ________________________________________________


        intZeile = 0
        For Each rUnit In tUnit.Rows()
            If TypeOf rUnit("Unitname") Is String Then
                Verwaltung.FuegeWertAn("Unit_UnitId" & intZeile.ToString, CStr(rUnit("UnitId")), False)
                Verwaltung.FuegeWertAn("Unit_UnitCANdb" & intZeile.ToString, CInt(rUnit("UnitCANdb")), False)
                Verwaltung.FuegeWertAn("Unit_UnitAktiv" & intZeile.ToString, CBool(rUnit("UnitAktiv")), False)
                Verwaltung.FuegeWertAn("Unit_UnitName" & intZeile.ToString, CStr(rUnit("Unitname")), False)
                intZeile += 1
            End If
        Next
        Verwaltung.FuegeWertAn("UnitRows", intZeile, False)

        '_________________________________________ Tabelle Message ________________________________________________

        intZeile = 0
        For Each rMessage In tMessage.Rows()
            ' The filter tests the "ID" text column; the column lookup ignores case when only one
            ' column matches. A message with no ID text is skipped even when it has a name.
            If TypeOf rMessage("Id") Is String Then
                Verwaltung.FuegeWertAn("Message_MessageId" & intZeile.ToString, CStr(rMessage("MessageId")), False)
                Verwaltung.FuegeWertAn("Message_MessageUnit" & intZeile.ToString, CInt(rMessage("MessageUnit")), False)
                Verwaltung.FuegeWertAn("Message_MessageAktiv" & intZeile.ToString, CBool(rMessage("MessageAktiv")), False)
                Verwaltung.FuegeWertAn("Message_Messagename" & intZeile.ToString, CStr(rMessage("Messagename")), False)
                Verwaltung.FuegeWertAn("Message_DLC" & intZeile.ToString, CInt(rMessage("DLC")), False)
                Verwaltung.FuegeWertAn("Message_Id" & intZeile.ToString, CStr(rMessage("Id")), False)
                Verwaltung.FuegeWertAn("Konsistent" & intZeile.ToString, CBool(rMessage("Konsistent")), False)
                Verwaltung.FuegeWertAn("ID_Length" & intZeile.ToString, CStr(rMessage("ID_Length")), False)
                Verwaltung.FuegeWertAn("Extendet" & intZeile.ToString, CBool(rMessage("Extendet")), False)
                intZeile += 1
            End If
        Next
        Verwaltung.FuegeWertAn("MessageRows", intZeile, False)

        '_________________________________________ Tabelle Signal ________________________________________________

        intZeile = 0
        ' Values are converted with CInt, CBool and CSng, so a DBNull in any other column of a row
        ' that passes the name test throws an InvalidCastException.
        For Each rSignal In tSignal.Rows()
            If TypeOf rSignal("Signalname") Is String Then
                Verwaltung.FuegeWertAn("Signal_SignalId" & intZeile.ToString, CInt(rSignal("SignalId")), False)
                Verwaltung.FuegeWertAn("Signal_SignalMessage" & intZeile.ToString, CInt(rSignal("SignalMessage")), False)
                Verwaltung.FuegeWertAn("Signal_SignalAktiv" & intZeile.ToString, CBool(rSignal("SignalAktiv")), False)
                Verwaltung.FuegeWertAn("Signal_Signalname" & intZeile.ToString, CStr(rSignal("Signalname")), False)
                Verwaltung.FuegeWertAn("Signal_StartBit" & intZeile.ToString, CInt(rSignal("StartBit")), False)
                Verwaltung.FuegeWertAn("Signal_Länge" & intZeile.ToString, CInt(rSignal("Length")), False)
                Verwaltung.FuegeWertAn("Signal_internFormat" & intZeile.ToString, CBool(rSignal("internFormat")), False)
                Verwaltung.FuegeWertAn("Signal_internTyp" & intZeile.ToString, CInt(rSignal("internTyp")), False)
                Verwaltung.FuegeWertAn("Signal_Faktor" & intZeile.ToString, CSng(rSignal("Multiplier")), False)
                Verwaltung.FuegeWertAn("Signal_Offset" & intZeile.ToString, CSng(rSignal("Offset")), False)
                Verwaltung.FuegeWertAn("Signal_Einheit" & intZeile.ToString, CStr(rSignal("Physical unit")), False)
                Verwaltung.FuegeWertAn("Signal_ModeAnhaengig" & intZeile.ToString, CBool(rSignal("ModeAnhaengig")), False)
                Verwaltung.FuegeWertAn("Signal_Mode" & intZeile.ToString, CInt(rSignal("Mode")), False)
                Verwaltung.FuegeWertAn("Signal_Float" & intZeile.ToString, CBool(rSignal("Float")), False)

                intZeile += 1
            End If
        Next
        ' Written last, like the other counts, so it matches the number of Signal rows just
        ' written.
        Verwaltung.FuegeWertAn("SignalRows", intZeile, False)
    End Sub

    ''' <summary>
    ''' Adds a CANdb row or reuses the one with the same name. In both cases aktCANdbindex ends up
    ''' holding that row's CANdbId, which AddUnit uses as the default parent. A new row gets the
    ''' given id, or, when the id is -1, whatever value the column supplies.
    ''' </summary>
    Private Overloads Sub AddCANdb(ByVal strCANdbName As String, _
         Optional ByVal intCANdbId As Integer = -1, _
         Optional ByVal blnLinking As Boolean = False, _
         Optional ByVal blnCANdb_CANdbAktiv As Boolean = False)
        ' Single quotes in the name are doubled for the Select filter. For example, a name "A'B"
        ' becomes the filter CANdbName = 'A''B'.
        Dim rTreffer As DataRow()
        '******************************** Hinzufügen der UnitNamen **********************************************
        rTreffer = tCANdb.Select("CANdbName = '" & Replace(strCANdbName, "'", "''") & "'")

        ' In linking mode the result of the name lookup is replaced by all rows. The first row is
        ' then renamed to the given name and activity, so that row is the one reused below.
        If blnLinking = True Then 'nur für "finishings"
            rTreffer = tCANdb.Select()
            rTreffer(0)("CANdbName") = strCANdbName
            rTreffer(0)("CANdbAktiv") = blnCANdb_CANdbAktiv
            'Unterschiedliche Non-NULL-Dimension bei Unit! 2*
            rTreffer(0)("Dummy") = ""
            ' The grid may hold the row in edit; Select searches only the ended values.
            rTreffer(0).EndEdit()
        End If

        ' Because CANdbName is unique, a lookup by name never returns more than one row.
        If rTreffer.Length = 1 Then
            ' Reuse still updates aktCANdbindex, so a following AddUnit without an explicit parent
            ' attaches to this existing CANdb.
            aktCANdbindex = rTreffer(0)("CANdbId")
            rTreffer(0)("CANdbVorhanden") = True
            Exit Sub
        End If
        ' Reached only when no row was reused: a new row is built and added.
        Dim rDRow As DataRow = tCANdb.NewRow
        '*************************************************************************************************************
        '
        'einmalige Festlegen - NUR EINMALIG !!!

        If intCANdbId <> -1 Then
            ' Only a stored id is set, so reloaded children keep matching it. A new row with -1
            ' leaves the id to the column.
            rDRow("CANdbId") = intCANdbId
        End If
        rDRow("CANdbName") = strCANdbName 'verzahnen
        'Unterschiedliche Non-NULL-Dimension bei Unit! 
        rDRow("Dummy") = ""
        '
        rDRow("CANdbAktiv") = blnCANdb_CANdbAktiv
        ' Marks the row as present, the same way the reuse branch does for an existing row.
        rDRow("CANdbVorhanden") = True

        ' The id is read back after Rows.Add, so aktCANdbindex holds the value the row ended up
        ' with.
        tCANdb.Rows.Add(rDRow)
        '-------------------------------------------------

        aktCANdbindex = rDRow("CANdbId")
    End Sub

    ''' <summary>
    ''' Adds a Unit row under a CANdb or reuses a matching one. The parent is intUnitCANdb when
    ''' given, otherwise aktCANdbindex. In either case aktUnitindex is left holding the row's UnitId
    ''' for the child rows that follow.
    ''' </summary>
    Private Overloads Sub AddUnit(ByVal strUnitName As String, _
        Optional ByVal blnUnitAktiv As Boolean = False, _
        Optional ByVal intUnitCANdb As Integer = -1, _
        Optional ByVal intUnitId As Integer = -1)
        ' Example filter: with intUnitCANdb -1, aktCANdbindex 3 and the name Gate'A, the
        ' expression is UnitCANdb = 3 AND Unitname = 'Gate''A'.
        Dim rTreffer As DataRow()

        '******************************** Hinzufügen der UnitNamen **********************************************
        rTreffer = tUnit.Select("UnitCANdb = " & If(intUnitCANdb <> -1, intUnitCANdb, aktCANdbindex).ToString & " AND Unitname = '" & Replace(strUnitName, "'", "''") & "'")
        ' The lookup is limited to the given CANdb, else to aktCANdbindex, so the same unit name
        ' under two CANdb files gives two separate rows.
        If rTreffer.Length = 1 Then
            ' Reusing a row updates aktUnitindex, so the next message attaches to the existing
            ' unit.
            aktUnitindex = rTreffer(0)("UnitId")
            rTreffer(0)("UnitVorhanden") = True
            'Unterschiedliche Non-NULL-Dimension bei Unit! 2*
            rTreffer(0)("Dummy") = ""
            Exit Sub
        End If
        Dim rDRow As DataRow = tUnit.NewRow
        '*************************************************************************************************************
        '
        'einmalige Festlegen - NUR EINMALIG !!!

        If intUnitId <> -1 Then
            rDRow("UnitId") = intUnitId
        End If
        ' The same fallback as the lookup above, so a new row is stored under the parent that was
        ' searched.
        If intUnitCANdb <> -1 Then
            rDRow("UnitCANdb") = intUnitCANdb
        Else
            rDRow("UnitCANdb") = aktCANdbindex 'verzahnen
        End If

        rDRow("Unitname") = strUnitName 'verzahnen
        'Unterschiedliche Non-NULL-Dimension bei Unit! 2*
        rDRow("Dummy") = ""
        '
        rDRow("UnitAktiv") = blnUnitAktiv
        rDRow("UnitVorhanden") = True

        ' The CANdbToUnit foreign key requires that UnitCANdb matches an existing CANdbId,
        ' otherwise Rows.Add throws. The id is read back afterwards into aktUnitindex.
        tUnit.Rows.Add(rDRow)
        '-------------------------------------------------

        aktUnitindex = rDRow("UnitId")
    End Sub

End Class
