Imports System.IO
Imports ADCANdb.main
Imports ADCANdb.Tests.Programm

''' <summary>What a program run in a process of its own does once its main window is shown (Kindprozess).</summary>
Public Class Schritte

    ''' <summary>Loads Motor.dbc, selects all, drills into the unit Gateway, shows IDs in hex and the
    ''' Selected Signals view alone, sets options in both dialogs; then File > Exit.</summary>
    Public Shared Sub Einrichten()
        Zustand()
        frmMain.mnuProgrammende.PerformClick()
    End Sub

    ''' <summary>As Einrichten, but closes the main window.</summary>
    Public Shared Sub Schliessen()
        Zustand()
        frmMain.Close()
    End Sub

    Private Shared Sub Zustand()
        frmMain.ladeCANdb(False, Daten("Motor.dbc"), False)
        frmMain.mnuAlleAktivieren.PerformClick()
        frmMain.mnuAlleFloat.PerformClick()
        Oeffne(0, "CANdbToUnit")
        Oeffne(1, "UnitToMessage")
        frmMain.mnuHEX.PerformClick()
        frmMain.mnuAuswahl.PerformClick()
        frmADwin.jcmbADwinSystem.Text = "ADwinGold"
        frmADwin.J_nmbKanalnummer.IntegerWert = 2
        frmADwin.J_rtnMessageboxDynamisch.Checked = True
        frmOnlineModus.J_CmbADwinSystem_BM.Text = "ADwinPro"
        frmOnlineModus.J_CmbProzessor_BM.Text = "T10"
        frmOnlineModus.J_nmbLongData.IntegerWert = 150
    End Sub

    ''' <summary>Writes what the program shows to Bericht.txt beside it, a "key=value" line each; then ends.</summary>
    Public Shared Sub Berichten()
        Dim bericht As New List(Of String) From {
            "CANdbRows=" & frmMain.tCANdb.Rows.Count,
            "SignalAktiv=" & frmMain.tSignal.Select("SignalAktiv AND Float").Length,
            "SelectionRows=" & frmMain.tSelection.Rows.Count,
            "IDs=" & frmMain.J_lblCANdbID.Text & " " & frmMain.J_lblUnitID.Text & " " & frmMain.J_lblMessageID.Text,
            "Ansicht=" & frmMain.dgCANdb.DataMember & " " & frmMain.UnitId,
            "MessageIDs=" & String.Join(" ", frmMain.tMessage.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ID")))),
            "HEX=" & frmMain.mnuHEX.Checked & " " & frmMain.mnuDEC.Checked,
            "Panels=" & frmMain.mnuCANdb.Checked & " " & frmMain.mnuAuswahl.Checked,
            "Create=" & frmADwin.jcmbADwinSystem.Text & " " & frmADwin.J_nmbKanalnummer.IntegerWert & " " & frmADwin.J_NmbBaudrate.IntegerWert & " " & frmADwin.J_rtnMessageboxDynamisch.Checked,
            "BusMonitor=" & frmOnlineModus.J_CmbADwinSystem_BM.Text & " " & frmOnlineModus.J_CmbProzessor_BM.Text & " " & frmOnlineModus.J_nmbLongData.IntegerWert & " " & frmOnlineModus.J_nmbFloatData.IntegerWert & " " & frmOnlineModus.J_nmbSpeicherData.IntegerWert}
        File.WriteAllLines(Path.Combine(Application.StartupPath, "Bericht.txt"), bericht)
        End
    End Sub

    ''' <summary>Starts the program in strOrdner with Berichten and reads its report.</summary>
    Public Shared Function Bericht(ByVal strOrdner As String) As Dictionary(Of String, String)
        Assert.Equal(0, Kindprozess.Starte(strOrdner, "Schritte.Berichten"))
        Return File.ReadAllLines(Path.Combine(strOrdner, "Bericht.txt")).ToDictionary(Function(z) z.Split("="c)(0), Function(z) z.Substring(z.IndexOf("="c) + 1))
    End Function

End Class
