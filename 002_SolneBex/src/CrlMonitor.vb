Option Explicit On
Option Strict On

Public Class CrlMonitor

    Const MAX_MONITOR_COUNT As Integer = 5      'Massimo numero di monitor 
    Const SPACER As Integer = 5                 'Spazio in pixels tra monitor

    Private _MonRow() As ClsHwCom.Stc_MonRow    'Puntatore al vettore delle righe da trasmettere

    Private _MonClt As New List(Of CrlMonitorElm)    'Lista dei controlli che compongono il mmonitor

    Private vCom As ClsHwCom                    'Communication object reference
    Private FirstTimeLoadDone As Boolean = False 'True after been loaded

    Public SetForAutomatedTest As Boolean = False

    ''' <summary>
    ''' Apre i file log del monitor - flag del form
    ''' </summary>
    ''' <remarks></remarks>
    Private _LogHeadsToDo As Boolean = True
    Private Logs As Cls_Recorder

#Region "List Handler"

    ''' <summary>
    ''' Svuota la lista
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ListClear()

        'Svuota lista puntatori
        ReDim _MonRow(0)

        ' ListClear leaves a one-element array, not Nothing, so AddControl still pushes rows after
        ' a clear.
        For Each MonElem As CrlMonitorElm In _MonClt
            MonElem.ListClear()
        Next

    End Sub

    ''' <summary>
    ''' Aggiunge le righe alla lista richieste dai monitor
    ''' </summary>
    ''' <param name="MonRow">Elenco dei monitor</param>
    ''' <remarks></remarks>
    Public Sub ListAddMon(ByVal ParamArray MonRow() As ClsHwCom.Stc_MonRow)

        'Crea il vettore dei monitor da inviare
        ReDim _MonRow(0 To MonRow.Length - 1)
        ' The rows are copied into an array this control owns, so the caller reusing its array
        ' does not change the list.
        Array.Copy(MonRow, _MonRow, MonRow.Length)

        'Aggiorna la lista dei monitor
        ListUpdateMon()

    End Sub

    ''' <summary>
    ''' Aggiorna la lista dei monitor 
    ''' [COMPONENT WORK]:il reparse della lista crea un overhead se il monitor non cambia
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ListUpdateMon()

        For Each MonElem As CrlMonitorElm In _MonClt
            MonElem.ListAddMon(_MonRow)
        Next

    End Sub

#End Region

#Region "Control List Handler"
    ''' <summary>
    ''' Remove before Add keeps one entry per element. Re-adding moves the element to the end, which
    ''' changes its log column and its settings slot.
    ''' </summary>
    Public Sub AddControl(ByRef control As CrlMonitorElm)
        'Add control to the list
        _MonClt.Remove(control)
        _MonClt.Add(control)

        'Update new control list
        If (_MonRow IsNot Nothing) Then
            ' A newly added element gets the current rows at once, without waiting for the next
            ' ListAddMon.
            control.ListClear()
            control.ListAddMon(_MonRow)
        End If

    End Sub

    Public Sub RemoveControl(ByRef control As CrlMonitorElm)
        'Remove control from the list
        _MonClt.Remove(control)

    End Sub

#End Region

