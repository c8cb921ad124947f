' Prints landscape claim reports from a Collection of rows, where each row is one string of fields
' separated by '*'. Each page draws a header and column titles, then the rows, and the last page
' ends with a totals line. For the MSP and Non-MSP reports, a factory function builds a separate
' PrintDocument, wires this class's pd_PrintPage handler to it and returns it for the caller to
' print. pd_PrintPage turns each row into positioned PrintField values through FormatPrintLine and
' tracks its place in the lineCount field between pages. When the rows run out, PrintTotals draws
' the gttl values below the last row, and lineCount goes back to 1 so the document can be printed
' again.
Imports System.Drawing.Printing

Partial Module Report
    Partial Public Class NonCOBClaimsPrint
        Inherits PrintDocument

        ''' <summary>
        ''' 1-based position of the next row in rpt, matching the 1-based indexing of a VB
        ''' Collection.
        ''' </summary>
        Private lineCount As Long = 1
        Dim c() As Integer = New Integer() {0, 1, 10, 20, 30, 50}

        ''' <summary>
        ''' Draws the fixed header: a title, a 'Generated' timestamp, and five label/value pairs
        ''' with bold labels at x=5 and values at x=100, stepping down by 20 from y=50 to y=130. It
        ''' ends with a row of bold column titles at y=160.
        ''' </summary>
        Private Sub PrintHeading(ByVal ev As PrintPageEventArgs)
            Dim HeadingFont As New System.Drawing.Font("Tahoma", 10, FontStyle.Bold)
            Dim DateFont As New System.Drawing.Font("Tahoma", 8, FontStyle.Regular)
            Dim BatchFont As New System.Drawing.Font("Courier New", 8, FontStyle.Italic)
            Dim BoldFont As New System.Drawing.Font("Courier New", 8, FontStyle.Bold)
            Dim NormFont As New System.Drawing.Font("Courier New", 8, FontStyle.Regular)
            Dim line As String
            Dim rorig As Integer
            Dim lorig As Integer
            Dim yorig As Single = 5
            Dim xpos As Single = 0

            ' The leading spaces push the title right of its x=380 anchor; no centering
            ' StringFormat is used.
            line = "                       NON COB Claims Report"
            ev.Graphics.DrawString(line, HeadingFont, Brushes.Black, 380, yorig, New StringFormat())
            ' Now is joined through VB's default date-to-string conversion, so the timestamp
            ' follows the current culture's format.
            line = "Generated: " & Now
            ev.Graphics.DrawString(line, DateFont, Brushes.Black, 470, 25, New StringFormat())
            lorig = 5
            rorig = 100
            line = "Carrier: "
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 50, New StringFormat())
            line = r.CarrierName
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 50, New StringFormat())
            line = "Payee #:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 70, New StringFormat())
            ' A VB string comparison treats Nothing as empty, so this is true only when NPI has at
            ' least one character. Otherwise ProviderNumber is shown as the payee number.
            If r.NPI > "" Then
                line = r.NPI
            Else
                line = r.ProviderNumber
            End If
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 70, New StringFormat())
            line = "Payee Name:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 90, New StringFormat())
            line = r.ProviderName
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 90, New StringFormat())
            line = "Chk Date:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 110, New StringFormat())
            line = FormatANSIDate(r.CheckDate)
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 110, New StringFormat())
            line = "Chk/EFT #:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 130, New StringFormat())
            line = r.TraceNumber
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 130, New StringFormat())
            ' The title x positions mirror the detail columns set in FormatPrintLine (5, 50, 210,
            ' 400, 500, 650, 730, 890, 970). Deductible is the one exception: its title is at 800,
            ' but its values and total start at 810.
            line = "Seq#"
            xpos = 5
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "ACNT#"
            xpos = 50
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Name"
            xpos = 210
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "MID"
            xpos = 400
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "ICN"
            xpos = 500
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Billed"
            xpos = 650
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Allowed"
            xpos = 730
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Deductible"
            xpos = 800
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "COINS"
            xpos = 890
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Paid"
            xpos = 970
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            ' Each Font wraps a GDI+ handle and is created anew on every call, so all five are
            ' disposed before the method returns.
            HeadingFont.Dispose()
            DateFont.Dispose()
            BatchFont.Dispose()
            BoldFont.Dispose()
            NormFont.Dispose()
        End Sub

        ''' <summary>
        ''' Draws the five totals on one bold row, two line steps below ypos, the y of the last
        ''' detail row drawn. A line step is printFont's height plus 2, the same spacing the page
        ''' handlers use between rows.
        ''' </summary>
        Private Sub PrintTotals(ByVal ev As PrintPageEventArgs, ByVal ypos As Single)
            Dim line As String
            Dim BoldFont As New System.Drawing.Font("Courier New", 8, FontStyle.Bold)
            ' ypos is ByVal, so this shift stays local. For example, if GetHeight returns 12 and
            ' the last row sat at 217, the totals go at 217 + 14 * 2 = 245.
            ypos = (printFont.GetHeight(ev.Graphics) + 2) * 2 + ypos

            ' Unlike the detail amounts, totals carry no $ sign. The pattern always shows at least
            ' one integer digit and two rounded decimals: 12.3 gives '12.30', padded to '  12.30'.
            ' A result of seven or more characters, such as '1234.50', is not padded and runs
            ' further right.
            line = String.Format("{0:######0.00}", gttlBilled).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 650, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlAllowed).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 730, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlDeduct).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 810, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlCoins).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 890, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlPdProv).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 970, ypos, New StringFormat())
            BoldFont.Dispose()
        End Sub

        ''' <summary>
        ''' Stores a reference to the caller's Collection, not a copy, so later changes to that
        ''' Collection are seen when pages are printed.
        ''' </summary>
        Public Sub New(ByRef r As Collection)
            rpt = r
        End Sub
    End Class

    ''' <summary>
    ''' This object is not itself the document that gets printed. PrintMSPClaims returns a new
    ''' PrintDocument whose PrintPage event this instance handles, so the paging state stays in this
    ''' object's lineCount across pages.
    ''' </summary>
    Public Class MSPClaimsPrint
        Inherits System.Drawing.Printing.PrintDocument

        Private components As System.ComponentModel.Container
        Private printButton As System.Windows.Forms.Button
        ''' <summary>
        ''' Set to Courier New 8 by PrintMSPClaims. pd_PrintPage and PrintTotals take their row
        ''' spacing from its height, so PrintMSPClaims must run before any page prints.
        ''' </summary>
        Private printFont As Font
        ''' <summary>
        ''' Rows supplied to the constructor, read with 1-based indexes by pd_PrintPage.
        ''' </summary>
        Private rpt As Collection
        ''' <summary>
        ''' Survives between PrintPage calls so each page resumes at the first row not yet printed.
        ''' pd_PrintPage resets it to 1 after the last page.
        ''' </summary>
        Private lineCount As Long = 1
        Dim c() As Integer = New Integer() {0, 1, 10, 20, 30, 50}

        ''' <summary>
        ''' Builds and returns the document to print or preview. The function has no declared type,
        ''' so it returns Object and callers must cast it. If setup throws, the message is shown and
        ''' the function returns Nothing.
        ''' </summary>
        Public Function PrintMSPClaims()

            Try
                printFont = New System.Drawing.Font("Courier New", 8)
                Dim pd As New System.Drawing.Printing.PrintDocument()
                ' The handler is this instance's method, so every print of pd reads rpt, printFont
                ' and lineCount from this object.
                AddHandler pd.PrintPage, AddressOf Me.pd_PrintPage
                ' Set on the default page settings, so every page of pd prints landscape, giving
                ' the width for columns that run out to x=970.
                pd.DefaultPageSettings.Landscape = True
                ' This is the name the print spooler and print dialogs show for the job.
                pd.DocumentName = "EasyPrint - MSP Claims"
                PrintMSPClaims = pd
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End Function

        ''' <summary>
        ''' Draws one page and tells the framework whether another page follows. After the header,
        ''' it takes rows from rpt starting at lineCount until 42 line slots are used or the rows
        ''' run out. A row that produced fields takes two slots: a skipped one, then the one it is
        ''' drawn in. A full page therefore holds 21 such rows. A row with no fields takes one slot
        ''' and draws nothing.
        ''' </summary>
        Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
            Dim count As Integer = 0
            Dim i As Long
            Dim yPos As Single = 0
            Dim LinesPerPage As Single = 0
            Dim rowCount As Integer = 0
            Dim pLine As PrintField
            Dim rLine As Collection
            ' Detail rows start below the column titles that PrintHeading draws at y=160.
            Dim topMargin As Single = 175
            Dim lineStr As String = Nothing
            LinesPerPage = 42
            ' rowCount is read on every page, so the upper bound follows the current size of rpt.
            rowCount = rpt.Count
            PrintHeading(ev)
            While count < LinesPerPage
                If lineCount > rowCount Then
                    lineStr = Nothing
                    Exit While
                End If

                lineStr = CStr(rpt.Item(lineCount))

                rLine = CType(FormatPrintLine(lineStr), Collection)
                If rLine.Count > 1 Then
                    count += 1
                End If
                ' With step h = GetHeight + 2, the first row has count 1 and lands at 175 + h, and
                ' the second at 175 + 3h. If GetHeight returned 12, those are 189 and 217.
                yPos = topMargin + count * (printFont.GetHeight(ev.Graphics) + 2)
                For Each pLine In rLine
                    ' Each field gets a font built from its own Font, FontSize and FontStyle, with
                    ' FontSize rounded by CInt. The font is disposed right after drawing. Only
                    ' Value and XPos of the field are used for placement, and Format is not read.
                    Dim newFont As New System.Drawing.Font(pLine.Font, CInt(pLine.FontSize), pLine.FontStyle)
                    ev.Graphics.DrawString(pLine.Value, newFont, Brushes.Black, pLine.XPos, yPos, New StringFormat())
                    newFont.Dispose()
                Next
                If lineCount = i Then
                    lineCount += 1
                    Exit While
                End If
                ' These run for every row taken, including rows that yielded no fields, so such a
                ' row still uses one slot.
                count += 1
                lineCount += 1

            End While

            ' True both when the rows ran out and when the last row happened to fill the page, so
            ' the totals always follow the final row on the same page. With an empty rpt nothing
            ' is drawn, yPos stays 0, and the totals land two line steps from the top of the page.
            If lineCount > rowCount Then
                lineStr = Nothing
                PrintTotals(ev, yPos)
            End If

            ' lineStr keeps the last row's text when the page filled up with rows left over, and
            ' setting HasMorePages makes the framework call this handler again. On the final page,
            ' lineCount is reset so printing pd a second time starts from row 1.
            If Not (lineStr Is Nothing) Then
                ev.HasMorePages = True
            Else
                ev.HasMorePages = False
                lineCount = 1
            End If

        End Sub

        ''' <summary>
        ''' Splits one row on '*' and returns a Collection of ten PrintField entries in column
        ''' order, each with its x position. Pieces 0 to 4 are copied as text, and pieces 5 to 9 are
        ''' read as amounts. A row with fewer than three pieces, such as an empty string or text
        ''' without '*', yields an empty Collection.
        ''' </summary>
        Private Function FormatPrintLine(ByRef line As String)
            Dim pLine As New PrintField
            Dim vLine As New Collection
            Dim sLine As String

            sLine = line
            Dim g() As String = Split(line, "*")
            Dim ub As Integer
            ub = g.GetUpperBound(0)

            ' ub is the last index, so ub > 1 means at least three pieces. The branch then reads
            ' indexes up to 9, so a row reaching it must hold at least ten pieces, and any pieces
            ' after index 9 are ignored.
            If ub > 1 Then
                pLine.Value = g(0)
                pLine.XPos = 5
                ' This pattern is stored on the field, but pd_PrintPage draws Value unchanged, so
                ' the sequence number prints exactly as it appears in the row.
                pLine.Format = "{0:00000}"
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = g(1)
                pLine.XPos = 50
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = g(2)
                pLine.XPos = 210
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = g(3)
                pLine.XPos = 400
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = g(4)
                pLine.XPos = 500
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                ' g(5) is read as a number for the dollar pattern. PadLeft(7) right-aligns it, so
                ' "2.5" becomes "  $2.50".
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(5))).PadLeft(7)
                pLine.XPos = 650
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                ' CDec parses with the current culture and throws InvalidCastException for text
                ' that is not a number, an empty piece included.
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(6))).PadLeft(7)
                pLine.XPos = 730
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                ' An amount wider than seven characters, such as 1234.5 shown as '$1234.50', gets
                ' no padding, so it starts at the same x as shorter amounts and extends further
                ' right than they do.
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(7))).PadLeft(7)
                pLine.XPos = 810
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(8))).PadLeft(7)
                pLine.XPos = 890
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(9))).PadLeft(7)
                pLine.XPos = 970
                pLine.Format = ""
                vLine.Add(pLine)

            End If

            ' The result is never Nothing. A row outside the branch gives an empty Collection,
            ' which pd_PrintPage's Count test and For Each handle directly.
            FormatPrintLine = vLine
        End Function

        ''' <summary>
        ''' Same layout as NonCOBClaimsPrint.PrintHeading, with the MSP title. pd_PrintPage calls it
        ''' at the start of every page, before any rows are drawn.
        ''' </summary>
        Private Sub PrintHeading(ByVal ev As PrintPageEventArgs)
            Dim HeadingFont As New System.Drawing.Font("Tahoma", 10, FontStyle.Bold)
            Dim DateFont As New System.Drawing.Font("Tahoma", 8, FontStyle.Regular)
            Dim BatchFont As New System.Drawing.Font("Courier New", 8, FontStyle.Italic)
            Dim BoldFont As New System.Drawing.Font("Courier New", 8, FontStyle.Bold)
            Dim NormFont As New System.Drawing.Font("Courier New", 8, FontStyle.Regular)
            Dim line As String
            Dim rorig As Integer
            Dim lorig As Integer
            Dim yorig As Single = 5
            Dim xpos As Single = 0

            line = "                         MSP Claims Report"
            ev.Graphics.DrawString(line, HeadingFont, Brushes.Black, 380, yorig, New StringFormat())
            line = "Generated: " & Now
            ev.Graphics.DrawString(line, DateFont, Brushes.Black, 470, 25, New StringFormat())
            lorig = 5
            rorig = 100
            line = "Carrier: "
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 50, New StringFormat())
            line = r.CarrierName
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 50, New StringFormat())
            line = "Payee #:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 70, New StringFormat())
            ' An empty or Nothing NPI falls back to ProviderNumber, because only a non-empty
            ' string compares greater than "".
            If r.NPI > "" Then
                line = r.NPI
            Else
                line = r.ProviderNumber
            End If
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 70, New StringFormat())
            line = "Payee Name:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 90, New StringFormat())
            line = r.ProviderName
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 90, New StringFormat())
            line = "Chk Date:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 110, New StringFormat())
            line = FormatANSIDate(r.CheckDate)
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 110, New StringFormat())
            line = "Chk/EFT #:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 130, New StringFormat())
            line = r.TraceNumber
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 130, New StringFormat())
            line = "Seq#"
            xpos = 5
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "ACNT#"
            xpos = 50
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Name"
            xpos = 210
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "MID"
            xpos = 400
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "ICN"
            xpos = 500
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Billed"
            xpos = 650
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Allowed"
            xpos = 730
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Deductible"
            xpos = 800
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "COINS"
            xpos = 890
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Paid"
            xpos = 970
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            HeadingFont.Dispose()
            DateFont.Dispose()
            BatchFont.Dispose()
            BoldFont.Dispose()
            NormFont.Dispose()
        End Sub

        ''' <summary>
        ''' Called only from pd_PrintPage once lineCount has passed the last row, so the totals
        ''' appear once per print run, on the final page.
        ''' </summary>
        Private Sub PrintTotals(ByVal ev As PrintPageEventArgs, ByVal ypos As Single)
            Dim line As String
            Dim BoldFont As New System.Drawing.Font("Courier New", 8, FontStyle.Bold)
            ypos = (printFont.GetHeight(ev.Graphics) + 2) * 2 + ypos

            line = String.Format("{0:######0.00}", gttlBilled).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 650, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlAllowed).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 730, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlDeduct).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 810, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlCoins).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 890, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlPdProv).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 970, ypos, New StringFormat())
            BoldFont.Dispose()
        End Sub

        ''' <summary>
        ''' Keeps the caller's Collection by reference. rowCount is re-read on every page, so rows
        ''' added before a later page is printed are included.
        ''' </summary>
        Public Sub New(ByRef r As Collection)
            rpt = r
        End Sub
    End Class


    '*************************************************************
    'Description: PrintNonMSPClaims() - this class handles printing
    'of provider payments.
    '*************************************************************

    '******************************************************************************
    'Description: Purpose is to provide some basic encapsulation for the 
    'provider payment view of the 835 detail levels
    '******************************************************************************

    Partial Public Class NonMSPClaimsPrint
        Inherits System.Drawing.Printing.PrintDocument

        Private components As System.ComponentModel.Container
        Private printButton As System.Windows.Forms.Button
        'The font that will be used when printing.
        Private printFont As Font
        ''' <summary>
        ''' Rows to print, each one string of fields separated by '*', indexed from 1.
        ''' </summary>
        Private rpt As Collection

        '****************************************************************************
        'Description: creates a new PrintDocument to print a report.
        '****************************************************************************
        Public Function PrintNonMSPClaims()
            ' Same setup as PrintMSPClaims except for the document name. A failure while creating
            ' the font or document shows its message, and the function then returns Nothing.
            Try
                printFont = New System.Drawing.Font("Courier New", 8)
                Dim pd As New System.Drawing.Printing.PrintDocument()
                ' The handler belongs to this instance, so pages read this object's rpt and
                ' printFont.
                AddHandler pd.PrintPage, AddressOf Me.pd_PrintPage
                pd.DefaultPageSettings.Landscape = True
                pd.DocumentName = "EasyPrint - Non-MSP Claims"
                PrintNonMSPClaims = pd
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

        End Function

        ''' <summary>
        ''' Paging works as in MSPClaimsPrint.pd_PrintPage: 42 slots per page, two per drawn row,
        ''' totals after the last row, and lineCount reset to 1 once no pages remain.
        ''' </summary>
        Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
            Dim count As Integer = 0
            Dim i As Long
            Dim yPos As Single = 0
            Dim LinesPerPage As Single = 0
            Dim rowCount As Integer = 0
            Dim pLine As PrintField
            Dim rLine As Collection
            Dim topMargin As Single = 175
            Dim lineStr As String = Nothing
            LinesPerPage = 42
            rowCount = rpt.Count
            PrintHeading(ev)
            While count < LinesPerPage
                If lineCount > rowCount Then
                    lineStr = Nothing
                    Exit While
                End If

                lineStr = CStr(rpt.Item(lineCount))

                rLine = CType(FormatPrintLine(lineStr), Collection)
                ' FormatPrintLine returns either ten fields or none, so only a row that produced
                ' fields gets the extra blank slot above it.
                If rLine.Count > 1 Then
                    count += 1
                End If
                yPos = topMargin + count * (printFont.GetHeight(ev.Graphics) + 2)
                For Each pLine In rLine
                    Dim newFont As New System.Drawing.Font(pLine.Font, CInt(pLine.FontSize), pLine.FontStyle)
                    ev.Graphics.DrawString(pLine.Value, newFont, Brushes.Black, pLine.XPos, yPos, New StringFormat())
                    newFont.Dispose()
                Next
                If lineCount = i Then
                    lineCount += 1
                    Exit While
                End If
                count += 1
                lineCount += 1

            End While

            ' Reached with lineCount past the end either because the rows ran out or because the
            ' last row exactly filled the page. Both cases put the totals on this page.
            If lineCount > rowCount Then
                lineStr = Nothing
                PrintTotals(ev, yPos)
            End If

            If Not (lineStr Is Nothing) Then
                ev.HasMorePages = True
            Else
                ev.HasMorePages = False
                ' Resetting here lets the same document be printed again starting from the first
                ' row.
                lineCount = 1
            End If

        End Sub

        ''' <summary>
        ''' Same column split as MSPClaimsPrint.FormatPrintLine. For example, 'A*B' has ub 1 and
        ''' returns an empty Collection, while 'A*B*C' has ub 2, enters the branch and throws
        ''' IndexOutOfRangeException at g(3).
        ''' </summary>
        Private Function FormatPrintLine(ByRef line As String)
            Dim pLine As New PrintField
            Dim vLine As New Collection
            Dim sLine As String

            sLine = line

            Dim g() As String = Split(line, "*")
            Dim ub As Integer
            ub = g.GetUpperBound(0)

            If ub > 1 Then
                pLine.Value = g(0)
                pLine.XPos = 5
                pLine.Format = "{0:00000}"
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = g(1)
                pLine.XPos = 50
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = g(2)
                pLine.XPos = 210
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = g(3)
                pLine.XPos = 400
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = g(4)
                pLine.XPos = 500
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                ' The field is read as a number for the dollar pattern, then padded to 7
                ' characters.
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(5))).PadLeft(7)
                pLine.XPos = 650
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                ' Same dollar pattern as the billed column: 0.004 rounds to '$0.00', and -3
                ' becomes '-$3.00', padded to ' -$3.00'.
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(6))).PadLeft(7)
                pLine.XPos = 730
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(7))).PadLeft(7)
                pLine.XPos = 810
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(8))).PadLeft(7)
                pLine.XPos = 890
                pLine.Format = ""
                vLine.Add(pLine)

                pLine = New PrintField
                pLine.Value = String.Format("{0:$####0.00}", CDec(g(9))).PadLeft(7)
                pLine.XPos = 970
                pLine.Format = ""
                vLine.Add(pLine)

            End If

            FormatPrintLine = vLine
        End Function

        '****************************************************************************
        'Description: Prints the heading before every page 
        '****************************************************************************
        Private Sub PrintHeading(ByVal ev As PrintPageEventArgs)
            ' Fonts are created on every call and disposed at the end, so each page builds them
            ' again.
            Dim HeadingFont As New System.Drawing.Font("Tahoma", 10, FontStyle.Bold)
            Dim DateFont As New System.Drawing.Font("Tahoma", 8, FontStyle.Regular)
            Dim BatchFont As New System.Drawing.Font("Courier New", 8, FontStyle.Italic)
            Dim BoldFont As New System.Drawing.Font("Courier New", 8, FontStyle.Bold)
            Dim NormFont As New System.Drawing.Font("Courier New", 8, FontStyle.Regular)
            Dim line As String
            Dim rorig As Integer
            Dim lorig As Integer
            Dim yorig As Single = 5
            Dim xpos As Single = 0

            ' Same placement as the other report headings: the title at x=380 pushed right by
            ' leading spaces, and the timestamp at x=470, y=25.
            line = "                       NON MSP Claims Report"
            ev.Graphics.DrawString(line, HeadingFont, Brushes.Black, 380, yorig, New StringFormat())
            line = "Generated: " & Now
            ev.Graphics.DrawString(line, DateFont, Brushes.Black, 470, 25, New StringFormat())
            lorig = 5
            rorig = 100
            line = "Carrier: "
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 50, New StringFormat())
            line = r.CarrierName
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 50, New StringFormat())
            line = "Payee #:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 70, New StringFormat())
            ' When NPI is empty or Nothing, ProviderNumber is printed as the payee number instead.
            If r.NPI > "" Then
                line = r.NPI
            Else
                line = r.ProviderNumber
            End If
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 70, New StringFormat())
            line = "Payee Name:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 90, New StringFormat())
            line = r.ProviderName
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 90, New StringFormat())
            line = "Chk Date:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 110, New StringFormat())
            line = FormatANSIDate(r.CheckDate)
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 110, New StringFormat())
            line = "Chk/EFT #:"
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, lorig, 130, New StringFormat())
            line = r.TraceNumber
            ev.Graphics.DrawString(line, NormFont, Brushes.Black, rorig, 130, New StringFormat())
            line = "Seq#"
            xpos = 5
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "ACNT#"
            xpos = 50
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Name"
            xpos = 210
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "MID"
            xpos = 400
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "ICN"
            xpos = 500
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Billed"
            xpos = 650
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Allowed"
            xpos = 730
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Deductible"
            xpos = 800
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "COINS"
            xpos = 890
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())
            line = "Paid"
            xpos = 970
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, xpos, 160, New StringFormat())

            HeadingFont.Dispose()
            DateFont.Dispose()
            BatchFont.Dispose()
            BoldFont.Dispose()
            NormFont.Dispose()
        End Sub

        ''' <summary>
        ''' Same totals row as the MSP report, drawn two line steps below the last row's ypos.
        ''' </summary>
        Private Sub PrintTotals(ByVal ev As PrintPageEventArgs, ByVal ypos As Single)
            Dim line As String
            Dim BoldFont As New System.Drawing.Font("Courier New", 8, FontStyle.Bold)
            ypos = (printFont.GetHeight(ev.Graphics) + 2) * 2 + ypos

            ' The totals use no $ sign, unlike the detail rows, but keep the same column x
            ' positions so each total sits under its amounts.
            line = String.Format("{0:######0.00}", gttlBilled).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 650, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlAllowed).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 730, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlDeduct).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 810, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlCoins).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 890, ypos, New StringFormat())
            line = String.Format("{0:######0.00}", gttlPdProv).PadLeft(7)
            ev.Graphics.DrawString(line, BoldFont, Brushes.Black, 970, ypos, New StringFormat())

            BoldFont.Dispose()
        End Sub


    End Class

End Module
