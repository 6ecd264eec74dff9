Option Explicit On
Imports System.Drawing.Color
Public Class CtrlStatusBar

    ''' <summary>
    ''' While both stay zero, values are shown unmapped.
    ''' </summary>
    Private min As Integer
    Private max As Integer

    ''' <summary>
    ''' initialize progressbar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CtrlStatusBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'initialize progressbar
        SetProgress("No operations in progress", 0, False, True, True)

    End Sub

    ''' <summary>
    ''' display progress using progress bar
    ''' </summary>
    ''' <param name="text">Text showing in progress bar</param>
    ''' <param name="value">Current value</param>
    ''' <param name="isError">Is an error visible?</param>
    ''' <param name="visible">Is visible?</param>
    ''' <param name="visibleText">Is visible Text?</param>
    ''' <remarks></remarks>
    Public Sub SetProgress(ByRef text As String, ByVal value As Integer, ByVal isError As Boolean, ByVal visible As Boolean, ByVal visibleText As Boolean)
        'mostra o nasconde la progressbar
        WaitProgressBar.Visible = visible
        'visualizza il messaggio associato
        WaitProgressBar.ShowText = False
        ' The text is replaced only when shown, so a hidden text keeps its previous value.
        If visibleText Then
            WaitProgressBar.ShowText = True
            WaitProgressBar.DisplayText = text
        Else
            WaitProgressBar.ShowText = False
        End If

        'visualizza il livello raggiunto
        If min = 0 And max = 0 Then
            WaitProgressBar.Value = value
        Else
            ' Maps value from 0..MaxValue into the min..max sub-range. With min 20, max 60,
            ' MaxValue 100 and value 50, the bar shows 20 + 50*40/100 = 40. CInt rounds the result
            ' to the nearest integer.
            WaitProgressBar.Value = CInt(min + (value * (max - min)) / WaitProgressBar.MaxValue)
        End If

        If isError Then
            'mostra il messaggio d'errore
            WaitProgressBar.StartColor = Red
            WaitProgressBar.EndColor = Red
        Else
            'imposta la progressbar
            WaitProgressBar.StartColor = Green
            WaitProgressBar.EndColor = Green
        End If

    End Sub

    ''' <summary>
    ''' Set relatives for min and max values
    ''' </summary>
    ''' <param name="min">min value</param>
    ''' <param name="max">max value</param>
    ''' <remarks></remarks>
    Public Sub SetRelatives(ByVal min As Integer, ByVal max As Integer)
        ' Passing 0, 0 switches the mapping off again.
        Me.max = max
        Me.min = min
    End Sub

End Class
