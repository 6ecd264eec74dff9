' Writes timestamped, delimiter-separated log lines to a dated text file in a log folder, and
' sends each line as a UDP datagram. The constructor resolves the folder path and creates the
' folder. Each Write call opens the current day's file and may delete old files from the folder.
' If the daily file is over the size limit, it switches to a file whose name adds the hour and
' minute. It writes a title row into a fresh file, builds the line, sends it through
' SendUDPServerMSG, and then appends it to the file.
Imports System.IO
Public Class ClsLogs
    ''' <summary>
    ''' A leading backslash marks a path relative to the application directory. The constructor
    ''' resolves this and adds a trailing backslash.
    ''' </summary>
    Private Folder_Log As String = "\logs"
    ''' <summary>
    ''' Age in days at which Write deletes files from the log folder. Zero or less turns the purge
    ''' off.
    ''' </summary>
    Private Day_Stored As Integer = 30
    ''' <summary>
    ''' Size limit in kilobytes for the daily file. Above it, Write switches to an hour-and-minute
    ''' file. Zero or less disables the check.
    ''' </summary>
    Private Max_Kbytes As Long = 1024
    ''' <summary>
    ''' Date pattern for the file name: the quoted log is literal text, and whatever follows the
    ''' first dot becomes the extension.
    ''' </summary>
    Private Format_File As String = """log""_dd_MM_yyyy.txt"
    Private Delimiter_Log As String = vbTab
    ''' <summary>
    ''' Column titles, written upper-cased as the first row of a fresh file.
    ''' </summary>
    Private label_tab As String() = New String() {"date", "section", "description"}
    ''' <summary>
    ''' Host and port that Write sends each line to over UDP. An empty host skips the send.
    ''' </summary>
    Private Server_log As String = "logserver.example"
    Private Server_Port_Log As Integer = 514


    Public Enum EN_ACTIONLIST
        PAR_CHG = 1
        PAR_SENDALL
    End Enum
    Public Sub LogAction(ByVal action As EN_ACTIONLIST)


    End Sub
    Public Sub LogAction(ByVal action As EN_ACTIONLIST, ByVal str As String)

    End Sub

    ''' <summary>
    ''' Negative numbers and an empty folder keep the field defaults. The directory is created here,
    ''' so Write can open files without checking for it.
    ''' </summary>
    Sub New(Optional ByVal _Folder_Log As String = "", Optional ByVal _Store_Day As Integer = -1, Optional ByVal _KBytes As Long = -1)
        If _Store_Day > -1 Then
            Day_Stored = _Store_Day
        End If
        If _KBytes > -1 Then
            Max_Kbytes = _KBytes
        End If
        If _Folder_Log <> "" Then
            Folder_Log = _Folder_Log
        End If
        ' A relative folder such as \logs becomes the application directory followed by \logs.
        If Folder_Log.StartsWith("\") Then
            Folder_Log = My.Application.Info.DirectoryPath & Folder_Log
        End If
        ' Write joins file names directly onto the folder, so the trailing backslash is needed.
        If Not Folder_Log.EndsWith("\") Then
            Folder_Log = Folder_Log & "\"
        End If
        If Not Directory.Exists(Folder_Log) Then
            Directory.CreateDirectory(Folder_Log)
        End If

    End Sub
    ''' <summary>
    ''' The setter stores the value as given, without the constructor's path resolution, trailing
    ''' backslash or directory creation.
    ''' </summary>
    Public Property Folder() As String
        Get
            Return Folder_Log
        End Get
        Set(ByVal value As String)
            Folder_Log = value
        End Set
    End Property
    Public Property Day() As Integer
        Get
            Return Day_Stored
        End Get
        Set(ByVal value As Integer)
            Day_Stored = value
        End Set
    End Property
    Public Property Kbytes() As Long
        Get
            Return Max_Kbytes
        End Get
        Set(ByVal value As Long)
            Max_Kbytes = value
        End Set
    End Property
    Public Property Label() As Array
        Get
            Return label_tab
        End Get
        Set(ByVal value As Array)
            label_tab = value
        End Set
    End Property
    Public Property Delimiter() As String
        Get
            Return Delimiter_Log
        End Get
        Set(ByVal value As String)
            Delimiter_Log = value
        End Set
    End Property
    ''' <summary>
    ''' Read and written as host:port text.
    ''' </summary>
    Public Property ServerLoggin() As String
        Get
            Return Server_log & ":" & Server_Port_Log
        End Get
        Set(ByVal value As String)
            Dim temp() As String
            ' For example, host:600 gives port 600, while host or host:abc gives port 514.
            temp = value.Split(":")
            Server_log = temp(0).Trim
            If temp.Length > 1 AndAlso IsNumeric(temp(1)) Then
                Server_Port_Log = temp(1)
            Else
                Server_Port_Log = 514
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns True once the line is written and both the writer and the stream are closed. If
    ''' those steps throw, the function returns the default False. Param values are appended after
    ''' Description, separated by the delimiter.
    ''' </summary>
    Public Function Write(ByVal Description As String, ByVal Section As String, Optional ByVal Param As String() = Nothing) As Boolean
        Dim Format_name As String
        Dim Format_ext As String
        ' With the default pattern, the name part is the quoted log plus _dd_MM_yyyy, which Format
        ' fills from the current date; the extension is .txt.
        Format_name = Format_File.Split(".")(0)
        Format_ext = ".txt"
        Dim New_log As String = ""
        If Format_File.Split(".").Length > 1 Then Format_ext = "." & Format_File.Split(".")(1)
        ' Opened in append mode, with read/write sharing so that other handles on the same file do
        ' not block logging.
        Dim File As New FileStream(Folder_Log & Format(Now(), Format_name) & Format_ext, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
        Dim Info_File As New FileInfo(File.Name)
        ' The purge runs only when the file was last written more than 10 minutes ago, or when its
        ' last write and last access times are equal.
        If (Day_Stored > 0) AndAlso (DateDiff(DateInterval.Minute, Info_File.LastWriteTime, Now()) > 10 Or Info_File.LastWriteTime = Info_File.LastAccessTime) Then
            'controllo dopo 10 passato con la data precedente
            Dim Lista_File As FileInfo()
            Dim Info_file_Folder As FileInfo
            Lista_File = New DirectoryInfo(Folder_Log).GetFiles()
            For Each Info_file_Folder In Lista_File
                ' DateDiff by day counts calendar date changes, so a file created 30 dates ago
                ' qualifies whatever the hour. Any file that cannot be deleted is skipped
                ' silently.
                If DateDiff(DateInterval.Day, Info_file_Folder.CreationTime, Now) >= Day_Stored Then
                    Try
                        Info_file_Folder.Delete()
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If
        ' With the default limit of 1024, a file of 1,049,600 bytes gives 1025 > 1024. The line
        ' then goes to a file named with _HH_mm added. Later calls that day go on switching while
        ' the daily file stays over the limit.
        If Max_Kbytes > 0 AndAlso (File.Length / 1024 > Max_Kbytes) Then
            Format_name = Format_name & "_HH_mm"
            File.Close()
            File = New FileStream(Folder_Log & Format(Now(), Format_name) & Format_ext, FileMode.Append, FileAccess.Write, FileShare.ReadWrite)
            Info_File = New FileInfo(File.Name)
        End If
        Dim W_Stream As New StreamWriter(File)
        ' Titles are written only when the file's last write time equals its last access time.
        ' Each title is followed by the delimiter, then two line breaks follow.
        If (label_tab.Length > 0) AndAlso (Info_File.LastWriteTime = Info_File.LastAccessTime) Then
            'elenco dei titoli
            For index As Integer = 0 To label_tab.Length - 1
                W_Stream.Write(label_tab(index).ToUpper & Delimiter_Log)
            Next
            W_Stream.WriteLine()
            W_Stream.WriteLine()
        End If

        'scrivi il file
        If Param Is Nothing Then
            ' Produces [dd-MM-yyyy HH:mm:ss], the upper-cased section and the description,
            ' separated by the delimiter.
            New_log = "[" & Format(Now(), "dd-MM-yyyy HH:mm:ss") & "]" & Delimiter_Log & Section.ToUpper & Delimiter_Log & Description
        Else
            New_log = "[" & Format(Now(), "dd-MM-yyyy HH:mm:ss") & "]" & Delimiter_Log & Section.ToUpper & Delimiter_Log & Description & Delimiter_Log & Join(Param, Delimiter_Log)
        End If
        ' The datagram goes out before the file write, and its result is ignored, so a failed send
        ' does not stop the file write.
        If Server_log <> "" Then
            'SEND
            SendUDPServerMSG(Server_log, Server_Port_Log, New_log)
        End If
        Try
            W_Stream.WriteLine(New_log)
            W_Stream.Close()
            File.Close()
            Return True
        Catch ex As Exception
            'nn loggabile
        End Try
    End Function
    ''' <summary>
    ''' Encodes the message as ASCII, so characters outside ASCII arrive as question marks. Returns
    ''' False after closing the client if the connect or send throws.
    ''' </summary>
    Private Function SendUDPServerMSG(_Server_log As String, _Server_Port As Integer, Message As String) As Boolean
        Dim udpClient As New System.Net.Sockets.UdpClient()
        Dim sendBytes As [Byte]() = Nothing

        Try
            udpClient.Connect(_Server_log, _Server_Port)
            sendBytes = System.Text.Encoding.ASCII.GetBytes(Message)
            udpClient.Send(sendBytes, sendBytes.Length)
            udpClient.Close()
            Return True

        Catch ex As Exception
            Debug.Print(ex.Message)
            udpClient.Close()
            Return False
        End Try
    End Function
End Class
