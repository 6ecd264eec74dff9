' Appends timestamped text lines to a log file for one device. The constructor opens
' ".\<Filename>.txt" in append mode through SetFileStream and writes a header holding the device
' name, start time and variable list. RegDataOnStorage then writes and flushes one line per call
' until Close releases the writer.
Imports System.IO

Public Class Cls_Recorder

        Private _stream As System.IO.StreamWriter
        Private _appDevName As String = "DOL"
        Private _RecFileName As String
        Private _store As Boolean = False

        Public Sub New(ByVal DeviceName As String, ByVal Filename As String, ByVal Varlist As String)
            _appDevName = DeviceName
            _RecFileName = Filename
            ' On a new instance _stream is still Nothing, so the header is always written;
            ' Filename "Run1" gives ".\Run1.txt" in the current directory.
            If IsDBNull(_stream) Or IsNothing(_stream) Then
                SetFileStream(".\" + _RecFileName + ".txt", Varlist)
            End If
            _store = True
        End Sub

        Public Sub RegDataOnStorage(ByVal str0 As String)

            Try
                ' Each record is the current time, then " ;", then the caller's text.
                _stream.WriteLine(Now & " ;" + str0)
                _stream.Flush()
            Catch ex As Exception
                Throw
            End Try


        End Sub

        Private Sub SetFileStream(ByVal Filename As String, ByVal Varlist As String)
            Try
                ' Any earlier writer is closed first; when none exists, the exception is ignored.
                _stream.Close()
            Catch ex As Exception
            End Try

            Try
                _stream = File.AppendText(Filename)
                _stream.WriteLine(_appDevName + " : Start record " & Now() + " ;" + Varlist)
                _stream.Flush()
                _RecFileName = Filename
                _store = True
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Sub Close()
            Try
                ' _store stops a second Close from closing the writer again.
                If _store Then
                    _stream.Close()
                    _store = False
                End If
            Catch ex As Exception

            End Try

        End Sub

    End Class
