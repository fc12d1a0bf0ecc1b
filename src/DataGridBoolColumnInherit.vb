''' <summary>
''' The check-box column of the CANdb grid (AddColumn).
''' </summary>
Public Class DataGridBoolColumnInherit
    Inherits DataGridBoolColumn

End Class
