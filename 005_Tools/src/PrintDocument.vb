Imports System.Drawing.Printing

''' <summary>
''' The font and format are set as printing begins and the print location and size from each
''' page's margins; derived classes queue their lines with AddLine and can handle PrintTitle.
''' </summary>
Public MustInherit Class PrintDocument : Inherits System.Drawing.Printing.PrintDocument
    Protected Const LINE_SEPARATOR As String = "-"
    Protected Const NEW_PAGE As String = "!"
    Protected Delegate Sub PrintTitleEventHandler(ByVal e As PrintPageEventArgs)

    Protected Event PrintTitle As PrintTitleEventHandler

    Protected m_pos As PointF
    Protected m_size As SizeF
    Protected m_font As Font
    Protected m_fmt As System.Drawing.StringFormat
    Protected m_remainingLines As Integer
    Protected m_printLoc As PointF
    Protected m_printSize As SizeF

    Private m_line As Integer
    Private m_line_list As ArrayList

    Public Sub New(ByVal DocumentName As String, ByVal PageSettings As PageSettings)
        MyBase.New()
        Me.DocumentName = DocumentName
        Me.DefaultPageSettings = PageSettings
    End Sub

    Protected Sub AddLine(ByVal Line As String)
        m_line_list.Add(Line)
    End Sub

    Private Sub PrintDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeginPrint
        ' BeginPrint replaces the list, so lines have to be queued with AddLine after it runs.
        m_line = 0
        m_line_list = New ArrayList
        m_font = New Font(FontFamily.GenericMonospace, 10)
        ' Mono's print preview draws no text into a rectangle in points unless it is unclipped.
        m_fmt = New System.Drawing.StringFormat(StringFormatFlags.NoClip)
    End Sub

    Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Me.PrintPage
        Dim RowPrintedCount, LineMinSize, LineSize As Single, LinePrinted As Integer, LineCompleted As Integer, FirstLine As Integer
        FirstLine = m_line
        ' Mono places printed text in points whatever the page unit, so the page is laid out in
        ' points; the margins are in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Point
        m_printLoc = New PointF(e.MarginBounds.X * 0.72F, e.MarginBounds.Y * 0.72F)
        m_printSize = New SizeF(e.MarginBounds.Width * 0.72F, e.MarginBounds.Height * 0.72F)
        m_pos.X = m_printLoc.X
        m_pos.Y = m_printLoc.Y
        m_size.Width = m_printSize.Width
        m_size.Height = m_printSize.Height

        ' This is the page height in font lines, for example 500 / 20 = 25.
        m_remainingLines = CInt(m_size.Height / m_font.GetHeight(e.Graphics))

        If m_line = 0 Then
            RaiseEvent PrintTitle(e)
        End If


        ' Only X is reset here, so a title handler may move m_pos.Y down for the lines that
        ' follow.
        m_pos.X = m_printLoc.X

        While (m_line < m_line_list.Count) AndAlso (m_remainingLines > 0)
            ' Encontrar forma en que se llena completo el ancho con el caracter de guiones ("-")
            If m_line_list.Item(m_line) = LINE_SEPARATOR Then
                Dim LineBars As New System.Text.StringBuilder

                Do
                    LineBars.Append(LINE_SEPARATOR)
                    LineSize = e.Graphics.MeasureString(LineBars.ToString, m_font, m_size, m_fmt, LinePrinted, LineCompleted).Width
                    ' Dashes are added while the text stays on one line and its width keeps
                    ' growing.
                    If LineSize = LineMinSize Then
                        LineBars.Remove(LineBars.Length - 1, 1)
                        Exit Do
                    Else
                        LineMinSize = LineSize
                    End If
                Loop While (LineCompleted = 1)

                m_line_list.Item(m_line) = LineBars.ToString(0, LineBars.Length - 1)
            ElseIf m_line_list.Item(m_line) = "" Then
                ' An empty string would measure as zero lines and stop the page, so it is given a
                ' newline to keep one blank row.
                m_line_list.Item(m_line) = vbNewLine
            End If

            e.Graphics.MeasureString(m_line_list.Item(m_line), m_font, m_size, m_fmt, LinePrinted, LineCompleted)

            ' A line that does not fit in the remaining lines is left for the next page.
            If (LineCompleted = 0) Or (LineCompleted >= m_remainingLines) Then
                Exit While
            End If

            e.Graphics.DrawString(m_line_list.Item(m_line), m_font, Brushes.Black, New RectangleF(m_pos, m_size), m_fmt)

            RowPrintedCount = m_font.GetHeight(e.Graphics) * LineCompleted

            m_pos.Y = m_pos.Y + RowPrintedCount
            m_size.Height = m_size.Height - RowPrintedCount
            m_remainingLines = m_remainingLines - LineCompleted
            m_line = m_line + 1
        End While

        ' No further page is requested when nothing fitted, so an oversize line cannot cause
        ' endless blank pages.
        If (m_line <> FirstLine) AndAlso (m_line <> m_line_list.Count) Then
            e.HasMorePages = True
        End If
    End Sub
End Class
