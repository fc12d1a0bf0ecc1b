''' <summary>
''' Global state shared by all forms.
''' </summary>
Public Module Variablen

    ' überprüft die Object-Box
    Public hit As DataGrid.HitTestInfo


    ' Teilstrings für den Sourcecode
    Public strmodulecan_noHeader As String = "module,can_no,"
    ''' <summary>
    ''' Each Header and Rumpf pair holds the same text now, but they are separate variables, so
    ''' changing one leaves the other as it is.
    ''' </summary>
    Public strmodulecan_noRumpf As String = "module,can_no,"
    Public strSendMsgboxHeader As String = "send_msgbox"
    Public strTrennungmoduleMessageHeader As String = ","
    Public strTrennungmoduleMessageRumpf As String = ","
    Public strSendMsgboxRumpf As String = "send_msgbox"
    Public strReceiveMsgboxHeader As String = "receive_msgbox"
    Public strReceiveMsgboxRumpf As String = "receive_msgbox"
    Public strTrennungSendReceive As String = ","
    Public strTransmit As String = "TRANSMIT"

    ' aktive Messageboxen
    Public intAktMessagebox As Integer = 0
    ' aktive Messages
    Public intAktMessage As Integer = 0

    ' boolsche Variable um zu Überprüfen ob der Beta-Nummerkreis noch aktiv ist
    Public blnLicenseOK As Boolean = False

End Module
