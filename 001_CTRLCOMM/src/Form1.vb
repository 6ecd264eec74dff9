Public Class Form1
    Dim stcp As Cls_remote
    ''' <summary>
    ''' Each Connect click replaces this with a new connection object, so Send always talks through
    ''' the most recently created one.
    ''' </summary>
    Public stClient As Cls_remote.ClsServerConnection

    Private Sub Btn_ToClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ToClient.Click
        Me.stClient = New Cls_remote.ClsServerConnection
        ' The label is passed into connect, and the string connect returns then replaces the label
        ' text; it is also copied into the reply box, so both show the connection result.
        LabelConn.Text = stClient.connect(LabelConn, Me.Txb_IPaddress.Text)
        TextBox2.Text = LabelConn.Text
    End Sub

    ''' <summary>
    ''' Reads and writes the IP text box directly, so setting it changes the address the next
    ''' Connect click uses.
    ''' </summary>
    Property IPadd() As String

        Get
            Return Me.Txb_IPaddress.Text
        End Get
        Set(ByVal Value As String)
            Me.Txb_IPaddress.Text = Value
        End Set
    End Property


    Private Sub BtnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSend.Click
        Try
            ' Before the first Connect click stClient is Nothing; that exception is caught here and
            ' the reply box keeps its previous text. A failed send shows "not connect".
            TextBox2.Text = Me.stClient.Direct_Cmd(Me.TextBox1.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Choosing a preset only copies it into the command box; nothing is sent until Send is
        ' clicked.
        Me.TextBox1.Text = ComboBox1.SelectedItem.ToString
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Prefills the IP box with the first address that the local host name resolves to.
        Me.Txb_IPaddress.Text = System.Net.Dns.Resolve(System.Net.Dns.GetHostName()).AddressList(0).ToString
    End Sub
End Class
