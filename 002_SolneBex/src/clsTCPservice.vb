Imports System
Imports System.Threading
Imports System.IO
Imports System.Data
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' Runs a TCP command server on port 11100 that lets remote clients query and drive the connected
''' device with plain text commands. OnStart launches a listener thread that accepts connections and
''' starts one thread per connection. That thread reads each received chunk as one ASCII command,
''' passes it to Cmd_Parser and writes back a reply ending in CR LF. Cmd_Parser splits the text at
''' ':', '=', ';', '.' and ',' through small helper routines, and answers most commands by raising
''' events whose argument objects the handlers fill with results, or by asking FrmMsg to select and
''' read a monitor. Calibration commands turn client-supplied points into offset and gain values
''' with straight-line formulas or LeastSquares, and OnStop stops the listener, which makes the
''' accept loop abort the client threads.
''' </summary>
Public Class clsTCPservice
    ''' <summary>
    ''' Holds the text of the most recent command received on any connection. Every client thread
    ''' overwrites it before parsing and rdST returns it, so with several clients it holds whichever
    ''' command arrived last.
    ''' </summary>
    Private _stCmd As String     ' Stringa stCmd
    Private _stRep As String     ' Stringa stRep
    ''' <summary>
    ''' Created on the listener thread in ListenForClients, not in OnStart, so OnStop relies on that
    ''' thread having already reached the creation step. Stopping it is what breaks the blocking
    ''' accept and ends the loop.
    ''' </summary>
    Private serverSocket As System.Net.Sockets.TcpListener
    ''' <summary>
    ''' The first entry in the address list the resolver returns for this host's name. The listener
    ''' binds only to that address, and OnStart, Info and the connect reply report it, so a client
    ''' must connect to this address and not to any other address the machine has.
    ''' </summary>
    Private ipAddress As System.Net.IPAddress = System.Net.Dns.Resolve(System.Net.Dns.GetHostName).AddressList.GetValue(0)
    ''' <summary>
    ''' Fixed port 11100 on that address; the connect reply sends both address and port back to the
    ''' client.
    ''' </summary>
    Private ipLocalEndPoint As New System.Net.IPEndPoint(ipAddress, 11100)
    Private First_Conn As Boolean = True
    ''' <summary>
    ''' Cmd_Parser raises every event below except StartConnection, which HandleClientComm raises.
    ''' When reached through HandleClientComm, the handlers run synchronously on that connection's
    ''' thread before the reply is built. They return results by filling the argument objects (Res,
    ''' Obj, cPar), which the parser reads right after each RaiseEvent.
    ''' </summary>
    Public Event StartConnection As EventHandler
    Public Event CommOpCl As EventHandler
    Public Event StartProgram As EventHandler
    Public Event ClientsParameterFileLoad As EventHandler
    Public Event ClientsParameterFileSave As EventHandler
    Public Event ClientsParameterPrint As EventHandler
    Public Event ClientsBoardParEEWrite As EventHandler
    Public Event ClientsCmd_ForceRef As EventHandler
    Public Event ClientsCmd_DrvEnable As EventHandler
    Public Event SearchParam As EventHandler
    Public Event ValueParam As EventHandler
    Public Event ValueParamSet As EventHandler
    ''' <summary>
    ''' Only its VersHw and VersFw values are read here, for the revision queries.
    ''' </summary>
    Private WithEvents _vCom As ClsHwCom
    Private _ctlMon As CrlMonitor
    Private _ctlPar As CrlParam
    ''' <summary>
    ''' Assigned in OnStart. Every Cmd_Parser call traces through it, and the monitor and
    ''' input/output reads select and read monitors through it, so it must be set before the first
    ''' command arrives.
    ''' </summary>
    Public FrmMsg As FrmServerCon
    ''' <summary>
    ''' Hand-off slot between the accept loop and the newly started client thread. The loop stores
    ''' the accepted connection here, and HandleClientComm copies it into its own local before
    ''' signalling clientTaken.
    ''' </summary>
    Private client As System.Net.Sockets.TcpClient
    ''' <summary>
    ''' Shared counter whose current value labels each new connection in FrmMsg.ClientAdd. It is
    ''' raised by one after each label, so connections are shown as 0, 1, 2 and so on.
    ''' </summary>
    Private Shared taaknum As Integer = 0
    ''' <summary>
    ''' Starts as an empty array (upper bound -1) and grows by one for every accepted connection. It
    ''' is shared by all instances and entries are never removed, so it also keeps threads that have
    ''' already ended.
    ''' </summary>
    Private Shared clientThreads As Thread() = New Thread(-1) {}
    ''' <summary>
    ''' Auto-reset, so each Set releases one WaitOne in the accept loop and then closes again. This
    ''' keeps the loop from accepting the next connection, and overwriting the client field, before
    ''' the previous thread has copied it.
    ''' </summary>
    Private clientTaken As New AutoResetEvent(False)
    ''' <summary>
    ''' Absolute form of the current folder at the moment the instance is created. InWorkFolder
    ''' confines client-named files to it, so later changes of the current folder do not move that
    ''' boundary.
    ''' </summary>
    Private workFolder As String = Path.GetFullPath(".")

    ''' <summary>
    ''' Starts the server and returns the listening address as text. The three references are stored
    ''' before the thread starts, so the listener and its clients see them. The local named client
    ''' is the listener thread and is unrelated to the TcpClient field of the same name. FrmMsg is
    ''' assigned only after the thread has been started.
    ''' </summary>
    Public Function OnStart(ByRef vCom As ClsHwCom, _
                            ByVal ctlmon As CrlMonitor, _
                            ByVal ctlpar As CrlParam) As String
        Dim client As New Thread(AddressOf ListenForClients)
        _vCom = vCom
        _ctlMon = ctlmon
        _ctlPar = ctlpar
        client.Start()

        FrmMsg = FrmMain.frmServer
        Return ipAddress.ToString
    End Function

    ''' <summary>
    ''' Stopping the listener makes the AcceptTcpClient call blocked in ListenForClients throw. Its
    ''' inner handler then marks the status red, aborts the client threads and leaves the loop, and
    ''' the underlying socket is closed as well.
    ''' </summary>
    Public Sub OnStop()
        serverSocket.Stop()
        serverSocket.Server.Close()
    End Sub

    ''' <summary>
    ''' A file a client names is taken only inside the working folder the service started in, which
    ''' holds the data folder: a relative name resolves there, and one that leads outside it is
    ''' refused. A file dialog of the program may move the current folder later.
    ''' </summary>
    Private Function InWorkFolder(ByVal name As String) As String
        ' Surrounding double quotes are trimmed and backslashes become the platform separator
        ' before the name is combined with workFolder. A rooted name replaces workFolder in
        ' Path.Combine, and GetFullPath collapses ".." segments. So "data\p.par" becomes
        ' workFolder/data/p.par, while "..\p.par" resolves to the parent folder and is refused
        ' below.
        Dim full As String = Path.GetFullPath(Path.Combine(workFolder, name.Trim("""").Replace("\", Path.DirectorySeparatorChar)))
        ' The prefix test includes the trailing separator, so workFolder itself and sibling
        ' folders whose names merely start with the same text are refused. The ordinal comparison
        ' also rejects a name that differs only in letter case. The exception reaches Cmd_Parser's
        ' handler and the client gets the decode-failed reply.
        If Not full.StartsWith(workFolder & Path.DirectorySeparatorChar, StringComparison.Ordinal) Then Throw New UnauthorizedAccessException(name)
        Return full
    End Function

    ''' <summary>
    ''' Returns the same address string OnStart returned, without starting anything.
    ''' </summary>
    Public Function Info() As String

        Return ipAddress.ToString

    End Function

    ''' <summary>
    ''' Touches form controls, so its one caller runs it on the form's thread through FrmMsg.Invoke
    ''' from the listener thread.
    ''' </summary>
    Private Sub ShowTcpStopped()
        FrmMsg.Txb_TCPstatus.Text = "TCP Not Run"
        FrmMsg.Txb_TCPstatus.BackColor = Color.Red
    End Sub

    ''' <summary>
    ''' Runs on its own thread for the life of the server. Errors while creating or starting the
    ''' listener, such as the port already being in use, fall to the empty outer handler and end the
    ''' thread without changing the status box.
    ''' </summary>
    Private Sub ListenForClients()
        Dim clientThread As Thread
        Try
            serverSocket = New TcpListener(ipLocalEndPoint)
            serverSocket.Start()

            ' Each pass accepts one connection and starts one thread for it. The loop ends only
            ' through the inner handler, normally when OnStop stops the listener.
            While True
                Try
                    client = serverSocket.AcceptTcpClient()
                    'add this client to client count
                    ReDim Preserve clientThreads(clientThreads.Length)
                    clientThread = New Thread(AddressOf HandleClientComm)
                    ' The ReDim above used the old length as the new upper bound, growing the
                    ' array by one, so the new thread goes in the last slot. For an empty array
                    ' that gives length 1 and index 0.
                    clientThreads(clientThreads.Length - 1) = clientThread
                    ' The apartment must be chosen before Start; setting it on a running thread
                    ' throws.
                    clientThread.SetApartmentState(ApartmentState.MTA)
                    clientThread.Start()
                    ' Blocks until HandleClientComm has copied the client field and called Set.
                    ' Without this wait, a second connection accepted quickly could overwrite the
                    ' field before the first thread read it, and both threads would serve the same
                    ' client.
                    clientTaken.WaitOne()
                Catch e As Exception
                    ' Any failure in the accept cycle, including the one caused by OnStop, marks
                    ' the server stopped on the form's thread. It then aborts every thread ever
                    ' started here and leaves the loop.
                    FrmMsg.Invoke(New MethodInvoker(AddressOf ShowTcpStopped))
                    For Each thread As Thread In clientThreads
                        ' An aborted client thread leaves its read loop through its exception
                        ' handler, and its Finally block closes that connection.
                        thread.Abort()
                    Next
                    Exit While
                End Try
            End While
        Catch d As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Serves one connection until the client closes it or an error occurs, sending one reply for
    ''' each chunk received.
    ''' </summary>
    Private Sub HandleClientComm()
        Dim tcpClient As TcpClient
        Dim networkStream As NetworkStream
        ' The shared field is copied first, and only then is the accept loop released by Set; the
        ' clientTaken wait depends on this order.
        tcpClient = client
        clientTaken.Set()
        networkStream = tcpClient.GetStream()
        Dim bytesFrom(4095) As Byte
        Dim numBytesRead As Integer

        ' StartConnection fires once per connection, on this thread, before the connection is
        ' registered with the form.
        RaiseEvent StartConnection(Me, New System.EventArgs())
        Randomize()

        ' The form gets the counter's current value as this connection's label, and then the
        ' counter is raised.
        FrmMsg.ClientAdd(Me, taaknum.ToString)
        taaknum += 1

        Try
            ' Each Read returns the bytes that have arrived, up to 4096, and that chunk is parsed
            ' as one whole command. No delimiter is searched for, so a command split over two
            ' reads, or two commands in one read, reach Cmd_Parser exactly as they arrived.
            Do While True
                numBytesRead = 0
                ' Lett i dati nello bytesFrom tramite networkStream
                numBytesRead = networkStream.Read(bytesFrom, 0, 4096)
                ' A zero-byte read means the client closed its side. That ends the loop normally
                ' and lets Finally close the connection.
                If numBytesRead = 0 Then Exit Do


                ' Match the command and answer the message
                Dim stCmd As String = System.Text.Encoding.ASCII.GetString(bytesFrom, 0, numBytesRead)
                ' The bytes were decoded as ASCII, so bytes above 127 arrive as '?'. The raw text
                ' is kept for rdST before parsing, even if parsing then fails.
                _stCmd = stCmd
                ' Decode command
                Dim stRep As String = Cmd_Parser(stCmd)
                ' The reply, which Cmd_Parser always ends with CR LF, is encoded as ASCII and
                ' written in full before this thread blocks in Read again.
                Dim abytesToSend As Byte()
                ' Set string to be sent copying it to bytesToSend
                abytesToSend = System.Text.Encoding.ASCII.GetBytes(stRep)
                ' Send the answer to the client
                networkStream.Write(abytesToSend, 0, abytesToSend.Length)
                networkStream.Flush()
            Loop
        Catch ex As Exception
        Finally
            ' Reached on a client close, on read or write errors and on thread abort alike. The
            ' errors themselves are swallowed by the empty handler, so a broken connection just
            ' ends this thread.
            tcpClient.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the last command text stored by any client thread, or Nothing if no command has
    ''' arrived yet.
    ''' </summary>
    Public Function rdST() As String
        Return _stCmd
    End Function
    '****************************************************
    '* Procedure: Cmd_Parser
    '* Purpose: Funzioni di decodifica stringa sub:var
    '* Input: trama ricevuta dalla stringa
    '* Output: risposta alla trama 
    '*----------------------------------------------------
    '*
    '****************************************************
    Private Sub Cmd_ParserSub(ByRef SubCmd As String, ByRef fields() As String)
        ' stringa del sub comando da inizializzare da stringa del comando
        ' vettore di stringhe necessario per inizializzare sub e var
        ' dimezione 2
        ' estrae sub e var e le mette nel vettore fields
        fields = SubCmd.Split(":")
        ' Splits at every ':' into as many fields as there are pieces, then trims spaces only, so
        ' tabs, CR and LF stay inside the fields. A text with no ':' yields one field holding all
        ' of it. The helpers below follow the same split-and-trim pattern with other characters. A
        ' Nothing input makes Split throw, which Cmd_Parser turns into its decode-failed reply.
        Dim x As Integer
        For x = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" ")
        Next
    End Sub
    ''' <summary>
    ''' Splits name = value: for "Gain = 5;2" it gives "Gain" and "5;2". Callers index the second
    ''' field, so a text with no '=' makes them throw and the command is answered as failed.
    ''' </summary>
    Private Sub Cmd_ParserVar(ByRef SubCmd As String, ByRef fields() As String)
        ' stringa del comando del sub comando estratta da Cmd_parsecommand
        ' vettore di stringhe necessario per inizializzare var e opzioni
        ' inizialmente di dimezione 2
        ' estrae var e opzioni e le mette nel vettore fields
        fields = SubCmd.Split("=")
        Dim x As Integer
        For x = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" ")
        Next
    End Sub
    ''' <summary>
    ''' Splits at '.'; READ_MONITOR uses only the part before the first dot as the monitor name.
    ''' </summary>
    Private Sub Cmd_ParserVarSub(ByRef SubCmd As String, ByRef fields() As String)
        ' stringa della variabile contenente un subcomando estratto da Cmd_parsecommand
        ' vettore di stringhe necessario per inizializzare var e opzioni
        ' inizialmente di dimezione 2
        ' estrae sub e var estratte da un var e le mette nel vettore fields
        fields = SubCmd.Split(".")
        Dim x As Integer
        For x = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" ")
        Next
    End Sub
    ''' <summary>
    ''' Splits the comma-separated numbers of SET_CALIBRATION. Every calibration case indexes up to
    ''' r(5), so fewer than six values end the command as failed.
    ''' </summary>
    Private Sub Cmd_ParserVals(ByRef SubCmd As String, ByRef fields() As String)
        ' stringa delle opzioni inizialmente passateda var
        ' dimezione indefinita
        ' estrae i valori delle opzioni e le mette nel vettore fields
        fields = SubCmd.Split(",")
        Dim x As Integer
        For x = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" ")
        Next
    End Sub
    ''' <summary>
    ''' Splits at ';', which separates a name or value from the trailing tag that several replies
    ''' echo back.
    ''' </summary>
    Private Sub Cmd_ParserOpz(ByRef SubCmd As String, ByRef fields() As String)
        ' stringa del sub comando da inizializzare dopo estrazione da  Cmd_ParserSub
        ' vettore di stringhe necessario per inizializzare sub e var
        ' inizialmente di dimezione 2
        ' estrae sub e var e le mette nel vettore fields
        fields = SubCmd.Split(";")
        Dim x As Integer
        For x = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" ")
        Next
    End Sub

    Private Sub Cmd_ParserAux(ByRef SubCmd As String, ByRef fields() As String)
        ' stringa del sub comando da inizializzare dopo estrazione da  Cmd_ParserSub
        ' vettore di stringhe necessario per inizializzare sub e var
        ' inizialmente di dimezione 2
        ' estrae sub e var e le mette nel vettore fields
        fields = SubCmd.Split("!")
        Dim x As Integer
        For x = 0 To fields.Length - 1
            fields(x) = fields(x).Trim(" ")
        Next
    End Sub

    ''' <summary>
    ''' Turns one command text into one reply, and no exception escapes its main block. Any failure
    ''' there, from a missing field or bad number to a refused path or an error thrown by an event
    ''' handler, becomes "NO; COMMAND DECODE FAILED !". The arrays s, c and r are scratch space:
    ''' after the first split s holds the command name and payload, but later helper calls replace
    ''' s, c and r. Within a case they hold whatever the last split put there. FrmMsg must be set,
    ''' because both trace calls use it.
    ''' </summary>
    Public Function Cmd_Parser(ByVal Cmd As String) As String
        Dim Rep As String
        ' These are Single, so calibration results computed in Double are rounded to single
        ' precision before being passed on. min holds a difference of two points, not a minimum.
        Dim gain, Tot, min As Single
        Dim c() As String
        Dim r() As String

        Try
            FrmMsg.msg_trace(Cmd, False)
            ' Check command
            Dim ci As Integer = Cmd.IndexOf(":")
            Dim s(1) As String
            If ci >= 0 Then
                s(0) = Cmd.Substring(0, ci).Trim(" ")
                s(1) = Cmd.Substring(ci + 1, Cmd.Length - ci - 1).Trim(" ")
            Else
                s(0) = Cmd.Trim(" ")
            End If
            ' Only the command name is upper-cased. Names, keywords and values in the payload are
            ' matched case-sensitively, for example "Enable" or "ALL".
            s(0) = s(0).ToUpper
            Select Case s(0)
                Case "CONNECT_TO_OBE_CONFIG"
                    ' The connect reply gives a fixed version text, then the listening address and
                    ' port, each quoted and followed by ';'.
                    Rep = "CONNECTED_TO_OBE_CONFIG = """ & _
                        "V 1.0.0" & """;""" & _
                        ipLocalEndPoint.Address.ToString & """;""" & _
                        ipLocalEndPoint.Port.ToString & """;"
                Case "VALVE_CONNECT"
                    ' CommOpCl carries True to open and False to close. The reply is OK whatever
                    ' the handler does.
                    Dim args As New SendEventArgsClsSrvCmd(True)
                    RaiseEvent CommOpCl(Me, args)
                    Rep = "OK; VALVE_CONNECT;"

                Case "VALVE_DISCONNECT"
                    Dim args As New SendEventArgsClsSrvCmd(False)
                    RaiseEvent CommOpCl(Me, args)
                    Rep = "OK; VALVE_DISCONNECT;"

                Case "GET_HW_REV"
                    ' Case 1: Read HW Version
                    Rep = "GET_HW_REV = """ & _vCom.VersHw & """"
                Case "GET_FW_REV"
                    ' Case 2: Read FW Versiion
                    Rep = "GET_FW_REV = """ & _vCom.VersFw & """"
                Case "GET_BOOT_REV"
                    ' Case 3: Read Boot Version
                    Rep = "GET_BOOT_REV = ""1.0"""
                Case "GET_SWCONF_REV"
                    ' Case 4: Read software configurator Version
                    Rep = "GET_SWCONF_REV = ""1.3.0"""
                Case "GET_PROTOCOL_REV"
                    ' Case 5: Read protocol version
                    Rep = "GET_PROTOCOL_REV = ""1.0"""


                Case "READ_MONITOR"
                    ' Case 11: READ_MONITOR Monitor Name
                    ' READ_MONITOR_NAME
                    Cmd_ParserSub(s(1), c)
                    ' The payload form is monitor[.anything] ; tag, and anything after '=' is
                    ' dropped by the ';' split. For "READ_MONITOR: Speed;7" the splits give c =
                    ' {"Speed", "7"} and r(0) = "Speed", and the reply is "OK; Speed = <value>;
                    ' 7". A payload without ';' has no c(1) and fails.
                    Cmd_ParserVar(c(0), s)
                    Cmd_ParserOpz(s(0), c)
                    Cmd_ParserVarSub(c(0), r)
                    ' The name is first checked with the monitor controller. An unknown name is
                    ' answered NO, with ???? in place of the value.
                    Dim Rr = _ctlMon.SearchMonitor(r(0))
                    If Rr IsNot Nothing Then
                        'send request for monitor to show
                        FrmMsg.ClientSelMonitor(Me, r(0))

                        ' wait monitor stabilizzation
                        System.Threading.Thread.Sleep(300)

                        ' The form is asked to show the monitor and, after a 300 ms pause on this
                        ' thread, the value is read back through the form. The value sent to the
                        ' client is the one the form returns.
                        Dim Mon = Rr.Value.sample
                        ' read data of selected monitor
                        Mon = FrmMsg.ClientValMonitor(Me, r(0))
                        ' Format with an empty pattern gives the value's general text form.
                        Rep = "OK; " + c(0) + " = " + Format(Mon, "") + "; " + c(1)
                    Else
                        Rep = "NO; " + c(0) + " = ????; " + c(1)
                    End If

                Case "READ_VARIABLE"
                    ' Case 12: READ_VARIABLE String Variables

                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    Cmd_ParserOpz(s(0), c)
                    ' Only R1_Mean is known, and its value is the fixed text 10.0. A tag after ';'
                    ' is required for both answers.
                    Select Case c(0)
                        Case "R1_Mean"
                            Rep = "OK; " + c(0) + " = 10.0; " + c(1)
                        Case Else
                            Rep = "NO; " + c(0) + " = ????; " + c(1)
                    End Select
                Case "WRITE_VARIABLE"
                    ' Case 13: WRITE_VARIABLE String Variables
                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    Cmd_ParserOpz(s(0), c)
                    ' Nothing is raised or stored; the reply only echoes. Here s(0) is everything
                    ' before '=', tag included, because the ';' split went into c.
                    Select Case c(0)
                        Case "R1_Mean"
                            Rep = s(0) + " = " + s(1)
                        Case Else
                            Rep = s(0) + " = ????"
                    End Select

                Case "READ_PARAMETER"
                    'Case 14: READ_PARAMETER Prameter Name
                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    Cmd_ParserOpz(s(0), c)
                    ' SearchParam fills cPar when the name is known and Obj with its value.
                    ' Numeric values are sent bare and others in quotes, and the tag after ';' is
                    ' optional here. For "READ_PARAMETER: Gain;3" with value 12, the reply is "OK;
                    ' Gain = 12; 3".
                    Dim args As New SendEventArgsClsSrvPrm(_ctlPar, c(0))
                    RaiseEvent SearchParam(Me, args)
                    If args.cPar IsNot Nothing Then
                        Dim Mon = args.Obj
                        If IsNumeric(Mon) Then
                            Rep = "OK; " + c(0) + " = " + Format(Mon, "") + "; " & If(c.Length > 1, c(1), "")
                        Else
                            Rep = "OK; " + c(0) + " = """ + Mon.ToString + """; " & If(c.Length > 1, c(1), "")
                        End If
                    Else
                        Rep = "NO; " + c(0) + " = ????" + "; " & If(c.Length > 1, c(1), "")
                    End If

                Case "WRITE_PARAMETER"
                    'Case 15: WRITE_PARAMETER Prameter Name
                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    ' The form is name = value;tag. For "WRITE_PARAMETER: Gain = 5;2", s =
                    ' {"Gain", "5;2"} and then c = {"5", "2"}. The parameter is looked up as Gain,
                    ' given the text "5" and set through ValueParamSet, and the reply is "OK; Gain
                    ' = 5;2;". The value is passed as text, and any conversion is up to the
                    ' handler.
                    Cmd_ParserOpz(s(1), c)
                    Dim args As New SendEventArgsClsSrvPrm(_ctlPar, s(0))
                    RaiseEvent SearchParam(Me, args)
                    If args.cPar IsNot Nothing Then
                        ' The value is set only after SearchParam has found the parameter. The
                        ' reply does not look at a result from ValueParamSet.
                        args.Obj = c(0)
                        RaiseEvent ValueParamSet(Me, args)
                        Rep = "OK; " + s(0) + " = " + s(1) + ";"
                    Else
                        Rep = "NO; " + s(0) + " = ????;"
                    End If

                Case "SET_STIMULUS"
                    'Case 16: SET_STIMULUS STIMULUS
                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    ' Like WRITE_VARIABLE, this only answers. R1_Mean, read before ';', gets the
                    ' echo of name and value, and nothing is raised.
                    Cmd_ParserOpz(s(0), r)
                    Select Case r(0)
                        Case "R1_Mean"
                            Rep = s(0) + " = " + s(1)
                        Case Else
                            Rep = s(0) + " = ????"
                    End Select

                Case "READ_INPUT"
                    ' Case 31: READ_INPUT 

                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    ' Inputs come from the monitor named DigitIn, selected and read through the
                    ' form with the same 300 ms pause as READ_MONITOR. Only input "Enable", or its
                    ' alias "0", is decoded, from the lowest bit: a value of 5 gives 5 And 1 = 1,
                    ' so "1".
                    Dim Rr = _ctlMon.SearchMonitor("DigitIn")
                    If Rr IsNot Nothing Then
                        'send request for monitor to show
                        FrmMsg.ClientSelMonitor(Me, Rr.Value.Mon.Name)

                        ' wait monitor stabilizzation
                        System.Threading.Thread.Sleep(300)

                        ' read data of selected monitor
                        Dim Mon = Rr.Value.sample
                        ' read data of selected monitor
                        Mon = FrmMsg.ClientValMonitor(Me, Rr.Value.Mon.Name)

                        Select Case s(0)
                            Case "Enable", "0"
                                Rep = "OK; Input " + s(0) + " = " & IIf((Mon And &H1) = &H0, "0", "1")
                            Case Else
                                Rep = "NO; Input " + s(0) + " = X"
                        End Select
                    Else
                        ' When DigitIn is not found, the reply uses s(0), the part of the payload
                        ' before '='.
                        Rep = "NO; " + s(0) + " = ?xx?;"
                    End If

                Case "READ_OUTPUT"
                    ' Case 32: READ_OUTPUT 
                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    ' Each output name has a numeric alias and maps to one bit of the DigitOut
                    ' value: FaultCMD &H40, DO_1_CMD &H80, GenOutput_1 &H100, GenOutput_2 &H200.
                    ' For a value of &H140, FaultCMD reads 1 and DO_1_CMD reads 0. The aliases 1,
                    ' 2, 4 and 8 only select a name; they are not the masks tested.
                    Dim Rr = _ctlMon.SearchMonitor("DigitOut")
                    If Rr IsNot Nothing Then
                        'send request for monitor to show
                        FrmMsg.ClientSelMonitor(Me, Rr.Value.Mon.Name)

                        ' wait monitor stabilizzation
                        System.Threading.Thread.Sleep(300)

                        ' read data of selected monitor
                        Dim Mon = Rr.Value.sample
                        ' read data of selected monitor
                        Mon = FrmMsg.ClientValMonitor(Me, Rr.Value.Mon.Name)

                        Select Case s(0)
                            Case "FaultCMD", "1"
                                Rep = "OK; Output " + s(0) + " = " & IIf((Mon And &H40) = &H0, "0", "1")
                            Case "DO_1_CMD", "2"
                                Rep = "OK; Output " + s(0) + " = " & IIf((Mon And &H80) = &H0, "0", "1")
                            Case "GenOutput_1", "4"
                                Rep = "OK; Output " + s(0) + " = " & IIf((Mon And &H100) = &H0, "0", "1")
                            Case "GenOutput_2", "8"
                                Rep = "OK; Output " + s(0) + " = " & IIf((Mon And &H200) = &H0, "0", "1")
                            Case Else
                                Rep = "NO; Output " + s(0) + " = X"
                        End Select
                    Else
                        Rep = "NO; " + s(0) + " = ?xx?;"
                    End If

                Case "WRITE_OUTPUT"
                    ' Case 32: WRITE_OUTPUT
                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)

                    ' The form is name = value. The value text is compared with the number 0, so
                    ' it is converted as a number: "0" sends 0, any other number sends the
                    ' output's alias value (1, 2, 4 or 8), and non-numeric text throws and fails.
                    ' Every output goes through ClientsCmd_ForceRef with True, selector 2 and -1
                    ' as the last argument; only the value differs.
                    Select Case s(0)
                        Case "FaultCMD", "1"
                            Dim Mon As Integer = IIf(s(1) = 0, 0, 1)
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, 2, Mon, -1))
                            Rep = "OK; Output " + s(0) + " = " + s(1)
                        Case "DO_1_CMD", "2"
                            Dim Mon As Integer = IIf(s(1) = 0, 0, 2)
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, 2, Mon, -1))
                            Rep = "OK; Output " + s(0) + " = " + s(1)
                        Case "GenOutput_1", "4"
                            Dim Mon As Integer = IIf(s(1) = 0, 0, 4)
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, 2, Mon, -1))
                            Rep = "OK; Output " + s(0) + " = " + s(1)
                        Case "GenOutput_2", "8"
                            Dim Mon As Integer = IIf(s(1) = 0, 0, 8)
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(True, 2, Mon, -1))
                            Rep = "OK; Output " + s(0) + " = " + s(1)
                        Case Else
                            ' An unknown output name is echoed after a literal 0 in the NO reply.
                            Rep = "NO; Output " + "0" + s(0) + " = X"
                    End Select

                Case "CMD"
                    ' Case 33: CMD
                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    ' The form is name = values, with the values split at ';' into r. For "CMD:
                    ' Reference.Cmd0 = 50;200", s = {"Reference.Cmd0", "50;200"} and r = {"50",
                    ' "200"}. The replies echo s(1) as sent.
                    Cmd_ParserOpz(s(1), r)
                    Select Case s(0)
                        Case "Enable"
                            ' Only the exact text "1" enables; anything else disables, and the
                            ' reply shows True or False.
                            Dim Mon As Boolean = IIf(r(0) = "1", True, False)
                            RaiseEvent ClientsCmd_DrvEnable(Me, New SendEventArgsClsSrvCmd(Mon))
                            Rep = "OK; Cmd " + s(0) + " = " & Mon
                        Case "Enable.Type"
                            ' set type of enable from seirale/internal ctl
                            Dim strMon As String = "Enable"
                            Dim Argsa As SendEventArgsClsSrvPrm
                            ' INT sets the Enable parameter to 0 and EXT sets it to 1, each
                            ' through ValueParamSet, and the handler's Res chooses the OK or NO
                            ' reply. Other keywords are answered NO without writing.
                            Select Case r(0)
                                Case "INT"
                                    Argsa = New SendEventArgsClsSrvPrm(_ctlPar, "Enable")
                                    Argsa.Obj = 0
                                    RaiseEvent ValueParamSet(Me, Argsa)
                                    If Argsa.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strMon
                                    End If

                                Case "EXT"
                                    Argsa = New SendEventArgsClsSrvPrm(_ctlPar, "Enable")
                                    Argsa.Obj = 1
                                    RaiseEvent ValueParamSet(Me, Argsa)
                                    If Argsa.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strMon
                                    End If

                                Case Else
                                    Rep = "NO; Cmd " + s(0) + " = " + r(0)

                            End Select

                        Case "Reference.Cmd0"
                            ' r(0) is a percentage and r(1) a second number; r(1) not equal to
                            ' zero turns the flag on. r(0) is converted to Integer with rounding,
                            ' so "12.6" becomes 13. It is then clamped to -100..100 and scaled by
                            ' 24000/100: 50 gives 12000, 150 clamps to 100 and gives 24000, and
                            ' -30 gives -7200. Both fields are required.
                            Dim Mon As Boolean = IIf(r(1) = 0, False, True)
                            Dim val As Integer = r(0)
                            ' Convert value
                            val = Math.Min(val, 100)
                            val = Math.Max(val, -100)
                            val = CInt(24000 * val / 100)

                            ' Cmd0 uses selector 0, and r(1) also goes through unchanged as the
                            ' last argument. Cmd1 passes 3, Monitor0 1, Monitor1 and both Lvdt
                            ' entries 4, and SolA and SolB 0.
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(Mon, 0, val, r(1)))
                            Rep = "OK; Cmd " + s(0) + " = " + s(1)
                        Case "Reference.Cmd0.Type"
                            Dim strStored As String = "R1_Scale"
                            ' Set type of command from client
                            Dim arg As New SendEventArgsClsSrvPrm(_ctlPar, strStored)
                            RaiseEvent ValueParam(Me, arg)
                            ' Selection command type
                            Dim C2 = CType(arg.Obj, ClsHwCom.stc_Frm_Var_Scal)
                            Select Case r(0)
                                Case "I"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_4_20MA
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        ' The NO reply names the stored parameter that could not
                                        ' be written, R1_Scale here.
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "V"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_10_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "X"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_10_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case Else
                                    Rep = "NO; Cmd " + s(0) + " = " + r(0)
                            End Select

                        Case "Reference.Cmd1"
                            Dim Mon As Boolean = IIf(r(1) = 0, False, True)
                            ' Convert value
                            Dim val As Integer = r(0)
                            ' Convert value
                            val = Math.Min(val, 100)
                            val = Math.Max(val, -100)
                            val = CInt(24000 * val / 100)

                            ' Same clamping and scaling as Cmd0, sent with selector 3; the type
                            ' entry below works on R2_Scale in the same way.
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(Mon, 3, val, r(1)))
                            Rep = "OK; Cmd " + s(0) + " = " + s(1)

                        Case "Reference.Cmd1.Type"
                            Dim strStored As String = "R2_Scale"
                            ' Set type of command from client
                            Dim arg As New SendEventArgsClsSrvPrm(_ctlPar, strStored)
                            RaiseEvent ValueParam(Me, arg)
                            ' Selection command type
                            Dim C2 = CType(arg.Obj, ClsHwCom.stc_Frm_Var_Scal)
                            Select Case r(0)
                                Case "I"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_4_20MA
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "V"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_10_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "X"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_10_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case Else
                                    Rep = "NO; Cmd " + s(0) + " = " + r(0)

                            End Select

                        Case "Reference.Monitor0"
                            Dim Mon As Boolean = IIf(r(1) = 0, False, True)
                            Dim val As Integer = r(0)
                            ' Convert value
                            val = Math.Min(val, 100)
                            val = Math.Max(val, -100)
                            val = CInt(24000 * val / 100)

                            ' Selector 1 for Monitor0; its type entry works on M1_Type.
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(Mon, 1, val, r(1)))
                            Rep = "OK; Cmd " + s(0) + " = " + s(1)
                        Case "Reference.Monitor0.Type"
                            Dim strStored As String = "M1_Type"
                            ' Set type of command from client
                            Dim arg As New SendEventArgsClsSrvPrm(_ctlPar, strStored)
                            RaiseEvent ValueParam(Me, arg)
                            ' Selection command type
                            Dim C2 = CType(arg.Obj, ClsHwCom.stc_Frm_Var_Scal)
                            Select Case r(0)
                                Case "I"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_4_20MA
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "V"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_10_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "X"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_0_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                ' SELECT leaves M1_Type alone and writes 0 to M_Sel, where the
                                ' Monitor1 entry writes 1. The reply depends on Res.
                                Case "SELECT"
                                    Dim argc As New SendEventArgsClsSrvPrm(_ctlPar, "M_Sel")
                                    argc.Obj = 0
                                    RaiseEvent ValueParamSet(Me, argc)
                                    If argc.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd " + s(0) + " = " + s(1)
                                    End If

                                Case Else
                                    Rep = "NO; Cmd " + s(0) + " = " + r(0)
                            End Select


                        Case "Reference.Monitor1"
                            Dim Mon As Boolean = IIf(r(1) = 0, False, True)
                            Dim val As Integer = r(0)
                            ' Convert value
                            val = Math.Min(val, 100)
                            val = Math.Max(val, -100)
                            val = CInt(24000 * val / 100)

                            ' Selector 4 for Monitor1; its type entry works on M2_Type.
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(Mon, 4, val, r(1)))
                            Rep = "OK; Cmd " + s(0) + " = " + s(1)
                        Case "Reference.Monitor1.Type"
                            Dim strStored As String = "M2_Type"
                            ' Set type of command from client
                            Dim arg As New SendEventArgsClsSrvPrm(_ctlPar, strStored)
                            RaiseEvent ValueParam(Me, arg)
                            ' Selection command type
                            Dim C2 = CType(arg.Obj, ClsHwCom.stc_Frm_Var_Scal)
                            Select Case r(0)
                                Case "I"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_4_20MA


                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "V"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_10_10V

                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "X"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_0_10V

                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "SELECT"
                                    Dim argc As New SendEventArgsClsSrvPrm(_ctlPar, "M_Sel")
                                    argc.Obj = 1
                                    RaiseEvent ValueParamSet(Me, argc)
                                    If argc.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd " + s(0) + " = " + s(1)
                                    End If

                                Case Else
                                    Rep = "NO; Cmd " + s(0) + " = " + r(0)
                            End Select

                        Case "Reference.Lvdt0"
                            Dim Mon As Boolean = IIf(r(1) = 0, False, True)
                            Dim val As Integer = r(0)
                            ' Convert value
                            val = Math.Min(val, 100)
                            val = Math.Max(val, -100)
                            val = CInt(24000 * val / 100)

                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(Mon, 4, val, r(1)))
                            ' After the event, this thread sleeps r(1) milliseconds, so the reply
                            ' and any further command on this connection wait that long. -1 waits
                            ' indefinitely, and other negative values throw and give the
                            ' decode-failed reply.
                            Threading.Thread.Sleep(CInt(r(1)))
                            Rep = "OK; Cmd " + s(0) + " = " + s(1)
                        Case "Reference.Lvdt0.Type"
                            ' Same type selection as the Monitor entries, applied to F1_Scale,
                            ' without a SELECT keyword.
                            Dim strStored As String = "F1_Scale"
                            ' Set type of command from client
                            Dim arg As New SendEventArgsClsSrvPrm(_ctlPar, strStored)
                            RaiseEvent ValueParam(Me, arg)
                            ' Selection command type
                            Dim C2 = CType(arg.Obj, ClsHwCom.stc_Frm_Var_Scal)
                            Select Case r(0)
                                Case "I"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_4_20MA
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "V"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_10_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "X"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_0_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case Else
                                    Rep = "NO; Cmd " + s(0) + " = " + r(0)

                            End Select

                        Case "Reference.Lvdt1"
                            Dim Mon As Boolean = IIf(r(1) = 0, False, True)
                            Dim val As Integer = r(0)
                            ' Convert value
                            val = Math.Min(val, 100)
                            val = Math.Max(val, -100)
                            val = CInt(24000 * val / 100)

                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(Mon, 4, val, r(1)))
                            Rep = "OK; Cmd " + s(0) + " = " + s(1)
                        Case "Reference.Lvdt1.Type"
                            ' Same type selection applied to F2_Scale.
                            Dim strStored As String = "F2_Scale"
                            ' Set type of command from client
                            Dim arg As New SendEventArgsClsSrvPrm(_ctlPar, strStored)
                            RaiseEvent ValueParam(Me, arg)
                            ' Selection command type
                            Dim C2 = CType(arg.Obj, ClsHwCom.stc_Frm_Var_Scal)
                            Select Case r(0)
                                Case "I"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_4_20MA
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "V"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_10_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case "X"
                                    C2.InType = ClsHwCom.en_Frm_var_type.SEL_TYPE_0_10V
                                    arg.Obj = C2
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd.Type : Internal = " + strStored
                                    End If
                                Case Else
                                    Rep = "NO; Cmd " + s(0) + " = " + r(0)

                            End Select

                        Case "Reference.SolA"
                            Dim Mon As Boolean = IIf(r(1) = 0, False, True)
                            Dim val As Integer = r(0)
                            ' Convert value
                            val = Math.Min(val, 100)
                            val = Math.Max(val, -100)
                            ' The sign is inverted here: 50 gives -12000 and -100 gives 24000.
                            ' SolB uses the positive scale, and both pass selector 0.
                            val = CInt(-24000 * val / 100)
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(Mon, 0, val, r(1)))
                            Rep = "OK; Cmd " + s(0) + " = " + s(1)
                        Case "Reference.SolA.Mode"
                            Dim strStored As String = "Loop"
                            ' Set type of command from client
                            Dim arg As New SendEventArgsClsSrvPrm(_ctlPar, strStored)
                            RaiseEvent ValueParam(Me, arg)
                            Dim val As Long
                            val = CType(arg.Obj, Long)
                            ' Selection command type
                            Select Case r(0)
                                Case "V"
                                    val = 0
                                    arg.Obj = val
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd " + s(0) + " = " + s(1)
                                    End If

                                Case "I"
                                    val = 1
                                    arg.Obj = val
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd " + s(0) + " = " + s(1)
                                    End If

                                Case "X"
                                    val = 0
                                    arg.Obj = val
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd " + s(0) + " = " + s(1)
                                    End If

                                Case Else
                                    Rep = "NO; Cmd " + s(0) + " = " + r(0)
                            End Select

                        Case "Reference.SolB"
                            Dim Mon As Boolean = IIf(r(1) = 0, False, True)
                            Dim val As Integer = r(0)
                            ' Convert value
                            val = Math.Min(val, 100)
                            val = Math.Max(val, -100)
                            val = CInt(24000 * val / 100)
                            RaiseEvent ClientsCmd_ForceRef(Me, New SendEventArgsClsSrvCmd(Mon, 0, val, r(1)))
                            Rep = "OK; Cmd " + s(0) + " = " + s(1)
                        Case "Reference.SolB.Mode"
                            Dim strStored As String = "Loop"
                            ' Set type of command from client
                            Dim arg As New SendEventArgsClsSrvPrm(_ctlPar, strStored)
                            ' Writes the same Loop parameter as SolA.Mode, with the same values
                            ' per keyword.
                            RaiseEvent ValueParam(Me, arg)
                            Dim val As Long
                            val = CType(arg.Obj, Long)
                            ' Selection command type
                            Select Case r(0)
                                Case "V"
                                    val = 0
                                    arg.Obj = val
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd " + s(0) + " = " + s(1)
                                    End If
                                Case "I"
                                    val = 1
                                    arg.Obj = val
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd " + s(0) + " = " + s(1)
                                    End If

                                Case "X"
                                    val = 0
                                    arg.Obj = val
                                    RaiseEvent ValueParamSet(Me, arg)
                                    If arg.Res Then
                                        Rep = "OK; Cmd " + s(0) + " = " + s(1)
                                    Else
                                        Rep = "NO; Cmd " + s(0) + " = " + s(1)
                                    End If

                                Case Else
                                    Rep = "NO; Cmd " + s(0) + " = " + r(0)
                            End Select

                        Case Else
                            ' Any other name after CMD is answered with this fixed NO reply.
                            Rep = "NO; Cmd not valid"
                    End Select

                Case "SET_CALIBRATION"
                    '                CALIBRATION COMMAND                         
                    Cmd_ParserSub(s(1), c)

                    Cmd_ParserVar(c(0), s)
                    ' The form is name = v0,v1,v2,v3,v4,v5, and every case below indexes up to
                    ' r(5), so six values are needed. The values are converted with CDbl or CType,
                    ' and a non-numeric one throws. The success reply echoes the value list as
                    ' sent.
                    Cmd_ParserVals(s(1), r)
                    Select Case s(0)
                        ' min = r(3) - r(5), offset Tot = r(5) / 8, and gain = (r(2) - r(4)) / 10
                        ' * 24000 / min * 1000. With r(2)=10, r(3)=4900, r(4)=0, r(5)=100: min =
                        ' 4800, Tot = 12.5, gain = 1 * 5 * 1000 = 5000. Equal r(3) and r(5) give
                        ' an infinite gain rather than an exception.
                        Case "R1_V"
                            ' CALIBRAZIONE RAPIDA DA 2 PUNTI riferimento campo V da V parametro               
                            Try
                                ' differenza tra Massimo riferimento Vin - minimo riferimento Vin'
                                min = CDbl(r(3)) - CDbl(r(5))
                                ' valore dell'offset da aggiungere al minimo (offset fisso in mV)
                                Tot = CDbl(r(5)) / 8
                                ' calcolo del fattore di guadagno dall'equazione della retta (Solo ramp Up)
                                gain = ((CDbl(r(2)) - CDbl(r(4))) / 10) * (24000 / min) * 1000
                                ' The offset goes to <name>Off and the gain to <name>Coeff, in
                                ' that order, each through its own ValueParamSet. Res is not
                                ' checked for either.
                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coeff")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)

                            Catch d As Exception
                                ' Rethrowing hands the error to Cmd_Parser's handler. If the
                                ' second write fails, the first one has already been made.
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Same as R1_V, but the span is divided by 20, so the example numbers
                        ' above give a gain of 2500.
                        Case "R1_I"
                            ' CALIBRAZIONE RAPIDA DA 2 PUNTI riferimento campo I da P parametro 
                            Try
                                ' differenza tra Massimo riferimento Vin - minimo riferimento Vin'
                                min = CDbl(r(3)) - CDbl(r(5))
                                ' valore dell'offset da aggiungere al minimo (offset fisso in mV)
                                Tot = CDbl(r(5)) / 8
                                ' calcolo del fattore di guadagno dall'equazione della retta (Solo ramp Up)
                                gain = ((CDbl(r(2)) - CDbl(r(4))) / 20) * (24000 / min) * 1000
                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coeff")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)


                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Same formula as R1_V, writing R2_VOff and R2_VCoeff.
                        Case "R2_V"
                            ' CALIBRAZIONE RAPIDA DA 2 PUNTI riferimento campo V da V parametro 
                            Try
                                ' differenza tra Massimo riferimento Vin - minimo riferimento Vin'
                                min = CDbl(r(3)) - CDbl(r(5))
                                ' valore dell'offset da aggiungere al minimo (offset fisso in mV)
                                Tot = CDbl(r(5)) / 8
                                ' calcolo del fattore di guadagno dall'equazione della retta ( Solo ramp Up)
                                gain = ((CDbl(r(2)) - CDbl(r(4))) / 10) * (24000 / min) * 1000
                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coeff")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)

                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Same formula as R1_I, writing R2_IOff and R2_ICoeff.
                        Case "R2_I"
                            ' CALIBRAZIONE RAPIDA DA 2 PUNTI riferimento campo I da P parametro 
                            Try
                                ' differenza tra Massimo riferimento Vin - minimo riferimento Vin'
                                min = CDbl(r(3)) - CDbl(r(5))
                                ' valore dell'offset da aggiungere al minimo (offset fisso in mV)
                                Tot = CDbl(r(5)) / 8
                                ' calcolo del fattore di guadagno dall'equazione della retta ( Solo ramp Up)
                                gain = ((CDbl(r(2)) - CDbl(r(4))) / 20) * (24000 / min) * 1000
                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coeff")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)

                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Fits a line through three points (x, y) taken as (r(4), r(5)), (r(0),
                        ' r(1)) and (r(2), r(3)). LeastSquares uses only sums, so this order gives
                        ' the same fit as the order used by F1_I. Then gain = 2400000 / slope and
                        ' offset = intercept / 8. For points (0,1), (1,3), (2,5): slope 2,
                        ' intercept 1, gain 1200000, offset 0.125.
                        Case "F1_V"
                            ' CALIBRAZIONE DA 3 PUNTI riferimento campo V da V parametro
                            Try
                                ' trova il coefficienti della parabola
                                Dim XVec6 As Single() = New Single() {CType(r(4), Single), CType(r(0), Single), CType(r(2), Single)}
                                Dim YVec6 As Single() = New Single() {CType(r(5), Single), CType(r(1), Single), CType(r(3), Single)}
                                Dim beta6 As Single() = LeastSquares(XVec6, YVec6)

                                ' coefficiente dell'equazione fattore di guadagno dalle due soluzioni 
                                gain = 2400000 / beta6(0)
                                ' coefficiente dell'equazione offset dalle due soluzioni (offset zero offset da 12 -0.1* riferimento 5v*8esimo
                                Tot = (beta6(1) / 8)
                                ' The results go to F1_VOff and F1_VCoeff.
                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coeff")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)
                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Pairs r(0)/r(1), r(2)/r(3), r(4)/r(5) as points and uses gain = 1200000
                        ' / slope; the example points above give 600000.
                        Case "F1_I"
                            ' CALIBRAZIONE DA 3 PUNTI riferimento campo I da P parametro
                            Try
                                ' trova il coefficienti della parabola 
                                Dim XVec6 As Single() = New Single() {CType(r(0), Single), CType(r(2), Single), CType(r(4), Single)}
                                Dim YVec6 As Single() = New Single() {CType(r(1), Single), CType(r(3), Single), CType(r(5), Single)}
                                Dim beta6 As Single() = LeastSquares(XVec6, YVec6)

                                ' coefficiente dell'equazione fattore di guadagno dalle due soluzioni 
                                gain = 1200000 / beta6(0)
                                ' coefficiente dell'equazione offset dalle due soluzioni (offset zero offset da 12 -0.1* riferimento 5v*8esimo
                                Tot = (beta6(1) / 8)

                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coeff")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)
                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Same fit and gain factor as F1_V, but the gain goes to F2_VCoef, spelled
                        ' with one f, as in the M, CA and CB entries.
                        Case "F2_V"
                            ' CALIBRAZIONE DA 3 PUNTI riferimento campo V da V parametro
                            Try
                                ' trova il coefficienti della parabola
                                Dim xvec7 As Single() = New Single() {CType(r(0), Single), CType(r(2), Single), CType(r(4), Single)}
                                Dim yvec7 As Single() = New Single() {CType(r(1), Single), CType(r(3), Single), CType(r(5), Single)}

                                Dim beta7 As Single() = LeastSquares(xvec7, yvec7)

                                ' coefficiente dell'equazione fattore di guadagno dalle due soluzioni 
                                gain = 2400000 / beta7(0)
                                ' coefficiente dell'equazione offset dalle due soluzioni (offset zero offset da 12 -0.1* riferimento 5v*8esimo
                                Tot = (beta7(1) / 8)
                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coef")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)

                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Same fit with gain = 1200000 / slope, written to F2_IOff and F2_ICoef.
                        Case "F2_I"
                            ' CALIBRAZIONE DA 3 PUNTI riferimento campo V da V parametro
                            Try
                                '  trova il coefficienti della parabola 
                                Dim XVec7 As Single() = New Single() {CType(r(0), Single), CType(r(2), Single), CType(r(4), Single)}
                                Dim YVec7 As Single() = New Single() {CType(r(1), Single), CType(r(3), Single), CType(r(5), Single)}
                                Dim beta7 As Single() = LeastSquares(XVec7, YVec7)

                                '  coefficiente dell'equazione fattore di guadagno dalle due soluzioni 
                                gain = 1200000 / beta7(0)
                                '  coefficiente dell'equazione offset dalle due soluzioni (offset zero offset da 12 -0.1* riferimento 5v*8esimo
                                Tot = (beta7(1) / 8)
                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coef")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)

                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Adjusts the stored values instead of replacing them: M1_VOff and
                        ' M1_VCoef are read with ValueParam and converted to Long. Then Tot =
                        ' oldOff - 32767 * (r(5) - r(4)) / 12 and gain = (r(2) - r(4)) / (r(3) -
                        ' r(5)) * oldGain. With oldOff 100, oldGain 1000, r(2)=10, r(3)=10,
                        ' r(4)=0, r(5)=1.2: Tot = 100 - 3276.7 = -3176.7 and gain = 10 / 8.8 *
                        ' 1000 ≈ 1136.4. Sending the command twice applies the correction twice.
                        Case "M1_V"
                            ' CALIBRAZIONE RAPIDA DA 2 PUNTI riferimento campo V da V parametro               
                            Try
                                Dim mOff, mGain As String
                                mOff = s(0) + "Off"
                                mGain = s(0) + "Coef"
                                Dim arg1 As New SendEventArgsClsSrvPrm(_ctlPar, mOff)
                                RaiseEvent ValueParam(Me, arg1)
                                Dim mOffVal As Long
                                mOffVal = CType(arg1.Obj, Long)

                                Dim arg2 As New SendEventArgsClsSrvPrm(_ctlPar, mGain)
                                RaiseEvent ValueParam(Me, arg2)
                                Dim mGainVal As Long
                                mGainVal = CType(arg2.Obj, Long)
                                ' differenza tra Massimo riferimento Vin - minimo riferimento Vin'
                                min = CDbl(r(3)) - CDbl(r(5))
                                ' calcolo dell'offset da aggiungere al minimo
                                Tot = mOffVal - 32767 * (CDbl(r(5)) - CDbl(r(4))) / 12

                                ' calcolo del fattore di guadagno dall'equazione della retta
                                gain = (CDbl(r(2)) - CDbl(r(4))) / min * mGainVal
                                ' Writes back to the same two names that were read.
                                Dim argvOffS As New SendEventArgsClsSrvPrm(_ctlPar, mOff)
                                argvOffS.Obj = Tot
                                RaiseEvent ValueParamSet(Me, argvOffS)
                                ' Set gain
                                Dim argvGainS As New SendEventArgsClsSrvPrm(_ctlPar, mGain)
                                argvGainS.Obj = gain
                                RaiseEvent ValueParamSet(Me, argvGainS)
                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)


                        ' Also relative to the stored values. With the ratio k = (r(4) - r(0)) /
                        ' (r(5) - r(1)), Tot = oldOff + (r(0) - r(1)) * 2730 * k, since 4095 / 1.5
                        ' = 2730, and gain = k * oldGain. With r(0)=4, r(1)=3.9, r(4)=20,
                        ' r(5)=19.5: k = 16 / 15.6 ≈ 1.0256, Tot ≈ oldOff + 280.0, gain ≈ 1.0256 *
                        ' oldGain. r(2) and r(3) are not used but must be present.
                        Case "M1_I"
                            ' CALIBRAZIONE RAPIDA DA 2 PUNTI riferimento campo I da P parametro               
                            Try
                                Dim mOff, mGain As String
                                mOff = s(0) + "Off"
                                mGain = s(0) + "Coef"
                                Dim arg1 As New SendEventArgsClsSrvPrm(_ctlPar, mOff)
                                RaiseEvent ValueParam(Me, arg1)
                                Dim mOffVal As Long
                                mOffVal = CType(arg1.Obj, Long)

                                Dim arg2 As New SendEventArgsClsSrvPrm(_ctlPar, mGain)
                                RaiseEvent ValueParam(Me, arg2)
                                Dim mGainVal As Long
                                mGainVal = CType(arg2.Obj, Long)

                                ' differenza tra Massimo riferimento Vin - minimo riferimento Vin'
                                min = CDbl(r(5)) - CDbl(r(1))

                                ' calcolo dell'offset da aggiungere al minimo
                                Tot = mOffVal + (CDbl(r(0)) - CDbl(r(1))) * (4095 / 1.5) * ((CDbl(r(4)) - CDbl(r(0))) * 1 / (CDbl(r(5)) - CDbl(r(1))) * 1)

                                ' calcolo del fattore di guadagno dall'equazione della retta
                                gain = (CDbl(r(4)) - CDbl(r(0))) / min * mGainVal
                                Dim argvOffS As New SendEventArgsClsSrvPrm(_ctlPar, mOff)
                                argvOffS.Obj = Tot
                                RaiseEvent ValueParamSet(Me, argvOffS)
                                ' Set gain
                                Dim argvGainS As New SendEventArgsClsSrvPrm(_ctlPar, mGain)
                                argvGainS.Obj = gain
                                RaiseEvent ValueParamSet(Me, argvGainS)
                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Same calculation as M1_V, on M2_VOff and M2_VCoef.
                        Case "M2_V"
                            ' CALIBRAZIONE RAPIDA DA 2 PUNTI riferimento campo V da V parametro               
                            Try
                                Dim mOff, mGain As String
                                mOff = s(0) + "Off"
                                mGain = s(0) + "Coef"
                                Dim arg1 As New SendEventArgsClsSrvPrm(_ctlPar, mOff)
                                RaiseEvent ValueParam(Me, arg1)
                                Dim mOffVal As Long
                                mOffVal = CType(arg1.Obj, Long)

                                Dim arg2 As New SendEventArgsClsSrvPrm(_ctlPar, mGain)
                                RaiseEvent ValueParam(Me, arg2)
                                Dim mGainVal As Long
                                mGainVal = CType(arg2.Obj, Long)

                                ' differenza tra Massimo riferimento Vin - minimo riferimento Vin'
                                min = CDbl(r(3)) - CDbl(r(5))
                                ' calcolo dell'offset da aggiungere al minimo
                                Tot = mOffVal - 32767 * (CDbl(r(5)) - CDbl(r(4))) / 12

                                ' calcolo del fattore di guadagno dall'equazione della retta
                                gain = (CDbl(r(2)) - CDbl(r(4))) / min * mGainVal
                                Dim argvOffS As New SendEventArgsClsSrvPrm(_ctlPar, mOff)
                                argvOffS.Obj = Tot
                                RaiseEvent ValueParamSet(Me, argvOffS)
                                ' Set gain
                                Dim argvGainS As New SendEventArgsClsSrvPrm(_ctlPar, mGain)
                                argvGainS.Obj = gain
                                RaiseEvent ValueParamSet(Me, argvGainS)

                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)


                        ' Same calculation as M1_I, on M2_IOff and M2_ICoef.
                        Case "M2_I"
                            ' CALIBRAZIONE RAPIDA DA 2 PUNTI riferimento campo I da P parametro
                            Try
                                Dim mOff, mGain As String
                                mOff = s(0) + "Off"
                                mGain = s(0) + "Coef"
                                Dim arg1 As New SendEventArgsClsSrvPrm(_ctlPar, mOff)
                                RaiseEvent ValueParam(Me, arg1)
                                Dim mOffVal As Long
                                mOffVal = CType(arg1.Obj, Long)

                                Dim arg2 As New SendEventArgsClsSrvPrm(_ctlPar, mGain)
                                RaiseEvent ValueParam(Me, arg2)
                                Dim mGainVal As Long
                                mGainVal = CType(arg2.Obj, Long)

                                ' differenza tra Massimo riferimento Vin - minimo riferimento Vin'
                                min = CDbl(r(5)) - CDbl(r(1))
                                ' calcolo dell'offset da aggiungere al minimo
                                Tot = mOffVal + (CDbl(r(0)) - CDbl(r(1))) * (4095 / 1.5) * ((CDbl(r(4)) - CDbl(r(0))) * 1 / (CDbl(r(5)) - CDbl(r(1))) * 1)

                                ' calcolo del fattore di guadagno dall'equazione della retta
                                gain = (CDbl(r(4)) - CDbl(r(0))) / min * mGainVal
                                Dim argvOffS As New SendEventArgsClsSrvPrm(_ctlPar, mOff)
                                argvOffS.Obj = Tot
                                RaiseEvent ValueParamSet(Me, argvOffS)
                                ' Set gain
                                Dim argvGainS As New SendEventArgsClsSrvPrm(_ctlPar, mGain)
                                argvGainS.Obj = gain
                                RaiseEvent ValueParamSet(Me, argvGainS)

                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Same three-point fit with gain = 6000000 / slope and offset = intercept
                        ' / 8, written to CA_VOff and CA_VCoef. The example points give a gain of
                        ' 3000000.
                        Case "CA_V"
                            ' CALIBRAZIONE DA 3 PUNTI riferimento campo V da V parametro
                            Try
                                ' trova il coefficienti della parabola
                                Dim xvec7 As Single() = {CType(r(0), Single), CType(r(2), Single), CType(r(4), Single)}
                                Dim yvec7 As Single() = {CType(r(1), Single), CType(r(3), Single), CType(r(5), Single)}
                                Dim beta7 As Single() = LeastSquares(xvec7, yvec7)
                                ' coefficiente dell'equazione fattore di guadagno dalle due soluzioni
                                gain = 6000000 / beta7(0)
                                ' coefficiente dell'equazione offset dalle due soluzioni
                                Tot = beta7(1) / 8
                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coef")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)

                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)
                        ' Same as CA_V, written to CB_VOff and CB_VCoef.
                        Case "CB_V"
                            ' CALIBRAZIONE DA 3 PUNTI riferimento campo V da V parametro
                            Try
                                ' trova il coefficienti della parabola
                                Dim XVec7 As Single() = New Single() {CType(r(0), Single), CType(r(2), Single), CType(r(4), Single)}
                                Dim YVec7 As Single() = New Single() {CType(r(1), Single), CType(r(3), Single), CType(r(5), Single)}
                                Dim beta7 As Single() = LeastSquares(XVec7, YVec7)

                                ' coefficiente dell'equazione fattore di guadagno dalle due soluzioni
                                gain = 6000000 / beta7(0)
                                ' coefficiente dell'equazione offset dalle due soluzioni
                                Tot = beta7(1) / 8
                                Dim lArg1 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Off")
                                lArg1.Obj = Tot
                                RaiseEvent ValueParamSet(Me, lArg1)
                                ' Set gain
                                Dim lArg2 As New SendEventArgsClsSrvPrm(_ctlPar, s(0) + "Coef")
                                lArg2.Obj = gain
                                RaiseEvent ValueParamSet(Me, lArg2)

                            Catch d As Exception
                                Throw
                            End Try
                            Rep = "OK; Calc Calib " + s(0) + " = " + s(1)

                        ' Unknown calibration names are answered NO and nothing is written.
                        Case Else
                            Rep = "NO; Calc Calib " + s(0) + " = X"

                    End Select

                Case "PARAM_WRITE"
                    ' Case 21: STORE_PARAMETER USER, FACTORY, CALIB, ALL  
                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    ' The form is just the area name, for example "PARAM_WRITE: USER". Each known
                    ' area raises ClientsBoardParEEWrite with its store selector, and the reply is
                    ' OK without looking at any result. Unknown names are answered FAILED.
                    Select Case s(0)
                        Case "USER"
                            Dim args As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_USER)
                            RaiseEvent ClientsBoardParEEWrite(Me, args)
                            Rep = "OK; PARAM_WRITE : " + s(0)
                        Case "FACTORY"
                            Dim args As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_FACTORY)
                            RaiseEvent ClientsBoardParEEWrite(Me, args)
                            Rep = "OK; PARAM_WRITE : " + s(0)
                        Case "CALIB"
                            Dim args As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_CALIB)
                            RaiseEvent ClientsBoardParEEWrite(Me, args)
                            Rep = "OK; PARAM_WRITE : " + s(0)
                        Case "ALL"
                            Dim args As New SendEventArgsClsSrv(ClsHwCom.en_Store.enSTORE_ALL)
                            RaiseEvent ClientsBoardParEEWrite(Me, args)
                            Rep = "OK; PARAM_WRITE : " + s(0)
                        Case Else
                            Rep = "NO; PARAM_WRITE : " + s(0) + " = FAILED !"
                    End Select

                Case "PARAM_READ"
                    ' Case 22: READ_PARAMETER USER, FACTORY, CALIB, ALL 
                    Cmd_ParserSub(s(1), c)
                    Cmd_ParserVar(c(0), s)
                    ' Only answers: no event is raised for any area.
                    Select Case s(0)
                        Case "USER"
                            Rep = "OK; PARAM_READ : " + s(0)
                        Case "FACTORY"
                            Rep = "OK; PARAM_READ : " + s(0)
                        Case "CALIB"
                            Rep = "OK; PARAM_READ : " + s(0)
                        Case "ALL"
                            Rep = "OK; PARAM_READ : " + s(0)
                        Case Else
                            Rep = "NO; PARAM_READ : " + s(0) + " = FAILED !"
                    End Select

                Case "PARAM_LOAD"
                    ' Case 23: LOAD_PARAMETER FILE - From File
                    Cmd_ParserVar(s(1), c)
                    Select Case c(0)
                        Case "CONFIG"
                            Rep = "NO;? PARAM_LOAD : " + c(0) + " From " + c(1)
                        Case "CALIB"
                            Rep = "NO;? PARAM_LOAD : " + c(0) + " From " + c(1)
                        Case "ALL"
                            ' InWorkFolder resolves and checks the file name before the event, and
                            ' a name outside the working folder throws and fails the command. The
                            ' handler reports through Res: OK, FILENOTCOMPATIBLE, or anything
                            ' else, which is reported as not found. The replies echo the name as
                            ' the client sent it.
                            Dim args As New SendEventArgsClsSrv(31, InWorkFolder(c(1)))
                            RaiseEvent ClientsParameterFileLoad(Me, args)

                            Select Case args.Res
                                Case SendEventArgsClsSrv.enResult.OK
                                    Rep = "OK; PARAM_LOAD : " + c(0) + " From " + c(1)
                                Case SendEventArgsClsSrv.enResult.FILENOTCOMPATIBLE
                                    Rep = "NO; PARAM_LOAD : " + c(0) + " From " + c(1) + " Not Compatible"
                                Case Else
                                    Rep = "NO; PARAM_LOAD : " + c(0) + " From " + c(1) + " Not Found"
                            End Select

                        Case Else
                            Rep = "NO; PARAM_LOAD : " + c(0) + " = FAILED !"
                    End Select

                Case "PARAM_SAVE"
                    ' Case 24: STORE_PARAMETER FILE - To File
                    Cmd_ParserVar(s(1), c)
                    Select Case c(0)
                        Case "CONFIG"
                            Rep = "NO;? PARAM_SAVE : " + c(0) + " To " + c(1)
                        Case "CALIB"
                            Rep = "NO;? PARAM_SAVE : " + c(0) + " To " + c(1)
                        Case "ALL"
                            ' Same name = file form and folder check as PARAM_LOAD. Any result
                            ' other than OK is reported as file not made.
                            Dim args As New SendEventArgsClsSrv(31, InWorkFolder(c(1)))
                            RaiseEvent ClientsParameterFileSave(Me, args)
                            Select Case args.Res
                                Case SendEventArgsClsSrv.enResult.OK
                                    Rep = "OK; PARAM_SAVE : " + c(0) + " To " + c(1)
                                Case Else
                                    Rep = "NO; PARAM_SAVE : " + c(0) + " To " + c(1) + " File Not Made"
                            End Select
                        Case Else
                            Rep = "NO; PARAM_SAVE : " + c(0) + " = FAILED !"
                    End Select

                Case "PARAM_PRINT"
                    ' Case 24: PRINT_PARAMETER FILE - To File
                    Cmd_ParserVar(s(1), c)
                    Select Case c(0)
                        Case "CONFIG"
                            Rep = "NO; PARAM_PRINT : " + c(0) + " To " + c(1)
                        Case "CALIB"
                            Rep = "NO; PARAM_PRINT : " + c(0) + " To " + c(1)
                        Case "ALL"
                            ' Same form and folder check again; the handler's Res chooses between
                            ' the OK reply and print not made.
                            Dim args As New SendEventArgsClsSrv(31, InWorkFolder(c(1)))

                            RaiseEvent ClientsParameterPrint(Me, args)
                            Select Case args.Res
                                Case SendEventArgsClsSrv.enResult.OK
                                    Rep = "OK; PARAM_PRINT : " + c(0) + " To " + c(1)
                                Case Else
                                    Rep = "NO; PARAM_PRINT : " + c(0) + " To " + c(1) + " Print Not Made"
                            End Select
                        Case Else
                            Rep = "NO; PARAM_PRINT : " + " OK " + c(0) + " = FAILED !"
                    End Select

                Case "PROG_UPDATE"
                    ' Case 31: UPDATE_PROGRAM
                    Cmd_ParserVar(s(1), c)

                    ' Same name = file form. BOOT answers OK without doing anything, while PROGRAM
                    ' passes the checked file path to StartProgram and Res picks OK or NO.
                    Select Case c(0)
                        Case "BOOT"
                            Rep = "OK; PROG_UPDATE : " + c(0) + " From " + c(1)
                        Case "PROGRAM"
                            Dim args As New SendEventArgsClsSrvPrm(InWorkFolder(c(1)))
                            RaiseEvent StartProgram(Me, args)
                            Rep = If(args.Res, "OK; ", "NO; ") + "PROG_UPDATE : " + c(0) + " From " + c(1)
                        Case Else
                            Rep = "NO; PROG_UPDATE : " + c(0) + " = FAILED !"
                    End Select

                Case "PROG_READ"
                    ' Case 32: READ_PROGRAM   
                    Cmd_ParserSub(s(1), c)
                    ' The payload is split at ':' and then at '=' into r, so r(0) is the area and
                    ' r(1) the target. BOOT and PROGRAM only answer, naming that target.
                    Cmd_ParserVar(c(0), r)

                    Select Case r(0)
                        Case "BOOT"
                            Rep = "OK; PROG_READ : " + r(0) + " To " + r(1) & IIf(s.Length > 2, ":" + s(1), "")
                        Case "PROGRAM"
                            Rep = "OK; PROG_READ : " + r(0) + " To " + r(1) & IIf(s.Length > 2, ":" + s(1), "")
                        Case Else
                            Rep = "NO; PROG_READ : " + r(0) + " = FAILED !"
                    End Select

                Case Else
                    ' Any command name not listed above gets this reply.
                    Rep = "NO; WRONG COMMAND OR FORMAT"
            End Select
        Catch ex As Exception
            ' Every exception thrown in the block above ends here, including those raised inside
            ' event handlers and by InWorkFolder.
            Rep = "NO; COMMAND DECODE FAILED !"
        End Try

        ' Every reply, failure replies included, ends with CR LF, so a client can read answers
        ' line by line. The outgoing text is traced with True, after the incoming one was traced
        ' with False.
        Rep &= vbCrLf
        FrmMsg.msg_trace(Rep, True)
        Return Rep

    End Function

    ''' <summary>
    ''' Fits y = slope * x + intercept by ordinary least squares and returns {slope, intercept}. The
    ''' slope is (sumX*sumY - n*sumXY) / (sumX^2 - n*sumX2), the usual formula with numerator and
    ''' denominator both negated. For (0,1), (1,3), (2,5): n=3, sumX=3, sumX2=5, sumY=9, sumXY=13,
    ''' slope = (27-39)/(9-15) = 2, intercept = (9-6)/3 = 1.
    ''' </summary>
    Public Function LeastSquares(ByVal XVals() As Single, ByVal YVals() As Single) As Single()
        ' The sums are kept in Single, so large values or many points lose precision.
        Dim n, sumY, sumX, sumX2, sumXY As Single
        Dim idx As Long
        ' The starting {1, 0} is always replaced by the computed values.
        Dim beta As Single() = {1, 0}

        ' Both arrays must have the same length. A shorter YVals makes the sumXY loop index past
        ' its end, and a longer one adds its extra values to sumY only.
        n = XVals.Length

        sumX = 0
        For idx = 0 To XVals.Length - 1
            sumX += XVals(idx)
        Next

        sumX2 = 0
        For idx = 0 To XVals.Length - 1
            sumX2 += XVals(idx) * XVals(idx)
        Next

        sumY = 0
        For idx = 0 To YVals.Length - 1
            sumY += YVals(idx)
        Next

        sumXY = 0
        For idx = 0 To XVals.Length - 1
            sumXY += XVals(idx) * YVals(idx)
        Next

        ' When all x values are equal, or the arrays are empty, the denominator is zero and the
        ' Single division yields infinity or NaN instead of throwing; the calibration cases pass
        ' such results on.
        beta(0) = (sumX * sumY - sumXY * n) / (sumX * sumX - sumX2 * n)
        beta(1) = (sumY - sumX * beta(0)) / n
        Return beta
    End Function

End Class
