Imports System.Drawing.Printing

''' <summary>
''' Holds three nested PrintDocument classes that draw RichTextBox text line by line, and helpers
''' that turn a ListView into a TabularReport.
''' </summary>
Public Class Print

    'PROVIDER SUMMARY CLASS PRINTING
    Public Class ProvSummaryPrint
        Inherits PrintDocument

        Private components As System.ComponentModel.Container
        Private printButton As System.Windows.Forms.Button
        Dim printFont As Font
        Private rtbText As RichTextBox
        ''' <summary>
        ''' Index of the next line to print. It carries over from one PrintPage call to the next and
        ''' goes back to 0 after the last page.
        ''' </summary>
        Private rtbLineCount As Long

        ''' <summary>
        ''' Returns a separate PrintDocument whose PrintPage handler uses this instance's fields, so
        ''' one instance drives one print at a time. On an exception the message is shown and
        ''' Nothing is returned.
        ''' </summary>
        Public Function PrintSummary(ByRef rtb As RichTextBox)

            rtbText = rtb
            Dim printDoc As PrintDocument

            Try

                printFont = New System.Drawing.Font("Courier New", 8)
                printDoc = New System.Drawing.Printing.PrintDocument

                'Add the print page handler.
                AddHandler printDoc.PrintPage, AddressOf Me.pd_PrintPage
                printDoc.DocumentName = "EasyPrint - Provider Summary"

                Return printDoc

            Catch exp As Exception
                MessageBox.Show(exp.Message)
            End Try

        End Function

        Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

            Dim count As Integer = 0

            Dim pagesize As Single
            Dim startpos, yPos1 As Single
            Dim printLine As String
            Dim lastLine As Integer

            startpos = 100
            yPos1 = 100
            printLine = Nothing

            ' Lines per page come from the margin height. A height of 900 with a line height of 12
            ' gives 75, so rows 0 to 74 are printed.
            pagesize = ev.MarginBounds.Height / printFont.GetHeight(ev.Graphics)
            ' The last element of Lines is never printed.
            lastLine = rtbText.Lines.GetUpperBound(0) - 1

            Do While count < pagesize
                If Me.rtbLineCount > lastLine Then
                    printLine = Nothing
                    Exit Do
                End If
                printLine = rtbText.Lines(Me.rtbLineCount)
                If printLine Is Nothing Then Exit Do

                ' Rows start at y = 100 whatever MarginBounds.Top is.
                yPos1 = startpos + count * Me.printFont.GetHeight(ev.Graphics)

                ev.Graphics.DrawString(printLine, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        100, yPos1, New StringFormat())

                count += 1
                Me.rtbLineCount += 1

            Loop

            ' This also covers a page that filled exactly on the last line, so no empty page
            ' follows.
            If Me.rtbLineCount > lastLine Then printLine = Nothing
            If printLine IsNot Nothing Then
                ev.HasMorePages = True
            Else
                'If there are no more pages, then implement a reset for the page start
                'otherwise additional prints would result in a blank page
                ev.HasMorePages = False
                Me.rtbLineCount = 0
            End If

        End Sub


    End Class
    'CLAIM DETAIL CLASS PRINTING
    Public Class ClaimDetailPrint

        Inherits PrintDocument

        Private components As System.ComponentModel.Container
        Private printButton As System.Windows.Forms.Button
        Dim printFont As Font
        Private rtbText As RichTextBox
        Private rtbLineCount As Long
        Private pageCount As Integer = 0
        Private splitClaim As Boolean
        Private splitHeading As Boolean
        Private glossaryStart As Integer

        Public Function PrintDetail(ByRef rtb As RichTextBox)

            splitClaim = False
            ' Per-print state is reset here. rtbLineCount goes back to 0 only when the last page
            ' finishes.
            pageCount = 0
            glossaryStart = 0
            rtbText = rtb
            Dim printDoc As PrintDocument

            Try
                printFont = New System.Drawing.Font("Courier New", 7, FontStyle.Bold)
                printDoc = New System.Drawing.Printing.PrintDocument

                'Add the print page handler.
                AddHandler printDoc.PrintPage, AddressOf Me.pd_PrintPage
                printDoc.DocumentName = "EasyPrint - Claim Detail"

                Return printDoc

            Catch exp As Exception
                MessageBox.Show(exp.Message)
            End Try

        End Function

        Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

            Dim count As Integer = 0
            Dim lastLine As Integer
            Dim ypos1, xpos, ytop As Single
            Dim pageLines As Single
            Dim printLine As String
            Dim strLines() As String

            'Level the Local Printing Constants to the Class Print Constants
            'and Initialize the Counters
            Dim lastPageLine As Long

            xpos = 60
            ytop = 60
            printLine = Nothing
            ' Rows per page come from a fixed height of 1000 units, not from MarginBounds. With a
            ' line height of 11 this is 1000/11 - 2, about 88.9. Passing it to DetermineLastLine
            ' as an Integer rounds it to 89.
            pageLines = (1000 / printFont.GetHeight(ev.Graphics)) - 2
            lastLine = rtbText.Lines.GetUpperBound(0)

            '-- Determine if a claim needed to be split - set local splitHeading = true meaning either a
            'claim heading or a claim heading and a claim to be continued need to be printed
            If Me.splitClaim Then
                splitHeading = True
            Else
                splitHeading = False
            End If

            '-- Determine the Last Line to Print on a page
            lastPageLine = DetermineLastLine(rtbLineCount, pageLines)

            ' PrintHeading counts the page. It must run exactly once per page and after
            ' DetermineLastLine, which treats pageCount 0 as the first page.
            PrintHeading(ev)

            'Initialize Counters with either 1 or 4 depending on whether a heading is required.
            '-- lastPageLine determined after heading printing to account for the extra headings lines
            If splitHeading Then
                ' The claim heading drawn by PrintClaimHeading takes four rows, so the body starts
                ' four rows lower. With a line height of 10, the page heading sits at y 10, 20 and
                ' 30, the claim heading at 54 to 84, and the first body row at 60 + 4*10 = 100.
                count += 4
            End If

            ' The loop reads this copy instead of the control's Lines property for every line.
            strLines = rtbText.Lines.Clone
            'Print the Lines of the Report
            Do While count < pageLines

                '-- If all lines are printed then exit the loop
                If Me.rtbLineCount > lastLine Then
                    printLine = Nothing
                    Exit Do
                End If

                printLine = strLines(rtbLineCount)

                ' A two-space line separates claims. It is not drawn but still uses a row.
                ' Clearing splitClaim here drops the "Continued..." footer on this page and the
                ' claim heading on the next.
                If printLine = "  " Then
                    'Reset Heading Parameters - Blank Lines used to define a split
                    'between claims when more than one claim on a page - claim heading 
                    'not needed.
                    Me.splitClaim = False
                    Me.splitHeading = False
                Else
                    ypos1 = ytop + count * Me.printFont.GetHeight(ev.Graphics)

                    'Print to Screen
                    ev.Graphics.DrawString(printLine, Me.printFont, _
                            System.Drawing.Brushes.Black, _
                            xpos, ypos1, New StringFormat())

                End If

                ' Step past the last line before leaving, so the next page starts on the following
                ' line.
                If Me.rtbLineCount = lastPageLine Then
                    Me.rtbLineCount += 1
                    Exit Do
                End If

                count += 1
                Me.rtbLineCount += 1

            Loop

            'Add the generic "claim is continued" text at the bottom of the claim
            'If the claim needed to be split
            If Me.splitClaim And Me.rtbLineCount < lastLine Then
                Dim printPhrase As String = Space(100) & "Continued..."
                count += 1
                ypos1 = ytop + count * Me.printFont.GetHeight(ev.Graphics)
                ev.Graphics.DrawString(printPhrase, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        xpos, ypos1, New StringFormat())
            End If

            ' Lets the form process pending messages between pages. Any handler this dispatches
            ' runs before this page returns.
            Application.DoEvents()
            'End of Report Detail Lines - Generate a Null Line to End Printing
            If Me.rtbLineCount > lastLine Then printLine = Nothing

            'If there are no more pages, then implement a reset for the page start
            'otherwise additional prints would result in a blank page
            If printLine IsNot Nothing Then
                ev.HasMorePages = True
            Else
                ev.HasMorePages = False
                Me.rtbLineCount = 0
                Me.pageCount = 0
            End If

        End Sub

        Private Function DetermineLastLine(ByVal lineCount As Long, ByVal linesPerPage As Integer) As Long
            '-- DEFINE the last line to be printed on the page
            Dim lastLine, lastTextLine As Long
            Dim pageStart As Integer
            Dim nextLine As String
            Dim claimReset As String = "REND-PROV"
            Dim foundReset As Boolean = False
            lastTextLine = rtbText.Lines.GetUpperBound(0)
            ' pageStart is the index of the first line that would fall on the next page. Four rows
            ' are given up to the claim heading after a split. Example: from index 120 with 89
            ' rows per page it is 209, or 205 after a split.
            pageStart = lineCount + linesPerPage
            If Me.splitHeading Then pageStart = pageStart - 4

            '-- LAST PAGE and SPLIT Check
            If pageStart > lastTextLine Then
                'this is the last page
                lastLine = lastTextLine
                Return lastLine
            End If

            '-- GLOSSARY CHECK
            If gbPrintGlossary Then
                'Global Variable gbPrintGlossary is updated by the user preference or when glossary feedback window is active
                'Check to see if the glossary lies within this page and if so set last line to two lines above the first glossary line
                'GlossaryStart global variable updated to email function to update the total nubmer of actual report lines.
                If glossaryStart = 0 Then
                    Me.glossaryStart = FindGlossary(lastTextLine)
                End If
                ' If the glossary heading would fall within the last three rows of the page, the
                ' page ends just before the GLOSSARY: line so that it starts the next page.
                ' Example: pageStart 89 with glossaryStart 87 ends at index 87, and index 88 moves
                ' on. This return leaves splitClaim as the previous page set it.
                If glossaryStart > 0 And glossaryStart < pageStart Then
                    If glossaryStart + 3 < pageStart Then
                        lastLine = pageStart - 1
                    Else
                        lastLine = Me.glossaryStart
                    End If
                    Return lastLine
                End If
            End If

            '-- Default Last Line Not Last Page and No Glossary
            'Find last line for page, then check to see if it is the beginning of the next claim's rend-prov line.  If so,
            'it is possible to print the whole claim on the current page. If not, find the next lowest safe place to print
            'the annotated rend-prov line
            If Strings.Left(rtbText.Lines(pageStart), Len(claimReset)) <> claimReset Then
                ' The search stops at lineCount + 1, so a page always keeps at least its first
                ' line, even when that line starts a claim.
                For count As Long = pageStart - 1 To lineCount + 1 Step -1
                    nextLine = Strings.Left(rtbText.Lines(count), Len(claimReset))
                    'look for the previous line containing a rend-prov line
                    If nextLine = claimReset Then
                        lastLine = count - 1
                        foundReset = True
                        Me.splitClaim = False
                        Exit For
                    End If
                Next
            Else
                'the last line is the beginning of the next claim's rend-prov line.  The claim can be printed whole.
                'set the foundReset to true indicating that a reset line was found and the whole claim can be printed.
                foundReset = True 'allow claim to be printed
                lastLine = (pageStart - 1)
            End If

            'Two ways in which the claim cannot be printed in whole on a single page:
            ' - Too many claims have already been printed on a single page (pageCount > 1) and a reset line can only be printed on page 1
            ' - At line 24 there is no reset line (e.g. the claim starts on the page before) - set spitClaim (global variable) to TRUE 
            '   and set heading false (global variables) so no headings are added before claim is allowed to be printed to the last lines for the page.
            ' - No Reset Line Found (foundReset = false)
            If (lastLine = 24 And Me.pageCount = 0) Or Not foundReset Then
                Me.splitClaim = True
                lastLine = pageStart - 3
            Else
                Me.splitClaim = False
            End If

            Return lastLine

        End Function

        Private Sub PrintHeading(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

            'Print the Heading Sections here only if a split or not the first page of ADVs
            Dim dt As String
            Dim page As String
            Dim st1 As String
            Dim ypos1 As Single = 0F
            Dim ytop As Single = 0F
            Dim headingCounter As Single = 1

            pageCount = pageCount + 1
            'Exit if first page of ADVs - no heading is printed
            If pageCount = 1 Then Exit Sub

            'Prepare the Next Two Lines for Printing
            dt = r.CheckDate.Substring(4, 2) & "/" & r.CheckDate.Substring(6, 2) & "/" & r.CheckDate.Substring(0, 4)
            ' Page numbers up to four digits keep ADVICE in place; longer ones push it right.
            page = CType(pageCount, String).PadRight(4)
            ' Fields are padded and cut to fixed widths so the Courier columns line up. Each of
            ' the three heading lines is 114 characters long.
            st1 = Mid(r.CarrierName.PadRight(60), 1, 60) & "MEDICARE".PadLeft(54)

            'Print the First Line
            ypos1 = ytop + headingCounter * Me.printFont.GetHeight(ev.Graphics)
            ev.Graphics.DrawString(st1, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        60, ypos1, New StringFormat())

            'Prepare Next Line for Printing
            If r.NPI <> "" Then 'Room for Non-Standard NPI - Diff's between Electronic and Original Reports
                'Electronic dont' have NPI field blank - original report alway has a number
                st1 = "NPI #:" & Space(6) & Mid(r.NPI.PadRight(11), 1, 11) & Space(33) & Mid(r.ProviderName.PadRight(47), 1, 47) & " REMITTANCE"
            Else
                st1 = "PROVIDER  #:" & Mid(r.ProviderNumber.PadRight(11), 1, 11) & Space(33) & Mid(r.ProviderName.PadRight(47), 1, 47) & " REMITTANCE"
            End If

            'Print Line 2
            headingCounter += 1
            ypos1 = ytop + headingCounter * Me.printFont.GetHeight(ev.Graphics)
            ev.Graphics.DrawString(st1, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        60, ypos1, New StringFormat())

            'Prepare Line 3 for Printing
            st1 = "CHECK/EFT #:" & Left(r.TraceNumber.PadRight(50), 50) & dt.PadRight(12) & _
                  "          PAGE #" & page & "ADVICE".PadLeft(20)

            'Print Line 3
            headingCounter += 1
            ypos1 = ytop + headingCounter * Me.printFont.GetHeight(ev.Graphics)
            ev.Graphics.DrawString(st1, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        60, ypos1, New StringFormat())

            'Continued Line Printing is False, but there is some indication that a claim was Split
            If splitHeading Then
                PrintClaimHeading(ev)
            End If

        End Sub

        Private Sub PrintClaimHeading(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

            Dim ypos1 As Single = 0F
            Dim strLine As String
            Dim ytop, ypos As Single

            ytop = 4
            ypos = 5

            ' The Next Line is the Claim Column Headings
            strLine = "REND-PROV  SERV-DATE  POS PD-PROC/MODS        PD-NOS      BILLED     ALLOWED      DEDUCT       COINS       PROV-PD"
            ' These rows sit at 4 plus 5 to 8 line heights, in the four body rows that
            ' pd_PrintPage leaves empty after a split.
            ypos1 = ytop + ypos * Me.printFont.GetHeight(ev.Graphics)

            ev.Graphics.DrawString(strLine, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        60, ypos1, New StringFormat())

            'The next line is the remark codes columns
            ypos += 1
            strLine = "RARC                                         SUB-NOS    SUB-PROC        GRP/CARC     CARC-AMT      ADJ-QTY  BS"
            ypos1 = ytop + ypos * Me.printFont.GetHeight(ev.Graphics)

            ev.Graphics.DrawString(strLine, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        60, ypos1, New StringFormat())

            'The next line is the underline
            ypos += 1
            strLine = "____________________________________________________________________________________________________________________"
            ypos1 = ytop + ypos * Me.printFont.GetHeight(ev.Graphics)

            ev.Graphics.DrawString(strLine, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        60, ypos1, New StringFormat())

            'The next line is the Continued Message
            ypos += 1
            strLine = "...Continued"
            ypos1 = ytop + ypos * Me.printFont.GetHeight(ev.Graphics)

            ev.Graphics.DrawString(strLine, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        60, ypos1, New StringFormat())

        End Sub

        Private Function FindGlossary(ByVal reportLines As Integer) As Long

            Dim ctr As Integer = 0
            Dim nextLine As String
            Dim CompareString As String = "GLOSSARY:"

            ' Finds the first line starting with GLOSSARY: and returns the index just above it, so
            ' a page can end there. Only indices below reportLines are scanned.
            Do While ctr < reportLines
                nextLine = Strings.Left(rtbText.Lines(ctr), Len(CompareString))
                If nextLine = CompareString Then
                    Return ctr - 1
                End If
                ctr += 1
            Loop
            ' No glossary gives 0, so the next page looks for it again.
            Return 0

        End Function

    End Class
    'IMPORT SUMMARY CLASS PRINTING
    Public Class ImportSummaryPrint
        Inherits PrintDocument

        Private components As System.ComponentModel.Container
        Private printButton As System.Windows.Forms.Button
        Private printFont As Font
        Private rtbText As RichTextBox
        ''' <summary>
        ''' Index of the next line to print. It carries over between pages and goes back to 0 after
        ''' the last page.
        ''' </summary>
        Private lineCount As Long

        Public Function PrintSummary(ByRef rtb As RichTextBox)

            rtbText = rtb
            Dim printDoc As PrintDocument

            Try
                printFont = New System.Drawing.Font("Courier New", 8)
                printDoc = New System.Drawing.Printing.PrintDocument
                AddHandler printDoc.PrintPage, AddressOf Me.pd_PrintPage
                printDoc.DocumentName = "EasyPrint - Import Exception Summary"

                Return printDoc

            Catch exp As Exception
                MessageBox.Show(exp.Message)
            End Try

        End Function

        Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

            Dim count As Integer = 0
            Dim xpos As Single = 75
            Dim ypos1 As Single = 0F
            Dim ytop As Single = 100F
            Dim pagesize As Single
            Dim printLine As String = Nothing
            Dim rpttitle As String
            Dim maxLine As Integer

            rpttitle = "Easy Print " & gstrProductVersion

            'DETERMINE PAGE SIZE
            pagesize = ev.MarginBounds.Height / printFont.GetHeight(ev.Graphics)
            ' As in the provider summary, the last element of Lines is not printed.
            maxLine = rtbText.Lines.GetUpperBound(0) - 1
            ' The title is rebuilt on every page, so the time shown can differ between pages.
            printLine = "Import Exception Summary" & Now.ToString.PadLeft(35) & rpttitle.PadLeft(35)

            'Print Report Title
            ypos1 = ytop + count * Me.printFont.GetHeight(ev.Graphics)
            ev.Graphics.DrawString(printLine, Me.printFont, _
                    System.Drawing.Brushes.Black, _
                    xpos, ypos1, New StringFormat())

            ' Leaves a blank row below the title.
            count = count + 2

            Do While count < pagesize
                If lineCount > maxLine Then
                    printLine = Nothing
                    Exit Do
                End If
                printLine = rtbText.Lines(lineCount)

                If printLine Is Nothing Then

                    Exit Do
                End If
                ypos1 = ytop + count * Me.printFont.GetHeight(ev.Graphics)

                'Print to Screen
                ev.Graphics.DrawString(printLine, Me.printFont, _
                        System.Drawing.Brushes.Black, _
                        xpos, ypos1, New StringFormat())

                count += 1
                lineCount += 1

            Loop

            'End of page has been reached.  Determine if more pages need to be printed

            If printLine IsNot Nothing Then
                ev.HasMorePages = True
            Else
                ev.HasMorePages = False
                lineCount = 0
            End If

        End Sub

    End Class

    Public Sub FormatCurrencyColumn(ByVal sender As System.Object, ByRef e As FormatColumnEventArgs)

        Dim amtValue As Decimal
        Dim amtString As String

        ' A DBNull value prints as zero currency. Any other value must convert to Decimal or the
        ' assignment throws. {0:C} uses the current culture's currency format.
        If Not IsDBNull(e.OriginalValue) Then
            amtValue = e.OriginalValue
        Else
            amtValue = 0
        End If

        amtString = String.Format("{0:C}", amtValue)
        e.StringValue = amtString

    End Sub

    Public Sub FormatDateColumn(ByVal sender As System.Object, ByRef e As FormatColumnEventArgs)

        Dim dateValue As Date
        Dim dateString As String

        ' DBNull prints as "-". Other values must convert to Date, and the short date follows the
        ' current culture.
        If Not IsDBNull(e.OriginalValue) Then
            dateValue = e.OriginalValue
            dateString = dateValue.ToShortDateString
        Else
            dateString = "-"
        End If

        e.StringValue = dateString

    End Sub

    Public Function SetupReport(ByRef LV As ListView, ByVal reportToPrint As String) As TabularReport

        ' VB array bounds are inclusive, so this array has Count + 1 slots and the last one stays
        ' empty.
        Dim columnHeadings(LV.Columns.Count) As String
        Dim objDataView As DataView
        Dim rptTable As New DataTable("Report")
        objDataView = GetData(LV, columnHeadings, rptTable)

        Dim report As New TabularReport

        ' Each setup function reads column names by position, so the list view's column order must
        ' match it. Any other reportToPrint keeps the TabularReport created above, without the
        ' column setup.
        Select Case reportToPrint
            Case "Claim List"
                report = SetupClaimListReport(columnHeadings)
                ' For Claim List and Remit List this is the only place landscape is set.
                report.DefaultPageSettings.Landscape = True
            Case "Search List"
                report = SetupSearchListReport(columnHeadings)
                report.DefaultPageSettings.Landscape = True
            Case "Claim Lvl Search List"
                report = SetupClaimLvlSearchListReport(columnHeadings)
                report.DefaultPageSettings.Landscape = True
            Case "Remit List"
                report = SetupRemitListReport(columnHeadings)
                report.DefaultPageSettings.Landscape = True
        End Select

        report.DataView = objDataView

        Return report

    End Function

    Private Function GetData(ByRef lv As ListView, ByRef ch() As String, ByRef rptTable As DataTable) As DataView

        Dim columnHeading As ColumnHeader
        Dim cells(lv.Columns.Count) As String
        Dim loopCounter As Integer

        For Each columnHeading In lv.Columns
            ' Header text becomes the DataTable column name, so headers must be unique. Columns
            ' added by name alone are strings, so every cell is stored as text.
            rptTable.Columns.Add(columnHeading.Text)
            ch(loopCounter) = columnHeading.Text
            loopCounter += 1
        Next

        Dim colCount As Integer = rptTable.Columns.Count
        Dim lvItem As ListViewItem
        Dim lvSI As ListViewItem.ListViewSubItem
        Dim row As DataRow

        For Each lvItem In lv.Items
            row = rptTable.NewRow

            loopCounter = 0
            ' A row with fewer subitems than columns leaves the rest blank.
            Array.Clear(cells, 0, cells.Length)
            For Each lvSI In lvItem.SubItems
                cells(loopCounter) = lvSI.Text
                loopCounter += 1
            Next

            'FILL IN BLANK CELLS
            For loopCounter = 0 To colCount - 1
                row(ch(loopCounter)) = cells(loopCounter)
            Next
            rptTable.Rows.Add(row)
        Next

        ' DefaultView has no sort or filter here, so rows keep the list view's order.
        Return rptTable.DefaultView

    End Function

    Private Function SetupClaimListReport(ByVal ch() As String) As TabularReport

        gstrSearchCriteria = "Claim List"

        ' Each column is bound by name to the list view header text that GetData used as the
        ' DataTable column name.
        Dim cNAME As New ColumnInformation(ch(0), 2.0F, StringAlignment.Near)
        With cNAME
            .HeaderText = "Name"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
        End With

        Dim cACNT As New ColumnInformation(ch(1), 2.0F, StringAlignment.Near)
        With cACNT
            .HeaderText = "ACNT"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
        End With

        Dim cICN As New ColumnInformation(ch(2), 2.0F, StringAlignment.Near)
        With cICN
            .HeaderText = "ICN"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
        End With

        Dim cBILLED As New ColumnInformation(ch(3), 0.6F, StringAlignment.Far)
        With cBILLED
            .HeaderText = "Billed"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cPAID As New ColumnInformation(ch(4), 0.8F, StringAlignment.Far)
        With cPAID
            .HeaderText = "Paid"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cFROMDATE As New ColumnInformation(ch(5), 0.9F, StringAlignment.Far)
        With cFROMDATE
            .HeaderText = "From Date"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cTODATE As New ColumnInformation(ch(6), 0.9F, StringAlignment.Far)
        With cTODATE
            .HeaderText = "To Date"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cASG As New ColumnInformation(ch(7), 0.5F, StringAlignment.Far)
        With cASG
            .HeaderText = "ASG"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        'CREATE THE TABULAR REPORT
        Dim report As New TabularReport()

        With report
            'DEFINE REPORT COLUMNS HERE:
            .ClearColumns()
            .AddColumn(cNAME)
            .AddColumn(cACNT)
            .AddColumn(cICN)
            .AddColumn(cBILLED)
            .AddColumn(cPAID)
            .AddColumn(cFROMDATE)
            .AddColumn(cTODATE)
            .AddColumn(cASG)

            .HeaderHeight = 0.5F
            .ColHeaderHeight = 0.1F
            .FooterHeight = 0.3F
            .DetailFont = New Font("Courier New", 8.0F, FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            .DetailBrush = Brushes.Black
            .DocumentName = "Claim List"
        End With

        Return report

    End Function
    Private Function SetupSearchListReport(ByVal ch() As String) As TabularReport

        Dim cNAME As New ColumnInformation(ch(0), 1.5F, StringAlignment.Near)
        With cNAME
            .HeaderText = "Name"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
        End With

        Dim cACNT As New ColumnInformation(ch(1), 1.5F, StringAlignment.Near)
        With cACNT
            .HeaderText = "ACNT"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
        End With

        Dim cMID As New ColumnInformation(ch(2), 1.0F, StringAlignment.Near)
        With cMID
            .HeaderText = "MID"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
        End With

        Dim cICN As New ColumnInformation(ch(3), 1.1F, StringAlignment.Center)
        With cICN
            .HeaderText = "ICN"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Center
        End With

        Dim cPRODID As New ColumnInformation(ch(4), 1.3F, StringAlignment.Near)
        With cPRODID
            .HeaderText = "Product/Service ID"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Center

        End With

        Dim cSVCDATE As New ColumnInformation(ch(5), 1.5F, StringAlignment.Far)
        With cSVCDATE
            .HeaderText = "Svc Date(s)"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Center
        End With

        Dim cPOS As New ColumnInformation(ch(6), 0.5F, StringAlignment.Far)
        With cPOS
            .HeaderText = "POS"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cBILLED As New ColumnInformation(ch(7), 0.8F, StringAlignment.Far)
        With cBILLED
            .HeaderText = "Billed"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cALLOWED As New ColumnInformation(ch(8), 0.8F, StringAlignment.Far)
        With cALLOWED
            .HeaderText = "Allowed"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cDEDUCT As New ColumnInformation(ch(9), 0.8F, StringAlignment.Far)
        With cDEDUCT
            .HeaderText = "Deductible"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cCOINS As New ColumnInformation(ch(10), 0.8F, StringAlignment.Far)
        With cCOINS
            .HeaderText = "COINS"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cPAID As New ColumnInformation(ch(11), 0.8F, StringAlignment.Far)
        With cPAID
            .HeaderText = "Paid"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cRENDPROV As New ColumnInformation(ch(12), 1.1F, StringAlignment.Far)
        With cRENDPROV
            .HeaderText = "Rend. Prov"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cLNNUM As New ColumnInformation(ch(13), 0.5F, StringAlignment.Far)
        With cLNNUM
            .HeaderText = "LN#"
            .HeaderFont = New Font("Courier New", 6.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        'CREATE THE TABULAR REPORT
        Dim report As New TabularReport()
        report.DefaultPageSettings.Landscape = True

        With report

            'DEFINE REPORT COLUMNS HERE:
            .ClearColumns()
            .AddColumn(cNAME)
            .AddColumn(cACNT)
            .AddColumn(cMID)
            .AddColumn(cICN)
            .AddColumn(cPRODID)
            .AddColumn(cSVCDATE)
            .AddColumn(cBILLED)
            .AddColumn(cALLOWED)
            .AddColumn(cDEDUCT)
            .AddColumn(cCOINS)
            .AddColumn(cPAID)

            .HeaderHeight = 0.5F
            .ColHeaderHeight = 0.1F
            .FooterHeight = 0.3F
            .DetailFont = New Font("Courier New", 8.0F, FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            .DetailBrush = Brushes.Black
            .DocumentName = "Search Result List"

        End With

        Return report

    End Function
    Private Function SetupClaimLvlSearchListReport(ByVal ch() As String) As TabularReport

        Dim cNAME As New ColumnInformation(ch(0), 1.5F, StringAlignment.Near)
        With cNAME
            .HeaderText = "Name"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
        End With

        Dim cACNT As New ColumnInformation(ch(1), 1.5F, StringAlignment.Near)
        With cACNT
            .HeaderText = "ACNT"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
        End With

        Dim cMID As New ColumnInformation(ch(2), 1.0F, StringAlignment.Near)
        With cMID
            .HeaderText = "MID"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
        End With

        Dim cICN As New ColumnInformation(ch(3), 1.1F, StringAlignment.Center)
        With cICN
            .HeaderText = "ICN"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Center
        End With

        Dim cBILLED As New ColumnInformation(ch(4), 0.8F, StringAlignment.Far)
        With cBILLED
            .HeaderText = "Billed"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cALLOWED As New ColumnInformation(ch(5), 0.8F, StringAlignment.Far)
        With cALLOWED
            .HeaderText = "Allowed"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cDEDUCT As New ColumnInformation(ch(6), 0.8F, StringAlignment.Far)
        With cDEDUCT
            .HeaderText = "Deductible"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cCOINS As New ColumnInformation(ch(7), 0.8F, StringAlignment.Far)
        With cCOINS
            .HeaderText = "COINS"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cPAID As New ColumnInformation(ch(8), 0.8F, StringAlignment.Far)
        With cPAID
            .HeaderText = "Paid"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        'CREATE THE TABULAR REPORT
        Dim report As New TabularReport()
        report.DefaultPageSettings.Landscape = True

        With report

            'DEFINE REPORT COLUMNS HERE:
            .ClearColumns()
            .AddColumn(cNAME)
            .AddColumn(cACNT)
            .AddColumn(cMID)
            .AddColumn(cICN)
            .AddColumn(cBILLED)
            .AddColumn(cALLOWED)
            .AddColumn(cDEDUCT)
            .AddColumn(cCOINS)
            .AddColumn(cPAID)

            .HeaderHeight = 0.5F
            .ColHeaderHeight = 0.1F
            .FooterHeight = 0.3F
            .DetailFont = New Font("Courier New", 8.0F, FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            .DetailBrush = Brushes.Black
            .DocumentName = "Search Result List"

        End With

        Return report

    End Function
    Private Function SetupRemitListReport(ByVal ch() As String) As TabularReport

        Dim cPAYER As New ColumnInformation(ch(0), 1.5F, StringAlignment.Near)
        With cPAYER
            .HeaderText = "Payer"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
        End With

        Dim cPAYEE As New ColumnInformation(ch(1), 1.5F, StringAlignment.Near)
        With cPAYEE
            .HeaderText = "Payee"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
        End With

        ' ch(2) gets no column, so the list view's third column is left out of the printout.
        Dim cCHKDATE As New ColumnInformation(ch(3), 0.8F, StringAlignment.Center)
        With cCHKDATE
            .HeaderText = " Check Date"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
        End With

        Dim cCHKAMT As New ColumnInformation(ch(4), 0.8F, StringAlignment.Far)
        With cCHKAMT
            .HeaderText = "Check Amt"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim [cTYPE] As New ColumnInformation(ch(5), 0.4F, StringAlignment.Far)
        With [cTYPE]
            .HeaderText = "Type"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Far
        End With

        Dim cNUMCLAIMS As New ColumnInformation(ch(6), 0.5F, StringAlignment.Far)
        With cNUMCLAIMS
            .HeaderText = "Claims"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Center
        End With

        Dim cCHECK As New ColumnInformation(ch(7), 1.2F, StringAlignment.Far)
        With cCHECK
            .HeaderText = "Check #"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
        End With

        Dim cVERSION As New ColumnInformation(ch(8), 1.0F, StringAlignment.Far)
        With cVERSION
            .HeaderText = "Version"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
        End With

        Dim cFILENAME As New ColumnInformation(ch(9), 2.8F, StringAlignment.Far)
        With cFILENAME
            .HeaderText = "Filename"
            .HeaderFont = New Font("Courier New", 8.0F, FontStyle.Bold)
            .HdrAlignment = StringAlignment.Near
            .Alignment = StringAlignment.Near
        End With

        'CREATE THE TABULAR REPORT
        Dim report As New TabularReport

        With report
            'DEFINE REPORT COLUMNS HERE:
            .ClearColumns()
            .AddColumn(cPAYER)
            .AddColumn(cPAYEE)
            .AddColumn(cCHKDATE)
            .AddColumn(cCHKAMT)
            .AddColumn([cTYPE])
            .AddColumn(cNUMCLAIMS)
            .AddColumn(cCHECK)
            .AddColumn(cVERSION)
            .AddColumn(cFILENAME)

            .HeaderHeight = 0.5F
            .ColHeaderHeight = 0.1F
            .FooterHeight = 0.3F
            .DetailFont = New Font("Courier New", 8.0F, FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
            .DetailBrush = Brushes.Black
            .DocumentName = "Remit List"
        End With

        Return report

    End Function

End Class
