' Declares the fields and construction of the main form J_frmMain, a subclass of J_Form. The
' constructor builds the designer controls, then subscribes handlers to NachLade, VorSpeichere,
' Closing and Resize. The form keeps DataTables named CANdb, Unit, Message, Signal and Selection,
' each with its own DataGridTableStyle. It also holds the current ids, row numbers and flags,
' which stay as shared state on the form instance.
Imports JKomponente


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class J_frmMain
    Inherits J_Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent runs first so every designer control exists before any handler can fire.
    ''' The four handlers are then attached once per instance with AddHandler rather than Handles
    ''' clauses.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler NachLade, AddressOf J_frmMain_NachLade
        AddHandler VorSpeichere, AddressOf J_frmMain_VorSpeichere
        AddHandler Closing, AddressOf J_frmMain_Closing
        AddHandler Resize, AddressOf J_frmMain_Resize
    End Sub

    ''' <summary>
    ''' Disposing the designer container releases every component registered in it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' This releases the container only on an explicit dispose (disposing = True) and only if
        ' one was created, so a form whose designer added no components is still safe to dispose.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base dispose runs on every path, after the container, so the base form is torn down
        ' last.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class bind to these controls' events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblSignal As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pnlCANdb As System.Windows.Forms.Panel
    ''' <summary>
    ''' Both grids use ADCANdb.datagrid_custom rather than the plain WinForms DataGrid.
    ''' </summary>
    Friend WithEvents dgCANdb As ADCANdb.datagrid_custom
    Friend WithEvents dgSelection As ADCANdb.datagrid_custom
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents pnlAuswahl As System.Windows.Forms.Panel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSetupLaden As System.Windows.Forms.MenuItem
    Friend WithEvents mnuErstellen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDatei As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCANdbLaden As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCANdbUpdaten As System.Windows.Forms.MenuItem
    Friend WithEvents mnuProgrammende As System.Windows.Forms.MenuItem
    Friend WithEvents mnuADwinSystem As System.Windows.Forms.MenuItem
    Friend WithEvents tmrUpdate As System.Windows.Forms.Timer
    Friend WithEvents mnuAnsicht As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCANdb As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAuswahl As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnline As System.Windows.Forms.MenuItem
    Friend WithEvents tmrOnline As System.Windows.Forms.Timer
    Friend WithEvents mnuGruppe As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlleAktivieren As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlleDeaktivieren As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlleFloat As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAlleInteger As System.Windows.Forms.MenuItem
    Friend WithEvents J_lblSetupPfadMerker As JKomponente.J_Label
    Friend WithEvents J_lblCANdbPfadMerker As JKomponente.J_Label
    Friend WithEvents J_lblIncludePfadMerker As JKomponente.J_Label
    Friend WithEvents J_InfoBox As JKomponente.J_InfoBox
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHEX As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDEC As System.Windows.Forms.MenuItem
    Friend WithEvents J_lblFormatmerker As JKomponente.J_Label
    Friend WithEvents mnuEinstellungen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOnlinemodus As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
#End Region

    ''' <summary>
    ''' This object is created with the form, so it is never Nothing, unlike the two DataSets below,
    ''' which stay Nothing until assigned.
    ''' </summary>
    Public myZielFile As New Zielfile
    Public myDataSet As DataSet
    Public mySelection As DataSet
    Public strEinzug As String = ""
    Public strInitEinzug As String = ""
    Public strAnfangspfad As String

    ''' <summary>
    ''' The string passed to each constructor becomes the table's TableName. A DataSet lookup or a
    ''' DataGridTableStyle.MappingName must match that exact text.
    ''' </summary>
    Public tCANdb As New DataTable("CANdb")
    Public tUnit As New DataTable("Unit")
    Public tMessage As New DataTable("Message")
    Public tSignal As New DataTable("Signal")
    Public tSelection As New DataTable("Selection")

    ''' <summary>
    ''' Each style is created empty; a style affects a grid only once it has a MappingName and is
    ''' added to that grid's TableStyles.
    ''' </summary>
    Public tsCANdb As New DataGridTableStyle
    Public tsUnit As New DataGridTableStyle
    Public tsMessage As New DataGridTableStyle
    Public tsSignal As New DataGridTableStyle
    Public tsSelection As New DataGridTableStyle
    Public aktCANdbindex As Integer
    Public aktUnitindex As Integer
    Public aktMessageindex As Integer
    Public myHitTest As DataGrid.HitTestInfo

    ''' <summary>
    ''' These three ids start at -1 rather than 0, so their initial value differs from any
    ''' non-negative id.
    ''' </summary>
    Public CANdbId As Integer = -1
    Public UnitId As Integer = -1
    Public MessageId As Integer = -1
    Public blnHandNavigation As Boolean
    Public blnUpdateSelectionmerker As Boolean
    ''' <summary>
    ''' intOldRow starts at row 0, the first row, and the row-changed flag starts cleared.
    ''' </summary>
    Public blnRowChangednmerker As Boolean = False
    Public intOldRow As Integer = 0
    Public intSignalreihe As Integer
    Public intMessagereihe As Integer
    Public intUnitreihe As Integer
    Public strMessagename As String
    Public strSignalname As String
    Public strPhysicalUnit As String
    Public strRueckgabe As String
    ''' <summary>
    ''' The leading spaces are part of the stored text, so wherever these strings are shown they
    ''' appear indented.
    ''' </summary>
    Private strOnline As String = "      bus monitor started"
    Private strSetupDatei As String = "        Setupdatei: init.set"
    Private _HilfeFile_D As String = ""
End Class
