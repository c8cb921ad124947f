Imports System.Drawing.Printing

''' <summary>
''' A PrintDocument that prints its DataView as a table: DocumentName as the title in the header
''' band, one heading per column, one row per DataView row, and the page number in the footer.
''' Heights and column widths are in inches, narrowed in proportion when the columns are wider
''' together than the margins; rows go on to further pages.
''' </summary>
Public Class TabularReport
    Inherits PrintDocument

    Private m_Columns As New Collection
    Private m_HeaderHeight As Single
    Private m_ColHeaderHeight As Single
    Private m_FooterHeight As Single
    Private m_DetailFont As Font
    Private m_DetailBrush As Brush
    Private m_DataView As DataView
    Private m_RowIndex As Integer
    Private m_PageNumber As Integer

    Public Sub ClearColumns()
        m_Columns.Clear()
    End Sub

    Public Sub AddColumn(ByVal Column As ColumnInformation)
        m_Columns.Add(Column)
    End Sub

    Public Property HeaderHeight() As Single
        Get
            Return m_HeaderHeight
        End Get
        Set(ByVal Value As Single)
            m_HeaderHeight = Value
        End Set
    End Property

    Public Property ColHeaderHeight() As Single
        Get
            Return m_ColHeaderHeight
        End Get
        Set(ByVal Value As Single)
            m_ColHeaderHeight = Value
        End Set
    End Property

    Public Property FooterHeight() As Single
        Get
            Return m_FooterHeight
        End Get
        Set(ByVal Value As Single)
            m_FooterHeight = Value
        End Set
    End Property

    Public Property DetailFont() As Font
        Get
            Return m_DetailFont
        End Get
        Set(ByVal Value As Font)
            m_DetailFont = Value
        End Set
    End Property

    Public Property DetailBrush() As Brush
        Get
            Return m_DetailBrush
        End Get
        Set(ByVal Value As Brush)
            m_DetailBrush = Value
        End Set
    End Property

    Public Property DataView() As DataView
        Get
            Return m_DataView
        End Get
        Set(ByVal Value As DataView)
            m_DataView = Value
        End Set
    End Property

    Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        ' Every print or preview starts again at the first row and page.
        m_RowIndex = 0
        m_PageNumber = 0
    End Sub

    ''' <summary>
    ''' Draws one page. Page coordinates are hundredths of an inch, so inches are multiplied by 100.
    ''' </summary>
    Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)
        Dim g As Graphics = e.Graphics
        Dim bounds As Rectangle = e.MarginBounds
        Dim col As ColumnInformation
        Dim x As Single
        Dim y As Single = bounds.Top
        Dim rowHeight As Single = m_DetailFont.GetHeight(g)
        Dim footerTop As Single = bounds.Bottom - m_FooterHeight * 100

        ' Columns wider together than the margins are narrowed in proportion to fit them.
        Dim sngTotal As Single = 0
        For Each col In m_Columns
            sngTotal += col.Width * 100
        Next
        Dim sngScale As Single = If(sngTotal > bounds.Width, bounds.Width / sngTotal, 1)

        m_PageNumber += 1
        Dim titleFont As New Font(m_DetailFont.FontFamily, m_DetailFont.Size + 4, FontStyle.Bold)
        g.DrawString(DocumentName, titleFont, Brushes.Black, bounds.Left, y)
        y += Math.Max(m_HeaderHeight * 100, titleFont.GetHeight(g))

        ' Column headings
        x = bounds.Left
        Dim headHeight As Single = m_ColHeaderHeight * 100
        For Each col In m_Columns
            Dim headFont As Font = If(col.HeaderFont, m_DetailFont)
            headHeight = Math.Max(headHeight, headFont.GetHeight(g))
            DrawCell(g, col.HeaderText, headFont, Brushes.Black, x, y, col.Width * 100 * sngScale, col.HdrAlignment)
            x += col.Width * 100 * sngScale
        Next
        y += headHeight
        g.DrawLine(Pens.Black, bounds.Left, y, x, y)
        y += 2

        ' Detail rows, as many as fit above the footer
        Do While m_DataView IsNot Nothing AndAlso m_RowIndex < m_DataView.Count AndAlso y + rowHeight <= footerTop
            x = bounds.Left
            For Each col In m_Columns
                DrawCell(g, col.GetString(m_DataView(m_RowIndex)(col.Field)), m_DetailFont, m_DetailBrush, x, y, col.Width * 100 * sngScale, col.Alignment)
                x += col.Width * 100 * sngScale
            Next
            y += rowHeight
            m_RowIndex += 1
        Loop

        ' Footer with the page number
        DrawCell(g, "Page " & m_PageNumber, m_DetailFont, Brushes.Black, bounds.Left, footerTop, bounds.Width, StringAlignment.Center)

        e.HasMorePages = m_DataView IsNot Nothing AndAlso m_RowIndex < m_DataView.Count
    End Sub

    ''' <summary>
    ''' Draws text aligned within a cell of the given width, cut to fit it.
    ''' </summary>
    Private Sub DrawCell(ByVal g As Graphics, ByVal strText As String, ByVal fnt As Font, ByVal br As Brush, ByVal x As Single, ByVal y As Single, ByVal sngWidth As Single, ByVal align As StringAlignment)
        strText = strText & ""
        Dim sngText As Single = g.MeasureString(strText, fnt).Width
        Do While sngText > sngWidth And strText <> ""
            strText = Strings.Left(strText, Len(strText) - 1)
            sngText = g.MeasureString(strText, fnt).Width
        Loop
        If align = StringAlignment.Far Then x += sngWidth - sngText
        If align = StringAlignment.Center Then x += (sngWidth - sngText) / 2
        g.DrawString(strText, fnt, br, x, y)
    End Sub

End Class
