Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Namespace Lorbeto

Public Class clsPrint

    Private WithEvents PD1 As PrintDocument
    Private sText As String
    Private fFont As Font
    ''' <summary>
    ''' Index of the next character of sText to print; it carries over between PrintPage calls and
    ''' goes back to 0 after the last page.
    ''' </summary>
    Private c As Integer

    Public Sub PrintText(ByRef PrintDocument1 As PrintDocument, ByVal TextToPrint As String)
        Dim DefaultFont As Font = New Font("Verdana", 12)
        PrintText(PrintDocument1, TextToPrint, DefaultFont)

    End Sub
    Public Sub PrintText(ByRef PrintDocument1 As PrintDocument, ByVal TextToPrint As String, ByVal PrinterFont As Font)

        ' PD1 must be assigned before Print so the WithEvents handlers here receive its PrintPage
        ' events.
        PD1 = PrintDocument1
        sText = TextToPrint
        fFont = PrinterFont

        PD1.Print()

    End Sub

    Private Sub PD1_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PD1.EndPrint
    End Sub

    Private Sub PD1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD1.PrintPage
        ' Print text from class-level variables. 
        ' Note that it is possible for document to use 
        ' more than one page.  
        Dim linesPerPage As Integer
        Dim yPos As Integer
        Dim delay As New cDelay
        Dim PS As PageSettings
        Dim height, width As Integer ' Area within the margins
        Dim left, top As Integer ' Location of the margins
        ' Figure out the draw area by subtracting the
        ' margins from the PaperSize information
        PS = PD1.DefaultPageSettings

        ' Page sizes are in hundredths of an inch, so paper 850 wide with 100 margins on each side
        ' leaves a width of 650.
        height = PS.PaperSize.Height - PS.Margins.Top - PS.Margins.Bottom
        width = PS.PaperSize.Width - PS.Margins.Left - PS.Margins.Right
        left = PS.Margins.Left
        top = PS.Margins.Top
        PS = Nothing
        ' Height and width are swapped so they follow the rotated landscape page.
        If PD1.DefaultPageSettings.Landscape Then
            Dim tmp As Integer
            tmp = height
            height = width
            width = tmp
        End If

        linesPerPage = CInt(height / fFont.Height)

        ' Rectangle in which to print
        Dim rectPrintingArea As New RectangleF(CSng(left), CSng(top), _
            CSng(width), CSng(height))

        ' Set TextFormat with the LineLimit flag so StringFormat.Lines 
        ' gives count of lines drawn.  StringAlignment constants specify 
        ' alignment in string context and line spacing in display context.
        Dim fmt As New StringFormat(StringFormatFlags.LineLimit)

        ' Figure out how much of the string will fit on a page

        Dim CharsFitPage, LinesFitPage As Integer

        ' Determine how much of the string to print 
        ' by Measuring from the 
        e.Graphics.MeasureString(Mid(sText,
            c + 1), fFont, New SizeF(width, height), _
            fmt, CharsFitPage, LinesFitPage)

        ' Mid is 1-based, so c + 1 starts at the first unprinted character; after a page that fits
        ' 1200 characters the next page starts at character 1201.
        e.Graphics.DrawString(Mid(sText, c + 1), fFont, _
            Brushes.Black, rectPrintingArea, fmt)

        ' Increase current char count by number printed
        c = c + CharsFitPage

        fmt.Dispose()

        ' That is, if haven't printed the whole string... A page that fits no character ends the
        ' job, or it would print blank pages for ever.
        If c < sText.Length AndAlso CharsFitPage > 0 Then
            delay.DoEvents()
            ' HasMorePages makes PrintPage run again, continuing from c.
            e.HasMorePages = True
        Else
            delay.DoEvents()
            e.HasMorePages = False
            ' Resetting c lets the same instance print another document from the start.
            c = 0 ' Make sure to reset.
        End If

    End Sub


End Class

End Namespace
