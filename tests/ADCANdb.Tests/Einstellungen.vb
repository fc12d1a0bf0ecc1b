Imports System.IO
Imports ADCANdb.main
Imports ADCANdb.Tests.Programm

''' <summary>Sessions: init.set at start and end, setup files, the options dialogs' values.</summary>
Public Class Einstellungen

    <Fact>
    Public Sub FirstStartShowsEmptyGridsAndStandardValues()
        Dim bericht As Dictionary(Of String, String) = Schritte.Bericht(NeuerOrdner() & "/Erststart")
        Assert.Equal("0", bericht("CANdbRows"))
        Assert.Equal("0", bericht("SelectionRows"))
        Assert.Equal("-1 -1 -1", bericht("IDs"))
        Assert.Equal("ADwinPro II 1 500000 False", bericht("Create"))
        Assert.Equal("ADwinPro II T9 198 199 200", bericht("BusMonitor"))
    End Sub

    <Fact>
    Public Sub ExitWritesInitSetAndTheNextStartBringsTheSessionBack()
        Dim strOrdner As String = NeuerOrdner() & "/Sitzung"
        Assert.Equal(0, Kindprozess.Starte(strOrdner, "Schritte.Einrichten"))
        Assert.True(File.Exists(Path.Combine(strOrdner, "init.set")))
        Dim bericht As Dictionary(Of String, String) = Schritte.Bericht(strOrdner)
        Assert.Equal("1", bericht("CANdbRows"))
        Assert.Equal("6", bericht("SignalAktiv"))
        Assert.Equal("6", bericht("SelectionRows"))
        Assert.Equal("0 1 -1", bericht("IDs"))
        Assert.Equal("CANdb.CANdbToUnit.UnitToMessage 1", bericht("Ansicht"))
        Assert.Equal("64 C8 200", bericht("MessageIDs"))
        Assert.Equal("True False", bericht("HEX"))
        Assert.Equal("False True", bericht("Panels"))
        Assert.Equal("ADwinGold 2 500000 True", bericht("Create"))
        Assert.Equal("ADwinPro T10 150 199 200", bericht("BusMonitor"))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowWritesInitSet()
        Dim strOrdner As String = NeuerOrdner() & "/Schliessen"
        Assert.Equal(0, Kindprozess.Starte(strOrdner, "Schritte.Schliessen"))
        Assert.Equal("1", Schritte.Bericht(strOrdner)("CANdbRows"))
    End Sub

End Class
