' Stand-in for DataDynamics ActiveReports: the run report's document (pages, printer, printing).
' A page keeps its draw commands (texts, lines, boxes in inches) and draws them onto any Graphics.
Namespace DataDynamics.ActiveReports.Document

    Friend Class PageItem
        Public Kind As Integer      ' 0 text, 1 line (to W, H), 2 box
        Public X, Y, W, H, Weight As Single
        Public Text As String
        Public Font As Font
        Public Align As StringAlignment
    End Class

    Public Class Page
        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single
        Friend ReadOnly Items As New List(Of PageItem)

        Friend Sub New(w As Single, h As Single)
            Width = w
            Height = h
        End Sub

        ' ppi: device units per inch; fz: font scale (the zoom on screen, 1 on paper)
        Friend Sub Draw(g As Graphics, ox As Single, oy As Single, ppi As Single, fz As Single)
            Using sf As New StringFormat(StringFormatFlags.NoWrap) With {.LineAlignment = StringAlignment.Center}
                For Each it In Items
                    Using pen As New Pen(Color.Black, it.Weight * ppi / 96)
                        Select Case it.Kind
                            Case 0
                                Using f As New Font(it.Font.FontFamily, it.Font.SizeInPoints * fz, it.Font.Style, GraphicsUnit.Point)
                                    sf.Alignment = it.Align
                                    g.DrawString(it.Text, f, Brushes.Black, New RectangleF(ox + it.X * ppi, oy + it.Y * ppi, it.W * ppi, it.H * ppi), sf)
                                End Using
                            Case 1
                                g.DrawLine(pen, ox + it.X * ppi, oy + it.Y * ppi, ox + it.W * ppi, oy + it.H * ppi)
                            Case Else
                                g.DrawRectangle(pen, ox + it.X * ppi, oy + it.Y * ppi, it.W * ppi, it.H * ppi)
                        End Select
                    End Using
                Next
            End Using
        End Sub
    End Class

    Public Class PagesCollection
        Inherits Collection(Of Page)
    End Class

    Public Class Document
        Private Shared ReadOnly mLock As New Object
        Public ReadOnly Property Pages As New PagesCollection
        Public ReadOnly Property Printer As Printer

        Public Sub New()
            Printer = New Printer(Me)
        End Sub

        Public Sub Print(showPrintDialog As Boolean, showStatusDialog As Boolean, usePrintingThread As Boolean)
            If showPrintDialog Then
                Using d As New PrintDialog With {.Document = Printer, .AllowSomePages = Pages.Count > 1}
                    If d.ShowDialog() <> DialogResult.OK Then Return
                End Using
            End If
            Printer.PrintController = If(showStatusDialog, New PrintControllerWithStatusDialog(New StandardPrintController), CType(New StandardPrintController, PrintController))
            If usePrintingThread Then
                Dim t As New Threading.Thread(AddressOf PrintNow)
                t.Start()
            Else
                PrintNow()
            End If
        End Sub

        Private Sub PrintNow()
            SyncLock mLock
                Printer.Print()
            End SyncLock
        End Sub
    End Class

    ' The PrintDocument that prints the pages (a PrintDialog takes it as its Document).
    Public Class Printer
        Inherits PrintDocument
        Private ReadOnly mDoc As Document
        Private mLandscape As Boolean
        Private mNext, mLast As Integer

        Friend Sub New(d As Document)
            mDoc = d
        End Sub

        Public Property Landscape As Boolean
            Get
                Return mLandscape
            End Get
            Set(value As Boolean)
                mLandscape = value
            End Set
        End Property

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            ' Landscape is printed on the printer's paper laid sideways: Mono passes a landscape flag on to
            ' CUPS, which then turns every page after the first.
            Dim p = PrinterSettings.DefaultPageSettings.PaperSize
            DefaultPageSettings.Landscape = False
            DefaultPageSettings.PaperSize = If(mLandscape, New PaperSize(p.PaperName, Math.Max(p.Width, p.Height), Math.Min(p.Width, p.Height)), p)
            mNext = 0
            mLast = mDoc.Pages.Count - 1
            If PrinterSettings.PrintRange = PrintRange.SomePages Then
                mNext = Math.Max(PrinterSettings.FromPage, 1) - 1
                mLast = Math.Min(PrinterSettings.ToPage, mDoc.Pages.Count) - 1
            End If
            e.Cancel = mNext > mLast
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            ' in points: Mono's printing places text right in this unit (hard margins are in 1/100 inch)
            e.Graphics.PageUnit = GraphicsUnit.Point
            mDoc.Pages(mNext).Draw(e.Graphics, -e.PageSettings.HardMarginX * 0.72F, -e.PageSettings.HardMarginY * 0.72F, 72, 1)
            mNext += 1
            e.HasMorePages = mNext <= mLast
        End Sub
    End Class
End Namespace
