' Holds the program's shared constants. These are the names of the supported system types, the
' column types of a grid, and the text that opens and closes procedures (SUB or FUNCTION headers
' with their ENDSUB or ENDFUNCTION ends). It also holds the separator used in variable names and
' numeric limits such as message box counts, clock rates and column positions. Every member is a
' compile-time constant, so its value is built into each place that uses it.
Option Strict Off
Option Explicit On

Friend Module Konstanten

    '---------------------------------------------------------------------------------------
    ' Systemtypen
    '---------------------------------------------------------------------------------------
    Public Const strADwinProIAktiv As String = "ADwinPro"
    Public Const strADwinProIIAktiv As String = "ADwinPro II"
    Public Const strADwinGoldIAktiv As String = "ADwinGold"
    Public Const strADwinGoldIIAktiv As String = "ADwinGold II"
    Public Const strADwinLightaktiv As String = "ADwinLight"
    Public Const strSimulink As String = "Simulink"
    '---------------------------------------------------------------------------------------
    ' Modul, Message, Signal + CANdb
    '---------------------------------------------------------------------------------------
    Public Enum Spaltentyp
        ''' <summary>
        ''' Values start at 1, so a Spaltentyp of zero matches no named member.
        ''' </summary>
        _Boolean = 1
        _Integer = 2
        _String = 3
        _Single = 4
    End Enum

    Public Const strReceive As String = "Receive"
    Public Const strUnit As String = "Unit"
    Public Const strMessage As String = "Message"
    Public Const strSignal As String = "Signal"
    Public Const strCANdb As String = "CANdb"
    Public Const strFloat As String = "Float"

    ' Funktions- und Prozedurnamen
    ' Prozeduren Modul
    Public Const strPrefixSchreiben As String = "SUB Write"
    ''' <summary>
    ''' Unlike the other prefixes, this one has no SUB or FUNCTION keyword in front of the name; its
    ''' end marker below is ENDFUNCTION.
    ''' </summary>
    Public Const strPrefixLesen As String = "Read"
    Public Const strPrefixSenden As String = "SUB Send"
    Public Const strPrefixReceive As String = "FUNCTION Receive"
    Public Const strPrefixInit As String = "SUB Init"
    Public Const strPrefixGet As String = "SUB Get"
    Public Const strPrefixSet As String = "SUB Set"
    Public Const strTimestamp As String = "Read_Timestamp"
    ''' <summary>
    ''' The same name as strTimestamp with the FUNCTION keyword in front.
    ''' </summary>
    Public Const strPrefixTimestamp As String = "FUNCTION Read_Timestamp"

    ' Ende-Besteimmungen
    Public Const strEndeSenden As String = "ENDSUB"
    ''' <summary>
    ''' Where a prefix with the same suffix exists above, the ends follow its keyword: prefixes
    ''' starting with SUB close with ENDSUB, and those starting with FUNCTION close with
    ''' ENDFUNCTION.
    ''' </summary>
    Public Const strEndeReceive As String = "ENDFUNCTION"
    Public Const strEndeSchreiben As String = "ENDSUB"
    Public Const strEndeLesen As String = "ENDFUNCTION"
    Public Const strEndeInit As String = "ENDSUB"
    Public Const strEndeGet As String = "ENDSUB"
    Public Const strEndeSet As String = "ENDSUB"
    Public Const strEndeOnline As String = "ENDSUB"
    Public Const strEndeInitOnline As String = "ENDSUB"

    '---------------------------------------------------------------------------------------
    ' Trennungen
    '---------------------------------------------------------------------------------------
    ' Trennung Variablenname
    Public Const strTrennung As String = "_"


    '---------------------------------------------------------------------------------------
    ' Numerische Konstanten
    '---------------------------------------------------------------------------------------

    ' Anzahl maximal möglicher Messageboxen auf dem Prozessor (=Anzahl breiter Spalten)
    Public Const intAktMessageboxMax As Integer = 15
    Public Const intMsgBufferSize As Integer = 2
    Public Const intMinMsgSize As Integer = 46
    Public Const intT9ProzessorTakt As Integer = 40000000
    Public Const intT11ProzessorTakt As Integer = 300000000
    ''' <summary>
    ''' These clock values are held as Integer; 1000000000 stays below Integer.MaxValue
    ''' (2147483647), so a value above that limit would not fit this type.
    ''' </summary>
    Public Const intT12ProzessorTakt As Integer = 1000000000


    ' CAN-Bus
    Public Const intByteProMessage As Integer = 12

    ' Georginertes DataGrid
    Public Const intAktivColumn As Integer = 0
    ''' <summary>
    ''' Zero-based column indexes, so they refer to the first column and the tenth column.
    ''' </summary>
    Public Const intFloatColumn As Integer = 9

End Module
