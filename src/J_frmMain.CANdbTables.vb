' Keeps a four-level CAN database model of CANdb files, units, messages and signals in related
' DataTables, shows it in a drill-down grid, and derives a flat table of selected signals for code
' generation. ladeCANdb reads a file and walks its units, messages and signals in nesting order.
' AddMessage and AddSignal either update the row with the same name under the current parent or
' insert a new one, and leave the current index for the next level. MnuCANdbUpdaten reuses this
' with the Vorhanden flags to drop rows no longer found in the files. The grid handlers share
' CANdbId, UnitId, MessageId and the last hit test: MouseDown must run before Navigate, and
' AnsichtRekonstruieren replays the saved ids while navigation events are suppressed.
Option Strict On
Option Explicit On 

Imports JKomponente.Funktionen
Imports JKomponente.Konstanten
Imports System.IO
Imports System.Data

Partial Public Class J_frmMain

    Inherits JKomponente.J_Form

#Region " Vom Designer verwaltete Variablen "

#End Region

#Region "Member"

#End Region

    ''' <summary>
    ''' Merges one message into tMessage. It looks up the row with the same name under the given
    ''' unit, or under aktUnitindex when the unit is -1, and updates that row or inserts a new one.
    ''' Either way it leaves aktMessageindex on that row's MessageId, which AddSignal uses as the
    ''' default parent, so signals must be added right after their message.
    ''' </summary>
    Private Sub AddMessage(ByVal strMessageName As String, ByVal intDLC As Integer, ByVal strId As String, ByVal ID_Length As String, ByVal extendet As Boolean, Optional ByVal blnMessageAktiv As Boolean = False, Optional ByVal intMessageUnit As Integer = -1, Optional ByVal intMessageId As Integer = -1, Optional ByVal blnKonsistent As Boolean = False)
        Dim myDrMessage() As DataRow
        ' Single quotes in the name are doubled for the DataTable filter syntax, so a name like
        ' Door'L becomes 'Door''L' in the expression.
        myDrMessage = tMessage.Select("MessageUnit = " & If(intMessageUnit <> -1, intMessageUnit, aktUnitindex).ToString & " AND MessageName = '" & Replace(strMessageName, "'", "''") & "'")
        ' On an update only the bus-derived fields change; MessageAktiv and Konsistent keep their
        ' values, so the user's selection survives a reload. MessageVorhanden is set so the sweep
        ' in MnuCANdbUpdaten keeps the row.
        If myDrMessage.Length = 1 Then
            aktMessageindex = CInt(myDrMessage(0).Item("MessageId"))
            myDrMessage(0).Item("DLC") = intDLC
            myDrMessage(0).Item("Id") = strId
            myDrMessage(0).Item("MessageVorhanden") = True
            myDrMessage(0).Item("ID_Length") = ID_Length
            myDrMessage(0).Item("Extendet") = extendet
            Exit Sub
        ElseIf myDrMessage.Length > 1 Then
            MsgBox("The CANdb is corrupt.", , "Error")
        End If

        Dim myRowMessage As DataRow
        myRowMessage = tMessage.NewRow()
        ' Without an explicit id, MessageId keeps whatever value the table supplies for new rows;
        ' the value is read back into aktMessageindex after the row is added.
        If intMessageId <> -1 Then
            myRowMessage("MessageId") = intMessageId
        End If
        If intMessageUnit <> -1 Then
            myRowMessage("MessageUnit") = intMessageUnit
        Else
            myRowMessage("MessageUnit") = aktUnitindex
        End If

        myRowMessage("Messagename") = strMessageName
        myRowMessage("MessageAktiv") = blnMessageAktiv
        myRowMessage("DLC") = intDLC
        myRowMessage("Id") = strId
        myRowMessage("Konsistent") = blnKonsistent
        myRowMessage("MessageVorhanden") = True
        myRowMessage("ID_Length") = ID_Length
        myRowMessage("Extendet") = extendet
        tMessage.Rows.Add(myRowMessage)
        aktMessageindex = CInt(myRowMessage("MessageId"))

    End Sub

    ''' <summary>
    ''' Signal-level counterpart of AddMessage. It matches by name within the given message, or
    ''' within aktMessageindex when the message is -1, then updates the row found or inserts one.
    ''' intTyp indexes strDBCsignaltypes, so it must be a valid index into that array. A Nothing
    ''' unit string is stored as empty text.
    ''' </summary>
    Private Sub AddSignal(ByVal strSignalName As String, ByVal intStartBit As Integer, ByVal intLaenge As Integer, ByVal blninternFormat As Boolean, ByVal intTyp As Integer, ByVal dblFaktor As Double, ByVal dblOffset As Double, ByVal strEinheit As String, ByVal blnModeanhaengig As Boolean, ByVal intMode As Integer, Optional ByVal blnSignalAktiv As Boolean = False, Optional ByVal intSignalMessage As Integer = -1, Optional ByVal intSignalId As Integer = -1, Optional ByVal blnFloat As Boolean = False)

        Dim myDrSignal() As DataRow
        If intSignalMessage <> -1 Then
            myDrSignal = tSignal.Select("SignalMessage = " & intSignalMessage.ToString & " AND SignalName = '" & Replace(strSignalName, "'", "''") & "'")
        Else
            myDrSignal = tSignal.Select("SignalMessage = " & aktMessageindex.ToString & " AND SignalName = '" & Replace(strSignalName, "'", "''") & "'")
        End If

        If myDrSignal.Length > 1 Then
            MsgBox("The CANdb is corrupt.", , "Error")
        End If

        ' The update path leaves SignalAktiv, Float and the copied Message, Unit and CANdb names
        ' untouched, which keeps the user's selection across reloads.
        If myDrSignal.Length = 1 Then
            myDrSignal(0).Item("StartBit") = intStartBit
            myDrSignal(0).Item("Length") = intLaenge
            ' True is stored as "Motorola" and False as "Intel"; internFormat keeps the raw flag
            ' next to the readable text.
            If blninternFormat Then
                myDrSignal(0).Item("Format") = "Motorola"
            Else
                myDrSignal(0).Item("Format") = "Intel"
            End If
            myDrSignal(0).Item("internFormat") = blninternFormat
            myDrSignal(0).Item("Typ") = strDBCsignaltypes(intTyp)
            myDrSignal(0).Item("internTyp") = intTyp
            myDrSignal(0).Item("Multiplier") = dblFaktor
            myDrSignal(0).Item("Offset") = dblOffset
            If strEinheit Is Nothing Then
                myDrSignal(0).Item("Physical unit") = ""
            Else
                myDrSignal(0).Item("Physical unit") = strEinheit
            End If
            myDrSignal(0).Item("ModeAnhaengig") = blnModeanhaengig
            myDrSignal(0).Item("Mode") = intMode
            myDrSignal(0).Item("SignalVorhanden") = True
            Exit Sub
        End If

        Dim myRowSignal As DataRow
        myRowSignal = tSignal.NewRow()
        If intSignalId <> -1 Then
            myRowSignal("SignalId") = intSignalId
        End If
        If intSignalMessage <> -1 Then
            myRowSignal("SignalMessage") = intSignalMessage
        Else
            myRowSignal("SignalMessage") = aktMessageindex
        End If

        myRowSignal("Signalname") = strSignalName
        myRowSignal("SignalAktiv") = blnSignalAktiv
        myRowSignal("StartBit") = intStartBit
        myRowSignal("Length") = intLaenge
        If blninternFormat Then
            myRowSignal("Format") = "Motorola"
        Else
            myRowSignal("Format") = "Intel"
        End If
        myRowSignal("internFormat") = blninternFormat
        myRowSignal("Typ") = strDBCsignaltypes(intTyp)
        myRowSignal("internTyp") = intTyp
        myRowSignal("Multiplier") = dblFaktor
        myRowSignal("Offset") = dblOffset
        If strEinheit Is Nothing Then
            myRowSignal("Physical unit") = ""
        Else
            myRowSignal("Physical unit") = strEinheit
        End If
        myRowSignal("ModeAnhaengig") = blnModeanhaengig
        myRowSignal("Mode") = intMode
        ' The parent names are looked up through the MessageToSignal, UnitToMessage and
        ' CANdbToUnit relations, starting from the SignalMessage value set above. The message, its
        ' unit and its CANdb rows must therefore already exist, because a missing parent makes
        ' GetParentRow return Nothing and the indexing fails.
        myRowSignal("Message") = myRowSignal.GetParentRow("MessageToSignal")("MessageName")
        myRowSignal("Unit") = myRowSignal.GetParentRow("MessageToSignal").GetParentRow("UnitToMessage")("Unitname")
        myRowSignal("CANdb") = myRowSignal.GetParentRow("MessageToSignal").GetParentRow("UnitToMessage").GetParentRow("CANdbToUnit")("CANdbName")
        myRowSignal("Float") = blnFloat
        myRowSignal("SignalVorhanden") = True
        tSignal.Rows.Add(myRowSignal)

    End Sub
    ''' <summary>
    ''' Rebuilds tSelection from scratch as a flat copy of every signal that is active at all four
    ''' levels: its own SignalAktiv, its message, its unit and its CANdb. A signal under an inactive
    ''' message is left out even if its own flag is set.
    ''' </summary>
    Private Sub UpdateSelection()

        ' Layout is suspended while rows are cleared and re-added, so the selection grid does not
        ' relayout for each row.
        dgSelection.SuspendLayout()

        If tSelection.Rows.Count > 0 Then tSelection.Rows.Clear()

        Dim myRowSignal As DataRow
        Dim myRowSelection As DataRow

        For Each myRowSignal In tSignal.Rows
            If CBool(myRowSignal("SignalAktiv")) _
                AndAlso CBool(myRowSignal.GetParentRow("MessageToSignal")("MessageAktiv")) _
                AndAlso CBool(myRowSignal.GetParentRow("MessageToSignal").GetParentRow("UnitToMessage")("UnitAktiv")) _
                AndAlso CBool(myRowSignal.GetParentRow("MessageToSignal").GetParentRow("UnitToMessage").GetParentRow("CANdbToUnit")("CANdbAktiv")) Then
                myRowSelection = tSelection.NewRow()
                myRowSelection("SignalId") = myRowSignal.Item("SignalId")
                myRowSelection("Signalname") = myRowSignal.Item("Signalname")
                myRowSelection("SignalAktiv") = myRowSignal.Item("SignalAktiv")
                myRowSelection("StartBit") = myRowSignal.Item("StartBit")
                myRowSelection("Length") = myRowSignal.Item("Length")
                myRowSelection("Format") = myRowSignal.Item("Format")
                myRowSelection("internFormat") = myRowSignal.Item("internFormat")
                myRowSelection("Typ") = myRowSignal.Item("Typ")
                myRowSelection("internTyp") = myRowSignal.Item("internTyp")
                myRowSelection("Multiplier") = myRowSignal.Item("Multiplier")
                myRowSelection("Offset") = myRowSignal.Item("Offset")
                myRowSelection("Physical unit") = myRowSignal.Item("Physical unit")
                myRowSelection("ModeAnhaengig") = myRowSignal.Item("ModeAnhaengig")
                myRowSelection("Mode") = myRowSignal.Item("Mode")
                myRowSelection("SignalVorhanden") = myRowSignal.Item("SignalVorhanden")
                myRowSelection("Message") = myRowSignal.Item("Message")
                myRowSelection("Unit") = myRowSignal.Item("Unit")
                myRowSelection("CANdb") = myRowSignal.Item("CANdb")
                myRowSelection("Float") = myRowSignal.Item("Float")
                tSelection.Rows.Add(myRowSelection)
            End If
        Next

        dgSelection.ResumeLayout()

        ' Code generation is offered only when at least one signal made it into the selection.
        If tSelection.Rows.Count = 0 Then
            mnuErstellen.Enabled = False
        Else
            mnuErstellen.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Adds one typed column to tTable and, when visible, a matching grid column style to sStyle.
    ''' Hidden columns still exist in the table and can carry data and relations; they only get no
    ''' style and so no grid column.
    ''' </summary>
    Private Sub AddColumn(ByVal tTable As DataTable, ByVal sStyle As DataGridTableStyle, ByVal strColName As String, ByVal blnRelation As Boolean, ByVal enumSpaltentyp As Spaltentyp, ByVal blnVisible As Boolean, ByVal intBreite As Integer, ByVal strHeadertext As String)

        Dim objDataColumn As DataColumn = Nothing

        Select Case enumSpaltentyp
            Case Konstanten.Spaltentyp._Boolean
                objDataColumn = New DataColumn(strColName, GetType(Boolean))
                objDataColumn.ReadOnly = False
                objDataColumn.DefaultValue = False
            Case Konstanten.Spaltentyp._Integer
                objDataColumn = New DataColumn(strColName, GetType(Integer))
                objDataColumn.ReadOnly = False
            Case Konstanten.Spaltentyp._Single
                objDataColumn = New DataColumn(strColName, GetType(Single))
                objDataColumn.ReadOnly = False
            Case Konstanten.Spaltentyp._String
                ' The constructor without a type gives a String column.
                objDataColumn = New DataColumn(strColName)
                objDataColumn.ReadOnly = False
        End Select

        ' For integer relation key columns the values are generated and kept unique, so rows added
        ' without an explicit value get a fresh, distinct number.
        If blnRelation And enumSpaltentyp = Konstanten.Spaltentyp._Integer Then
            'Set the column's AutoIncrement property to True.
            objDataColumn.AutoIncrement = True
            'Set the column's Unique property to True, 
            'so no two rows will have the same identity value
            'when using AutoIncrement.
            objDataColumn.Unique = True
        End If

        tTable.Columns.Add(objDataColumn)

        If Not blnVisible Then Exit Sub

        Select Case enumSpaltentyp
            Case Konstanten.Spaltentyp._Boolean
                ' A Boolean column headed "Float" with width 50 gets the standard
                ' DataGridBoolColumn; every other visible Boolean column uses
                ' DataGridBoolColumnInherit. Any column whose name contains "Aktiv" is headed
                ' "Selected" regardless of strHeadertext.
                If Not (strHeadertext = "Float" And intBreite = 50) Then
                    Dim colStyle As New DataGridBoolColumnInherit()
                    colStyle.MappingName = strColName
                    If InStr(strColName, "Aktiv") <> 0 Then
                        colStyle.HeaderText = "Selected"
                    Else
                        colStyle.HeaderText = strHeadertext
                    End If
                    colStyle.Width = intBreite
                    colStyle.AllowNull = False
                    colStyle.ReadOnly = False
                    sStyle.GridColumnStyles.Add(colStyle)
                Else
                    Dim colStyle As New DataGridBoolColumn()
                    colStyle.MappingName = strColName
                    If InStr(strColName, "Aktiv") <> 0 Then
                        colStyle.HeaderText = "Selected"
                    Else
                        colStyle.HeaderText = strHeadertext
                    End If
                    colStyle.Width = intBreite
                    colStyle.AllowNull = False
                    colStyle.ReadOnly = False
                    sStyle.GridColumnStyles.Add(colStyle)
                End If
            Case Konstanten.Spaltentyp._Integer
                ' Numeric and text columns are display-only in the grid. The first HeaderText
                ' assignment is overwritten by strHeadertext a few lines further on.
                Dim colStyle As New DataGridTextBoxColumn()
                colStyle.MappingName = strColName
                colStyle.HeaderText = strColName
                colStyle.Width = intBreite
                colStyle.ReadOnly = True
                colStyle.HeaderText = strHeadertext
                sStyle.GridColumnStyles.Add(colStyle)
            Case Konstanten.Spaltentyp._Single
                Dim colStyle As New DataGridTextBoxColumn()
                colStyle.MappingName = strColName
                colStyle.HeaderText = strColName
                colStyle.Width = intBreite
                colStyle.ReadOnly = True
                colStyle.HeaderText = strHeadertext
                sStyle.GridColumnStyles.Add(colStyle)
            Case Konstanten.Spaltentyp._String
                Dim colStyle As New DataGridTextBoxColumn()
                colStyle.MappingName = strColName
                colStyle.HeaderText = strColName
                colStyle.Width = intBreite
                colStyle.ReadOnly = True
                colStyle.HeaderText = strHeadertext
                sStyle.GridColumnStyles.Add(colStyle)
        End Select

    End Sub

    ''' <summary>
    ''' The four indentation helpers grow or shrink a tab prefix by one level. Mid from position 2
    ''' drops the first character, and on an empty prefix it returns an empty string, so an extra
    ''' decrement does not throw.
    ''' </summary>
    Private Sub incEinzug()
        strEinzug += vbTab
    End Sub

    Private Sub decEinzug()
        strEinzug = Mid(strEinzug, 2)
    End Sub

    Private Sub incInitEinzug()
        strInitEinzug += vbTab
    End Sub

    Private Sub decInitEinzug()
        strInitEinzug = Mid(strInitEinzug, 2)
    End Sub

    ''' <summary>
    ''' Reads one CANdb file into the tables and refreshes both views. It returns False when the
    ''' dialog is cancelled, through the function's default value, or when a chosen file is missing;
    ''' otherwise it returns True. Only the first entry of Candbfiles is merged.
    ''' </summary>
    Public Function ladeCANdb(ByVal showdialog As Boolean, Optional ByVal strfile As String = "", Optional ByVal blnLinking As Boolean = False) As Boolean

        Dim intReturn As Integer = 1
        Dim j As Long
        Dim k As Long
        Dim l As Long

        Dim intReader As Integer = 0

        Dim myQuelle As Quellfile = New Quellfile
        Dim myQuelleUnit As QuellUnit = New QuellUnit
        'Open CANdb
        If showdialog Then
            If OpenFileDialog.ShowDialog <> DialogResult.OK Then Exit Function
            strfile = OpenFileDialog.FileName
            J_lblCANdbPfadMerker.Text = strfile
        End If

        myZielFile.strFileName = ""
        myZielFile.arlUnit.Clear()
        ' The existence check applies only when the dialog is used; a path passed in without it
        ' goes straight to Lese_CANDb.
        If Not (System.IO.File.Exists(strfile)) AndAlso showdialog Then
            MsgBox("The file " & strfile & " does not exist. The process will be stopped.", , "Dateifehler")
            Return False
        End If

        intReturn = CInt(Lese_CANDb(strfile, Candbfiles))

        ' The loops call AddCANdb, AddUnit, AddMessage and AddSignal in nesting order. AddMessage
        ' and AddSignal are passed -1 as parent id, so each attaches to the current unit or
        ' message left by the call before it. Reordering these calls would file messages and
        ' signals under the wrong parent.
        AddCANdb(CType(Candbfiles.Item(0), Quellfile).strFileName, -1, blnLinking, False)

        For j = 0 To (CType(Candbfiles.Item(0), Quellfile).arlUnit.Count - 1)

            AddUnit(CType(CType(Candbfiles.Item(0), Quellfile).arlUnit.Item(CInt(j)), QuellUnit).BusUnitName, False, -1, -1)

            For k = 0 To CType(CType(Candbfiles.Item(0), Quellfile).arlUnit.Item(CInt(j)), QuellUnit).arlMessage.Count - 1

                Dim myMessage As QuellMessage
                Dim strextendet As String
                Dim blnextendet As Boolean
                myMessage = CType(CType(CType(Candbfiles.Item(0), Quellfile).arlUnit.Item(CInt(j)), QuellUnit).arlMessage.Item(CInt(k)), QuellMessage)
                ' Bit 31 of strID marks an extended frame. For strID 2147484160 (&H80000200) the
                ' And yields &H80000000, so the message is tagged "29 bit"; for 512 it yields 0,
                ' so it is tagged "11 bit". The Id column receives VectorId, not strID.
                If (CLng(myMessage.strID) And &H80000000L) = &H80000000L Then
                    strextendet = "29 bit"
                    blnextendet = True
                Else
                    strextendet = "11 bit"
                    blnextendet = False
                End If
                AddMessage(myMessage.MsgName, myMessage.DLC, CStr(myMessage.VectorId), strextendet, blnextendet, False, -1, -1, False)

                For l = 0 To CType(CType(CType(Candbfiles.Item(0), Quellfile).arlUnit.Item(CInt(j)), QuellUnit).arlMessage.Item(CInt(k)), QuellMessage).arlSignals.Count - 1
                    Dim mysignal As QuellSignal
                    mysignal = CType(CType(CType(CType(Candbfiles.Item(0), Quellfile).arlUnit.Item(CInt(j)), QuellUnit).arlMessage.Item(CInt(k)), QuellMessage).arlSignals.Item(CInt(l)), QuellSignal)
                    ' The format flag passed is Not Motorola. A source value of 0 therefore
                    ' arrives as True and is stored as "Motorola", and a non-zero value is stored
                    ' as "Intel".
                    AddSignal(mysignal.SigName, mysignal.SBit, mysignal.bits, Not CBool(mysignal.Motorola), mysignal.Typ, mysignal.Factor, mysignal.Offset, mysignal.Unitstr, CBool(mysignal.ModeDependent), mysignal.ModeValue, False, -1, -1, False)
                Next
            Next
        Next


        ' The grid is returned to the previously open level before the selection table is rebuilt
        ' from the merged rows.
        AnsichtRekonstruieren()

        UpdateSelection()

        Return True

    End Function
    ''' <summary>
    ''' Returns the drill-down grid to the CANdb, unit and message that CANdbId, UnitId and
    ''' MessageId point at. blnHandNavigation makes DataGrid_Navigate ignore these programmatic
    ''' moves, so the saved ids are not overwritten or reset on the way.
    ''' </summary>
    Private Sub AnsichtRekonstruieren()

        blnHandNavigation = True
        ' Three steps back are enough to leave the deepest level, the signal list, which lies
        ' three relations below the top CANdb list.
        dgCANdb.NavigateBack()
        dgCANdb.NavigateBack()
        dgCANdb.NavigateBack()
        Dim intZeile As Integer = 0

        Dim myRowCANdb As DataRow
        Dim myRowUnit As DataRow
        Dim myRowMessage As DataRow

        If Not (CANdbId = -1) Then
            For Each myRowCANdb In tCANdb.Rows
                ' intZeile is the position of the row among the enumerated rows and is passed to
                ' NavigateTo as the grid row. If the matching CANdb is the third row, the grid
                ' opens the units of row 2. This relies on the grid listing rows in the same order
                ' as the table.
                If CType(myRowCANdb("CANdbId"), Integer) = CANdbId Then
                    dgCANdb.NavigateTo(intZeile, "CANdbToUnit")
                End If
                intZeile += 1
            Next
        End If

        intZeile = 0
        If Not (UnitId = -1) Then
            ' At the unit level the position is counted only among the units of the current CANdb,
            ' which matches the child list the grid shows after the previous step. The message
            ' level counts the same way among the current unit's messages.
            For Each myRowUnit In tUnit.Select("UnitCANdb = " & CANdbId.ToString)
                If CType(myRowUnit("UnitId"), Integer) = UnitId Then
                    dgCANdb.NavigateTo(intZeile, "UnitToMessage")
                End If
                intZeile += 1
            Next
        End If

        intZeile = 0
        If Not (MessageId = -1) Then
            For Each myRowMessage In tMessage.Select("MessageUnit = " & UnitId.ToString)
                If CType(myRowMessage("MessageId"), Integer) = MessageId Then
                    dgCANdb.NavigateTo(intZeile, "MessageToSignal")
                End If
                intZeile += 1
            Next
        End If

        blnHandNavigation = False

    End Sub

    ''' <summary>
    ''' Keeps CANdbId, UnitId and MessageId in step with user navigation. Moving forward records the
    ''' id of the row opened; moving back resets the id of the level left to -1, so
    ''' AnsichtRekonstruieren stops there.
    ''' </summary>
    Private Sub DataGrid_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgCANdb.Navigate
        If blnHandNavigation Then Exit Sub

        ' Forward navigation takes the row from the hit test of the last MouseDown, so that
        ' handler must run before the grid navigates. The unit and message ids come from the row
        ' navigated from, the current row of its level (the hit row counts within that level).
        If ne.Forward Then
            If dgCANdb.DataMember = "CANdb.CANdbToUnit" Then
                ' At the top level the hit row number equals the index into tCANdb.Rows.
                ' intUnitreihe, intMessagereihe and intSignalreihe keep the clicked row for each
                ' level.
                CANdbId = CType(tCANdb.Rows(myHitTest.Row)("CANdbId"), Integer)
                intUnitreihe = myHitTest.Row
            End If

            If dgCANdb.DataMember = "CANdb.CANdbToUnit.UnitToMessage" Then
                UnitId = CType(CType(dgCANdb.BindingContext(myDataSet, "CANdb.CANdbToUnit").Current, DataRowView)("UnitId"), Integer)
                intMessagereihe = myHitTest.Row
            End If

            If dgCANdb.DataMember = "CANdb.CANdbToUnit.UnitToMessage.MessageToSignal" Then
                MessageId = CType(CType(dgCANdb.BindingContext(myDataSet, "CANdb.CANdbToUnit.UnitToMessage").Current, DataRowView)("MessageId"), Integer)
                intSignalreihe = myHitTest.Row
            End If
        Else
            ' DataMember already names the level returned to. Returning to "CANdb" means the unit
            ' list was left and CANdbId no longer applies; the next two checks handle the unit and
            ' message lists the same way.
            If dgCANdb.DataMember = "CANdb" Then
                CANdbId = -1
            End If
            If dgCANdb.DataMember = "CANdb.CANdbToUnit" Then
                UnitId = -1
            End If
            If dgCANdb.DataMember = "CANdb.CANdbToUnit.UnitToMessage" Then
                MessageId = -1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores the hit test for DataGrid_Navigate and marks clicks on the Aktiv or Float column.
    ''' blnUpdateSelectionmerker is set for any such click, and blnRowChangednmerker only when the
    ''' row differs from the previous such click, which intOldRow tracks.
    ''' </summary>
    Private Sub DataGrid_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgCANdb.MouseDown
        myHitTest = dgCANdb.HitTest(e.X, e.Y)

        If myHitTest.Column = intAktivColumn Or myHitTest.Column = intFloatColumn Then
            blnUpdateSelectionmerker = True
            If Not (intOldRow = myHitTest.Row) Then
                blnRowChangednmerker = True
            End If

            intOldRow = myHitTest.Row

        End If

        ' Reading column 0 of the hit row throws when the row is not a valid data row; the
        ' exception is answered by sending an Up arrow keystroke.
        Try
            Dim strZellwert As String
            strZellwert = CStr(CType(sender, datagrid_custom).Item(myHitTest.Row, 0))
        Catch
            SendKeys.Send("{UP}")
        End Try
    End Sub

    ''' <summary>
    ''' In Simulink mode, signal selection is tied to message selection. After each click every
    ''' signal's SignalAktiv is overwritten with its message's MessageAktiv, which discards choices
    ''' made per signal.
    ''' </summary>
    Private Sub DataGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgCANdb.Click
        If (main.frmADwin.jcmbADwinSystem.Text = "Simulink") Then
            Dim myRowMessage As DataRow
            Dim myRowSignal As DataRow
            For Each myRowMessage In myDataSet.Tables("Message").Rows
                For Each myRowSignal In myRowMessage.GetChildRows("MessageToSignal")
                    myRowSignal.Item("SignalAktiv") = myRowMessage.Item("MessageAktiv")
                Next
            Next
        End If
    End Sub

    Private Sub dgSelection_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgSelection.MouseDown
        Try
            Dim strZellwert As String
            strZellwert = CStr(CType(sender, datagrid_custom).Item(myHitTest.Row, 0))
        Catch
            SendKeys.Send("{UP}")
        End Try

        ' Select followed by UnSelect on row 1 leaves that row unselected; any exception from
        ' either call is ignored.
        Try
            CType(sender, datagrid_custom).Select(1)
            CType(sender, datagrid_custom).UnSelect(1)
        Catch
        End Try

    End Sub

    Private Sub mnuSetupLaden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetupLaden.Click
        LadeEinstellungen("", True)
        J_lblSetupPfadMerker.Text = Setup.Dateiname
        ' Removes the previous setup suffix from the title before appending the new one, so the
        ' title holds a single suffix.
        Text = Replace(Text, strSetupDatei, "")
        ' The suffix is kept in strSetupDatei so the next load or save can strip exactly this text
        ' again.
        strSetupDatei = "        Setupdatei: " & Setup.Dateiname
        Text = Text & strSetupDatei
    End Sub

    Private Sub MnuSetupSpeichernAls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetupSpeichernAls.Click
        SpeichereEinstellungen("", True)
        J_lblSetupPfadMerker.Text = Setup.Dateiname
        Text = Replace(Text, strSetupDatei, "")
        strSetupDatei = "        Setupdatei: " & Setup.Dateiname
        Text = Text & strSetupDatei
    End Sub

    Private Sub MnuCANdbLaden_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCANdbLaden.Click

        ladeCANdb(True, "", False)

        ' When the HEX view is active it is reapplied after loading, so the new rows appear in the
        ' same number format.
        If mnuHEX.Checked Then
            HEX_DEC_Update()
        End If

    End Sub

    ''' <summary>
    ''' Refreshes every loaded CANdb from its file by mark and sweep. All Vorhanden flags are
    ''' cleared and each CANdb is reloaded by name; AddMessage and AddSignal set the flag again on
    ''' rows they match or add. Rows still unflagged are then deleted, while rows that are kept keep
    ''' their selection flags.
    ''' </summary>
    Private Sub MnuCANdbUpdaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCANdbUpdaten.Click

        Dim myRowCANdb As DataRow
        Dim myRowUnit As DataRow
        Dim myRowMessage As DataRow
        Dim myRowSignal As DataRow

        For Each myRowCANdb In myDataSet.Tables("CANdb").Rows
            myRowCANdb("CANdbVorhanden") = False

            For Each myRowUnit In myRowCANdb.GetChildRows("CANdbToUnit")
                myRowUnit("UnitVorhanden") = False

                For Each myRowMessage In myRowUnit.GetChildRows("UnitToMessage")
                    myRowMessage("MessageVorhanden") = False

                    For Each myRowSignal In myRowMessage.GetChildRows("MessageToSignal")
                        myRowSignal("SignalVorhanden") = False
                    Next
                Next
            Next
        Next

        AnsichtRekonstruieren()

        For Each myRowCANdb In myDataSet.Tables("CANdb").Rows
            ' A False result stops the update before the sweep, so no row is deleted and the
            ' cleared flags stay cleared.
            If Not ladeCANdb(False, CStr(myRowCANdb("CANdbName")), False) Then Exit Sub
        Next

        ' Select() returns a snapshot array, so deleting rows does not change the collection being
        ' enumerated. Deletion descends only into kept parents, so the children of a deleted
        ' parent are not visited here.
        For Each myRowCANdb In myDataSet.Tables("CANdb").Select()
            If Not CBool(myRowCANdb("CANdbVorhanden")) Then
                myRowCANdb.Delete()
            Else
                For Each myRowUnit In myRowCANdb.GetChildRows("CANdbToUnit")
                    If Not CBool(myRowUnit("UnitVorhanden")) Then
                        myRowUnit.Delete()
                    Else
                        For Each myRowMessage In myRowUnit.GetChildRows("UnitToMessage")
                            If Not CBool(myRowMessage("MessageVorhanden")) Then
                                myRowMessage.Delete()
                            Else
                                For Each myRowSignal In myRowMessage.GetChildRows("MessageToSignal")
                                    If Not CBool(myRowSignal("SignalVorhanden")) Then
                                        myRowSignal.Delete()
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ' The selection is rebuilt without the deleted rows, and the number format menu is reset
        ' to decimal.
        UpdateSelection()

        mnuHEX.Checked = False
        mnuDEC.Checked = True

    End Sub


    Private Sub MnuProgrammende_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProgrammende.Click
        programmende()
    End Sub

    ''' <summary>
    ''' UpdateSelection enables this menu item only while the selection holds rows.
    ''' </summary>
    Private Sub mnuErstellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuErstellen.Click
        Quellcode_erstellen("", False, False)
    End Sub

    Private Sub mnuADwinSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuADwinSystem.Click
        frmADwin.ShowDialog()
    End Sub

    ''' <summary>
    ''' Cancels the window's own close, so shutdown goes through programmende instead.
    ''' </summary>
    Private Sub J_frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        e.Cancel = True
        programmende()
    End Sub

End Class
