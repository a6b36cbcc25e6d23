' plain stand-in for the DataDynamics.ActiveReports report renderer: the PDF export, one PNG image
' per page (the page bitmaps of the document) written with PDFsharp.
Imports System.ComponentModel
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports.Export.Pdf

    <Flags>
    Public Enum PdfPermissions
        None = 0
        Print = 1
        ModifyContents = 2
        CopyContents = 4
        ModifyAnnotations = 8
        FillIn = 16
        AllFeatures = 32
    End Enum

    ''' <summary>Kept as set; the file is written without encryption.</summary>
    Public Class PdfSecurity
        Public Property Permissions As PdfPermissions
    End Class

    Public Class PdfExport
        Inherits Component
        Public ReadOnly Property Security As New PdfSecurity

        Public Sub Export(document As Document, fileName As String)
            Using pdf As New PdfDocument
                For Each bmp In document.Pages
                    Dim page = pdf.AddPage()
                    page.Width = XUnit.FromInch(document.PageWidth)
                    page.Height = XUnit.FromInch(document.PageHeight)
                    Using ms As New System.IO.MemoryStream, g = XGraphics.FromPdfPage(page)
                        bmp.Save(ms, Imaging.ImageFormat.Png)
                        ms.Position = 0
                        Using img = XImage.FromStream(ms)
                            g.DrawImage(img, 0, 0, page.Width.Point, page.Height.Point)
                        End Using
                    End Using
                Next
                pdf.Save(fileName)
            End Using
        End Sub
    End Class

End Namespace
