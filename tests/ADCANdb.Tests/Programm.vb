Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports ADCANdb.main

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program as main.vb starts it, on a UI thread of its own, behind the licence dialog, which
''' this side closes with OK. The forms are module main's; every test of a run shares them.
''' </summary>
Public NotInheritable Class Programm

    Private Shared mThread As Thread
    Private Shared ReadOnly mBereit As New ManualResetEvent(False)

    ''' <summary>The texts of the message boxes answered since the last Tue.</summary>
    Public Shared ReadOnly Meldungen As New List(Of String)

    ''' <summary>The folder of the program, of init.set and of the help files.</summary>
    Public Shared ReadOnly Property Ordner As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    ''' <summary>Starts the program once, from no init.set.</summary>
    Public Shared Sub Starte()
        SyncLock mBereit
            If mThread IsNot Nothing Then Return
            File.Delete(Path.Combine(Ordner, "init.set"))
            mThread = New Thread(AddressOf Lauf)
            mThread.SetApartmentState(ApartmentState.STA)
            mThread.IsBackground = True
            mThread.Start()
            If Not mBereit.WaitOne(60000) Then Throw New TimeoutException("The main window did not open.")
        End SyncLock
    End Sub

    Private Shared Sub Lauf()
        SchliesseLizenzdialog()
        AddHandler frmMain.Shown, Sub() mBereit.Set()
        ' as Sub Main does
        frmMain.HilfeFile_D = CurDir() & "\ADcandb_ger.pdf"
        frmMain.Hilfedatei = "ADcandb_eng"
        frmMain.ShowDialog()
    End Sub

    ''' <summary>Closes the next licence dialog with OK, the way the tests begin behind it.</summary>
    Public Shared Sub SchliesseLizenzdialog()
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In New ArrayList(Application.OpenForms)
                                     If TypeOf frm Is frmLicenceKey Then
                                         tmr.Stop()
                                         frm.DialogResult = DialogResult.OK
                                     End If
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>Reads a value on the UI thread.</summary>
    Public Shared Function Lies(Of T)(ByVal wert As Func(Of T)) As T
        Starte()
        Return CType(frmMain.Invoke(wert), T)
    End Function

    ''' <summary>
    ''' Runs aktion on the UI thread. Each modal window that it opens goes, in turn, to the next
    ''' answer; a window with no answer left is cancelled and fails the test.
    ''' </summary>
    Public Shared Sub Tue(ByVal aktion As Action, ByVal ParamArray antworten() As Action(Of Form))
        Starte()
        Dim offen As New Queue(Of Action(Of Form))(antworten)
        Dim unerwartet As New List(Of String)
        Meldungen.Clear()
        frmMain.Invoke(Sub()
                           Dim gesehen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
                           Dim tmr As New System.Windows.Forms.Timer With {.Interval = 50}
                           AddHandler tmr.Tick, Sub()
                                                    For Each frm As Form In New ArrayList(Application.OpenForms)
                                                        If gesehen.Contains(frm) OrElse Not frm.Modal OrElse Not frm.Visible Then Continue For
                                                        gesehen.Add(frm)
                                                        Dim feld As FieldInfo = frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                                        If feld IsNot Nothing Then Meldungen.Add(CStr(feld.GetValue(frm)))
                                                        If offen.Count = 0 Then
                                                            unerwartet.Add(frm.Text & ": " & If(feld Is Nothing, "", CStr(feld.GetValue(frm))))
                                                            frm.DialogResult = DialogResult.Cancel
                                                        Else
                                                            ' posted, so that the timer goes on while the answer opens a dialog
                                                            Dim antwort As Action(Of Form) = offen.Dequeue()
                                                            Dim fenster As Form = frm
                                                            frm.BeginInvoke(Sub()
                                                                                Try
                                                                                    antwort(fenster)
                                                                                Catch ex As Exception
                                                                                    unerwartet.Add(ex.ToString)
                                                                                    fenster.DialogResult = DialogResult.Cancel
                                                                                End Try
                                                                            End Sub)
                                                        End If
                                                    Next
                                                End Sub
                           tmr.Start()
                           Try
                               aktion()
                           Finally
                               tmr.Dispose()
                           End Try
                       End Sub)
        Assert.Empty(unerwartet)
        Assert.Empty(offen)
    End Sub

    Public Shared ReadOnly Ja As Action(Of Form) = Sub(frm) frm.DialogResult = DialogResult.Yes
    Public Shared ReadOnly Nein As Action(Of Form) = Sub(frm) frm.DialogResult = DialogResult.No
    Public Shared ReadOnly OK As Action(Of Form) = Sub(frm) frm.DialogResult = DialogResult.OK
    Public Shared ReadOnly Abbrechen As Action(Of Form) = Sub(frm) frm.DialogResult = DialogResult.Cancel

    ''' <summary>Types strDatei into a file dialog's file-name box (its plain combo box that takes typing) and
    ''' presses its Open or Save button.</summary>
    Public Shared Function Datei(ByVal strDatei As String) As Action(Of Form)
        Return Sub(frm)
                   Dim kinder As List(Of Control) = Alle(frm)
                   Dim feld As ComboBox = kinder.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                   feld.Text = strDatei
                   kinder.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open" OrElse b.Text.Replace("&", "") = "Save").PerformClick()
               End Sub
    End Function

    Public Shared Function Alle(ByVal behaelter As Control) As List(Of Control)
        Dim liste As New List(Of Control)
        For Each c As Control In behaelter.Controls
            liste.Add(c)
            liste.AddRange(Alle(c))
        Next
        Return liste
    End Function

    ''' <summary>A data file of the tests, by its name.</summary>
    Public Shared Function Daten(ByVal strName As String) As String
        Return Path.Combine(Ordner, "Daten", strName)
    End Function

    ''' <summary>A new empty folder for the files of one test.</summary>
    Public Shared Function NeuerOrdner() As String
        Dim strOrdner As String = Path.Combine(Path.GetTempPath, "ADCANdb." & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strOrdner)
        Return strOrdner
    End Function

    ''' <summary>Drills into a row of the CANdb grid as a click on its link does: the MouseDown's hit
    ''' test on that row, then the navigation.</summary>
    Public Shared Sub Oeffne(ByVal intZeile As Integer, ByVal strRelation As String)
        Dim rechteck As Rectangle = frmMain.dgCANdb.GetCellBounds(intZeile, 1)
        frmMain.myHitTest = frmMain.dgCANdb.HitTest(rechteck.X + 2, rechteck.Y + 2)
        frmMain.dgCANdb.NavigateTo(intZeile, strRelation)
    End Sub

    ''' <summary>Clicks a J_Form's OK or Cancel button.</summary>
    Public Shared Sub Knopf(ByVal frm As Form, ByVal strName As String)
        DirectCast(frm.Controls(strName), Button).PerformClick()
    End Sub

    ''' <summary>File > New, answered Yes: no CANdb is loaded.</summary>
    Public Shared Sub Neu()
        Tue(Sub() frmMain.mnuNew.PerformClick(), Ja)
    End Sub

    ''' <summary>File > New, then Motor.dbc loaded as File > Open CANdb does it.</summary>
    Public Shared Sub NeuMitMotor()
        Neu()
        Tue(Sub() frmMain.ladeCANdb(False, Daten("Motor.dbc"), False))
    End Sub

    ''' <summary>Clicks a cell of a grid as the mouse does: down, click, up.</summary>
    Public Shared Sub Klicke(ByVal grid As DataGrid, ByVal intZeile As Integer, ByVal intSpalte As Integer)
        Dim zelle As Rectangle = grid.GetCellBounds(intZeile, intSpalte)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, zelle.X + zelle.Width \ 2, zelle.Y + zelle.Height \ 2, 0)
        Melde(grid, "OnMouseDown", e)
        Melde(grid, "OnClick", e)
        Melde(grid, "OnMouseUp", e)
    End Sub

    ''' <summary>The mouse leaves the grid.</summary>
    Public Shared Sub Verlasse(ByVal grid As DataGrid)
        Melde(grid, "OnMouseLeave", EventArgs.Empty)
    End Sub

    Public Shared Sub Melde(ByVal steuerelement As Control, ByVal strMethode As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(strMethode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(steuerelement, {e})
    End Sub

    ''' <summary>The rows of a table that the filter selects.</summary>
    Public Shared Function Zeilen(ByVal tabelle As DataTable, ByVal strFilter As String) As DataRow()
        Return Lies(Function() tabelle.Select(strFilter))
    End Function

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal strName As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XInternAtom(ByVal display As IntPtr, ByVal strName As String, ByVal blnNurVorhandene As Boolean) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XChangeProperty(ByVal display As IntPtr, ByVal fenster As IntPtr, ByVal eigenschaft As IntPtr, ByVal typ As IntPtr, ByVal intFormat As Integer, ByVal intModus As Integer, ByRef wert As IntPtr, ByVal intAnzahl As Integer) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XDeleteProperty(ByVal display As IntPtr, ByVal fenster As IntPtr, ByVal eigenschaft As IntPtr) As Integer
    End Function
    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    ''' <summary>Names frm the active window on the root window (_NET_ACTIVE_WINDOW, of type WINDOW), as
    ''' a window manager does; Nothing names none. Xvfb runs no window manager.</summary>
    Public Shared Sub Aktiviere(ByVal frm As Form)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim atom As IntPtr = XInternAtom(display, "_NET_ACTIVE_WINDOW", False)
        If frm Is Nothing Then
            XDeleteProperty(display, XDefaultRootWindow(display), atom)
        Else
            XChangeProperty(display, XDefaultRootWindow(display), atom, New IntPtr(33), 32, 0, frm.Handle, 1)
        End If
        XCloseDisplay(display)
    End Sub

    ''' <summary>File > Open Setup of an empty setup file: every option at its standard value.</summary>
    Public Shared Sub Standardwerte()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Leer.set")
        File.WriteAllText(strDatei, "")
        Tue(Sub() frmMain.mnuSetupLaden.PerformClick(), Datei(strDatei))
    End Sub

End Class
