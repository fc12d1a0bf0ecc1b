''' <summary>
''' The check-box column of the CANdb grid (AddColumn). Only a click's change of the cell that the
''' grid is editing is written back when the grid commits: a value that the program set meanwhile
''' (a group command, Simulink's message check box) is kept, and a cell that was not edited is
''' left alone (Mono's column would write its unchecked start state into row 0).
''' </summary>
Public Class DataGridBoolColumnInherit
    Inherits DataGridBoolColumn

    Private intZeile As Integer = -1
    Private objWert As Object

    Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean)
        intZeile = rowNum
        objWert = GetColumnValueAtRow(source, rowNum)
        MyBase.Edit(source, rowNum, bounds, [readOnly], displayText, cellIsVisible)
    End Sub

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        If rowNum = intZeile AndAlso rowNum < dataSource.Count AndAlso Equals(GetColumnValueAtRow(dataSource, rowNum), objWert) Then
            Return MyBase.Commit(dataSource, rowNum)
        End If
        Abort(rowNum)
        Return True
    End Function

End Class
