Imports System.IO
Imports System.Reflection
Imports ADCANdb.main

''' <summary>
''' A run of the program in a process of its own, for the jobs that end the process (End):
''' "ADCANdb.Tests.exe Abbrechen" cancels the licence dialog; "ADCANdb.Tests.exe Class.Method" closes
''' it with OK and, once the main window is shown, runs that method of this assembly (one argument,
''' so that Sub Main shows the window); other arguments go to Sub Main as they are (batch mode).
''' </summary>
Module Kindprozess

    <STAThread()>
    Sub Main()
        Dim args() As String = Environment.GetCommandLineArgs
        If args.Length > 1 AndAlso args(1) = "Abbrechen" Then
            Dim tmr As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     For Each frm As Form In New ArrayList(Application.OpenForms)
                                         If TypeOf frm Is frmLicenceKey Then frm.DialogResult = DialogResult.Cancel
                                     Next
                                 End Sub
            tmr.Start()
        Else
            Programm.SchliesseLizenzdialog()
        End If
        If args.Length = 2 AndAlso args(1).Contains(".") Then
            Dim teile() As String = args(1).Split("."c)
            Dim schritt As MethodInfo = Assembly.GetExecutingAssembly.GetType("ADCANdb.Tests." & teile(0)).GetMethod(teile(1))
            AddHandler frmMain.Shown, Sub() frmMain.BeginInvoke(Sub()
                                                                      Try
                                                                          schritt.Invoke(Nothing, Nothing)
                                                                      Catch ex As Exception
                                                                          Console.Error.WriteLine(ex.ToString)
                                                                          Environment.Exit(1)
                                                                      End Try
                                                                  End Sub)
        End If
        ADCANdb.main.Main()
    End Sub

    ''' <summary>Runs this assembly in a copy of its folder with these arguments; gives the exit code.</summary>
    Public Function Starte(ByVal strOrdner As String, ByVal ParamArray args() As String) As Integer
        Dim strHier As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
        If Not Directory.Exists(strOrdner) Then
            Directory.CreateDirectory(strOrdner)
            For Each strDatei As String In Directory.GetFiles(strHier, "*", SearchOption.AllDirectories)
                If strDatei.EndsWith(".set") Then Continue For
                Dim strZiel As String = Path.Combine(strOrdner, strDatei.Substring(strHier.Length + 1))
                Directory.CreateDirectory(Path.GetDirectoryName(strZiel))
                File.Copy(strDatei, strZiel)
            Next
        End If
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(strOrdner, "ADCANdb.Tests.exe") & """ " & String.Join(" ", args.Select(Function(a) """" & a & """")))
        info.UseShellExecute = False
        info.WorkingDirectory = strOrdner
        Using prozess As Process = Process.Start(info)
            If Not prozess.WaitForExit(120000) Then
                prozess.Kill()
                Throw New TimeoutException("The program did not end.")
            End If
            Return prozess.ExitCode
        End Using
    End Function

End Module
