''' <summary>
''' UI tests for printing slips: Shift+F3 clearing the store's print targets, F9 previewing and
''' printing them to PDF, and the print modes set in the settings. Targets counts header rows of
''' store 1 with DATA13 = 1 that are not deleted. PdfCount counts PDF files in the PDF folder under
''' HOME, giving 0 when the folder does not exist. The tests compare these counts before and after
''' each step.
''' </summary>
<Collection("UI")>
Public Class PrintTests
    Private Shared ReadOnly mstrPDF As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    Private Shared Function PdfCount() As Integer
        Return If(IO.Directory.Exists(mstrPDF), IO.Directory.GetFiles(mstrPDF, "*.pdf").Length, 0)
    End Function

    Private Shared Function Targets() As Long
        Return CLng(Db.Scalar("SELECT COUNT(*) FROM URTZT WHERE TENPO = 1 AND DKUBN = 0 AND DATA13 = 1 AND DELDATE = 0"))
    End Function

    ''' <summary>Shift+F3 and Yes: every print target of the store is marked not to print.</summary>
    Private Shared Sub ClearTargets()
        App.Cleared()
        Press("shift+F3")
        AnswerMessage(DialogResult.Yes)
        Press("shift")                  'the Shift release went to the message box: the key row shows F13..F24 until Shift is pressed again
        WaitFor(Function() Targets() = 0, "print targets cleared")
    End Sub

    <Fact>
    Public Sub ShiftF3_MarksPrintTargetsNotToPrint()
        Slip.Begin()
        Slip.AddLine("4901234567016", "1")
        Slip.Execute()
        Assert.True(Targets() > 0)
        ClearTargets()
        Assert.Equal(0L, Targets())
    End Sub

    <Fact>
    Public Sub F9_PreviewsSlipsPagePerSlip_PrintsPdf_MarksPrinted()
        ' Clears earlier targets first so only the two slips saved below are previewed.
        ClearTargets()
        Slip.Begin()
        For i As Integer = 1 To 13
            Slip.AddLine("4901234567016", i.ToString)
        Next
        Slip.Execute()
        Dim intDENP = Slip.Begin()
        Slip.AddLine("4901234567023", "1")
        Press("F5")                                         'checkout with a discount of 100 saves the slip
        Dim dlg = WaitForm(Of frmYA0501_会計)()
        Type("100")
        Press("Return", "F12")
        WaitFor(Function() dlg.IsDisposed OrElse Not dlg.Visible, "checkout closed")
        WaitFor(Function() CLng(Db.Scalar("SELECT COUNT(*) FROM URTZT WHERE DENP = @p0", intDENP)) = 2, "saved")
        'another company's slip with the same keys
        Db.Scalar("CREATE TEMPORARY TABLE T AS SELECT * FROM URTZM WHERE DENP = @p0; UPDATE T SET KAISYA = 2; INSERT INTO URTZM SELECT * FROM T", intDENP)
        Press("F9")
        Dim frmView = WaitForm(Of frmViewYA0501)()
        ' The 13 lines of the first slip and the 1 line of the second give 14 rows; the copy with
        ' KAISYA = 2 added above must not be among them.
        Assert.Equal(14, Eval(Function() modYA0501.gdtbPrint.Rows.Count))
        ' Both viewers have 3 pages, and the third page (index 2) carries the subtotal discount
        ' text.
        Assert.Equal(3, Eval(Function() frmView.Viewer1.Document.Pages.Count))
        Assert.Equal(3, Eval(Function() frmView.Viewer2.Document.Pages.Count))
        Assert.True(Eval(Function() frmView.Viewer1.Document.Pages(2).Items.Exists(Function(x) x.Text = "小計値引")))
        Dim intSlip, intReceipt As Integer
        Run(Sub()
                ' Counting PrintPage events shows how many pages each viewer sent to the printer.
                AddHandler frmView.Viewer1.Document.Printer.PrintPage, Sub() intSlip += 1
                AddHandler frmView.Viewer2.Document.Printer.PrintPage, Sub() intReceipt += 1
            End Sub)
        Dim intPdf As Integer = PdfCount()
        Press("F9")
        WaitFor(Function() TopForm() IsNot frmView, "print dialog")
        Press("alt+g", "alt+f")
        Type("2")                                           'slips: pages 2 to 3
        Press("Return")
        WaitFor(Function() Not frmView.Visible, "preview closed")
        ' Printing may be slow, so this wait allows 60 seconds for the two new files.
        WaitFor(Function() PdfCount() >= intPdf + 2, "two PDFs", 60)
        ' Slip pages 2 to 3 make 2, while all 3 receipt pages print; afterwards no targets remain.
        Assert.Equal(2, intSlip)
        Assert.Equal(3, intReceipt)
        Assert.Equal(0L, Targets())
    End Sub

    <Fact>
    Public Sub PrintMode11_PrintsTheSavedSlipAtOnce()
        App.Reopen(Sub(x) x.XmlPrintMode = "11")
        Try
            Dim intPdf As Integer = PdfCount()
            Slip.Begin()
            Slip.AddLine("4901234567016", "1")
            Slip.Execute()
            ' In mode 11 the save alone must produce two new PDFs, without F9.
            WaitFor(Function() PdfCount() >= intPdf + 2, "two PDFs", 60)
        Finally
            App.Reopen(Sub(x) x.XmlPrintMode = "1")
        End Try
    End Sub

    <Fact>
    Public Sub PrintMode0_F10ShowsTheEmptyViewer_F9PrintsNothing()
        App.Reopen(Sub(x) x.XmlPrintMode = "0")
        Dim frmView As frmViewYA0501 = Nothing
        Try
            Slip.Begin()
            Slip.AddLine("4901234567016", "1")
            Slip.Execute()
            Press("F9")
            frmView = WaitForm(Of frmViewYA0501)()
            Press("F10")
            WaitFor(Function() frmView.Viewer2.Visible, "empty viewer")
            Assert.Equal(0, Eval(Function() frmView.Viewer2.Document.Pages.Count))
            Dim intPdf As Integer = PdfCount()
            Press("F9")
            WaitFor(Function() TopForm() IsNot frmView, "print dialog")
            Press("Return")
            WaitFor(Function() Not frmView.Visible, "preview closed")
            ' Nothing can be waited for when no file is written, so a fixed pause gives any
            ' printing time to finish before the count is compared.
            Threading.Thread.Sleep(3000)
            Assert.Equal(intPdf, PdfCount())
        Finally
            If frmView IsNot Nothing Then Run(Sub() frmView.Dispose()) 'its tools are for mode 0: the next start builds the preview anew
            App.Reopen(Sub(x) x.XmlPrintMode = "1")
        End Try
    End Sub
End Class
