' Switches Windows' default printer to the PDFCreator virtual printer and back, and drives
' PDFCreator through late-bound COM objects. The constructor creates and initializes the
' PDFCreator job queue, calls WaitForJob with 10, then releases the queue's COM resources. The
' click handler records the current default printer, tries to make PDFCreator the default, warns
' when no such printer exists, and then restores the recorded printer.
Imports System.Drawing.Printing
Imports System.Management

Public Class ClsPrint


    Const ConstPDFCreator As String = "PDFCreator"

    Private pdfObj As New Object
    Private pdfQue As New Object


    Public Sub New()

        'inizializza coda pdf
        pdfQue = CreateObject("PDFCreator.JobQueue")
        pdfQue.Initialize()

        pdfObj = pdfQue.NextJob()
        pdfObj = CreateObject("PDFCreator.PDFCreatorObj")
        Dim jobReady As Boolean = pdfQue.WaitForJob(10)
        pdfQue.ReleaseCom()

    End Sub

    Private Function FnzAttualeStampanteDefault() As String

        Dim settings As New Drawing.Printing.PrinterSettings()
        Dim s As String

        ' Each installed printer name is loaded into one shared PrinterSettings object so that
        ' IsDefaultPrinter can be tested; an empty string means none was flagged as default.
        For Each s In Drawing.Printing.PrinterSettings.InstalledPrinters
            settings.PrinterName = s

            If settings.IsDefaultPrinter Then
                Return s
            End If
        Next

        Return ""

    End Function
    Public Function FnzImpostaStampanteDefault(ByVal PrinterName As String) As Boolean


        ' False is the result unless a WMI printer name matches.
        FnzImpostaStampanteDefault = False

        Dim scope As New ManagementObjectSearcher("Select * from Win32_Printer")
        Dim printer As ManagementObject
        Dim printers As ManagementObjectCollection
        Dim args() As Object

        printers = scope.Get
        For Each printer In printers
            ' Names are compared after upper-casing both, so "pdfcreator" matches "PDFCreator",
            ' and Exit For stops at the first match.
            If printer("name").ToString.ToUpper = PrinterName.ToUpper Then
                printer.InvokeMethod("SetDefaultPrinter", args)
                FnzImpostaStampanteDefault = True
                Exit For
            End If
        Next


    End Function

    Private Sub BtnStampa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim StampanteUsuale As String
        StampanteUsuale = FnzAttualeStampanteDefault()

        If FnzImpostaStampanteDefault(ConstPDFCreator) = False Then MessageBox.Show("Attenzione non è stata trovata la stampante virtuale per il PDF")

        ' The default recorded before the switch is restored even when the PDFCreator switch
        ' failed.
        FnzImpostaStampanteDefault(StampanteUsuale)

    End Sub


End Class
