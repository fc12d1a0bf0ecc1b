Imports System.IO
Imports ADCANdb.main
Imports ADCANdb.Tests.Programm

''' <summary>The jobs of the CANdb grid: open, update, link, new, selection, group commands, views.</summary>
Public Class CANdbGrid

    ''' <summary>
    ''' Unlike BusMonitor's lookup, this one searches the signal table, which holds every loaded
    ''' signal, not only the selected ones.
    ''' </summary>
    Private Shared Function Signal(ByVal strName As String) As DataRow
        Return Zeilen(frmMain.tSignal, "SignalName = '" & strName & "'").Single
    End Function

    Private Shared Function Namen(ByVal tabelle As DataTable, ByVal strSpalte As String, Optional ByVal strFilter As String = "") As String
        ' An empty filter takes all rows, in the order Zeilen returns them, and the expected
        ' strings depend on that order.
        Return String.Join(" ", Zeilen(tabelle, strFilter).Select(Function(r) CStr(r(strSpalte))))
    End Function

    <Fact>
    Public Sub OpenCANdbFillsTheGridFromTheFile()
        Neu()
        Tue(Sub() frmMain.mnuCANdbLaden.PerformClick(), Datei(Daten("Motor.dbc")))
        ' The CANdb row is named by the full path of its file.
        Assert.Equal(Daten("Motor.dbc"), Namen(frmMain.tCANdb, "CANdbName"))
        Assert.Equal("Engine Gateway", Namen(frmMain.tUnit, "Unitname"))
        ' the message with id 3221225472 is left out; bit 31 marks a 29 bit id
        Assert.Equal("EngineData/100/8/11 bit EngineStatus/200/2/11 bit GatewayStatus/512/4/29 bit",
                     String.Join(" ", Zeilen(frmMain.tMessage, "").Select(Function(r) r("MessageName") & "/" & r("ID") & "/" & r("DLC") & "/" & r("ID_Length"))))
        ' Each signal is shown as name, start bit, length, byte order, type, factor, offset and
        ' unit.
        Assert.Equal("EngSpeed/0/16/Intel/DST_Unsigned/0.25/0/rpm", Beschreibung(Signal("EngSpeed")))
        Assert.Equal("EngTemp/16/8/Intel/DST_Signed/1/-40/degC", Beschreibung(Signal("EngTemp")))
        Assert.Equal("Torque/24/16/Motorola/DST_Signed/1E-05/0/Nm", Beschreibung(Signal("Torque")))
        Assert.Equal("Voltage/8/32/Intel/DST_Float/1/0/V", Beschreibung(Signal("Voltage")))
        ' Running has no unit, so its description ends in a slash.
        Assert.Equal("Running/0/1/Intel/DST_Double/1/0/", Beschreibung(Signal("Running")))
    End Sub

    Private Shared Function Beschreibung(ByVal r As DataRow) As String
        ' The invariant culture keeps decimal points and exponent form fixed, so 0.25 and 1E-05
        ' read the same on any locale.
        Return String.Join("/", {"SignalName", "StartBit", "Length", "Format", "Typ", "Multiplier", "Offset", "Physical unit"}.Select(Function(s) Convert.ToString(r(s), Globalization.CultureInfo.InvariantCulture)))
    End Function

    <Fact>
    Public Sub ACANdbWhoseLastLineIsASignalOpensWithItsSignals()
        Neu()
        Tue(Sub() frmMain.mnuCANdbLaden.PerformClick(), Datei(Daten("Gier.dbc")))
        Assert.Equal("YawRate", Namen(frmMain.tMessage, "MessageName"))
        ' The unit deg/s itself contains a slash, so the last two parts of the description run
        ' together.
        Assert.Equal("Yaw/0/16/Intel/DST_Signed/0.005/0/deg/s", Beschreibung(Signal("Yaw")))
    End Sub

    <Fact>
    Public Sub ASignalTakesTheTypeLineOfItsOwnNameNotOfALongerOne()
        Neu()
        Tue(Sub() frmMain.ladeCANdb(False, Daten("Praefix.dbc"), False))
        ' Praefix.dbc holds Yaw and YawFiltered, and one name starts with the other. Each signal
        ' must still get its own type: Yaw signed, YawFiltered float.
        Assert.Equal("Yaw/DST_Signed YawFiltered/DST_Float", String.Join(" ", Zeilen(frmMain.tSignal, "").Select(Function(r) r("SignalName") & "/" & r("Typ"))))
    End Sub

    <Fact>
    Public Sub ASecondFileAddsACANdbAndTheSameFileNothing()
        NeuMitMotor()
        Tue(Sub() frmMain.mnuCANdbLaden.PerformClick(), Datei(Daten("Motor2.dbc")))
        ' Opening Motor.dbc again adds neither a CANdb row nor signals.
        Tue(Sub() frmMain.mnuCANdbLaden.PerformClick(), Datei(Daten("Motor.dbc")))
        Assert.Equal(Daten("Motor.dbc") & " " & Daten("Motor2.dbc"), Namen(frmMain.tCANdb, "CANdbName"))
        ' Seven signals from Motor.dbc plus six from Motor2.dbc.
        Assert.Equal(7 + 6, Zeilen(frmMain.tSignal, "").Length)
    End Sub

    <Fact>
    Public Sub UpdateFromCANdbFollowsTheChangedFile()
        ' A copy in a new folder can be overwritten without touching the test data.
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Motor.dbc")
        File.Copy(Daten("Motor.dbc"), strDatei)
        Neu()
        Tue(Sub()
                frmMain.ladeCANdb(False, strDatei, False)
                frmMain.mnuAlleAktivieren.PerformClick()
            End Sub)
        ' The id is kept, so it can be shown later that Update leaves an existing signal's
        ' SignalId unchanged.
        Dim objId As Object = Signal("EngSpeed")("SignalId")
        ' The copy now holds Motor2's content under the same path, so Update reads the changed
        ' file.
        File.Copy(Daten("Motor2.dbc"), strDatei, True)
        Tue(Sub() frmMain.mnuCANdbUpdaten.PerformClick())
        Assert.Equal("EngineData GatewayStatus EngineExtra", Namen(frmMain.tMessage, "MessageName"))
        Assert.Equal("EngSpeed EngTemp Counter Voltage Boost Mode", Namen(frmMain.tSignal, "SignalName"))
        Assert.Equal(objId, Signal("EngSpeed")("SignalId"))
        ' Only the four signals present in both versions stay selected; the new Boost and Mode are
        ' not.
        Assert.Equal("EngSpeed EngTemp Counter Voltage", Namen(frmMain.tSignal, "SignalName", "SignalAktiv"))
    End Sub

    <Fact>
    Public Sub OpenSetupWhileTheGridShowsAUnitsMessagesKeepsTheProgramWorking()
        Dim strDatei As String = Path.Combine(NeuerOrdner(), "Motor.set")
        NeuMitMotor()
        Tue(Sub() frmMain.mnuSetupSpeichernAls.PerformClick(), Datei(strDatei))
        Tue(Sub()
                ' the grid is shown, so that it paints
                If Not frmMain.mnuCANdb.Checked Then frmMain.mnuCANdb.PerformClick()
                ' The grid is opened down to the second unit's messages, so Open setup runs while
                ' a child level is shown.
                Oeffne(0, "CANdbToUnit")
                Oeffne(1, "UnitToMessage")
            End Sub)
        Tue(Sub() frmMain.mnuSetupLaden.PerformClick(), Datei(strDatei))
        ' Refresh forces a paint on the reloaded tables, so a stale view would fail here.
        Tue(Sub() frmMain.dgCANdb.Refresh())
        Assert.Equal("Engine Gateway", Namen(frmMain.tUnit, "Unitname"))
        Assert.Equal(7, Zeilen(frmMain.tSignal, "").Length)
        ' After loading, the grid is back at the top table.
        Assert.Equal("CANdb", Lies(Function() frmMain.dgCANdb.DataMember))
    End Sub

    <Fact>
    Public Sub TheViewComesBackToTheMessageOpenedInTheSecondCANdb()
        Neu()
        Tue(Sub()
                frmMain.ladeCANdb(False, Daten("Gier.dbc"), False)
                frmMain.ladeCANdb(False, Daten("Motor.dbc"), False)
                If Not frmMain.mnuCANdb.Checked Then frmMain.mnuCANdb.PerformClick()
                ' Gier.dbc was loaded first, so index 1 at the top is Motor.dbc; its second unit
                ' and that unit's first message are then opened.
                Oeffne(1, "CANdbToUnit")
                Oeffne(1, "UnitToMessage")
                Oeffne(0, "MessageToSignal")
            End Sub)
        ' The form's MessageId equals the SignalMessage of Voltage, so the open message is the one
        ' holding Voltage.
        Assert.Equal(Signal("Voltage")("SignalMessage"), Lies(Function() frmMain.MessageId))
        ' Update from CANdb rebuilds the view
        Tue(Sub() frmMain.mnuCANdbUpdaten.PerformClick())
        ' The grid's current list, taken from its binding context for the data set and current
        ' DataMember, must still show that message's signals after the rebuild.
        Assert.Equal("Counter Voltage", Lies(Function() String.Join(" ", CType(frmMain.dgCANdb.BindingContext(frmMain.myDataSet, frmMain.dgCANdb.DataMember), CurrencyManager).List.Cast(Of DataRowView).Select(Function(r) r("SignalName")))))
        ' back at the top: otherwise Mono's list managers of this level put a row of the next test into edit
        Tue(Sub()
                frmMain.dgCANdb.NavigateBack()
                frmMain.dgCANdb.NavigateBack()
                frmMain.dgCANdb.NavigateBack()
            End Sub)
    End Sub

    <Fact>
    Public Sub LinkToSimilarCANdbKeepsTheSelectionsOfEqualNames()
        NeuMitMotor()
        Tue(Sub() frmMain.mnuAlleAktivieren.PerformClick())
        ' Link points the single CANdb at Motor2.dbc. The row keeps its place but takes the new
        ' path as its name.
        Tue(Sub() frmMain.mnuCANdbLink.PerformClick(), Datei(Daten("Motor2.dbc")))
        Assert.Equal(Daten("Motor2.dbc"), Namen(frmMain.tCANdb, "CANdbName"))
        Assert.Equal("EngSpeed EngTemp Counter Voltage Boost Mode", Namen(frmMain.tSignal, "SignalName"))
        ' As with Update, selections survive for signals whose names exist in both files.
        Assert.Equal("EngSpeed EngTemp Counter Voltage", Namen(frmMain.tSignal, "SignalName", "SignalAktiv"))
        ' the linked CANdb is found under its new name
        Tue(Sub() frmMain.mnuCANdbUpdaten.PerformClick())
        Assert.Equal(Daten("Motor2.dbc"), Namen(frmMain.tCANdb, "CANdbName"))
        ' Update now reads Motor2.dbc and finds its six signals.
        Assert.Equal(6, Zeilen(frmMain.tSignal, "").Length)
    End Sub

    <Fact>
    Public Sub LinkWithTwoCANdbsIsRefused()
        NeuMitMotor()
        Tue(Sub() frmMain.ladeCANdb(False, Daten("Motor2.dbc"), False))
        Tue(Sub() frmMain.mnuCANdbLink.PerformClick(), OK)
        Assert.Contains("It is not possiple to link a CANdb when more than one CANdb in included.", Meldungen)
        ' The refusal leaves both CANdbs in place.
        Assert.Equal(2, Zeilen(frmMain.tCANdb, "").Length)
    End Sub

    <Fact>
    Public Sub NewDeletesAllRowsOnlyWhenAnsweredYes()
        NeuMitMotor()
        Tue(Sub() frmMain.mnuAlleAktivieren.PerformClick())
        ' Nein keeps all tables, so the seven selected signals remain.
        Tue(Sub() frmMain.mnuNew.PerformClick(), Nein)
        Assert.Equal(7, Lies(Function() frmMain.tSelection.Rows.Count))
        Tue(Sub() frmMain.mnuNew.PerformClick(), Ja)
        Assert.Equal(0, Lies(Function() frmMain.tCANdb.Rows.Count))
        Assert.Equal(0, Lies(Function() frmMain.tSelection.Rows.Count))
        ' The Create menu is disabled once nothing is selected.
        Assert.False(Lies(Function() frmMain.mnuErstellen.Enabled))
    End Sub

    ''' <summary>Toggles the Selected check box of a row: a click on the row's name, then one on the box
    ''' makes it the current cell, and the next click toggles it.</summary>
    Private Shared Sub Waehle(ByVal intZeile As Integer)
        Klicke(frmMain.dgCANdb, intZeile, 2)
        Klicke(frmMain.dgCANdb, intZeile, 0)
        Klicke(frmMain.dgCANdb, intZeile, 0)
        ' The mouse then leaves the grid; by the next tests, a tick at the top level is only taken
        ' at that moment.
        Verlasse(frmMain.dgCANdb)
    End Sub

    <Fact>
    Public Sub SelectedSignalsListsTheSignalsSelectedAtEveryLevel()
        NeuMitMotor()
        Tue(Sub()
                Waehle(0)
                Oeffne(0, "CANdbToUnit")
                Waehle(1)
                Oeffne(1, "UnitToMessage")
                ' The CANdb, its second unit and that unit's first message are ticked, but no
                ' signal yet, so the selection stays empty.
                Waehle(0)
            End Sub)
        Assert.Equal(0, Lies(Function() frmMain.tSelection.Rows.Count))
        Assert.False(Lies(Function() frmMain.mnuErstellen.Enabled))
        Tue(Sub()
                Oeffne(0, "MessageToSignal")
                ' Ticking Voltage selects exactly it, since every level above it is ticked.
                Waehle(1)
            End Sub)
        Assert.Equal("Voltage", Namen(frmMain.tSelection, "SignalName"))
        Assert.True(Lies(Function() frmMain.mnuErstellen.Enabled))
        Tue(Sub()
                frmMain.dgCANdb.NavigateBack()
                ' Unticking the message above Voltage takes Voltage out of the selection again.
                Waehle(0)
            End Sub)
        Assert.Equal(0, Lies(Function() frmMain.tSelection.Rows.Count))
        Assert.False(Lies(Function() frmMain.mnuErstellen.Enabled))
    End Sub

    <Fact>
    Public Sub ATickAtTheTopLevelIsTakenWhenTheMouseLeavesTheGrid()
        NeuMitMotor()
        Tue(Sub()
                Oeffne(0, "CANdbToUnit")
                Oeffne(1, "UnitToMessage")
                Oeffne(0, "MessageToSignal")
                ' Voltage is ticked first, then each level is ticked on the way up; the last tick
                ' is at the top level.
                Waehle(1)
                frmMain.dgCANdb.NavigateBack()
                Waehle(0)
                frmMain.dgCANdb.NavigateBack()
                Waehle(1)
                frmMain.dgCANdb.NavigateBack()
                Waehle(0)
            End Sub)
        Assert.Equal("Voltage", Namen(frmMain.tSelection, "SignalName"))
        Assert.True(Lies(Function() frmMain.mnuErstellen.Enabled))
    End Sub

    <Fact>
    Public Sub ATickIsTakenByAClickOnTheRowHeader()
        NeuMitMotor()
        Tue(Sub()
                Oeffne(0, "CANdbToUnit")
                Klicke(frmMain.dgCANdb, 0, 2)
                Klicke(frmMain.dgCANdb, 0, 0)
                Klicke(frmMain.dgCANdb, 0, 0)
                Dim zelle As Rectangle = frmMain.dgCANdb.GetCellBounds(0, 0)
                ' Two clicks make the box the current cell. The mouse-down is then sent straight
                ' to OnMouseDown at the vertical middle of the row, half a header width left of
                ' the cell, which lies inside the row header.
                Melde(frmMain.dgCANdb, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, zelle.X - frmMain.dgCANdb.RowHeaderWidth \ 2, zelle.Y + zelle.Height \ 2, 0))
            End Sub)
        Assert.True(Lies(Function() CBool(Zeilen(frmMain.tUnit, "Unitname = 'Engine'").Single()("UnitAktiv"))))
    End Sub

    <Fact>
    Public Sub WithSimulinkAMessagesCheckBoxSelectsItsSignals()
        NeuMitMotor()
        ' The system is restored in Finally because the check box behaves differently under the
        ' system set here, and later tests expect the old one.
        Dim strSystem As String = Lies(Function() frmADwin.jcmbADwinSystem.Text)
        Try
            Tue(Sub()
                    frmADwin.jcmbADwinSystem.Text = "Simulink"
                    Oeffne(0, "CANdbToUnit")
                    Oeffne(1, "UnitToMessage")
                    Waehle(0)
                    ' The click in column 3 of the ticked message row selects its signals, as the
                    ' Counter and Voltage result shows.
                    Klicke(frmMain.dgCANdb, 0, 3)
                End Sub)
            Assert.Equal("Counter Voltage", Namen(frmMain.tSignal, "SignalName", "SignalAktiv"))
        Finally
            Tue(Sub() frmADwin.jcmbADwinSystem.Text = strSystem)
        End Try
    End Sub

    <Fact>
    Public Sub GroupCommandsAtTheTopLevelReachEverySignal()
        NeuMitMotor()
        Tue(Sub() frmMain.mnuAlleAktivieren.PerformClick())
        Assert.Equal(7, Zeilen(frmMain.tSignal, "SignalAktiv").Length)
        Assert.Equal(3, Zeilen(frmMain.tMessage, "MessageAktiv").Length)
        ' By the expected names, the second float command adds Pressure and keeps the marks of the
        ' first.
        Tue(Sub() frmMain.mnuEnabFloats_l1.PerformClick())
        Assert.Equal("EngSpeed Torque", Namen(frmMain.tSignal, "SignalName", "Float"))
        Tue(Sub() frmMain.mnuEnabFloats_decimal.PerformClick())
        Assert.Equal("EngSpeed Torque Pressure", Namen(frmMain.tSignal, "SignalName", "Float"))
        Tue(Sub() frmMain.mnuAlleDeaktivieren.PerformClick())
        Assert.Empty(Zeilen(frmMain.tSignal, "SignalAktiv"))
        ' Deactivating at the top clears the CANdb ticks as well as the signal ticks.
        Assert.Empty(Zeilen(frmMain.tCANdb, "CANdbAktiv"))
    End Sub

    <Fact>
    Public Sub AGroupCommandInsideACANdbReachesOnlyItsSignals()
        NeuMitMotor()
        Tue(Sub()
                frmMain.ladeCANdb(False, Daten("Motor2.dbc"), False)
                frmMain.mnuAlleFloat.PerformClick()
                Oeffne(1, "CANdbToUnit")
                ' Inside the second CANdb, "all integer" clears the float marks only there, so the
                ' seven marks left all belong to Motor.dbc.
                frmMain.mnuAlleInteger.PerformClick()
            End Sub)
        Assert.Equal(7, Zeilen(frmMain.tSignal, "Float").Length)
        Assert.All(Zeilen(frmMain.tSignal, "Float"), Sub(r) Assert.Equal(Daten("Motor.dbc"), r("CANdb")))
    End Sub

    <Fact>
    Public Sub AGroupCommandInsideAUnitReachesOnlyItsSignals()
        NeuMitMotor()
        Tue(Sub()
                frmMain.mnuAlleAktivieren.PerformClick()
                Oeffne(0, "CANdbToUnit")
                Oeffne(1, "UnitToMessage")
                ' Deactivating inside the Gateway unit drops only its signals and message; both
                ' units stay ticked.
                frmMain.mnuAlleDeaktivieren.PerformClick()
            End Sub)
        Assert.Equal("EngSpeed EngTemp Torque Pressure Running", Namen(frmMain.tSignal, "SignalName", "SignalAktiv"))
        Assert.Equal("EngineData EngineStatus", Namen(frmMain.tMessage, "MessageName", "MessageAktiv"))
        Assert.Equal(2, Zeilen(frmMain.tUnit, "UnitAktiv").Length)
    End Sub

    <Fact>
    Public Sub AGroupCommandInsideAMessageSetsItsSignalsWithoutFilter()
        NeuMitMotor()
        Tue(Sub()
                Oeffne(0, "CANdbToUnit")
                Oeffne(0, "UnitToMessage")
                Oeffne(0, "MessageToSignal")
                ' Inside a message, the float command marks all four of its signals, EngTemp
                ' included, which the top-level float commands leave out.
                frmMain.mnuEnabFloats_l1.PerformClick()
                frmMain.mnuAlleAktivieren.PerformClick()
            End Sub)
        Assert.Equal("EngSpeed EngTemp Torque Pressure", Namen(frmMain.tSignal, "SignalName", "Float"))
        Assert.Equal("EngSpeed EngTemp Torque Pressure", Namen(frmMain.tSelection, "SignalName"))
    End Sub

    <Fact>
    Public Sub ViewShowsOneOrBothPanelsButNeverNone()
        Tue(Sub()
                If Not frmMain.mnuCANdb.Checked Then frmMain.mnuCANdb.PerformClick()
                If Not frmMain.mnuAuswahl.Checked Then frmMain.mnuAuswahl.PerformClick()
            End Sub)
        Assert.True(Lies(Function() frmMain.pnlAuswahl.Visible AndAlso frmMain.pnlCANdb.Visible))
        Tue(Sub() frmMain.mnuCANdb.PerformClick())
        Assert.Equal("False True", Lies(Function() frmMain.pnlCANdb.Visible & " " & frmMain.pnlAuswahl.Visible))
        Tue(Sub() frmMain.mnuAuswahl.PerformClick())
        ' Hiding the selection panel while the CANdb panel is hidden is refused, so its menu stays
        ' checked and one panel is still shown.
        Assert.Equal("False True", Lies(Function() frmMain.mnuCANdb.Checked & " " & frmMain.mnuAuswahl.Checked))
        Tue(Sub() frmMain.mnuCANdb.PerformClick())
        Assert.True(Lies(Function() frmMain.pnlAuswahl.Visible AndAlso frmMain.pnlCANdb.Visible))
    End Sub

    <Fact>
    Public Sub MessageIDsAreShownInTheChosenBase()
        Neu()
        ' The test starts in decimal whatever an earlier test left.
        Tue(Sub() If frmMain.mnuHEX.Checked Then frmMain.mnuDEC.PerformClick())
        Tue(Sub() frmMain.mnuHEX.PerformClick())
        Tue(Sub() frmMain.mnuCANdbLaden.PerformClick(), Datei(Daten("Motor.dbc")))
        ' Hex was chosen before loading, so the ids arrive in hex: 100 is 64, 200 is C8 and 512 is
        ' 200.
        Assert.Equal("64 C8 200", Namen(frmMain.tMessage, "ID"))
        Tue(Sub() frmMain.mnuHEX.PerformClick())
        ' A second click on HEX keeps hex; it chooses the base rather than toggling it.
        Assert.Equal("64 C8 200", Namen(frmMain.tMessage, "ID"))
        Tue(Sub() frmMain.mnuDEC.PerformClick())
        Assert.Equal("100 200 512", Namen(frmMain.tMessage, "ID"))
    End Sub

End Class
