Imports System.Drawing.Printing

''' <summary>
''' Prints each page through a bitmap. On Mono the printer's Graphics places and measures text in
''' points whatever its page unit, while lines and fills follow the page unit (hundredths of an
''' inch), so text would land 1.39 times too far from the corner and run off the paper. A bitmap's
''' Graphics keeps the two together: the document draws the page on a bitmap at three times the
''' page unit's resolution, which is then laid onto the printer's page.
''' </summary>
Public Class PagePrintController
    Inherits PrintController

    Private ReadOnly m_printer As PrintController
    Private m_printerGraphics As Graphics
    Private m_page As Bitmap
    Private m_pageGraphics As Graphics

    Public Sub New(ByVal printer As PrintController)
        m_printer = printer
    End Sub

    ''' <summary>
    ''' Prints the document's pages through a bitmap when running on Mono.
    ''' </summary>
    Public Shared Sub Use(ByVal document As PrintDocument)
        If Type.GetType("Mono.Runtime") IsNot Nothing Then document.PrintController = New PagePrintController(document.PrintController)
    End Sub

    Public Overrides Sub OnStartPrint(ByVal document As PrintDocument, ByVal e As PrintEventArgs)
        m_printer.OnStartPrint(document, e)
    End Sub

    Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
        m_printerGraphics = m_printer.OnStartPage(document, e)
        m_page = New Bitmap(e.PageBounds.Width * 3, e.PageBounds.Height * 3)
        m_pageGraphics = Graphics.FromImage(m_page)
        m_pageGraphics.Clear(Color.White)
        m_pageGraphics.ScaleTransform(3, 3)
        Return m_pageGraphics
    End Function

    Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
        m_pageGraphics.Dispose()
        m_printerGraphics.DrawImage(m_page, e.PageBounds)
        m_page.Dispose()
        m_printer.OnEndPage(document, e)
    End Sub

    Public Overrides Sub OnEndPrint(ByVal document As PrintDocument, ByVal e As PrintEventArgs)
        m_printer.OnEndPrint(document, e)
    End Sub

End Class
