Imports System.Windows.Forms

''' <summary>
''' The grids of the main window. Mono's DataGrid (Linux) leaves undone three things that the
''' CANdb grid relies on: it shows no relation links in a table style that has its own columns, it
''' throws when it navigates into a table that has a table style (it lays out the new table before
''' it has made its rows), and it never raises Navigate. The members after PreProcessMessage do
''' them there; on .NET the fields are not found, and the grid's own Navigate is passed on.
''' </summary>
Public Class datagrid_custom
    Inherits DataGrid

    Private Shared ReadOnly fiBerechnung As Reflection.FieldInfo = GetType(DataGrid).GetField("in_calc_grid_areas", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    Private Shared ReadOnly fiRelationen As Reflection.FieldInfo = GetType(DataGridTableStyle).GetField("table_relations", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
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
            MyBase.NavigateTo(rowNumber, relationName)
        Finally
            Nachher(strVorher)
        End Try
    End Sub

    Public Shadows Sub NavigateBack()
        Dim strVorher As String = Vorher(False)
        Try
            MyBase.NavigateBack()
        Finally
            Nachher(strVorher)
        End Try
    End Sub

    ''' <summary>A click on a relation link navigates forward, and on the back button back.</summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim strVorher As String = Vorher(True)
        Try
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
        If Not blnGemeldet AndAlso DataMember <> strVorher Then
            RaiseEvent Navigate(Me, New NavigateEventArgs(DataMember.Length > strVorher.Length))
        End If
    End Sub

    ''' <summary>Gives the table style of the shown table its relation links.</summary>
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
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
