''' <summary>
''' Serial message window: ClsHwCom hands it each frame sent and received while it is open, and it
''' lists each one in hex, one line per call.
''' </summary>
Public Class FrmComMsg
    Inherits Form

    ''' <summary>
    ''' A monospaced font keeps the hex bytes of successive lines in aligned columns; the horizontal
    ''' scrollbar reaches the end of long frames.
    ''' </summary>
    Friend WithEvents Lst_Msg As New ListBox With {.Dock = DockStyle.Fill, .Font = New Font("Courier New", 8.25!), .HorizontalScrollbar = True}

    Public Sub New()
        Text = "Serial messages"
        Size = New Size(640, 400)
        Controls.Add(Lst_Msg)
    End Sub

    Public Sub msgTx(ByVal buf As Byte(), ByVal len As Integer)
        AddLine("TX     ", buf, len)
    End Sub
    Public Sub msgTxEcho(ByVal buf As Byte(), ByVal len As Integer)
        AddLine("TX ECHO", buf, len)
    End Sub
    Public Sub msgRx(ByVal buf As Byte(), ByVal len As Integer)
        AddLine("RX     ", buf, len)
    End Sub
    Public Sub msgRxBad(ByVal buf As Byte(), ByVal len As Integer)
        AddLine("RX BAD ", buf, len)
    End Sub
    Public Sub msgRxBadContents(ByVal buf As Byte(), ByVal len As Integer)
        AddLine("RX BADC", buf, len)
    End Sub

    Private Sub AddLine(ByVal kind As String, ByVal buf As Byte(), ByVal len As Integer)
        If IsDisposed Then Exit Sub
        ' Calls from a non-UI thread are re-posted to the UI thread with the same arguments and
        ' return without waiting.
        If InvokeRequired Then
            BeginInvoke(New Action(Of String, Byte(), Integer)(AddressOf AddLine), kind, buf, len)
            Exit Sub
        End If
        ' len is clamped to 0..buf.Length, and is zero for a null buffer: len 10 with a 4-byte
        ' buffer shows [4] and four bytes.
        Dim n As Integer = If(buf Is Nothing, 0, Math.Max(0, Math.Min(len, buf.Length)))
        Dim hex As New System.Text.StringBuilder
        For i As Integer = 0 To n - 1
            hex.Append(buf(i).ToString("X2")).Append(" "c)
        Next
        ' Items.Add returns the new line's index; making it TopIndex scrolls the list so the
        ' newest frame stays in view.
        Lst_Msg.TopIndex = Lst_Msg.Items.Add(Now.ToString("HH:mm:ss.fff") & " " & kind & " [" & n & "] " & hex.ToString.TrimEnd)
    End Sub
End Class
