Imports System.IO

''' <summary>
''' Starts the board stand-in (stubs/Board) once, on the serial port COM7 of the tests' working
''' folder, and stops it when the test process ends.
''' </summary>
Public Module BoardStandIn
    ''' <summary>
    ''' Set only after the start script succeeds, so later Start calls do nothing, while a failed
    ''' start throws and is tried again on the next call.
    ''' </summary>
    Private _Started As Boolean
    ''' <summary>
    ''' Five folders up from the test assembly's folder, then stubs/Board.
    ''' </summary>
    Public ReadOnly Scripts As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "..", "..", "..", "..", "..", "stubs", "Board"))

    Public Sub Start()
        If _Started Then Exit Sub
        Directory.CreateDirectory(WorkDir)
        Run("start-board.sh", WorkDir, "COM7")
        ' Stopping is tied to process exit rather than to a test, so one board serves every test
        ' that runs after Start.
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Run("stop-board.sh", WorkDir)
        _Started = True
    End Sub

    Public ReadOnly Property Log As String
        Get
            ' FileShare.ReadWrite allows reading while the board still holds the log open for
            ' writing.
            Using s As New FileStream(Path.Combine(WorkDir, "board.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(s)
                Return r.ReadToEnd()
            End Using
        End Get
    End Property

    Private Sub Run(ByVal script As String, ByVal ParamArray args As String())
        ' The script path and each argument are double-quoted so that paths with spaces reach sh
        ' as single arguments.
        Dim psi As New ProcessStartInfo("sh", """" & Path.Combine(Scripts, script) & """ " & String.Join(" ", args.Select(Function(a) """" & a & """"))) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEnd() & p.StandardError.ReadToEnd()
            p.WaitForExit()
            ' A non-zero exit throws with the command line and the collected output.
            If p.ExitCode <> 0 Then Throw New InvalidOperationException(psi.Arguments & " failed: " & output)
        End Using
    End Sub
End Module
