' Stand-in for the device driver's ADwin.ADtools.DeviceComboBox: written from its callers in
' ADCANdb, not the original. Lists the stand-in's one device (ADwinSystem.StandInDevice), in hex.
Imports ADwin.Driver

Namespace ADwin.ADtools

    Public Class DeviceComboBox
        Inherits ComboBox

        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            Items.Add(Hex(ADwinSystem.StandInDevice))
        End Sub

        ''' <summary>The number of the chosen device; 0 when none is chosen.</summary>
        Public ReadOnly Property DeviceNumber As Integer
            Get
                If SelectedIndex < 0 Then Return 0
                Return Convert.ToInt32(CStr(SelectedItem), 16)
            End Get
        End Property

        ''' <summary>Chooses that device; False when it is not listed.</summary>
        Public Function SetDeviceNumber(ByVal number As Integer) As Boolean
            Dim intIndex As Integer = Items.IndexOf(Hex(number))
            If intIndex < 0 Then Return False
            SelectedIndex = intIndex
            Return True
        End Function

    End Class

End Namespace
