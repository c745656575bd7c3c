Imports System.Drawing.Printing
Imports System.Drawing.Text

Namespace Lorbeto
Public Class frmPrinterOutput

    ' Version 3
    ' Paragraphs print etc.
    ' Print what you see approach
    ' Includes separate print and preview buttons

    Private Structure ParagraphInfo
        Public FontSize As Single
        Public FontName As String
        Public FontStyle As FontStyle
        Public Text As String

        ''' <summary>
        ''' Unspecified font fields default to 12-point regular Times New Roman.
        ''' </summary>
        Public Sub New(ByVal txt As String)
            FontStyle = FontStyle.Regular
            FontName = "Times New Roman"
            FontSize = 12
            Text = txt
        End Sub

        Public Sub New(ByVal font_style As FontStyle, ByVal txt As String)
            Me.FontStyle = font_style
            FontName = "Times New Roman"
            FontSize = 12
            Text = txt
        End Sub

        Public Sub New(ByVal font_size As Single, ByVal txt As String)
            Me.FontStyle = FontStyle.Regular
            FontName = "Times New Roman"
            Me.FontSize = font_size
            Text = txt
        End Sub

        Public Sub New(ByVal font_name As String, ByVal font_size As Single, ByVal txt As String)
            FontStyle = FontStyle.Regular
            Me.FontName = font_name
            Me.FontSize = font_size
            Text = txt
        End Sub

        Public Sub New(ByVal font_name As String, ByVal font_size As Single,
        ByVal font_style As FontStyle, ByVal txt As String)
            Me.FontStyle = font_style
            Me.FontName = font_name
            Me.FontSize = font_size
            Text = txt
        End Sub
    End Structure

    Private WithEvents m_PrintDocument As New PrintDocument()
    Dim cDelay As New cDelay
    Private mvarHeader As String = ""      'local copy
    Private mvarFooter As String = ""      'local copy

    Private m_Paragraphs As New Collection
    ''' <summary>
    ''' This is a 1-based Collection that is consumed from the front as pages print. Index 1 is
    ''' always the next text.
    ''' </summary>
    Private m_ParagraphsToPrint As New Collection
    Private m_PagesPrinted As Integer

    ' Add a new paragraph with the indicated font and text.
    Public Sub AddParagraph(ByVal FontName As String, ByVal Fontsize As Single, ByVal FontStyle As FontStyle, ByVal ParaText As String)
        m_Paragraphs.Add(New ParagraphInfo(FontName, Fontsize, FontStyle, ParaText))
    End Sub

    Public Sub AddParagraph(ByVal FontName As String, ByVal Fontsize As Single, ByVal ParaText As String)
        m_Paragraphs.Add(New ParagraphInfo(FontName, Fontsize, ParaText))
    End Sub

    Public Sub AddParagraph(ByVal Fontsize As Single, ByVal ParaText As String)
        m_Paragraphs.Add(New ParagraphInfo(Fontsize, ParaText))
    End Sub

    Public Sub AddParagraph(ByVal ParaText As String, ByVal FontStyle As FontStyle)
        m_Paragraphs.Add(New ParagraphInfo(FontStyle, ParaText))
    End Sub

    Public Sub AddParagraph(ByVal ParaText As String)
        m_Paragraphs.Add(New ParagraphInfo(ParaText))
    End Sub

    Public Sub SetHeader(ByVal NewHeader As String)
        mvarHeader = NewHeader
    End Sub

    Public Sub SetFooter(ByVal NewFooter As String)
        mvarFooter = NewFooter
    End Sub

    Public Sub ClearParagraphs()
        m_Paragraphs.Clear()
    End Sub

    Public Sub SetReportTitle(ByVal ReportTitle As String)
        lblReportName.Text = ReportTitle 'sets the report name
    End Sub

    Public Sub SetPrinterName(ByVal PrinterName As String)
        m_PrintDocument.PrinterSettings.PrinterName = PrinterName
    End Sub

    ' Initialize the dialog boxes.
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both dialogs share m_PrintDocument, so the printer chosen in setup is the one preview
        ' and print use.
        PrintDialog1.Document = m_PrintDocument
        PrintPreviewDialog1.Document = m_PrintDocument
        DisplayCurrentPrinterName()
    End Sub

    ' Preview the document.
    Private Sub btnPrintPreview_Click(sender As Object, e As EventArgs) Handles btnPrintPreview.Click
        PrintPreviewDialog1.WindowState = FormWindowState.Maximized
        ' Preview runs a full BeginPrint, PrintPage and EndPrint pass on m_PrintDocument.
        PrintPreviewDialog1.ShowDialog()
    End Sub

    ' Display the PrintDialog.
    Private Sub btnPrintDialog_Click(sender As Object, e As EventArgs) Handles btnPrintDialog.Click
        PrintDialog1.ShowDialog()
        DisplayCurrentPrinterName()
    End Sub

    ' Print.
    Private Sub btnPrintNow_Click(sender As Object, e As EventArgs) Handles btnPrintNow.Click
        m_PrintDocument.Print()
        Me.Hide()
        cDelay.DoEvents()
    End Sub

    ' Start a print job.
    Private Sub m_PrintDocument_BeginPrint(sender As Object,
    e As System.Drawing.Printing.PrintEventArgs) _
    Handles m_PrintDocument.BeginPrint
        ' Every preview or print pass starts here, so page numbering restarts at 1 and the queue
        ' is rebuilt.
        m_PagesPrinted = 0

        ' Add all of the paragraphs to the ParagraphsToPrint collection.
        m_ParagraphsToPrint.Clear()
        For Each para_info As ParagraphInfo In m_Paragraphs
            ' The queue gets its own copies, so shortening Text while paging never alters
            ' m_Paragraphs, and preview and print each render the full report.
            m_ParagraphsToPrint.Add(New ParagraphInfo(para_info.FontName, para_info.FontSize, para_info.FontStyle, para_info.Text))
        Next para_info
    End Sub

    ' Set the page margins.
    Private Sub m_PrintDocument_QueryPageSettings(sender As Object,
    e As System.Drawing.Printing.QueryPageSettingsEventArgs) _
    Handles m_PrintDocument.QueryPageSettings
        ' Margins are in hundredths of an inch, so 25 is a quarter inch. They are set before each
        ' page, so MarginBounds in PrintPage reflects them.
        e.PageSettings.Margins.Left = 25
        e.PageSettings.Margins.Right = 25
    End Sub

    ' Print the next page.
    Private Sub m_PrintDocument_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles m_PrintDocument.PrintPage
        ' This is counted before drawing, so the first page's header shows Page 1.
        m_PagesPrinted += 1

        Using string_format As New StringFormat()

            ' Draw the paragraphs in the ParagraphsToPrint collection.
            Dim y As Integer = e.PageBounds.Top + 40
            Do While m_ParagraphsToPrint.Count > 0
                ' Define the string format.
                string_format.Alignment = StringAlignment.Near
                ' Specify StringFormatFlag.LineLimit so only whole lines are drawn.
                string_format.FormatFlags = StringFormatFlags.LineLimit
                ' LineLimit with word trimming makes MeasureString count only whole lines that fit
                ' the remaining height, so chars_fitted marks a clean break point.
                string_format.Trimming = StringTrimming.Word

                ' Get the next paragraph to print.
                Dim paragraph_info As ParagraphInfo = m_ParagraphsToPrint(1)
                m_ParagraphsToPrint.Remove(1)

                ' See how much room there is for this paragraph.
                Dim rect As New RectangleF(e.MarginBounds.Left, y, e.MarginBounds.Width, (e.MarginBounds.Bottom - y))

                Dim chars_fitted As Integer
                Dim lines_fitted As Integer
                Using para_font As New Font(paragraph_info.FontName, paragraph_info.FontSize,
                paragraph_info.FontStyle, GraphicsUnit.Point)
                    Dim font_style As FontStyle = paragraph_info.FontStyle

                    ' See how much of the paragraph will fit.
                    Dim size As SizeF = e.Graphics.MeasureString(
                    paragraph_info.Text, para_font,
                    New SizeF(rect.Width, rect.Height),
                    string_format, chars_fitted, lines_fitted)
                    ' Draw the part of the paragraph that fits.
                    If chars_fitted > 0 Then
                        ' The same rectangle and format as the measurement, so exactly the
                        ' measured lines are drawn. y then advances by the text height plus a
                        ' third of an "M" height. For example, 57.3 + 19.5 / 3 gives 64.
                        e.Graphics.DrawString(paragraph_info.Text, para_font, Brushes.Black, rect, string_format)

                        ' Increase y by the size of the text
                        ' plus some "leading."
                        y += CInt(size.Height + e.Graphics.MeasureString("M", para_font).Height / 3)
                    End If
                End Using

                ' If there's more to the paragraph, push the
                ' extra text back into m_ParagraphsToPrint.
                If chars_fitted < Len(paragraph_info.Text) Then
                    ' The unprinted remainder goes back at the front of the queue and the page
                    ' ends. It is also requeued whole when not even one line fits.
                    paragraph_info.Text = paragraph_info.Text.Substring(chars_fitted)
                    ' An empty paragraph fits no characters and has length 0, so it is dropped
                    ' here without taking any vertical space.
                    m_ParagraphsToPrint.Add(paragraph_info, before:=1)
                    Exit Do
                End If
            Loop

            ' Draw a header on the top left.
            If mvarHeader <> "" Then
                ' The header is drawn after the body at fixed page coordinates, outside the margin
                ' rectangle. An empty header string skips it.
                Using header_font As New Font("Times New Roman", 10, FontStyle.Regular, GraphicsUnit.Point)
                    ' Print the page number.
                    Dim x As Integer = 20

                    ' For example, "Sales Page 2".
                    e.Graphics.DrawString(mvarHeader & " Page " & m_PagesPrinted, header_font, Brushes.Black, x, e.PageBounds.Top + 15, string_format)
                End Using
            End If

            ' Draw a footer on the bottom left.
            If mvarFooter <> "" Then
                Using footer_font As New Font("Times New Roman", 10, FontStyle.Regular, GraphicsUnit.Point)
                    Dim x As Integer = 20

                    ' The footer sits 25 hundredths of an inch above the page's bottom edge, below
                    ' the body area.
                    e.Graphics.DrawString(mvarFooter, footer_font, Brushes.Black, x, e.PageBounds.Bottom - 25, string_format)
                End Using
            End If
        End Using

        ' See if there is more text to print.
        e.HasMorePages = (m_ParagraphsToPrint.Count > 0)
    End Sub

    ' End the print job.
    Private Sub m_PrintDocument_EndPrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles m_PrintDocument.EndPrint
        ' This discards any text left over when a job stops early. BeginPrint rebuilds the queue
        ' anyway.
        m_ParagraphsToPrint.Clear()
    End Sub

    ' Display the current printer's name.
    Private Sub DisplayCurrentPrinterName()

        lblPrinterName.Text = PrintDialog1.PrinterSettings.PrinterName 'sets the printer name

    End Sub

End Class
End Namespace
