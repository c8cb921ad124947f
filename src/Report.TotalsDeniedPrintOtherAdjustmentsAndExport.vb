' Builds the "other adjustments" section of a remittance report, writes rows to a comma-separated
' file, and prints the denied-claim-lines report. BuildOtherAdjustmentsReport walks the claims in
' r and, for each claim with an adjustment, emits a "*"-delimited print line and a nine-field
' export row. It appends a summary of the PLB reason codes to the print list and refills the
' shared search-result collections. ExportLines turns "*"-delimited rows into a CSV file.
' DeniedLinesPrint returns a landscape PrintDocument whose PrintPage handler draws the lines in
' rpt 42 to a page, tracks its position across pages in the shared lineCount, and calls
' PrintTotals after the last line.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.IO


Partial Module Report
    ''' <summary>
    ''' Module-wide grand totals; BuildOtherAdjustmentsReport sets all six to zero at its start and
    ''' never adds to them.
    ''' </summary>
    Private gttlLines As Decimal,
            gttlBilled As Decimal,
            gttlAllowed As Decimal,
            gttlDeduct As Decimal,
            gttlCoins As Decimal,
            gttlPdProv As Decimal
    Partial Class DeniedLinesPrint
        Inherits Printing.PrintDocument

        ''' <summary>
        ''' A separate document created in PrintDeniedLines; WithEvents links its PrintPage event to
        ''' pd_PrintPage, so this document, not the inherited one, drives printing.
        ''' </summary>
        Private WithEvents PrintDoc As Printing.PrintDocument
        Private components As System.ComponentModel.Container
        Private printButton As Button
        ''' <summary>
        ''' Courier New 8; used only to measure row height, because each field is drawn in its own
        ''' font.
        ''' </summary>
        Private printFont As Drawing.Font
        ''' <summary>
        ''' Report lines drawn one per row and read by the 1-based lineCount; pd_PrintPage calls
        ''' rpt.Count, so rpt must be set before printing starts.
        ''' </summary>
        Private rpt As Collection

        '========================================================================
        '========================================================================

        Public Function PrintDeniedLines()

            ' Each call makes a new document and replaces the field, so only the most recently
            ' returned document has its PrintPage handled by pd_PrintPage.
            PrintDoc = New Printing.PrintDocument()
            PrintDoc.DefaultPageSettings.Landscape = True

            Try
                '----------------------------
                ' Format the printed report
                '----------------------------
                printFont = New System.Drawing.Font("Courier New", 8)

                PrintDoc.DocumentName = "EasyPrint - Denied Claim Lines"
                Return PrintDoc

            Catch ex As Exception
                ' After the message the function falls through and returns Nothing, so callers
                ' must check the result before printing.
                MsgBox("Error while printing denied claim report." & vbCrLf _
                       & "Location : {Report.PrintDeniedLines}" & vbCrLf _
                       & ex.Message)
            End Try

        End Function


        '========================================================================
        '========================================================================
        Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
            Dim pageLine As Integer
            Dim lastlinetoprint As Long

            Dim st As String
            Dim yval As Single
            Dim ystart As Single

            Dim thisField As PrintField

            Dim maxlines As Int32
            Dim linesPerPage As Single = 0.0
            Dim fields As Collection
            Dim style As FontStyle
            Dim lineFont As Font

            '--------------------------------------
            ' begin printing at the top of the page
            '--------------------------------------
            pageLine = 0 ' starting line to print
            ' Rows start 175 units down, below the heading from PrintHeading, and each row takes
            ' the font height plus 2; the 42nd row (row index 41) therefore sits at 175 + 41 ×
            ' (height + 2).
            ystart = 175 ' starting vertical position
            st = vbNullString
            linesPerPage = 42
            ' Collections are 1-based, so lineCount runs from 1 to maxlines; it is not reset here,
            ' which lets each page continue where the previous page stopped.
            maxlines = rpt.Count()

            PrintHeading(ev) '------------------------ Start page heading
            Do While pageLine < linesPerPage

                ' Past the last report line; clearing st tells the end-of-page logic below that
                ' the report is finished.
                If lineCount > maxlines Then
                    st = vbNullString
                    Exit Do
                Else
                    ' get print line from collection
                    st = rpt.Item(lineCount)
                End If
                ' convert print to key value pairs collection
                fields = FormatPrintLine(st)

                ' Example: with a font height of 12.5, row 3 sits at 175 + 3 × 14.5 = 218.5.
                yval = ystart + (pageLine * (printFont.GetHeight(ev.Graphics) + 2))

                ' Rows 0, 2, 4 and so on are moved down one unit, e.g. row 2 lands at 175 + 2 ×
                ' (height + 2) + 1.
                If pageLine Mod 2 = 0 Then
                    yval = yval + 1
                End If
                '------------------------------------------
                ' print the text with the Printing document
                '------------------------------------------

                For Each thisField In fields
                    style = thisField.FontStyle
                    ' Each field carries its own font name, size and style, so one row can mix
                    ' fonts; each font is disposed right after it is drawn, so GDI fonts are not
                    ' held per field.
                    lineFont = New System.Drawing.Font(thisField.Font, CInt(thisField.FontSize), style)
                    ev.Graphics.DrawString(thisField.Value, lineFont, Brushes.Black, thisField.XPos, yval, New StringFormat())
                    lineFont.Dispose()

                Next

                If lineCount = lastlinetoprint Then
                    lineCount += 1
                    Exit Do
                Else  ' increment counter and loop back
                    pageLine = pageLine + 1
                    lineCount += 1
                End If
            Loop

            ' Totals are drawn only on the page where the data runs out, below the y of the last
            ' drawn row; if the last line falls on row 42, lineCount is already past maxlines, so
            ' the totals go on that same page.
            If lineCount > maxlines Then
                ' no more information to print from collection
                st = vbNullString
                PrintTotals(ev, yval)
            End If
            If st IsNot vbNullString Then
                ev.HasMorePages = True
            Else
                ev.HasMorePages = False
                ' Resetting the counter lets the same report print again from the first line.
                lineCount = 1
            End If

        End Sub

    End Class 'DeniedLinesPrint


    '==============================================================
    Function BuildOtherAdjustmentsReport(Optional ByVal export As Boolean = False)
        '==============================================================
        Dim RPTLINE As String
        ' Print lines: one per adjusted claim, or two when both adjustment kinds apply, followed
        ' by the PLB summary rows; returned when export is False.
        Dim colLines As New Collection
        ' Export rows: exactly one per adjusted claim, always carrying both amounts, with no
        ' summary rows.
        Dim colExport As New Collection
        Dim xDelim As String = "*"
        Dim linecount As Long = 0
        Dim current_ProviderNumber As String
        Dim AdjAmount As Decimal
        Dim claimcount As Integer
        Dim AdjType As String
        Dim SecondAdjType As String = String.Empty
        Dim secondAdjAmount As Decimal = 0 'decimal.zero
        ' A row made only of a "[cr]" tag; three of these come before the PLB summary.
        Dim newline As String = "[cr]" & xDelim
        Dim IROverpay As Decimal = 0
        Dim WithholdAccPmt As Decimal = 0
        Dim WithholdIRS As Decimal = 0
        Dim Forward As Decimal = 0
        Dim OverpayRecovery As Decimal = 0
        Dim BothTypes As Boolean
        Dim reasonCode As String

        Dim result As SearchResult

        gttlLines = 0 : gttlBilled = 0 : gttlAllowed = 0 : gttlDeduct = 0 : gttlCoins = 0 : gttlPdProv = 0


        current_ProviderNumber = r.ProviderNumber

        Cursor.Current = Cursors.WaitCursor
        ' The global collections are replaced, not added to, so after each call they hold only the
        ' claims with adjustments found in that call.
        gcolSearchResults = Nothing
        gcolSearchResults = New Collection

        gcolSearchResultClaims = Nothing
        gcolSearchResultClaims = New Collection


        ' claimcount is the claim's 1-based position in r.Claim and counts every claim; linecount
        ' counts only adjusted claims and becomes the five-digit sequence number. For example, if
        ' the third claim is the first adjusted one, it gets ClaimIndex 3 and sequence 00001.
        For Each c As Claim In r.Claim
            If c.PerformingProvider <> "" Then current_ProviderNumber = c.PerformingProvider
            claimcount += 1
            If c.TotalAdjInterestAmount > 0 Or c.TotalAdjLateFilingAmount > 0 Then
                ' When both amounts are positive, late filing goes on the main line and interest
                ' on an extra line; when only one is positive, only that one is used. Amounts of
                ' zero or below never start a row.
                If c.TotalAdjLateFilingAmount > 0 And c.TotalAdjInterestAmount > 0 Then
                    AdjAmount = c.TotalAdjLateFilingAmount
                    AdjType = "Late filing"
                    secondAdjAmount = c.TotalAdjInterestAmount
                    SecondAdjType = "Interest"

                    BothTypes = True
                Else
                    If c.TotalAdjInterestAmount > 0 Then
                        AdjAmount = c.TotalAdjInterestAmount
                        AdjType = "Interest"
                    Else
                        AdjAmount = c.TotalAdjLateFilingAmount
                        AdjType = "Late filing"
                    End If
                    BothTypes = False
                End If
                result = Nothing
                result = New SearchResult()

                Try
                    ' Keyed by the claim's position so the claim can be found by index; the empty
                    ' Catch ignores a failed Add.
                    gcolSearchResultClaims.Add(claimcount, claimcount)
                Catch ex As Exception
                End Try

                '-----------------------------------------
                ' get claim level data into SearchResult
                '-----------------------------------------
                Call Search.GetHeaderLevelFields(c, result)
                result.ClaimIndex = claimcount
                result.LineNumber = 0 ' No denied lines for this claim
                gcolSearchResults.Add(result)

                ' add to collection for report
                linecount += 1

                '----------------------------------------
                ' print the other adjustment information
                '----------------------------------------

                If c.PerformingProvider = "" Then
                    current_ProviderNumber = r.ProviderNumber
                Else
                    current_ProviderNumber = c.PerformingProvider
                End If


                RPTLINE = linecount.ToString("00000") & xDelim ' PRV/L0
                RPTLINE += c.PatientLastName & ", " & c.PatientFirstName & xDelim ' PRV/L1

                RPTLINE += c.PatientControlNumber & xDelim ' PRV/L2
                RPTLINE += c.PatientMID & xDelim '' PRV/L3
                RPTLINE += c.ClaimControlNumber & xDelim ' PRV/L4
                ' The format "#####0.00" gives at least one digit before the point and exactly two
                ' after, e.g. 7.5 becomes 7.50.
                RPTLINE += AdjAmount.ToString("#####0.00") & xDelim ' PRV/L5
                RPTLINE += AdjType ' PRV/L6
                colLines.Add(RPTLINE)

                If BothTypes Then
                    ' The extra line has only two fields, amount then type, with no sequence or
                    ' patient data, e.g. 3.00*Interest.
                    RPTLINE = secondAdjAmount.ToString("#####0.00") & xDelim
                    RPTLINE += SecondAdjType
                    colLines.Add(RPTLINE)
                End If


                ' print the other adjustment second part

                RPTLINE = linecount.ToString("00000") & xDelim ' PRV/L0
                ' The "Last, First" name holds a comma, which is why ExportLines quotes such
                ' fields.
                RPTLINE += c.PatientLastName & ", " & c.PatientFirstName & xDelim ' PRV/L1

                RPTLINE += c.PatientControlNumber & xDelim ' PRV/L2
                RPTLINE += c.PatientMID & xDelim '' PRV/L3
                RPTLINE += c.ClaimControlNumber & xDelim ' PRV/L4
                ' Unlike the print line, the export row always lists both amounts under fixed
                ' labels, so a claim with interest 3 and late filing 0 exports ...*0.00*Late
                ' filing*3.00*Interest.
                RPTLINE += c.TotalAdjLateFilingAmount.ToString("#####0.00") & xDelim ' PRV/L5
                RPTLINE += "Late filing" & xDelim ' PRV/L6
                RPTLINE += c.TotalAdjInterestAmount.ToString("#####0.00") & xDelim ' PRV/L7
                RPTLINE += "Interest" ' PRV/L8


                colExport.Add(RPTLINE)

            End If
        Next

        claimcount = 0

        ' Each of the six PLB reason-code collections pairs with an amount collection at the same
        ' 1-based position. Val turns each amount into a number, giving 0 when there is no leading
        ' number. The amount is then added to one of five buckets by its code; other codes are
        ' ignored.
        For Each reasonCode In r.ProvAdjReasonCd1
            claimcount += 1
            If reasonCode = "E3" Then WithholdIRS += Val(r.ProvAdjAmount1(claimcount))
            If reasonCode = "AP" Then WithholdAccPmt += Val(r.ProvAdjAmount1(claimcount))
            If reasonCode = "IR" Then IROverpay += Val(r.ProvAdjAmount1(claimcount))
            If reasonCode = "WO" Then OverpayRecovery += Val(r.ProvAdjAmount1(claimcount))
            If reasonCode = "FB" Then Forward += Val(r.ProvAdjAmount1(claimcount))
        Next

        claimcount = 0
        For Each reasonCode In r.ProvAdjReasonCd2
            claimcount += 1
            If reasonCode = "E3" Then WithholdIRS += Val(r.ProvAdjAmount2(claimcount))
            If reasonCode = "AP" Then WithholdAccPmt += Val(r.ProvAdjAmount2(claimcount))
            If reasonCode = "IR" Then IROverpay += Val(r.ProvAdjAmount2(claimcount))
            If reasonCode = "WO" Then OverpayRecovery += Val(r.ProvAdjAmount2(claimcount))
            If reasonCode = "FB" Then Forward += Val(r.ProvAdjAmount2(claimcount))
        Next

        claimcount = 0
        For Each reasonCode In r.ProvAdjReasonCd3
            claimcount += 1
            If reasonCode = "E3" Then WithholdIRS += Val(r.ProvAdjAmount3(claimcount))
            If reasonCode = "AP" Then WithholdAccPmt += Val(r.ProvAdjAmount3(claimcount))
            If reasonCode = "IR" Then IROverpay += Val(r.ProvAdjAmount3(claimcount))
            If reasonCode = "WO" Then OverpayRecovery += Val(r.ProvAdjAmount3(claimcount))
            If reasonCode = "FB" Then Forward += Val(r.ProvAdjAmount3(claimcount))
        Next

        claimcount = 0
        For Each reasonCode In r.ProvAdjReasonCd4
            claimcount += 1
            If reasonCode = "E3" Then WithholdIRS += Val(r.ProvAdjAmount4(claimcount))
            If reasonCode = "AP" Then WithholdAccPmt += Val(r.ProvAdjAmount4(claimcount))
            If reasonCode = "IR" Then IROverpay += Val(r.ProvAdjAmount4(claimcount))
            If reasonCode = "WO" Then OverpayRecovery += Val(r.ProvAdjAmount4(claimcount))
            If reasonCode = "FB" Then Forward += Val(r.ProvAdjAmount4(claimcount))
        Next

        claimcount = 0
        For Each reasonCode In r.ProvAdjReasonCd5
            claimcount += 1
            If reasonCode = "E3" Then WithholdIRS += Val(r.ProvAdjAmount5(claimcount))
            If reasonCode = "AP" Then WithholdAccPmt += Val(r.ProvAdjAmount5(claimcount))
            If reasonCode = "IR" Then IROverpay += Val(r.ProvAdjAmount5(claimcount))
            If reasonCode = "WO" Then OverpayRecovery += Val(r.ProvAdjAmount5(claimcount))
            If reasonCode = "FB" Then Forward += Val(r.ProvAdjAmount5(claimcount))
        Next

        claimcount = 0
        For Each reasonCode In r.ProvAdjReasonCd6
            claimcount += 1
            If reasonCode = "E3" Then WithholdIRS += Val(r.ProvAdjAmount6(claimcount))
            If reasonCode = "AP" Then WithholdAccPmt += Val(r.ProvAdjAmount6(claimcount))
            If reasonCode = "IR" Then IROverpay += Val(r.ProvAdjAmount6(claimcount))
            If reasonCode = "WO" Then OverpayRecovery += Val(r.ProvAdjAmount6(claimcount))
            If reasonCode = "FB" Then Forward += Val(r.ProvAdjAmount6(claimcount))
        Next

        ' The summary appears if any bucket is positive, and then all five rows print, zero rows
        ' included; if every bucket totals zero or less, there is no summary.
        If WithholdIRS > 0 Or WithholdAccPmt > 0 Or IROverpay > 0 Or OverpayRecovery > 0 Or Forward > 0 Then
            colLines.Add(newline)
            colLines.Add(newline)
            colLines.Add(newline)
            ' Each label names the PLB code whose sum follows it, e.g. E3 sums print as
            ' Withholding/Capitation. Each amount is padded to 15 characters so the figures align
            ' on the right, e.g. 1234.5 becomes eight spaces then 1234.50.
            RPTLINE = "[tl]" & xDelim & "Withholding/Capitation  (PLB=E3) : "
            RPTLINE += String.Format("{0:#####0.00}", WithholdIRS).PadLeft(15)
            colLines.Add(RPTLINE)
            RPTLINE = "[tl]" & xDelim & "Withholding/Accel. Pmt  (PLB=AP) : "
            RPTLINE += String.Format("{0:#####0.00}", WithholdAccPmt).PadLeft(15)
            colLines.Add(RPTLINE)
            RPTLINE = "[tl]" & xDelim & "Withholding/IRS         (PLB=IR) : "
            RPTLINE += String.Format("{0:#####0.00}", IROverpay).PadLeft(15)
            colLines.Add(RPTLINE)


            RPTLINE = "[tl]" & xDelim & "Overpayment Recovery    (PLB=WO) : "
            RPTLINE += String.Format("{0:#####0.00}", OverpayRecovery).PadLeft(15)
            colLines.Add(RPTLINE)
            RPTLINE = "[tl]" & xDelim & "Forwarding Balance      (PLB=FB) : "
            RPTLINE += String.Format("{0:#####0.00}", Forward).PadLeft(15)
            colLines.Add(RPTLINE)
        End If

        ' ensure the cursor is displayed
        Cursor.Current = Cursors.Default

        ' Only one of the two collections is returned; the other is discarded.
        If export Then
            Return colExport
        Else
            Return colLines
        End If
    End Function


    '====================================================================
    Public Function ExportLines(ByVal exp As Collection)
        '====================================================================
        Dim i As String
        Dim sw As StreamWriter


        Dim tmp As String
        Try

            ' File.CreateText overwrites any existing file at gstrExportFileName.
            sw = File.CreateText(gstrExportFileName)

            Cursor.Current = Cursors.WaitCursor

            ' Each item must be a "*"-delimited string, such as the export rows from
            ' BuildOtherAdjustmentsReport.
            For Each i In exp
                tmp = i
                ' Any "*" inside a field value also becomes a comma. A field that holds a comma,
                ' such as "LAST, FIRST", is quoted so that it stays one column.
                Dim fields() As String = Split(tmp, "*")
                For k As Integer = 0 To fields.GetUpperBound(0)
                    ' Double quotes inside a quoted field are doubled, e.g. LAST, "JR" becomes
                    ' "LAST, ""JR"""; a field with quotes but no comma is written unchanged.
                    If InStr(fields(k), ",") > 0 Then fields(k) = """" & Replace(fields(k), """", """""") & """"
                Next
                tmp = Join(fields, ",")
                sw.WriteLine(tmp)
            Next

            ' Closing the writer flushes the buffered rows to the file.
            sw.Close()

            ' ensure the cursor is displayed
            Cursor.Current = Cursors.Default


        Catch ex As Exception
            ' On any failure the message is shown and the function returns Nothing.
            MsgBox("Error while exporting report." & vbCrLf _
                   & "Destination : " & gstrExportPath & vbCrLf _
                   & "Location : {Report.ExportLines}" & vbCrLf _
                   & ex.Message)
        End Try

    End Function


End Module
