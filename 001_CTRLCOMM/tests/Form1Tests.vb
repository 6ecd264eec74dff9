Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports Xunit

' The test's own TcpListener on this machine's address plays the TCP service on port 11100.
Public Class Form1Tests
    ''' <summary>
    ''' Tests that use port 11100 hold this lock, so only one of them binds or probes the port at a
    ''' time.
    ''' </summary>
    Private Shared ReadOnly PortLock As New Object

    Private Shared Function MachineAddress() As IPAddress
        ' Takes the first address the host name resolves to; the form is expected to show and
        ' connect to this same address.
        Return Dns.Resolve(Dns.GetHostName()).AddressList(0)
    End Function

    ' Answers each request read with "<prefix><request>" until the client closes.
    Private Shared Function Serve(listener As TcpListener, prefix As String, received As List(Of String)) As Thread
        ' The thread accepts a single client, and each chunk returned by Read counts as one
        ' request, so the reply echoes whatever arrived in that chunk.
        Dim t As New Thread(Sub()
                                Using client = listener.AcceptTcpClient(), s = client.GetStream()
                                    Dim buf(4095) As Byte
                                    Do
                                        Dim n = s.Read(buf, 0, buf.Length)
                                        ' Read returning 0 means the client closed the connection,
                                        ' which ends the loop and disposes the client and stream.
                                        If n <= 0 Then Exit Do
                                        Dim req = Encoding.ASCII.GetString(buf, 0, n)
                                        ' The test thread reads this list as well, so every access
                                        ' is locked.
                                        SyncLock received
                                            received.Add(req)
                                        End SyncLock
                                        Dim rep = Encoding.ASCII.GetBytes(prefix & req)
                                        s.Write(rep, 0, rep.Length)
                                    Loop
                                End Using
                            End Sub)
        ' A background thread does not keep the test process alive if the form never connects and
        ' the thread stays in AcceptTcpClient.
        t.IsBackground = True
        t.Start()
        Return t
    End Function

    Private Shared Function NewShownForm() As CTRLCOMM.Form1
        Dim f As New CTRLCOMM.Form1
        f.Show()
        ' DoEvents handles the pending window messages, so the form's startup work has run before
        ' the test reads its controls.
        System.Windows.Forms.Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub Start_ShowsThisMachinesAddress()
        Dim f = NewShownForm()
        Try
            Assert.Equal(MachineAddress().ToString, f.IPadd)
        Finally
            f.Close()
        End Try
    End Sub

    <Fact>
    Public Sub Connect_ThenSend_ShowServerReplies()
        SyncLock PortLock
            Dim listener As New TcpListener(MachineAddress(), 11100)
            ' The listener starts before the form connects, so the connect finds a server on the
            ' port.
            listener.Start()
            Dim received As New List(Of String)
            Dim f = NewShownForm()
            Try
                Serve(listener, "OK; ", received)
                f.Btn_ToClient.PerformClick()
                Dim expected = "OK; CONNECT_TO_OBE_CONFIG : " & MachineAddress().ToString & " 11100"
                Assert.StartsWith(expected, f.LabelConn.Text)
                Assert.StartsWith(expected, f.TextBox2.Text)

                ' Selecting a combo item copies it into TextBox1, which the test checks before
                ' BtnSend sends it.
                f.ComboBox1.SelectedItem = "GET_FW_REV"
                Assert.Equal("GET_FW_REV", f.TextBox1.Text)
                f.BtnSend.PerformClick()
                Assert.StartsWith("OK; GET_FW_REV", f.TextBox2.Text)
                SyncLock received
                    ' There are two requests: the connect message and GET_FW_REV.
                    Assert.Equal(2, received.Count)
                End SyncLock
            Finally
                f.Close()
                ' Stopping the listener frees the port for the next test that takes PortLock.
                listener.Stop()
            End Try
        End SyncLock
    End Sub

    <Fact>
    Public Sub Connect_WithoutServer_ShowsNotConnect()
        ' Holding the lock means no other test's listener is on the port, so the connect attempt
        ' fails.
        SyncLock PortLock
            Dim f = NewShownForm()
            Try
                f.Btn_ToClient.PerformClick()
                Assert.Equal("not connect", f.LabelConn.Text)
                Assert.Equal("not connect", f.TextBox2.Text)
                ' A send without a connection shows the same, not an old or empty reply.
                f.BtnSend.PerformClick()
                Assert.Equal("not connect", f.TextBox2.Text)
            Finally
                f.Close()
            End Try
        End SyncLock
    End Sub
End Class
