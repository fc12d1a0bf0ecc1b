Imports System.Windows.Forms

''' <summary>
''' The grids of the main window. Mono's DataGrid (Linux) leaves undone what the CANdb grid relies
''' on: it shows no relation links in a table style that has its own columns, it navigates into the
''' current row instead of the row it is told, it throws when it navigates into a table that has a
''' table style (it lays out the new table before it has made its rows), it never raises Navigate,
''' its list managers throw when a row above a navigated level changes, it paints parent rows that
''' were deleted, it repaints a changed row only while it is edited, at the top level its
''' NavigateBack ends no edit, and a click in the row header throws the edit away. The members after
''' PreProcessMessage do them there; on .NET the fields are not found, and the grid's own Navigate is
''' passed on.
''' </summary>
Public Class datagrid_custom
    Inherits DataGrid

    Private Shared ReadOnly fiBerechnung As Reflection.FieldInfo = GetType(DataGrid).GetField("in_calc_grid_areas", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    Private Shared ReadOnly fiRelationen As Reflection.FieldInfo = GetType(DataGridTableStyle).GetField("table_relations", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    Private Shared ReadOnly typVerwandt As Type = GetType(CurrencyManager).Assembly.GetType("System.Windows.Forms.RelatedCurrencyManager")
    Private Shared ReadOnly fiEltern As Reflection.FieldInfo = If(typVerwandt Is Nothing, Nothing, typVerwandt.GetField("parent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance))
    Private Shared ReadOnly fiStapel As Reflection.FieldInfo = GetType(DataGrid).GetField("data_source_stack", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    Private Shared ReadOnly miEditEnde As Reflection.MethodInfo = GetType(DataGrid).GetMethod("EndEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, Type.EmptyTypes, Nothing)
    Private ReadOnly gesichert As New HashSet(Of BindingManagerBase)
    Private blnGemeldet As Boolean

    Public Shadows Event Navigate As NavigateEventHandler

    Public Sub New()
        AddHandler MyBase.Navigate, AddressOf BasisNavigate
    End Sub

    Public Overrides Function PreProcessMessage(ByRef msg As Message) As Boolean

        ' The key code sits in the low 16 bits of WParam.
        Dim keyCode As Keys = CType(msg.WParam.ToInt32() And 65535, Keys)

        ' pre process DELETE key
        If DataMember <> "CANdb" AndAlso msg.Msg = 256 And keyCode = Keys.Delete Then
            Return True
        End If

        Return MyBase.PreProcessMessage(msg)

    End Function

    Private Sub BasisNavigate(ByVal sender As Object, ByVal ne As NavigateEventArgs)
        blnGemeldet = True
        RaiseEvent Navigate(Me, ne)
    End Sub

    Public Shadows Sub NavigateTo(ByVal rowNumber As Integer, ByVal relationName As String)
        Dim strVorher As String = Vorher(True)
        Try
            Zeile(rowNumber)
            MyBase.NavigateTo(rowNumber, relationName)
        Finally
            Nachher(strVorher)
        End Try
    End Sub

    Public Shadows Sub NavigateBack()
        Dim strVorher As String = Vorher(False)
        Try
            ' .NET's NavigateBack ends the current cell's edit first; Mono's returns at the top level without it.
            If fiStapel IsNot Nothing AndAlso CType(fiStapel.GetValue(Me), Stack).Count = 0 Then miEditEnde.Invoke(Me, Nothing)
            MyBase.NavigateBack()
        Finally
            Nachher(strVorher)
        End Try
    End Sub

    ''' <summary>A click on a relation link (in an expanded row) navigates forward into that row, and
    ''' on the back button back; one in the row header ends the current cell's edit first.</summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim strVorher As String = Vorher(True)
        Try
            Dim treffer As HitTestInfo = HitTest(e.X, e.Y)
            If treffer.Type = HitTestType.Cell AndAlso treffer.Row >= 0 AndAlso treffer.Row < ListManager.Count AndAlso IsExpanded(treffer.Row) Then
                Zeile(treffer.Row)
            End If
            ' .NET's grid ends the edit there; Mono's throws it away.
            If fiStapel IsNot Nothing AndAlso treffer.Type = HitTestType.RowHeader Then miEditEnde.Invoke(Me, Nothing)
            MyBase.OnMouseDown(e)
        Finally
            Nachher(strVorher)
        End Try
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        Dim strVorher As String = Vorher(False)
        Try
            MyBase.OnMouseUp(e)
        Finally
            Nachher(strVorher)
        End Try
    End Sub

    ''' <summary>Makes a row current; Mono navigates into the current row, whatever row it is told.</summary>
    Private Sub Zeile(ByVal intZeile As Integer)
        If ListManager IsNot Nothing AndAlso intZeile < ListManager.Count Then ListManager.Position = intZeile
    End Sub

    ''' <summary>Holds Mono's layout back while the grid may navigate forward (it has no rows then).</summary>
    Private Function Vorher(ByVal blnLayoutAufhalten As Boolean) As String
        blnGemeldet = False
        If fiBerechnung IsNot Nothing AndAlso blnLayoutAufhalten Then fiBerechnung.SetValue(Me, True)
        Return DataMember
    End Function

    ''' <summary>Lays out the grid, and raises Navigate when the table changed and the grid did not.</summary>
    Private Sub Nachher(ByVal strVorher As String)
        If fiBerechnung IsNot Nothing AndAlso CBool(fiBerechnung.GetValue(Me)) Then
            fiBerechnung.SetValue(Me, False)
            PerformLayout()
        End If
        Sichere()
        If Not blnGemeldet AndAlso DataMember <> strVorher Then
            RaiseEvent Navigate(Me, New NavigateEventArgs(DataMember.Length > strVorher.Length))
        End If
    End Sub

    ''' <summary>
    ''' Mono's list manager of a child table re-reads its parent's current row while the parent is
    ''' being re-filled (another row above was chosen) and has none yet, and throws. Its handler is
    ''' wrapped so that it waits for the parent's row, which follows at once.
    ''' </summary>
    Private Sub Sichere()
        If fiEltern Is Nothing OrElse DataSource Is Nothing Then Exit Sub
        Dim strMember As String = ""
        For Each strTeil As String In DataMember.Split("."c)
            strMember = If(strMember = "", strTeil, strMember & "." & strTeil)
            If Not BindingContext.Contains(DataSource, strMember) Then Continue For
            Dim manager As BindingManagerBase = BindingContext(DataSource, strMember)
            If Not typVerwandt.IsInstanceOfType(manager) OrElse Not gesichert.Add(manager) Then Continue For
            Dim eltern As BindingManagerBase = CType(fiEltern.GetValue(manager), BindingManagerBase)
            Dim original As EventHandler = CType([Delegate].CreateDelegate(GetType(EventHandler), manager, "parent_PositionChanged"), EventHandler)
            RemoveHandler eltern.PositionChanged, original
            AddHandler eltern.PositionChanged, Sub(sender As Object, e As EventArgs)
                                                   If eltern.Position >= 0 Then original(sender, e)
                                               End Sub
        Next
    End Sub

    ''' <summary>Mono's list manager passes a changed value of a row on to the grid only while the row
    ''' is edited; the grid repaints on every changed row of its list, as .NET's does (the bus
    ''' monitor's values).</summary>
    Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
        MyBase.OnDataSourceChanged(e)
        If ListManager Is Nothing Then Exit Sub
        RemoveHandler ListManager.ListChanged, AddressOf ListeGeaendert
        AddHandler ListManager.ListChanged, AddressOf ListeGeaendert
    End Sub

    Private Sub ListeGeaendert(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        If e.ListChangedType = System.ComponentModel.ListChangedType.ItemChanged Then Invalidate()
    End Sub

    ''' <summary>Whether a row above the shown level (a parent row on Mono's stack) was deleted.</summary>
    Private Function ElternGeloescht() As Boolean
        Return fiStapel IsNot Nothing AndAlso CType(fiStapel.GetValue(Me), Stack).Cast(Of Object).Any(Function(eltern) (CType(eltern.GetType.GetField("view").GetValue(eltern), Data.DataRowView).Row.RowState And (Data.DataRowState.Detached Or Data.DataRowState.Deleted)) <> 0)
    End Function

    ''' <summary>Gives the table style of the shown table its relation links. Mono paints the parent
    ''' rows from their rows and throws, and the window stops, when one of them was deleted (Open
    ''' Setup, Update from CANdb): the grid first goes back above the deleted rows, and reads the list
    ''' that it shows there again (Mono's list still holds the deleted row).</summary>
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        If ElternGeloescht() Then
            Do
                NavigateBack()
            Loop While ElternGeloescht()
            If typVerwandt.IsInstanceOfType(ListManager) Then CType([Delegate].CreateDelegate(GetType(EventHandler), ListManager, "parent_PositionChanged"), EventHandler)(Me, EventArgs.Empty)
        End If
        If fiRelationen IsNot Nothing AndAlso ListManager IsNot Nothing Then
            Dim style As DataGridTableStyle = TableStyles(CType(ListManager.List, System.ComponentModel.ITypedList).GetListName(Nothing))
            If style IsNot Nothing AndAlso CType(fiRelationen.GetValue(style), ArrayList).Count = 0 Then
                For Each eigenschaft As System.ComponentModel.PropertyDescriptor In ListManager.GetItemProperties
                    If GetType(System.ComponentModel.IBindingList).IsAssignableFrom(eigenschaft.PropertyType) Then
                        CType(fiRelationen.GetValue(style), ArrayList).Add(eigenschaft.Name)
                    End If
                Next
                If CType(fiRelationen.GetValue(style), ArrayList).Count > 0 Then PerformLayout()
            End If
        End If
        MyBase.OnPaint(pe)
    End Sub

End Class
