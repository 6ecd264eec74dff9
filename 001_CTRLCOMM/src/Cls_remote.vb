' Talks to a remote server over one TCP connection held by the nested class. connect dials the
' given host on a fixed port, sends a greeting naming that host and port, and shows the reply on
' the label. Direct_Cmd then sends raw command text over the same socket and returns the reply.
' connect must run first, because Direct_Cmd writes to the socket that connect opened.
Imports System.Windows.Forms
Public Class Cls_remote
    Public Class ClsServerConnection
        ''' <summary>
        ''' connect and Direct_Cmd share this one client socket, created once per instance.
        ''' </summary>
        Dim ClientSocket As New System.Net.Sockets.TcpClient()
        Dim ServerAddress As String = "192.168.20.196"
        Dim PortNumber As Integer = 11100
        Dim ReceivedData As String
        Public Function connect(ByRef lbl As Label, ByVal IPadd As String) As String
            ' The caller's address replaces the default, so the same host is both dialed and named
            ' in the greeting.
            ServerAddress = IPadd

            Try
                ClientSocket.Connect(ServerAddress, PortNumber)

                Dim serverStream As System.Net.Sockets.NetworkStream = ClientSocket.GetStream

                Dim Reply As Byte() = System.Text.Encoding.ASCII.GetBytes("CONNECT_TO_OBE_CONFIG : " & _
                    ServerAddress & " " & PortNumber.ToString) 'Text to send
                serverStream.Write(Reply, 0, Reply.Length) 'Sending the text
                serverStream.Flush()
                'Receive Code
                Dim inStream(100000) As Byte
                ' A single Read call whose length is the smaller of the array size and the
                ' socket's receive buffer size.
                serverStream.Read(inStream, 0, Math.Min(inStream.Length, ClientSocket.ReceiveBufferSize))
                ReceivedData = System.Text.Encoding.ASCII.GetString(inStream, 0, inStream.Length)
                lbl.Text = ReceivedData
            Catch ex As Exception
                ' Any failure from dialing through reading leaves this text on the label, and it
                ' is also returned.
                lbl.Text = "not connect"
            End Try
            Return lbl.Text
        End Function
        Public Function Direct_Cmd(ByVal cmd As String) As String
            Try
                Dim serverStream As System.Net.Sockets.NetworkStream = ClientSocket.GetStream
                Dim Reply As Byte()
                Reply = System.Text.Encoding.ASCII.GetBytes(cmd)  'Text to send
                serverStream.Write(Reply, 0, Reply.Length)          'Sending the text
                serverStream.Flush()
                Dim inStream(100000) As Byte
                serverStream.Read(inStream, 0, Math.Min(inStream.Length, ClientSocket.ReceiveBufferSize))
                ReceivedData = System.Text.Encoding.ASCII.GetString(inStream, 0, inStream.Length)
            Catch ex As Exception
                ' A failed exchange answers as a failed connect does.
                ReceivedData = "not connect"
            End Try

            Return ReceivedData
        End Function
        Private Sub HandleReceivedDate(ByVal msg As String)

        End Sub
    End Class
    Public Sub compile_monitor_list()

    End Sub
End Class
