' Reads a CAN database text file into memory and builds a tree of bus units, their messages and
' each message's signals under the single Quellfile kept in Candbfiles(0). Lese_CANDb loads all
' lines into arlBuffer, counts the BO_ message lines, then walks them again from the top. Each BO_
' line goes to FuelleMessageFeld, and the SG_ lines directly after it go to FuelleSignalFeld.
' Nutzdaten is the shared line scanner: it finds a keyword from a start index, returns the text
' after the first space and advances that index, which for the main walk is the module-wide cursor
' aktuellePosition.
Option Explicit On

Module DateiLesen


    ''' <summary>
    ''' Values 2 and 3 are chosen from the digit on a SIG_VALTYPE_ line; 0 and 1 are chosen from the
    ''' sign character when no such line exists.
    ''' </summary>
    Public Enum DBCsignaltypes As Integer

        DST_Signed = 0
        DST_Unsigned = 1
        DST_Float = 2
        DST_Double = 3

    End Enum

    ''' <summary>
    ''' Cleared and refilled with one Quellfile on each read, so the parsers always use index 0.
    ''' </summary>
    Public Candbfiles As New ArrayList
    ''' <summary>
    ''' Shared line cursor into arlBuffer; Nutzdaten moves it past each line it returns.
    ''' </summary>
    Public aktuellePosition As Long = 0

    ''' <summary>
    ''' Holds every line of the file being read; all parsing works on this list, not on the file.
    ''' </summary>
    Public arlBuffer As New ArrayList
    Public strDBCsignaltypes(3) As String

    Public Function Lese_CANDb(ByVal filename As String, ByRef DatenStruktur As ArrayList) As Long
        Dim myreader As IO.StreamReader
        Dim message As J_frmMain.QuellMessage
        Dim Counter As Long
        Dim strMessageZeile As String
        Dim strSignalZeile As String
        Dim Quelfile As J_frmMain.Quellfile
        Dim Messageanzahl As Long

        aktuellePosition = 0

        ' aktuelle Datei einlesen
        myreader = New IO.StreamReader(filename, System.Text.Encoding.Default)
        Quelfile = New J_frmMain.Quellfile
        arlBuffer.Clear()
        Candbfiles.Clear()
        Candbfiles.Add(Quelfile)


        ' Datei in Buffer Array einlesen 
        Do While myreader.Peek > -1
            arlBuffer.Add(myreader.ReadLine)
        Loop
        myreader.Close()

        Candbfiles(0).strFileName = filename
        Candbfiles(0).arlUnit = New ArrayList


        ' Counting scans the whole buffer and leaves aktuellePosition at its end, so the cursor is
        ' reset before the second pass.
        Messageanzahl = GetNumberOfMessages()
        aktuellePosition = 0

        For Counter = 0 To Messageanzahl - 1


            strMessageZeile = Nutzdaten("BO_ ", aktuellePosition)
            ' Lines starting with this literal are skipped. Decrementing Counter keeps them from
            ' using up an iteration, which matches GetNumberOfMessages leaving them out of the
            ' count.
            If Mid(strMessageZeile, 1, 10) = "3221225472" Then
                Counter -= 1
            Else


                message = FuelleMessageFeld(strMessageZeile)
                ' With singleline set only the line at the cursor is read, so signals are taken
                ' from consecutive lines. The loop ends at the first line whose text after its
                ' first space is empty, such as a blank line.
                strSignalZeile = Nutzdaten("SG_ ", aktuellePosition, True)
                Do While strSignalZeile <> ""
                    FuelleSignalFeld(strSignalZeile, message)
                    strSignalZeile = Nutzdaten("SG_ ", aktuellePosition, True)
                Loop
            End If
        Next

    End Function

    Private Function GetNumberOfMessages() As Long

        Dim Zaehler As Long
        Dim strZeile As String

        Zaehler = 0
        strZeile = Nutzdaten("BO_ ", aktuellePosition)
        ' Counting stops at the first empty result, which also comes from a BO_ line with nothing
        ' after the keyword or from a match past column 2.
        Do While (strZeile <> "")

            If Not (Mid(strZeile, 1, 10) = "3221225472") Then
                Zaehler += 1
            End If
            strZeile = Nutzdaten("BO_ ", aktuellePosition)
        Loop

        GetNumberOfMessages = Zaehler
    End Function

    Private Sub FuelleSignalFeld(ByVal Zeile As String, ByVal message As J_frmMain.QuellMessage)
        Dim SignalVariable As J_frmMain.QuellSignal

        SignalVariable = New J_frmMain.QuellSignal
        message.arlSignals.Add(SignalVariable)

        ' Given the text "Speed : 8|16@1+ (0.01,0) [0|655.35] "km/h" ECU", this yields name Speed,
        ' SBit 8, bits 16, byte-order digit 1 and a '+' meaning unsigned, then factor 0.01, offset
        ' 0, range 0 to 655.35 and unit km/h.
        SignalVariable.SigName = Mid(Zeile, 1, InStr(Zeile, " ") - 1)
        Zeile = Mid(Zeile, InStr(Zeile, ":") + 1)
        Zeile = Mid(Zeile, InStr(Zeile, " ") + 1)
        SignalVariable.SBit = CInt(Mid(Zeile, 1, InStr(Zeile, "|") - 1))
        Zeile = Mid(Zeile, InStr(Zeile, "|") + 1)
        SignalVariable.bits = CInt(Mid(Zeile, 1, InStr(Zeile, "@") - 1))
        Zeile = Mid(Zeile, InStr(Zeile, "@") + 1)
        SignalVariable.Motorola = CByte(Mid(Zeile, 1, 1))
        Zeile = Mid(Zeile, 2)
        Dim Signed As Boolean
        If Mid(Zeile, 1, 1) = "-" Then Signed = True
        If Mid(Zeile, 1, 1) = "+" Then Signed = False
        Zeile = Mid(Zeile, 2)


        ' Datentyp erkennen
        Dim strId As String
        Dim zwischenspeicher As String
        ' This uses its own start index, so the search does not move aktuellePosition. A missing
        ' SIG_VALTYPE_ line leaves the type to the +/- sign. The space after the name keeps
        ' "Speed" from matching the line of "SpeedFL".
        Dim i As Long = 1
        strId = "SIG_VALTYPE_ " & message.strId & " " & SignalVariable.SigName & " "

        ' The returned text has the form "<id> <name> : <digit>;", so the character two places
        ' past the colon is the type digit.
        zwischenspeicher = Nutzdaten(strId, i)
        If InStr(zwischenspeicher, ":") <> 0 Then
            zwischenspeicher = Mid(zwischenspeicher, InStr(zwischenspeicher, ":") + 2, 1)
        End If
        If (zwischenspeicher = "" And Signed) Then SignalVariable.Typ = DBCsignaltypes.DST_Signed
        If (zwischenspeicher = "" And Not Signed) Then SignalVariable.Typ = DBCsignaltypes.DST_Unsigned
        ' Any other digit leaves Typ unassigned here.
        If zwischenspeicher = "1" Then SignalVariable.Typ = DBCsignaltypes.DST_Float
        If zwischenspeicher = "2" Then SignalVariable.Typ = DBCsignaltypes.DST_Double



        Zeile = Mid(Zeile, InStr(Zeile, "(") + 1)
        SignalVariable.Factor = dblParser(Mid(Zeile, 1, InStr(Zeile, ",") - 1))
        Zeile = Mid(Zeile, InStr(Zeile, ",") + 1)
        SignalVariable.Offset = dblParser(Mid(Zeile, 1, InStr(Zeile, ")") - 1))
        Zeile = Mid(Zeile, InStr(Zeile, "[") + 1)
        SignalVariable.SignalMinValue = dblParser(Mid(Zeile, 1, InStr(Zeile, "|") - 1))
        Zeile = Mid(Zeile, InStr(Zeile, "|") + 1)
        SignalVariable.SignalMaxValue = dblParser(Mid(Zeile, 1, InStr(Zeile, "]") - 1))
        Zeile = Mid(Zeile, InStr(Zeile, Chr(34)) + 1)
        SignalVariable.Unitstr = Mid(Zeile, 1, InStr(Zeile, Chr(34)) - 1)



    End Sub

    Private Function FuelleMessageFeld(ByVal Zeile As String) As J_frmMain.QuellMessage
        ' Kopfdaten der Messages einlesen
        Dim message As J_frmMain.QuellMessage
        Dim tmpMessage As J_frmMain.QuellMessage
        Dim bolFound As Boolean
        Dim lngTemp As Long
        Dim Unit As J_frmMain.QuellUnit

        message = New J_frmMain.QuellMessage
        bolFound = True
        tmpMessage = Nothing
        ' Zeile arrives as "<id> <name>: <dlc> <node>". The id text is kept unchanged in strId for
        ' the SIG_VALTYPE_ lookup.
        message.strId = Mid(Zeile, 1, InStr(Zeile, " ") - 1)
        lngTemp = CLng(Mid(Zeile, 1, InStr(Zeile, " ") - 1))
        ' Bit 31 marks an extended frame. For example, 2147484672 gives MessageFrameFormat 1 and,
        ' once the bit is masked off, VectorId 1024.
        If (lngTemp And &H80000000L) = 2147483648 Then
            message.MessageFrameFormat = 1
        Else
            message.MessageFrameFormat = 0
        End If
        lngTemp = lngTemp And &H7FFFFFFF
        message.VectorId = CInt(lngTemp)
        Zeile = Mid(Zeile, InStr(Zeile, " ") + 1)
        ' The name ends at the colon, so it must have no space before it; the following cut after
        ' the first space then drops "<name>:".
        message.MsgName = Mid(Zeile, 1, InStr(Zeile, ":") - 1)
        Zeile = Mid(Zeile, InStr(Zeile, " ") + 1)
        message.DLC = CByte(Mid(Zeile, 1, InStr(Zeile, " ") - 1))
        Zeile = Mid(Zeile, InStr(Zeile, " ") + 1)
        message.Unit = Mid(Zeile, 1)

        message.arlSignals = New ArrayList

        lngTemp = 0


        ' Messages are grouped by sending node. The first unit with a matching BusUnitName
        ' receives the message, and clearing bolFound stops the search.
        If Candbfiles(0).arlUnit.Count > 0 Then
            While (bolFound And (Candbfiles(0).arlUnit.Count > lngTemp))

                If message.Unit = (CType(Candbfiles(0).arlUnit.Item(lngTemp), J_frmMain.QuellUnit).BusUnitName) Then

                    CType(Candbfiles(0).arlUnit.Item(lngTemp), J_frmMain.QuellUnit).arlMessage.Add(message)
                    ' The last entry of that unit is the message just added, so tmpMessage refers
                    ' to it.
                    tmpMessage = CType(CType(Candbfiles(0).arlUnit.Item(lngTemp), J_frmMain.QuellUnit).arlMessage.Item(CType(Candbfiles(0).arlUnit.Item(lngTemp), J_frmMain.QuellUnit).arlMessage.Count - 1), J_frmMain.QuellMessage)
                    bolFound = False
                End If
                lngTemp += 1
            End While

        End If

        ' After a full unsuccessful search, lngTemp equals the old unit count, which is the index
        ' the new unit gets. For example, it is 0 for the first message.
        If bolFound = True Then

            Unit = New J_frmMain.QuellUnit
            Unit.BusUnitName = message.Unit
            Unit.arlMessage.Add(message)

            Candbfiles(0).arlUnit.Add(Unit)
            tmpMessage = CType(CType(Candbfiles(0).arlUnit.Item(lngTemp), J_frmMain.QuellUnit).arlMessage.Item(CType(Candbfiles(0).arlUnit.Item(lngTemp), J_frmMain.QuellUnit).arlMessage.Count - 1), J_frmMain.QuellMessage)
        End If

        FuelleMessageFeld = tmpMessage
    End Function

    Private Function Nutzdaten(ByVal Bezeichnung As String, ByRef StartLinie As Long, Optional ByVal singleline As Boolean = False) As String

        Dim zaehler As Long
        Dim lngLeerzeichen As Long
        Dim strTemp As String

        zaehler = 0
        Nutzdaten = ""
        strTemp = ""
        ' zur Bezeichnung springen
        While (arlBuffer.Count > StartLinie) And (zaehler = 0)
            zaehler = InStr(CStr(arlBuffer.Item(CInt(StartLinie))), Bezeichnung)
            ' In single-line mode only the line at StartLinie is used, and its text is returned
            ' whether or not it contains Bezeichnung.
            If singleline = True Then
                Exit While
            End If
            If zaehler = 0 Then
                StartLinie += 1
            End If
            If (arlBuffer.Count <= StartLinie) Or (zaehler > 2) Then
                GoTo NutzdatenEND
            End If
        End While
        ' Past the last line the text is empty, as at a blank line.
        If arlBuffer.Count <= StartLinie Then GoTo NutzdatenEND

        ' Searching from position 2 skips a leading space, so for " SG_ Speed : ..." the cut comes
        ' after SG_ and the result is "Speed : ...".
        lngLeerzeichen = InStr(2, CStr(arlBuffer.Item(CInt(StartLinie))), " ")
        strTemp = Mid(CStr(arlBuffer.Item(CInt(StartLinie))), CInt(lngLeerzeichen + 1))
        strTemp = strTemp.Trim

        StartLinie += 1
NutzdatenEND:
        Nutzdaten = strTemp
    End Function

End Module
