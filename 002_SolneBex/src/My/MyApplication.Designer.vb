Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend Class MyApplication

        Public Run_mode As En_AppRunMode

        Public Enum En_AppRunMode
            NORMAL = 0
            USE_REMOTE = 1
            REMOTE_USED = 2
        End Enum

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.FrmMain
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = My.Forms.About
        End Sub

        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

            Dim proc As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
            Dim i_idx As Integer

            Dim s_cmdarg_param As String = ""
            Run_mode = En_AppRunMode.NORMAL


            For i_idx = 0 To Environment.GetCommandLineArgs.Length - 1
                If Environment.GetCommandLineArgs(i_idx) = "USE_REMOTE" Then
                    Run_mode = En_AppRunMode.USE_REMOTE
                    If Environment.GetCommandLineArgs.Length > i_idx + 2 Then s_cmdarg_param = " " & Chr(34) & Environment.GetCommandLineArgs(i_idx + 2) & Chr(34)

                End If
                If Environment.GetCommandLineArgs(i_idx) = "REMOTE_USED" Then

                    Run_mode = En_AppRunMode.REMOTE_USED
                End If
            Next


            Dim allProcesses() As System.Diagnostics.Process
            allProcesses = System.Diagnostics.Process.GetProcessesByName(proc.ProcessName)

            If allProcesses.Length = 1 And Run_mode = En_AppRunMode.USE_REMOTE Then

                System.Diagnostics.Process.Start(System.Windows.Forms.Application.ExecutablePath, "REMOTE_USED A55A49" & s_cmdarg_param)

                Try
                    AppActivate(allProcesses(0).Id)
                Catch ex As Exception

                End Try


                allProcesses = System.Diagnostics.Process.GetProcessesByName(proc.ProcessName)

            End If


            allProcesses = System.Diagnostics.Process.GetProcessesByName(proc.ProcessName)

            If allProcesses.Length > 2 Or (allProcesses.Length > 1 And Run_mode = En_AppRunMode.NORMAL) Then

                Try
                    For Each p As System.Diagnostics.Process In allProcesses
                        If p.Id <> proc.Id Then
                            AppActivate(p.Id)
                            Exit For
                        End If
                    Next
                Catch ex As Exception

                End Try

                System.Diagnostics.Process.GetCurrentProcess().Kill()

            End If


        End Sub

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance

        End Sub

    End Class
End Namespace
