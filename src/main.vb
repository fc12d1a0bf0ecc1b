' Starts the program and ends at once when the registry marks the restricted mode, then sets the
' help file names. With three user arguments whose first is GB, it runs unattended: the minimized
' main form loads the given CANdb file, runs the activate-all handler, and writes the output file,
' and Error.txt records the outcome. Otherwise the main form is shown as a modal dialog.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Friend Module main

    ' globale Formularvariablen (verwendet über alle Forms)
    Public frmMain As New J_frmMain
    Public frmADwin As New J_frmADwin
    Public frmOnlineModus As New J_frmOnlinemodus
    '--------------------------------------------------------------------------------------------------------------------------------------
    ' Hauptprogramm
    '--------------------------------------------------------------------------------------------------------------------------------------
    <STAThread()>
    Sub Main()

        Dim strError As String
        Dim astrOutput As ArrayList

        If isRESTRICTED_MODE() Then
            'Ende, weil RESTRICTED MODE aktiviert ist
            End
        End If

        frmMain.HilfeFile_D = CurDir() & "\ADcandb_ger.pdf"
        frmMain.Hilfedatei = "ADcandb_eng"

        ' if command line arguments exist
        If Environment.GetCommandLineArgs.Length >= 4 Then
            If Environment.GetCommandLineArgs(1) = "GB" Then
                astrOutput = New ArrayList
                frmMain.WindowState = FormWindowState.Minimized
                frmMain.Show()
                frmMain.WindowState = FormWindowState.Minimized

                ' --- wir haben also 3 Argumente <Nummer> <Candb-File> <Ziel-Bas>
                If System.IO.File.Exists(Environment.GetCommandLineArgs(2)) Then
                    frmMain.ladeCANdb(False, Environment.GetCommandLineArgs(2), False)
                    ' The same handler runs twice, with a different menu item passed as sender
                    ' each time.
                    frmMain.mnuAlleAktivieren_Click(frmMain.mnuAlleAktivieren, Nothing)
                    frmMain.mnuAlleAktivieren_Click(frmMain.mnuAlleFloat, Nothing)
                    frmMain.Quellcode_erstellen(Environment.GetCommandLineArgs(3), False, False)
                Else
                    astrOutput.Add("Die angegebene CANdb existiert nicht. " & Environment.GetCommandLineArgs(2))
                End If

                Dim StreamFehler As System.IO.StreamWriter
                ' Written to the current directory, replacing any earlier file, in the system's
                ' default ANSI code page.
                StreamFehler = New System.IO.StreamWriter("Error.txt", False, System.Text.Encoding.Default)

                If astrOutput.Count = 0 Then
                    astrOutput.Add("Das Includefile wurde ohne Fehler erstellt.")
                End If

                For Each strError In astrOutput
                    StreamFehler.WriteLine(strError)
                Next strError

                StreamFehler.Close()

            End If
        Else
            ' frmMain anzeigen
            frmMain.ShowDialog()
        End If

    End Sub

    Public Function isRESTRICTED_MODE() As Boolean

        Dim strRestricted As String

        Dim rkHKLM As RegistryKey = Registry.LocalMachine
        Dim rk As RegistryKey

        Dim msgbTitle As String = "ADcandb"
        Dim msgbPrompt As String = "This program has no access to ADwin-systems," & Chr(13) _
                & "because the ADwin RESTRICTED MODE is enabled." & Chr(13) _
                & "For full access to the ADwin developer software" & Chr(13) _
                & "please contact the responsible person/company for this" & Chr(13) _
                & "ADwin installation or your system administrator."

        isRESTRICTED_MODE = False
        Try
            ' If the key is absent, OpenSubKey returns Nothing and the next line throws, which the
            ' empty Catch turns into a False result; a missing value gives the default empty
            ' string, which also means not restricted.
            rk = rkHKLM.OpenSubKey("SOFTWARE\Felix")
            strRestricted = rk.GetValue("Word", "")
            rk.Close()

            If strRestricted <> "" Then
                MessageBox.Show(msgbPrompt, msgbTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                isRESTRICTED_MODE = True
            End If
        Catch ex As Exception

        End Try

    End Function

End Module
