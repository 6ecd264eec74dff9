''' <summary>
''' A window that a TCP server calls from any thread: each entry point re-runs itself on the UI
''' thread through Invoke, so client listing, monitor access and trace output happen on the form's
''' thread. The first ClientAdd builds the monitor controls once. ClientSelMonitor and
''' ClientValMonitor then act on the first of them, so they need a client to have been added first.
''' Closing is cancelled, so the form stays alive to receive further calls.
''' </summary>
Public Class FrmServerCon

    Public Delegate Sub ClientAdd_CallBack(ByRef TCPservice As clsTCPservice, ByVal info As String)
    Public Delegate Sub ClientSelMonitor_CallBack(ByRef TCPservice As clsTCPservice, ByVal MonName As String)
    Public Delegate Function ClientValMonitor_CallBack(ByRef TCPservice As clsTCPservice, ByVal MonName As String) As Single
    Public Delegate Sub msg_trace_CallBack(ByVal msg As String, ByVal RxTx As Boolean)

    Private _info As String
    Private FirstTimeCall As Boolean = False
    ''' <summary>
    ''' Cleared after the first ClientAdd, so monitor controls are built once no matter how many
    ''' clients connect.
    ''' </summary>
    Private MonitorToBeInit As Boolean = True
    Private Const MAX_MONITOR_COUNT As Integer = 1
    Private Const SPACER As Integer = 5

    Private _MonClt As New List(Of CrlMonitorElm)

    ''' <summary>
    '''  add a client 
    ''' </summary>
    ''' <param name="TCPservice">motor server</param>
    ''' <param name="info">client infos</param>
    ''' <remarks></remarks>
    Public Sub ClientAdd(ByRef TCPservice As clsTCPservice, ByVal info As String)

        ' Invoke re-enters this same method on the UI thread and blocks the calling thread until
        ' it returns.
        If Me.InvokeRequired Then
            Dim d As New ClientAdd_CallBack(AddressOf ClientAdd)
            Me.Invoke(d, New Object() {TCPservice, info})

        Else
            _info = info

            Me.LbxClient.Items.Add(info)
            If MonitorToBeInit Then
                Dim xpos As Integer = SPACER
                Dim ypos As Integer = SPACER
                ' With MAX_MONITOR_COUNT 1 and SPACER 5, a single control lands at (5,5). A second
                ' would sit at 5+width+5 on the same row, since ypos never changes.
                For n As Integer = 0 To MAX_MONITOR_COUNT - 1
                    Dim CrlMon As New CrlMonitorElm()
                    ' Each control is registered with FrmMain.CrlMonitor as well as placed on this
                    ' form.
                    FrmMain.CrlMonitor.AddControl(CrlMon)
                    CrlMon.Location = New Point(xpos, ypos)
                    xpos = xpos + CrlMon.Width + SPACER
                    Me.Controls.Add(CrlMon)
                    _MonClt.Add(CrlMon)
                Next
            End If
            MonitorToBeInit = False

        End If

    End Sub


    ''' <summary>
    '''     Hide: select one monitor 
    ''' </summary>
    ''' <param name="TCPservice"></param>
    ''' <param name="MonName"></param>
    ''' <remarks></remarks>
    Public Sub ClientSelMonitor(ByRef TCPservice As clsTCPservice, ByVal MonName As String)

        If Me.InvokeRequired Then
            Dim d As New ClientSelMonitor_CallBack(AddressOf ClientSelMonitor)
            Me.Invoke(d, New Object() {TCPservice, MonName})
        Else
            ' The list is empty until ClientAdd has run, so Item(0) throws before then; TCPservice
            ' is not used.
            Me._MonClt.Item(0).SelMonitor(MonName)
        End If

    End Sub

    Public Function ClientValMonitor(ByRef TCPservice As clsTCPservice, ByVal MonName As String) As Single
        Dim sample As Single = 0
        If Me.InvokeRequired Then
            Dim d As New ClientValMonitor_CallBack(AddressOf ClientValMonitor)
            ' Invoke returns the UI-thread result as Object, which CSng turns back into the
            ' sample.
            sample = CSng(Me.Invoke(d, New Object() {TCPservice, MonName}))
        Else
            sample = Me._MonClt.Item(0).GetSample()
        End If
        Return sample
    End Function

    Public Sub ClientRemove(ByRef TCPservece As clsTCPservice)


    End Sub

    Public Sub Serverinfo(ByVal Info As String)
        Me.Text = "FrmServerCon : " & Info
    End Sub

    Public Sub msg_trace(ByVal msg As String, ByVal RxTx As Boolean)
        If Me.InvokeRequired Then
            Dim d As New msg_trace_CallBack(AddressOf msg_trace)
            Me.Invoke(d, New Object() {msg, RxTx})
        Else
            If Me.Ckb_enb.Checked Then
                ' True (RxTx) writes black text with no line break; False writes red text and ends
                ' the line.
                Me.RichTextBox1.SelectionColor = IIf(RxTx, Color.Black, Color.Red)

                Me.RichTextBox1.AppendText(msg & IIf(RxTx, "", vbNewLine))

                Me.RichTextBox1.ScrollToCaret()
            End If
        End If

    End Sub

    Private Sub FrmServerCon_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Restores the title from the last client's info, replacing any text set by Serverinfo.
        Me.Text = "FrmServerCon : " & _info
    End Sub


    Private Sub FrmServerCon_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyClass.FormClosing

        ' to avoid closing
        e.Cancel = True

    End Sub

    Public Function IsFirstCall() As Boolean
        ' The first call returns True; every later call returns False.
        IsFirstCall = Not FirstTimeCall
        FirstTimeCall = True
    End Function

    Private Sub Btn_clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_clear.Click
        Me.RichTextBox1.Clear()
    End Sub
End Class
