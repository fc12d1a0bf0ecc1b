' Builds the documentation text for generated CAN instructions and handles the license and help
' menu entries of the main form. create_comments empties eight caller-supplied lists and refills
' each with a framed block of "'''" lines for one instruction kind (send, receive, timestamp,
' init, read, write, get, set). Each block is assembled from form fields holding the current
' message, signal, unit and return type, plus the selected ADwin system. A helper tells whole
' numbers from non-whole entries, and small field-only classes hold units, messages and signals
' read from source files.
Imports System.Reflection.Assembly
Imports System.Globalization
Imports System.Math


Partial Public Class J_frmMain
    Inherits JKomponente.J_Form

#Region "Create comment"
    ''' <summary>
    ''' Each list gets the same layout: an opening asterisk line, a description, a module line and a
    ''' can_no line only when the matching parameter name occurs in the header strings, any extra
    ''' parameter lines, and a closing asterisk line. For example, if strmodulecan_noHeader contains
    ''' "can_no" but not "module", each block lists only the can_no parameter. The message, signal,
    ''' unit and return-type texts come from form fields at call time, so those must be set before
    ''' calling.
    ''' </summary>
    Sub create_comments(ByRef arlKommentarSend As ArrayList, ByRef arlKommentarTimestamp As ArrayList, _
                            ByRef arlKommentarInit As ArrayList, ByRef arlKommentarRead As ArrayList, _
                            ByRef arlKommentarWrite As ArrayList, ByRef arlKommentarGet As ArrayList, _
                            ByRef arlKommentarSet As ArrayList, ByRef arlKommentarReceive As ArrayList)
        ' All eight lists are cleared first, so calling this again for another message replaces
        ' the earlier text instead of appending to it.
        arlKommentarSend.Clear()
        arlKommentarReceive.Clear()
        arlKommentarTimestamp.Clear()
        arlKommentarInit.Clear()
        arlKommentarRead.Clear()
        arlKommentarWrite.Clear()
        arlKommentarGet.Clear()
        arlKommentarSet.Clear()
        arlKommentarSend.Add("'******************************************************************************")
        arlKommentarSend.Add("''' Enable sending of the message " & strMessagename & " to the CAN bus as soon as possible.")
        ' InStr returns the 1-based position of the substring, or 0 when it is absent, so any
        ' occurrence anywhere in the header counts; a header like "module, can_no" passes both
        ' this test and the can_no test.
        If InStr(strmodulecan_noHeader, "module") <> 0 Then
            ' Only the exact combo text "ADwinPro II" gives the range 1..15; any other text,
            ' including an empty selection, gives 1..255. The same choice is repeated in every
            ' block below.
            If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                arlKommentarSend.Add("''' module: module address in the ADwinPro-System (1..15)")
            Else
                arlKommentarSend.Add("''' module: module address in the ADwinPro-System (1..255)")
            End If
        End If
        If InStr(strmodulecan_noHeader, "can_no") <> 0 Then
            arlKommentarSend.Add("''' can_no: number of the CAN channel (1..2)")
        End If
        ' Send and receive message-box parameters are tested against their own header strings,
        ' independently of module and can_no.
        If InStr(strSendMsgboxHeader, "send_msgbox") <> 0 Then
            arlKommentarSend.Add("''' send_msgbox: number of the message box sending the message " & strMessagename & " (1..14)")
        End If
        arlKommentarSend.Add("'''****************************************************************************")

        arlKommentarReceive.Add("'******************************************************************************")
        arlKommentarReceive.Add("''' Receiving the message " & strMessagename & " from the message box.")
        ' Lines beginning with "'''+" continue the preceding description rather than starting a
        ' new parameter entry.
        arlKommentarReceive.Add("'''+ result: -1 no new message in the message box")
        arlKommentarReceive.Add("'''+ result: >-1 Identifier of the new message")
        If InStr(strmodulecan_noHeader, "module") <> 0 Then
            If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                arlKommentarReceive.Add("''' module: module address in the ADwinPro-System (1..15)")
            Else
                arlKommentarReceive.Add("''' module: module address in the ADwinPro-System (1..255)")
            End If
        End If
        If InStr(strmodulecan_noHeader, "can_no") <> 0 Then
            arlKommentarReceive.Add("''' can_no: number of the CAN channel (1..2)")
        End If
        ' The receive block names boxes 1..15, while the send block names 1..14.
        If InStr(strReceiveMsgboxHeader, "receive_msgbox") <> 0 Then
            arlKommentarReceive.Add("''' receive_msgbox: number of the message box to receive (1..15) the message " & strMessagename)
        End If
        arlKommentarReceive.Add("'''****************************************************************************")

        arlKommentarTimestamp.Add("'******************************************************************************")
        arlKommentarTimestamp.Add("''' Return the timestamp of the most recently received message " & strMessagename & ".")
        arlKommentarTimestamp.Add("'''+ The timestamp refers to the system clock of the ADwin system.")
        If InStr(strmodulecan_noHeader, "module") <> 0 Then
            If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                arlKommentarTimestamp.Add("''' module: module address in the ADwinPro-System (1..15)")
            Else
                arlKommentarTimestamp.Add("''' module: module address in the ADwinPro-System (1..255)")
            End If
        End If
        If InStr(strmodulecan_noHeader, "can_no") <> 0 Then
            arlKommentarTimestamp.Add("''' can_no: number of the CAN channel (1..2)")
        End If
        arlKommentarTimestamp.Add("'''****************************************************************************")

        arlKommentarInit.Add("'******************************************************************************")
        arlKommentarInit.Add("''' Initialize the message box to send and/or receive the message " & strMessagename & ".")
        ' The doubled quotes produce literal quote marks in the output, so the line reads: Use
        ' only in program section "Init".
        arlKommentarInit.Add("'''+ Use only in program section ""Init""")
     
        If InStr(strmodulecan_noHeader, "module") <> 0 Then
            If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                arlKommentarInit.Add("''' module: module address in the ADwinPro system (1..15)")
            Else
                arlKommentarInit.Add("''' module: module address in the ADwinPro system (1..255)")
            End If
        End If
        If InStr(strmodulecan_noHeader, "can_no") <> 0 Then
            arlKommentarInit.Add("''' can_no: number of the CAN channel (1..2)")
        End If
        If InStr(strSendMsgboxHeader, "send_msgbox") <> 0 Then
            ' For init, each message-box parameter gets two lines: the meaning of 0 (box not
            ' enabled) and the valid box range.
            arlKommentarInit.Add("''' send_msgbox: 0: no message box is enabled for sending the message " & strMessagename)
            arlKommentarInit.Add("'''+1..14: number of the message box which will be enabled for sending the message " & strMessagename)
        End If
        If InStr(strReceiveMsgboxHeader, "receive_msgbox") <> 0 Then
            arlKommentarInit.Add("''' receive_msgbox: 0: no message box is enabled for receiving the message " & strMessagename)
            arlKommentarInit.Add("'''+1..15: number of the message box which will be enabled for receiving the message " & strMessagename)
        End If
        arlKommentarInit.Add("'''****************************************************************************")


        arlKommentarRead.Add("'******************************************************************************")
        arlKommentarRead.Add("''' Read the value of the signal " & strSignalname & ".")
        ' The read block reports the unit from strPhysicalUnit and the return type from
        ' strRueckgabe; empty fields leave "[]" or an empty type in the text.
        arlKommentarRead.Add("'''+ result: The instruction returns the signal value in [" & strPhysicalUnit & "] with the data type " & strRueckgabe & ".")

        If InStr(strmodulecan_noHeader, "module") <> 0 Then
            If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                arlKommentarRead.Add("''' module: module address in the ADwinPro-System (1..15)")
            Else
                arlKommentarRead.Add("''' module: module address in the ADwinPro-System (1..255)")
            End If
        End If
        If InStr(strmodulecan_noHeader, "can_no") <> 0 Then
            arlKommentarRead.Add("''' can_no: number of the CAN channel (1..2)")
        End If
        arlKommentarRead.Add("'''****************************************************************************")



        arlKommentarWrite.Add("'******************************************************************************")
        arlKommentarWrite.Add("'''Write the value of a signal " & strSignalname & " into the message " & strMessagename & ".")
        arlKommentarWrite.Add("'''+ Use Send_" & strSignalname & " to send the message (including the signal) to the CAN bus.")

        If InStr(strmodulecan_noHeader, "module") <> 0 Then
            If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                arlKommentarWrite.Add("''' module: module address in the ADwinPro-System (1..15)")
            Else
                arlKommentarWrite.Add("''' module: module address in the ADwinPro-System (1..255)")
            End If
        End If
        If InStr(strmodulecan_noHeader, "can_no") <> 0 Then
            arlKommentarWrite.Add("''' can_no: number of the CAN channel (1..2)")
        End If

        ' Added after the module and can_no lines, so the parameters are documented in the order
        ' module, can_no, value.
        arlKommentarWrite.Add("''' value: Value of the signal " & strSignalname & " given in [" & strPhysicalUnit & "]")
        arlKommentarWrite.Add("'''****************************************************************************")

        arlKommentarGet.Add("'******************************************************************************")
        arlKommentarGet.Add("'''Get the raw data From the message " & strMessagename & " and copy it to buffer[].")
        arlKommentarGet.Add("'''+ Data is copied only without any changes.")
        arlKommentarGet.Add("'''+ This instruction is intended to copy data from the Message " & strMessagename)
        arlKommentarGet.Add("'''+ to a different message or CAN Channel in combination with a 'set' instruction.")

        If InStr(strmodulecan_noHeader, "module") <> 0 Then
            If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                arlKommentarGet.Add("''' module: module address in the ADwinPro-System (1..15)")
            Else
                arlKommentarGet.Add("''' module: module address in the ADwinPro-System (1..255)")
            End If
        End If
        If InStr(strmodulecan_noHeader, "can_no") <> 0 Then
            arlKommentarGet.Add("''' can_no: number of the CAN channel (1..2)")
        End If
        ' Get and set both end with the same buffer description, including the minimum size of 8
        ' elements.
        arlKommentarGet.Add("''' buffer[]: buffer for the raw data of the message " & strMessagename & ".")
        arlKommentarGet.Add("'''+ The array must have a minimum size of 8 elements.")
        arlKommentarGet.Add("'''****************************************************************************")

        arlKommentarSet.Add("'******************************************************************************")
        arlKommentarSet.Add("'''Copy the raw data from buffer[] to the message " & strMessagename & ".")
        arlKommentarSet.Add("'''+ Data is copied only without any calculation.")
        arlKommentarSet.Add("'''+ This instruction is intended ot copy data from a different messagebox or CAN channel")
        arlKommentarSet.Add("'''+ to the message " & strMessagename & " in combination with a 'get' instruction.")
        If InStr(strmodulecan_noHeader, "module") <> 0 Then
            If main.frmADwin.jcmbADwinSystem.Text = "ADwinPro II" Then
                arlKommentarSet.Add("''' module: module address in the ADwinPro-System (1..15)")
            Else
                arlKommentarSet.Add("''' module: module address in the ADwinPro-System (1..255)")
            End If
        End If
        If InStr(strmodulecan_noHeader, "can_no") <> 0 Then
            arlKommentarSet.Add("''' can_no: number of the CAN channel (1..2)")
        End If
        arlKommentarSet.Add("''' buffer[]: buffer for the raw data of the message " & strMessagename & ".")
        arlKommentarSet.Add("'''+ The array must have a minimum size of 8 elements.")
        arlKommentarSet.Add("'''****************************************************************************")

    End Sub

