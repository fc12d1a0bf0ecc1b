Imports System.Windows.Forms

Public Class datagrid_custom
    Inherits DataGrid

    Public Sub New()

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

End Class
