' TCP client for a command server on port 11100 of this host's first resolved address. Connect
' opens the socket and runs two request/reply exchanges (CONNECT_TO_OBE_CONFIG, then
' VALVE_CONNECT), returning the second reply. Direct_RD_monitor and Direct_Cmd reuse the same
' ClientSocket, so Connect must have succeeded first. Every exchange writes an ASCII command, then
' makes one Read and treats what arrived as the whole reply. ReceivedData is shared and
' overwritten by each exchange.
Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Thread

Public Class ClsServerConnection
    Dim ClientSocket As New System.Net.Sockets.TcpClient()
    Dim ServerStream As NetworkStream
    ''' <summary>
    ''' Resolved once, when the object is built, from the local host name.
    ''' </summary>
    Dim ServerAddress As String = Dns.Resolve(Dns.GetHostName).AddressList(0).ToString
    Dim PortNumber As Integer = 11100
    Dim OutStream As Byte() = Encoding.ASCII.GetBytes("Message sent to the server")
    Dim ReceivedData As String
    Dim FrmMsg As FrmServerCon

    Function connect() As String
        Try

            ClientSocket.Connect(ServerAddress, PortNumber)

            ServerStream = ClientSocket.GetStream()

            Dim mybuffer(100000) As Byte
            Dim mystring As String

            'Connect to OBE_Config
            mystring = "CONNECT_TO_OBE_CONFIG : " & ServerAddress & " " & PortNumber.ToString()
            Dim Stream As Byte() = Encoding.ASCII.GetBytes(mystring)

            ServerStream.Write(Stream, 0, Stream.Length)
            ServerStream.Flush()

            ' A single Read takes whatever bytes have arrived, up to the smaller of the buffer and
            ' the socket receive buffer size.
            ServerStream.Read(mybuffer, 0, Math.Min(mybuffer.Length, ClientSocket.ReceiveBufferSize))
            ' Decodes the full 100001-byte buffer rather than the count read, so the string is
            ' padded with NUL characters after the reply.
            ReceivedData = System.Text.Encoding.ASCII.GetString(mybuffer, 0, mybuffer.Length)

            HandleReceivedDate(ReceivedData)

            mystring = ReceivedData


            'VALVE_CONNECT
            mystring = "VALVE_CONNECT"
            Stream = Encoding.ASCII.GetBytes(mystring)


            ServerStream.Write(Stream, 0, Stream.Length)
            ServerStream.Flush()

            ServerStream.Read(mybuffer, 0, Math.Min(mybuffer.Length, ClientSocket.ReceiveBufferSize))
            ReceivedData = System.Text.Encoding.ASCII.GetString(mybuffer, 0, mybuffer.Length)

            HandleReceivedDate(ReceivedData)

            mystring = ReceivedData

            Return mystring

        Catch ex As Exception


            ' In this String function the Integer 0 becomes the text "0", so a failed connection
            ' returns "0".
            Return (0)
        End Try
    End Function

    ''' <summary>
    ''' Sends "READ_MONITOR : &lt;name&gt; ; RAW" and returns the text after '=' in the second
    ''' ';'-separated reply field, converted to Single.
    ''' </summary>
    Function Direct_RD_monitor(ByRef ct_Mon As CrlMonitorElm) As Single

        Dim strArr() As String
        Dim data() As String
        Try
            Dim stream As NetworkStream = ClientSocket.GetStream()
            Dim SendCommand As String = "READ_MONITOR : " & ct_Mon.MonRowReq.Mon.Name & " ; RAW"


            'Send the message

            Dim ToSend As Byte() = System.Text.Encoding.ASCII.GetBytes(SendCommand)
            stream.Write(ToSend, 0, ToSend.Length)
            stream.Flush()


            'Receive String

            Dim receiveMsg(100000) As Byte

            stream.Read(receiveMsg, 0, Math.Min(receiveMsg.Length, ClientSocket.ReceiveBufferSize))

            ReceivedData = System.Text.Encoding.ASCII.GetString(receiveMsg, 0, receiveMsg.Length)
            ' For example, a reply "M;value=3;..." gives data(1) "value=3" and strArr(1) "3".
            data = ReceivedData.Split(";")
            'pos 18 value=x
            strArr = data(1).Split("=")
            ' The String-to-Single conversion happens here inside the Try, so a non-numeric value
            ' also falls into the Catch.
            Return strArr(1)
        Catch ex As Exception
            ' Any send, receive, parse or conversion failure yields 0.
            ReDim strArr(1)
            strArr(1) = "0"
        End Try
        ' Reached only after the Catch, so this returns 0.
        Return strArr(1)
    End Function

    ''' <summary>
    ''' Sends cmd unchanged as ASCII and returns the NUL-padded reply.
    ''' </summary>
    Function Direct_Cmd(ByVal cmd As String) As String

        Try
            Dim stream As NetworkStream = ClientSocket.GetStream()

            'Send the message
            Dim ToSend As Byte() = System.Text.Encoding.ASCII.GetBytes(cmd)
            stream.Write(ToSend, 0, ToSend.Length)
            stream.Flush()

            'Receive String
            Dim receiveMsg(100000) As Byte

            stream.Read(receiveMsg, 0, Math.Min(receiveMsg.Length, ClientSocket.ReceiveBufferSize))
            ReceivedData = System.Text.Encoding.ASCII.GetString(receiveMsg, 0, receiveMsg.Length)
        Catch ex As Exception
        End Try
        ' On failure this returns whatever an earlier exchange left in ReceivedData, or Nothing if
        ' there was none.
        Return ReceivedData
    End Function

    Private Sub HandleReceivedDate(msg As String)

    End Sub
End Class
