' Builds four diagnostic monitor boxes on load, registers each with the main form's monitor so it
' receives the current monitor rows, then places them side by side.
Option Explicit On
Option Strict On

Public Class CrlDiagnostic

    Private Sub CrlDiagnostic_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Carica ogni box secondo il flag richiesto
        Me.Controls.Add(New CrlMonitorElm(CrlMonitorElm.LayoutStyles.DIAGNOSTIC, CrlMonitorElm.DiagnosticFields.ERROR_FLAG))
        Me.Controls.Add(New CrlMonitorElm(CrlMonitorElm.LayoutStyles.DIAGNOSTIC, CrlMonitorElm.DiagnosticFields.WARNING_FALG))
        Me.Controls.Add(New CrlMonitorElm(CrlMonitorElm.LayoutStyles.DIAGNOSTIC, CrlMonitorElm.DiagnosticFields.DIGOUT))
        Me.Controls.Add(New CrlMonitorElm(CrlMonitorElm.LayoutStyles.DIAGNOSTIC, CrlMonitorElm.DiagnosticFields.DIGIN))
        ' Registration runs after all four are added. AddControl pushes any monitor rows that are
        ' already set to each box.
        For Each elm As CrlMonitorElm In Controls
            FrmMain.CrlMonitor.AddControl(elm)
        Next
        ControlsRedraw()
    End Sub

    Public Sub ControlsRedraw()
        Dim nextPosition As Integer = 0
        For Each elm As CrlMonitorElm In Controls
            ' Boxes sit 5 pixels down, with no gap between them. For example, widths of 100 give x
            ' positions of 0, 100, 200 and 300.
            elm.Location = New Point(nextPosition, 5)
            nextPosition += elm.Width
        Next
    End Sub

End Class
