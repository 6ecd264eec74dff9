' Stand-in for WMI (System.Management), which this machine lacks: only the members CrlComm calls.
' A query for Win32_PnPEntity lists this machine's serial ports as Windows names them,
' "<description> (COMn)": the COMn entries of the working directory, which is where Mono opens
' SerialPort.PortName "COMn" (a serial device or pseudo-terminal linked there).
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Class ManagementObject
        Private ReadOnly _Props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal name As String)
            _Props("Name") = name
            _Props("Caption") = name
        End Sub

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim v As Object = Nothing
                _Props.TryGetValue(propertyName, v)
                Return v
            End Get
        End Property

        ''' <summary>No WMI method runs here (ClsPrint's SetDefaultPrinter has no caller).</summary>
        Public Function InvokeMethod(ByVal methodName As String, ByVal args As Object()) As Object
            Throw New NotSupportedException("WMI method " & methodName & " is not available on this machine")
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Friend ReadOnly Items As New List(Of ManagementObject)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function

        ''' <summary>Nothing to release: the entries are plain objects.</summary>
        Public Sub Dispose()
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly _Query As String

        Public Sub New(ByVal queryString As String)
            _Query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim result As New ManagementObjectCollection
            If _Query.IndexOf("Win32_PnPEntity", StringComparison.OrdinalIgnoreCase) < 0 Then Return result
            Dim numbers As New SortedSet(Of Integer)
            For Each f In Directory.GetFileSystemEntries(".", "COM*")
                Dim m = Regex.Match(Path.GetFileName(f), "^COM(\d+)$", RegexOptions.IgnoreCase)
                If m.Success Then numbers.Add(CInt(m.Groups(1).Value))
            Next
            For Each n In numbers
                result.Items.Add(New ManagementObject("Serial port (COM" & n & ")"))
            Next
            Return result
        End Function

        ''' <summary>Nothing to release: no WMI connection is held.</summary>
        Public Sub Dispose()
        End Sub
    End Class

End Namespace
