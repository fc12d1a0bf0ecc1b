' Stand-in for the device's compiler program (ADbasicCompiler.exe, and ADbasic_C.exe for T12): written
' from its call in ADCANdb (J_frmMain.BusMonitorAndMenus.vb mnuOnline_Click), not the original. It
' compiles nothing: it reads the processor switch (/P9 .. /P12) and the source file, and writes the
' process file beside the source, named from it with the extension "T" & the processor in hex & the
' source's Process_Number (P11 and process 1: .TB1); or <source>.ERR when the source can't be read.
Imports System.IO
Imports System.Text.RegularExpressions

Module ADbasicCompiler

    Function Main(ByVal args() As String) As Integer
        Dim strQuelle As String = args.First(Function(a) Not Regex.IsMatch(a, "^/[A-Za-z]+[0-9]*$")).Replace("\"c, Path.DirectorySeparatorChar)
        Dim intProzessor As Integer = CInt(args.Select(Function(a) Regex.Match(a, "^/P(\d+)$")).First(Function(m) m.Success).Groups(1).Value)
        Dim zeilen() As String
        Try
            zeilen = File.ReadAllLines(strQuelle)
        Catch ex As IOException
            File.WriteAllText(Path.ChangeExtension(strQuelle, "ERR"), ex.Message & Environment.NewLine)
            Return 1
        End Try
        Dim prozessnummer As Match = zeilen.Select(Function(z) Regex.Match(z, "^'\s*Process_Number\s*=\s*(\d+)")).First(Function(m) m.Success)
        File.WriteAllLines(Path.ChangeExtension(strQuelle, "T" & Hex(intProzessor) & prozessnummer.Groups(1).Value), zeilen)
        Return 0
    End Function

End Module