#End Region

#Region "Help Forms"
    ''' <summary>
    ''' ShowDialog is modal, so the main form stays blocked until the license dialog is closed.
    ''' </summary>
    Private Sub mnuChangeLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeLicense.Click
        Dim frmInfo As New frmLicenceKey
        frmInfo.ShowDialog()
    End Sub


    Private Sub mnu_Help_F1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp_F1.Click
        ' Hands F1 to the form's key handling, so that the normal F1 help handling runs. SendKeys
        ' needs an active window, and Mono's SendKeys sends "{F1}" as the key P.
        ProcessCmdKey(New Message, Keys.F1)
    End Sub

    Private Sub mnu_Help_D(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp_D.Click

        ' Process.Start opens the file with the program the shell associates with its extension
        ' and throws if the file cannot be opened. Mono's Process.Start runs the file instead, so
        ' on Unix the file (with '/' for '\') goes to the desktop's opener, xdg-open.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            ' The path is wrapped in quotes so that a path containing spaces reaches xdg-open as a
            ' single argument.
            System.Diagnostics.Process.Start("xdg-open", """" & HilfeFile_D.Replace("\", "/") & """")
        Else
            System.Diagnostics.Process.Start(HilfeFile_D)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Returns True when at least one of the two entries fails to parse as a whole number and False
    ''' only when both parse, so True means a decimal number.
    ''' </summary>
    Function check_decimalnumber(ByVal number1 As String, ByVal number2 As String) As Boolean

        ' One variable receives both parse results; its value is overwritten and never read,
        ' because only the two Boolean results matter.
        Dim value As Double
        ' NumberStyles.Integer allows only surrounding white space and a leading sign, with no
        ' decimal or group separator. So "3.5", "3,5", "1,000", an empty string or Nothing all
        ' fail here.
        Dim wert1 As Boolean = Double.TryParse(number1, Globalization.NumberStyles.Integer, CultureInfo.CurrentCulture, value)
        Dim wert2 As Boolean = Double.TryParse(number2, Globalization.NumberStyles.Integer, CultureInfo.CurrentCulture, value)
        ' With "12" and "-7" both parse and the result is False. With "12" and "7.5" the second
        ' fails and the result is True.
        Return Not (wert1 And wert2)

    End Function


#Region "Source classen"

    ''' <summary>
    ''' Zielfile and Quellfile have the same shape: a file name and a unit list. The list is created
    ''' with each instance, so it is never Nothing after construction, while strFileName stays
    ''' Nothing until assigned.
    ''' </summary>
    Public Class Zielfile
        Public strFileName As String
        Public arlUnit As New ArrayList
    End Class

    Public Class Quellfile
        Public strFileName As String
        Public arlUnit As New ArrayList
    End Class

    ''' <summary>
    ''' One bus unit: its name, a comment, and its messages in arlMessage, which is untyped, so
    ''' callers cast its items when reading them.
    ''' </summary>
    Public Class QuellUnit
        Public BusUnitName As String
        Public arlMessage As New ArrayList
        Public strComment As String
    End Class

    ''' <summary>
    ''' One signal's layout and scaling data as public fields, with no validation, so the ranges and
    ''' consistency of these fields are up to whoever fills them.
    ''' </summary>
    Public Class QuellSignal
        Public SigName As String
        Public SBit As Integer
        Public bits As Integer
        Public Motorola As Byte
        Public Typ As Integer
        Public Factor As Double
        Public Offset As Double
        Public Unitstr As String
        Public SignalMinValue As Double
        Public SignalMaxValue As Double
        Public ModeDependent As Byte
        Public ModeValue As Integer

    End Class

    ''' <summary>
    ''' One message with its identifier, name, DLC, frame format and signals. SignalCount is a
    ''' separate field that the class never updates, so it matches arlSignals.Count only if the code
    ''' that fills the message keeps them in step.
    ''' </summary>
    Public Class QuellMessage
        Public strId As String
        Public VectorId As Integer
        Public MsgName As String
        Public DLC As Byte
        Public MessageFrameFormat As Long
        Public Comment As String
        Public SignalCount As Integer
        Public arlSignals As New ArrayList
        Public Unit As String

    End Class

#End Region


End Class