#Region "Search Monitor"

    ''' <summary>
    ''' Returns the monitors defined in the current form
    ''' </summary>
    ''' <param name="name">string to search in the name</param>
    ''' <remarks></remarks>
    Public Function SearchMonitor(ByVal name As String) As ClsHwCom.Stc_MonRow?
        ' Returns Nothing when no rows have been set or no name matches.
        If (_MonRow Is Nothing) Then Exit Function
        For Each Row In _MonRow
            If Row.Mon.Name = name Then
                Return Row
            End If
        Next
    End Function
#End Region

#Region "Send Command"
    ''' <summary>
    ''' Inizializza il controllo monitor verso le variabili associate
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateComm()

        'Associa il blocco di variabili al monitor
        vCom.Cmd_SetMon(_MonClt)
        'Serve per disablitare il blocco del controllo variabili altrimenti
        'non funziona, forse è un bug ma sembra in uso
        If SetForAutomatedTest = True Then Tmr_Monitor.Enabled = True : Tmr_Monitor.Interval = 100

        ' The monitor set may have changed, so the open log is closed and the next logged tick
        ' opens a new log with fresh headers.
        If Ckb_Logs.Checked AndAlso Not _LogHeadsToDo Then Logs.Close()
        _LogHeadsToDo = True

    End Sub

    ''' <summary>
    ''' Monitor della Struttura
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Tmr_Monitor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tmr_Monitor.Tick
        ' The request comes before logging so the log row holds this tick's samples.
        If vCom.Cmd_ReqMon(_MonClt) <> ClsHwCom.en_CommErr.CommOK Then
            Exit Sub
        End If

        'Dump monitor in the log file
        If Ckb_Logs.Checked Then
            Try

                'Build string heads
                Dim LogString As String = ""
                ' The header row is built once per log session. Later ticks only append values.
                If _LogHeadsToDo Then
                    For Each MonElm As CrlMonitorElm In _MonClt
                        If MonElm.MonRowReq.Active Then
                            LogString &= MonElm.MonRowReq.Mon.Name & " ;"
                        End If
                    Next

                    'Start log record
                    Logs = New Cls_Recorder("Monitor", "Monitor", LogString)
                    _LogHeadsToDo = False
                End If

                'Rebuild strings everytime before writing
                LogString = ""
                For Each MonElm As CrlMonitorElm In _MonClt
                    ' This uses the same Active filter as the header, so values stay aligned with
                    ' their columns.
                    If MonElm.MonRowReq.Active Then
                        LogString &= MonElm.MonRowReq.Mon.Units.ValFormatted(MonElm.GetSample) & " ;"
                    End If
                Next

                ' Logs is always assigned before this line, because _LogHeadsToDo starts True and is
                ' set again whenever logging is re-enabled.
                Logs.RegDataOnStorage(LogString)
            Catch ex As Exception
                ' The recorder could not open or write the log: logging stops and the user is told.
                Ckb_Logs.Checked = False
                MsgBox("Log stopped: " & ex.Message, MsgBoxStyle.Exclamation)
            End Try
        End If

    End Sub

#End Region

#Region "Control Response Handler"
    ''' <summary>
    ''' Enable/disable Monitor updates
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Ckb_Cyclic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ckb_Cyclic.CheckedChanged
        ' The timer starts only once a communicator exists. Otherwise polling stays off.
        If DirectCast(sender, CheckBox).Checked And vCom IsNot Nothing Then
            'Associa il blocco di variabili al monitor
            vCom.Cmd_SetMon(_MonClt)
            Tmr_Monitor.Enabled = True
        Else
            Tmr_Monitor.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Change the current conversion of the monitor
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cbx_Conversion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cbx_Conversion.SelectedIndexChanged
        'Una per una applica le conversioni ai monitor per il formatting
        If _MonRow IsNot Nothing AndAlso Cbx_Conversion.SelectedIndex >= 0 Then
            For Each Mon As ClsHwCom.Stc_MonRow In _MonRow
                ' The index is used directly as the enum value, which holds only while the enum
                ' values run 0, 1, 2… in GetValues order.
                Mon.Mon.Units.Conversion = CType(Cbx_Conversion.SelectedIndex, clsHwCom_Unit.DataConversion)
            Next
        End If
    End Sub
#End Region

#Region "Settings"

    ''' <summary>
    ''' Carica lo stato del form dell form AppSet rispetto the last saved
    ''' </summary>
    ''' <param name="AppSet">Configuration Structure per caricare il settaggio (by Ref)</param>
    ''' <remarks></remarks>
    Public Sub AppSetting(ByVal AppSet As ClsStoreApp_Mon)

        'Annulla configurazione monitors
        Cbx_Conversion.SelectedIndex = -1

        'Monitor configuration
        If Not _MonClt Is Nothing Then
            ' Elements map index for index to ISet. A missing or bad entry throws and leaves that
            ' element's current settings unchanged.
            For ErtIdx As Integer = 0 To _MonClt.Count - 1 Step 1
                Try
                    _MonClt(ErtIdx).AppSetting(AppSet.ISet(ErtIdx))
                Catch ex As Exception
                    'Sostiene configurazione vecchia senza personalizzazione
                End Try
            Next
        End If


        'Load application settings
        If (FrmMain.Ctlr_Userlevel_Main.UserLevel <= 0) Then
            'Se L'utente è un tecnico si resetta tutto.
            'Specialmente le unita di misura
            Cbx_Conversion.SelectedIndex = 1
            Ckb_Cyclic.Checked = False
            ' Unchecking first makes CheckedChanged fire even if the box was already checked, so
            ' the monitor block is sent again.
            Ckb_Cyclic.Checked = True
        Else
            ' A saved index beyond the current item list is ignored.
            If AppSet.Cbx_Conversion < Cbx_Conversion.Items.Count Then Cbx_Conversion.SelectedIndex = AppSet.Cbx_Conversion
            Ckb_Cyclic.Checked = False
            Ckb_Cyclic.Checked = AppSet.Ckb_Cyclic
        End If

    End Sub


    ''' <summary>
    ''' Copia lo stato del form nell'App
    ''' </summary>
    ''' <param name="AppSet">Configuration Structure per caricare il settaggio (by Ref)</param>
    ''' <remarks></remarks>
    Public Sub AppSettingUpdate(ByVal AppSet As ClsStoreApp_Mon)

        'Configurazione Monitors
        For ErtIdx As Integer = 0 To _MonClt.Count - 1 Step 1
            ' The element order in _MonClt decides which ISet slot each element is saved into.
            AppSet.ISet(ErtIdx) = _MonClt(ErtIdx).AppSettingUpdate
        Next

        'Salva lo stato del controllo generale
        AppSet.Ckb_Cyclic = Ckb_Cyclic.Checked
        ' May save -1 when nothing is selected.
        AppSet.Cbx_Conversion = Cbx_Conversion.SelectedIndex

    End Sub

#End Region

    ''' <summary>
    ''' Update data source for translated text used
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub update_datasource()

        'Update the list with the new translated text
        CrlMonitor_Load(Me, Nothing)

    End Sub

    ''' <summary>
    ''' Carica la lista degli elementi del monitor
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CrlMonitor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Elements are created only once. Later calls from update_datasource only rebuild the
        ' conversion list.
        If Not FirstTimeLoadDone Then
            Dim xPos As Integer = SPACER
            Dim YPos As Integer = Cbx_Conversion.Height + SPACER

            For I As Integer = 0 To MAX_MONITOR_COUNT - 1
                ' With element width 100, the x positions are 5, 110, 215, 320 and 425, on a row
                ' just below the combo box.
                Dim Monitor As New CrlMonitorElm()
                ' The element is registered before it is shown, so it already holds the current
                ' rows.
                AddControl(Monitor)
                Monitor.Location = New Point(xPos, YPos)
                xPos += Monitor.Width + SPACER
                Me.Controls.Add(Monitor)
            Next

            'Monitor configurato inizializzato
            FirstTimeLoadDone = True
        End If

        'Update measures unit keeping monitor count
        Cbx_Conversion.DataSource = Nothing
        ' Items cannot be changed while a DataSource is bound, so the binding is removed first.
        Cbx_Conversion.Items.Clear()
        Cbx_Conversion.DataSource = [Enum].GetValues(GetType(clsHwCom_Unit.DataConversion))

        'Hide to a normal user tecnic stuffs
        If (FrmMain.Ctlr_Userlevel_Main.UserLevel <= 0) Then
            Cbx_Conversion.SelectedIndex = 1    'Set selection to original strings
            Cbx_Conversion.Enabled = False
        Else
            Cbx_Conversion.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Assegna l'oggetto CLass di comunicazione al monitor
    ''' </summary>
    ''' <param name="comm"></param>
    ''' <remarks>E' necessario assegnarlo alla fine dell'init del ClseHWCom all'avvio dell'applicazione</remarks>
    Public Sub SetCommunicator(ByRef comm As ClsHwCom)
        ' Until this is called, vCom is Nothing, and UpdateComm, the timer tick and SetReference
        ' would fail.
        vCom = comm
    End Sub

    ''' <summary>
    ''' Porta in modalità di riferimento la struttura automaticamente
    ''' </summary>
    ''' <param name="Enb">Enable or Disable reference Mode</param>
    ''' <param name="sel">Selection Variables</param>
    ''' <param name="val">Selection Values</param>
    ''' <remarks></remarks>
    Public Sub SetReference(ByVal Enb As Boolean, ByVal sel As Integer, ByVal val As Long)
        vCom.Cmd_ForceRef(Enb, sel, val, -1L)
    End Sub

    Private Sub Ckb_Logs_CheckedChanged(sender As Object, e As EventArgs) Handles Ckb_Logs.CheckedChanged

        Try
            ' Close only when a log was actually opened. In every other case the flag makes the
            ' next tick start a new log with headers.
            If Not Ckb_Logs.Checked And Not _LogHeadsToDo Then
                'Log file is closed
                Logs.Close()
            Else
                'Log file will be open with the next log record
                _LogHeadsToDo = True
            End If

        Catch ex As Exception
            'Some devices are not able to log
        End Try

    End Sub
End Class
