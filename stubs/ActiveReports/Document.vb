' plain stand-in for the DataDynamics.ActiveReports report renderer: the finished document (one bitmap
' per page, drawn once by the report's run) and its printing through System.Drawing.Printing.
Imports System.Drawing.Printing

<Assembly: Runtime.CompilerServices.InternalsVisibleTo("MT2201.Tests")>

Namespace DataDynamics.ActiveReports

    Public Class Document
        Public ReadOnly Property Pages As New List(Of Bitmap)
        Public ReadOnly Property Printer As Printer
        Friend ReadOnly Bookmarks As New List(Of KeyValuePair(Of String, Integer))
        ''' <summary>The texts drawn on each page, a line per section (read by the tests).</summary>
        Friend ReadOnly Lines As New List(Of List(Of String))
        ''' <summary>Page size in inches.</summary>
        Friend PageWidth As Single = 11.69F, PageHeight As Single = 8.27F
        ''' <summary>Raised when a run has put its pages here.</summary>
        Friend Event Finished As EventHandler

        Public Sub New()
            Printer = New Printer(Me)
        End Sub

        Friend Sub Finish(pages As List(Of Bitmap), width As Single, height As Single)
            Me.Pages.Clear()
            Me.Pages.AddRange(pages)
            PageWidth = width : PageHeight = height
            RaiseEvent Finished(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Prints the pages on Printer, in this thread; with the dialog, Cancel prints nothing.</summary>
        Public Sub Print(showPrintDialog As Boolean, showStatusDialog As Boolean, usePrintingThread As Boolean)
            If Pages.Count = 0 Then Return
            If showPrintDialog Then
                Using dlg As New PrintDialog With {.Document = Printer, .AllowSomePages = Pages.Count > 1}
                    If dlg.ShowDialog() <> DialogResult.OK Then Return
                End Using
            End If
            Printer.PrintController = If(showStatusDialog,
                CType(New PrintControllerWithStatusDialog(New StandardPrintController), PrintController),
                New StandardPrintController)
            Printer.Print()
        End Sub
    End Class

    ''' <summary>The document's printer: landscape A4, each page one bitmap over the whole sheet.</summary>
    Public Class Printer
        Inherits PrintDocument
        Private ReadOnly mDoc As Document
        Private mNext, mLast As Integer

        Friend Sub New(doc As Document)
            mDoc = doc
        End Sub

        Public Property PrinterName As String
            Get
                Return PrinterSettings.PrinterName
            End Get
            Set(value As String)
                PrinterSettings.PrinterName = value
            End Set
        End Property

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            Wide(DefaultPageSettings)
            Dim ps = PrinterSettings, some = ps.PrintRange = PrintRange.SomePages
            mNext = If(some, Math.Max(ps.FromPage, 1), 1) - 1
            mLast = If(some AndAlso ps.ToPage > 0, Math.Min(ps.ToPage, mDoc.Pages.Count), mDoc.Pages.Count) - 1
            MyBase.OnBeginPrint(e)
        End Sub

        Protected Overrides Sub OnQueryPageSettings(e As QueryPageSettingsEventArgs)
            Wide(e.PageSettings)
            MyBase.OnQueryPageSettings(e)
        End Sub

        ''' <summary>
        ''' Landscape A4 given as a wide sheet, not with Landscape: under Mono, CUPS's turn for its
        ''' landscape option is undone on the first page only, and later pages came out turned.
        ''' </summary>
        Private Sub Wide(p As PageSettings)
            p.Landscape = False
            p.PaperSize = New PaperSize("A4", CInt(mDoc.PageWidth * 100), CInt(mDoc.PageHeight * 100))
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            If mNext <= mLast Then
                ' Page units are hundredths of an inch; the origin sits at the printable area.
                e.Graphics.PageUnit = GraphicsUnit.Display
                e.Graphics.DrawImage(mDoc.Pages(mNext), -e.PageSettings.HardMarginX, -e.PageSettings.HardMarginY,
                                     mDoc.PageWidth * 100, mDoc.PageHeight * 100)
            End If
            mNext += 1
            e.HasMorePages = mNext <= mLast
        End Sub
    End Class

End Namespace
