' Lays out three landscape print reports from star-delimited text records: deductible/coinsurance
' service lines, COB claims and non-COB claims. Each class is built around a Collection of record
' strings held in rpt. In the COB and non-COB classes, a PrintPage handler walks that collection
' one record at a time. It passes each record to FormatPrintLine, which splits it on "*" and
' returns a Collection of PrintField items, each carrying a value, an x position and a font style,
' all drawn on one text row. Every page begins with PrintHeading, and once the last record is
' drawn PrintTotals adds the gttl amounts under the money columns. The lineCount field carries the
' next record's position from one page event to the next, so a report's pages are produced in
' order through one document.
Imports System.Drawing.Printing

Partial Module Report


    Partial Public Class DeductCoinsLinesPrint
        Inherits PrintDocument

        Dim lineCount As Long = 1

        Private c() As Integer = {0, 1, 10, 20, 30, 50}

        ''' <summary>
        ''' Chooses a layout from the upper bound of the split, which is one less than the piece
        ''' count. Twelve pieces make a service line, five make a reason/remark row with bold
        ''' labels, and two or three make a row under those labels. Any other count gives nothing.
        ''' For example, "rs*A1" has upper bound 1 and goes to Case 1. The result is declared as
        ''' Object, but each return hands back the pfields Collection.
        ''' </summary>
        Private Function FormatPrintLine(ByRef line As String) As Object


            Dim printF As New PrintField
            Dim pfields As New Collection

            Dim orgline As String
            Dim lineA() As String
            Dim cnt As Integer

            orgline = line

            ' Split keeps empty pieces, so "1**x" yields three pieces with an empty middle one;
            ' the number of pieces, not their content, decides the layout.
            lineA = Split(line, "*")
            ' GetUpperBound(0) is the last index, so a line with no "*" gives 0 and falls to Case
            ' Else.
            cnt = lineA.GetUpperBound(0)

            Select Case cnt
                Case 11
                    ' Twelve pieces: the first seven are drawn as text at x 5 to 570, and pieces 7
                    ' to 11 are money amounts at x 665 to 985.
                    printF.Value = lineA(0)
                    printF.XPos = 5
                    printF.Format = "{0:00000}"
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(1)
                    printF.XPos = 50
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(2)
                    printF.XPos = 150
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(3)
                    printF.XPos = 300
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(4)
                    printF.XPos = 415
                    printF.Format = "{0:00}"
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(5)
                    printF.XPos = 440
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(6)
                    printF.XPos = 570
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    ' PadLeft(7) right-aligns short amounts in the column, so "2.50" becomes "
                    ' $2.50". Text of seven or more characters is left unchanged.
                    printF.Value = String.Format("{0:$####0.00}", CDec(lineA(7))).PadLeft(7)
                    printF.XPos = 665
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    ' CDec throws on a piece that is not numeric text, so one bad amount stops
                    ' formatting of the whole row.
                    printF.Value = String.Format("{0:$####0.00}", CDec(lineA(8))).PadLeft(7)
                    printF.XPos = 745
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = String.Format("{0:$####0.00}", CDec(lineA(9))).PadLeft(7)
                    printF.XPos = 815
                    printF.Format = ""
                    ' Only this amount, the one at x 815, is bold in a service line.
                    printF.FontStyle = FontStyle.Bold
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = String.Format("{0:$####0.00}", CDec(lineA(10))).PadLeft(7)
                    printF.XPos = 890
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = String.Format("{0:$####0.00}", CDec(lineA(11))).PadLeft(7)
                    printF.XPos = 985
                    printF.Format = ""
                    pfields.Add(printF)
                ' Five pieces: pieces 0, 1 and 2 go to x 150, 300 and 570, the same columns as
                ' pieces 2, 3 and 5 of a service line. They are followed by fixed bold labels,
                ' with piece 3 after "Reason Code:" and piece 4 after "Remark Codes:".
                Case 4
                    printF.Value = lineA(0)
                    printF.XPos = 150
                    printF.Format = "{0:00000}"
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(1)
                    printF.XPos = 300
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(2)
                    printF.XPos = 570
                    printF.Format = ""
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = "Reason Code:"
                    printF.XPos = 640
                    printF.FontStyle = FontStyle.Bold
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(3)
                    printF.XPos = 730
                    printF.Format = ""
                    printF.FontStyle = FontStyle.Bold
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = "Remark Codes:"
                    printF.FontStyle = FontStyle.Bold
                    printF.XPos = 840
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(4)
                    printF.XPos = 935
                    printF.Format = "{0:00}"
                    printF.FontStyle = FontStyle.Bold
                    pfields.Add(printF)

                ' Two pieces, the first being a tag: "rs" puts the second piece at x 640, under
                ' "Reason Code:", and "rm" puts it at 840, under "Remark Codes:". Any other tag
                ' leaves the collection empty.
                Case 1

                    If lineA(0) = "rs" Then
                        printF = New PrintField
                        printF.Value = lineA(1)
                        printF.XPos = 640
                        printF.FontStyle = FontStyle.Bold
                        pfields.Add(printF)
                    End If

                    If lineA(0) = "rm" Then
                        printF = New PrintField
                        printF.Value = lineA(1)
                        printF.XPos = 840
                        printF.FontStyle = FontStyle.Bold
                        pfields.Add(printF)
                    End If

                ' Three pieces: the first is ignored, and the second and third go under the reason
                ' and remark labels together.
                Case 2

                    printF = New PrintField
                    printF.Value = lineA(1)
                    printF.XPos = 640
                    printF.FontStyle = FontStyle.Bold
                    pfields.Add(printF)

                    printF = New PrintField
                    printF.Value = lineA(2)
                    printF.XPos = 840
                    printF.FontStyle = FontStyle.Bold
                    pfields.Add(printF)

                ' Any other field count gives an empty collection, so the row prints blank.
                Case Else
                    Return pfields
            End Select

            Return pfields
        End Function


        ''' <summary>
        ''' Draws the fixed page header at set y positions from 5 to 160; records start below it.
        ''' Since it runs for every page, the "Generated" time is read again each time and can
        ''' differ between pages of one job. The five fonts are created and disposed on every call.
        ''' </summary>
        Private Sub PrintHeading(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
            Dim printFontB As New Font("Tahoma", 10, FontStyle.Bold)
            Dim printFontN As New Font("Tahoma", 8, FontStyle.Regular)
            Dim printFontDB As New Font("Courier New", 8, FontStyle.Italic)
            Dim printFontH As New Font("Courier New", 8, FontStyle.Bold)
            Dim printFontL As New Font("Courier New", 8, FontStyle.Regular)

            Dim rhs As String
            Dim ltext As String
            Dim ltop As Single

            ltop = 5

            rhs = "Deductible/Coinsurance Service Line(s) Report"
            ev.Graphics.DrawString(rhs, printFontB, Brushes.Black, 380, ltop, New StringFormat())

            rhs = "Generated: " & Now
            ev.Graphics.DrawString(rhs, printFontN, Brushes.Black, 470, 25, New StringFormat())

            Dim labelX, valueX As Integer
            labelX = 5
            valueX = 100

            ltext = "Carrier: "
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 50, New StringFormat())
            rhs = r.CarrierName
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 50, New StringFormat())

            ltext = "Payee #:"
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 70, New StringFormat())
            ' The payee number shows NPI when it has any text, and falls back to ProviderNumber
            ' otherwise.
            If r.NPI > "" Then
                rhs = r.NPI
            Else
                rhs = r.ProviderNumber
            End If
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 70, New StringFormat())

            ltext = "Payee Name:"
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 90, New StringFormat())
            rhs = r.ProviderName
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 90, New StringFormat())

            ltext = "Chk Date:"
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 110, New StringFormat())
            rhs = FormatANSIDate(r.CheckDate)
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 110, New StringFormat())

            ltext = "Chk/EFT #:"
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 130, New StringFormat())
            rhs = r.TraceNumber
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 130, New StringFormat())

            ' The column captions are one fixed string in a monospaced font, so they line up with
            ' the data columns only through their spacing; moving an XPos in FormatPrintLine means
            ' editing this string to match.
            rhs = "Seq #  Prov#/NPI     ACNT # / Name         ICN/MID         Ln#  Service Date(s)   Prod/Serv ID   Billed     Allowed    Deduct      Coins    Pd to Prov"
            ev.Graphics.DrawString(rhs, printFontDB, Brushes.Black, 5, 160, New StringFormat())

            printFontB.Dispose()
            printFontN.Dispose()
            printFontDB.Dispose()
            printFontH.Dispose()
            printFontL.Dispose()
        End Sub

        ''' <summary>
        ''' Draws the five grand totals in bold, two row heights below ypos, which is the y of the
        ''' last row drawn. A row height is printFont's height plus 2. Because ypos is ByVal, the
        ''' caller's value does not move. The format has no dollar sign, so 1234.5 prints as
        ''' "1234.50"; that is already seven characters, so PadLeft adds nothing.
        ''' </summary>
        Private Sub PrintTotals(ByVal ev As System.Drawing.Printing.PrintPageEventArgs, ByVal ypos As Single)
            Dim s As String
            Dim printFontT As New Font("Courier New", 8, FontStyle.Bold)

            ypos = ypos + ((printFont.GetHeight(ev.Graphics) + 2) * 2)

            s = String.Format("{0:######0.00}", gttlBilled).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 640, ypos, New StringFormat())

            s = String.Format("{0:######0.00}", gttlAllowed).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 720, ypos, New StringFormat())

            s = String.Format("{0:######0.00}", gttlDeduct).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 800, ypos, New StringFormat())

            s = String.Format("{0:######0.00}", gttlCoins).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 880, ypos, New StringFormat())

            s = String.Format("{0:######0.00}", gttlPdProv).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 960, ypos, New StringFormat())

            printFontT.Dispose()
        End Sub

        ''' <summary>
        ''' Holds a reference to the caller's collection rather than a copy, so changes the caller
        ''' makes to it before printing show up in the output.
        ''' </summary>
        Public Sub New(ByRef r As Collection)
            rpt = r
        End Sub
    End Class

    ''' <summary>
    ''' Prints the COB claims report: claim rows, with single-piece rows drawn in italics beneath
    ''' them. Construct it with the record collection, call PrintCOBClaims, then print the document
    ''' that call returns.
    ''' </summary>
    Public Class COBClaimsPrint
        Inherits PrintDocument

        Private components As System.ComponentModel.Container
        Private printButton As System.Windows.Forms.Button
        ''' <summary>
        ''' Created by PrintCOBClaims and used here only to measure row height; it is Nothing until
        ''' that call.
        ''' </summary>
        Private printFont As Font
        Private rpt As Collection
        ''' <summary>
        ''' One-based position in rpt of the next record to draw. It survives between PrintPage
        ''' events so each page picks up where the last one stopped, and it returns to 1 after the
        ''' last page.
        ''' </summary>
        Private lineCount As Long = 1

        Private c() As Integer = {0, 1, 10, 20, 30, 50}

        ''' <summary>
        ''' Returns a new PrintDocument, not this instance. The new document's PrintPage events run
        ''' pd_PrintPage on this object, so this object's rpt and lineCount drive the output. If
        ''' anything throws, the message is shown and the function returns Nothing.
        ''' </summary>
        Function PrintCOBClaims() As Object
            Try
                printFont = New Font("Courier New", 8)

                Dim pd As New PrintDocument
                AddHandler pd.PrintPage, AddressOf pd_PrintPage

                pd.DefaultPageSettings.Landscape = True
                pd.DocumentName = "EasyPrint - COB Claims"
                Return pd

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Function

        ''' <summary>
        ''' Fills one page with up to 42 row slots starting at y 175, below the header. Slot i sits
        ''' at 175 + i × (font height + 2), so a font height of 12 gives 14 units per slot. A row
        ''' with more than one field takes an extra slot first, leaving a blank line, while a
        ''' single-field row sits right under the previous row. Example: a claim row read at i = 0
        ''' moves to slot 1 (y 189), then i becomes 2, so an italic row that follows draws in slot 2
        ''' (y 203).
        ''' </summary>
        Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
            Dim pfields As PrintField
            Dim ypos As Single = 0
            Dim i As Integer = 0
            Dim lastLineToPrint As Long
            Dim top_margin As Single = 175
            Dim rcd As String = Nothing
            Dim lines_page As Single = 42
            Dim lc As Integer
            Dim cfields As Collection

            Dim printStyle As FontStyle
            Dim f As Font

            lc = rpt.Count

            PrintHeading(ev)

            ' lines_page counts slots, not records, so a page holds 21 rows when every row has
            ' several fields.
            Do While i < lines_page
                ' Running past the last record leaves rcd Nothing, which later ends the job.
                If lineCount > lc Then
                    rcd = Nothing
                    Exit Do
                End If

                ' Collection items are one-based, which is why lineCount starts at 1; the Object
                ' that Item returns is converted implicitly to String.
                rcd = rpt.Item(lineCount)
                cfields = FormatPrintLine(rcd)
                If cfields.Count > 1 Then
                    i = i + 1
                End If
                ' ypos is set even when cfields is empty, so PrintTotals measures from the slot of
                ' the last record read.
                ypos = top_margin + (i * (printFont.GetHeight(ev.Graphics) + 2))

                For Each pfields In cfields
                    printStyle = pfields.FontStyle
                    ' Each field's font is built from that field's own Font, FontSize and
                    ' FontStyle, and it is disposed right after the draw.
                    f = New Font(pfields.Font, CInt(pfields.FontSize), printStyle)
                    ev.Graphics.DrawString(pfields.Value, f, Brushes.Black, pfields.XPos, ypos, New StringFormat())
                    f.Dispose()
                Next pfields

                If lineCount = lastLineToPrint Then
                    lineCount += 1
                    Exit Do
                End If

                i += 1
                lineCount += 1
            Loop

            ' When every record has been drawn, the totals go under the last row on this same page
            ' and rcd is cleared, so no further page is requested.
            If lineCount > lc Then
                rcd = Nothing
                PrintTotals(ev, ypos)
            End If


            'Check to see if more pages are needed
            If Not rcd Is Nothing Then
                ' rcd still holds the last record drawn, so another page follows, starting at the
                ' current lineCount.
                ev.HasMorePages = True
            Else
                ev.HasMorePages = False
                ' Reset so that printing the same document again starts from the first record.
                lineCount = 1
            End If

        End Sub


        ''' <summary>
        ''' Three or more pieces make a claim row of ten columns: pieces 0 to 4 as text at x 5 to
        ''' 500, and pieces 5 to 9 as dollar amounts at x 650 to 970, in line with the captions and
        ''' the totals. Reading lineA(9) needs at least ten pieces, and every amount must convert
        ''' with CDec. One or two pieces give a single italic field at x 50 holding only the first
        ''' piece, so a second piece is dropped.
        ''' </summary>
        Private Function FormatPrintLine(ByRef line As String) As Object


            Dim printF As New PrintField
            Dim pfields As New Collection

            Dim orgline As String
            Dim lineA() As String
            Dim cnt As Integer

            orgline = line

            lineA = Split(line, "*")
            cnt = lineA.GetUpperBound(0)

            If cnt > 1 Then
                printF.Value = lineA(0)
                printF.XPos = 5
                printF.Format = "{0:00000}"
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = lineA(1)
                printF.XPos = 50
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = lineA(2)
                printF.XPos = 210
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = lineA(3)
                printF.XPos = 400
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = lineA(4)
                printF.XPos = 500
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                ' Example: "7.5" formats as "$7.50", five characters, and PadLeft(7) makes it "
                ' $7.50"; "1234.5" gives "$1234.50", eight characters, left as is.
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(5))).PadLeft(7)
                printF.XPos = 650
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(6))).PadLeft(7)
                printF.XPos = 730
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(7))).PadLeft(7)
                printF.XPos = 810
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(8))).PadLeft(7)
                printF.XPos = 890
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(9))).PadLeft(7)
                printF.XPos = 970
                printF.Format = ""
                pfields.Add(printF)
            Else
                printF.Value = lineA(0)
                printF.XPos = 50
                printF.FontStyle = FontStyle.Italic
                printF.Format = " "
                pfields.Add(printF)
            End If

            Return pfields
        End Function


        ''' <summary>
        ''' Same header block as the service-line report, except that each column caption is drawn
        ''' on its own in bold at a fixed x, close to the x positions FormatPrintLine uses for the
        ''' data.
        ''' </summary>
        Private Sub PrintHeading(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
            Dim printFontB As New Font("Tahoma", 10, FontStyle.Bold)
            Dim printFontN As New Font("Tahoma", 8, FontStyle.Regular)
            Dim printFontDB As New Font("Courier New", 8, FontStyle.Italic)
            Dim printFontH As New Font("Courier New", 8, FontStyle.Bold)
            Dim printFontL As New Font("Courier New", 8, FontStyle.Regular)

            Dim rhs As String
            Dim ltext As String
            Dim ltop, xpos As Single

            ltop = 5
            xpos = 0

            rhs = "                         COB Claims Report"
            ev.Graphics.DrawString(rhs, printFontB, Brushes.Black, 380, ltop, New StringFormat())

            rhs = "Generated: " & Now
            ev.Graphics.DrawString(rhs, printFontN, Brushes.Black, 470, 25, New StringFormat())

            Dim labelX, valueX As Integer
            labelX = 5
            valueX = 100

            ltext = "Carrier: "
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 50, New StringFormat())
            rhs = r.CarrierName
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 50, New StringFormat())

            ltext = "Payee #:"
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 70, New StringFormat())
            If r.NPI > "" Then
                rhs = r.NPI
            Else
                rhs = r.ProviderNumber
            End If
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 70, New StringFormat())

            ltext = "Payee Name:"
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 90, New StringFormat())
            rhs = r.ProviderName
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 90, New StringFormat())

            ltext = "Chk Date:"
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 110, New StringFormat())
            rhs = FormatANSIDate(r.CheckDate)
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 110, New StringFormat())

            ltext = "Chk/EFT #:"
            ev.Graphics.DrawString(ltext, printFontH, Brushes.Black, labelX, 130, New StringFormat())
            rhs = r.TraceNumber
            ev.Graphics.DrawString(rhs, printFontL, Brushes.Black, valueX, 130, New StringFormat())

            rhs = "Seq#"
            xpos = 5
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())
            rhs = "ACNT#"
            xpos = 50
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())
            rhs = "Name"
            xpos = 210
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())
            rhs = "MID"
            xpos = 400
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())
            rhs = "ICN"
            xpos = 500
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())
            rhs = "Billed"
            xpos = 650
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())
            rhs = "Allowed"
            xpos = 730
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())
            rhs = "Deductible"
            xpos = 800
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())
            rhs = "COINS"
            xpos = 890
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())
            rhs = "Paid"
            xpos = 970
            ev.Graphics.DrawString(rhs, printFontH, Brushes.Black, xpos, 160, New StringFormat())

            printFontB.Dispose()
            printFontN.Dispose()
            printFontDB.Dispose()
            printFontH.Dispose()
            printFontL.Dispose()
        End Sub

        ''' <summary>
        ''' Same as the service-line totals, but at x 650 to 970, the amount columns of a COB claim
        ''' row.
        ''' </summary>
        Private Sub PrintTotals(ByVal ev As System.Drawing.Printing.PrintPageEventArgs, ByVal ypos As Single)
            Dim s As String
            Dim printFontT As New Font("Courier New", 8, FontStyle.Bold)

            ypos = ypos + ((printFont.GetHeight(ev.Graphics) + 2) * 2)

            s = String.Format("{0:######0.00}", gttlBilled).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 650, ypos, New StringFormat())

            s = String.Format("{0:######0.00}", gttlAllowed).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 730, ypos, New StringFormat())

            s = String.Format("{0:######0.00}", gttlDeduct).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 810, ypos, New StringFormat())

            s = String.Format("{0:######0.00}", gttlCoins).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 890, ypos, New StringFormat())

            s = String.Format("{0:######0.00}", gttlPdProv).PadLeft(7)
            ev.Graphics.DrawString(s, printFontT, Brushes.Black, 970, ypos, New StringFormat())

            printFontT.Dispose()
        End Sub

        ''' <summary>
        ''' Holds a reference to the caller's collection rather than a copy; it is read again on
        ''' every page until printing ends.
        ''' </summary>
        Public Sub New(ByRef r As Collection)
            rpt = r
        End Sub

    End Class

    Partial Public Class NonCOBClaimsPrint
        Inherits PrintDocument

        Private components As System.ComponentModel.Container
        Private printButton As System.Windows.Forms.Button
        ''' <summary>
        ''' Set by PrintNonCOBClaims; pd_PrintPage reads its height for row spacing.
        ''' </summary>
        Private printFont As Font
        Private rpt As Collection

        ''' <summary>
        ''' Same setup as PrintCOBClaims: it returns a new landscape PrintDocument wired to this
        ''' object's pd_PrintPage, or Nothing after showing the message if setup throws. It has to
        ''' run before printing so that printFont exists.
        ''' </summary>
        Function PrintNonCOBClaims() As Object
            Try
                printFont = New Font("Courier New", 8)

                Dim pd As New PrintDocument
                AddHandler pd.PrintPage, AddressOf pd_PrintPage

                pd.DefaultPageSettings.Landscape = True
                pd.DocumentName = "EasyPrint - Non-COB Claims"
                Return pd

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End Function

        ''' <summary>
        ''' Same paging as the COB report: 42 slots from y 175, an extra blank slot before
        ''' multi-field rows, totals after the last record, and lineCount reset to 1 when done. A
        ''' record formatted into no fields still uses one slot, so it leaves a blank row.
        ''' </summary>
        Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
            Dim pfields As PrintField
            Dim ypos As Single = 0
            Dim i As Integer = 0
            Dim lastLineToPrint As Long
            Dim top_margin As Single = 175
            Dim rcd As String = Nothing
            Dim lines_page As Single = 42
            Dim lc As Integer
            Dim cfields As Collection

            Dim printStyle As FontStyle
            Dim f As Font

            lc = rpt.Count

            PrintHeading(ev)

            Do While i < lines_page
                If lineCount > lc Then
                    rcd = Nothing
                    Exit Do
                End If

                rcd = rpt.Item(lineCount)
                cfields = FormatPrintLine(rcd)
                If cfields.Count > 1 Then
                    i = i + 1
                End If
                ypos = top_margin + (i * (printFont.GetHeight(ev.Graphics) + 2))

                For Each pfields In cfields
                    printStyle = pfields.FontStyle
                    f = New Font(pfields.Font, CInt(pfields.FontSize), printStyle)
                    ev.Graphics.DrawString(pfields.Value, f, Brushes.Black, pfields.XPos, ypos, New StringFormat())
                    f.Dispose()
                Next pfields

                If lineCount = lastLineToPrint Then
                    lineCount += 1
                    Exit Do
                End If

                i += 1
                lineCount += 1
            Loop

            If lineCount > lc Then
                rcd = Nothing
                PrintTotals(ev, ypos)
            End If


            'Check to see if more pages are needed
            If Not rcd Is Nothing Then
                ev.HasMorePages = True
            Else
                ev.HasMorePages = False
                lineCount = 1
            End If

        End Sub
        ''' <summary>
        ''' Works like the COB version for rows of three or more pieces: it needs at least ten
        ''' pieces and numeric amounts in pieces 5 to 9. Rows of one or two pieces return an empty
        ''' collection instead of an italic line.
        ''' </summary>
        Private Function FormatPrintLine(ByRef line As String) As Object


            Dim printF As New PrintField
            Dim pfields As New Collection

            Dim orgline As String
            Dim lineA() As String
            Dim cnt As Integer

            orgline = line

            lineA = Split(line, "*")
            cnt = lineA.GetUpperBound(0)

            If cnt > 1 Then
                printF.Value = lineA(0)
                printF.XPos = 5
                printF.Format = "{0:00000}"
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = lineA(1)
                printF.XPos = 50
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = lineA(2)
                printF.XPos = 210
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = lineA(3)
                printF.XPos = 400
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = lineA(4)
                printF.XPos = 500
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(5))).PadLeft(7)
                printF.XPos = 650
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(6))).PadLeft(7)
                printF.XPos = 730
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(7))).PadLeft(7)
                printF.XPos = 810
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(8))).PadLeft(7)
                printF.XPos = 890
                printF.Format = ""
                pfields.Add(printF)

                printF = New PrintField
                printF.Value = String.Format("{0:$####0.00}", CDec(lineA(9))).PadLeft(7)
                printF.XPos = 970
                printF.Format = ""
                pfields.Add(printF)
            End If

            Return pfields
        End Function

    End Class

End Module
