' Builds three star-delimited claim reports from the claims in r.Claim. The first gives
' claim-level totals for claims with status "1" or "19". The other two list each claim line whose
' co-insurance or deductible entries sum above zero. Each builder resets the shared module totals
' and replaces gcolSearchResults and gcolSearchResultClaims, so only the last report built keeps
' its totals and search results, and callers should read them after the build. The export flag
' picks which row collection is returned: display rows, which in the line reports take several
' rows per line, or export rows with one flat row per record.
Partial Module Report

#Region "NON-MSP Claims"

    ''' <summary>
    ''' Returns a Collection of row strings, one per claim whose ClaimStatusCD is "1" or "19". Other
    ''' claims are skipped but still advance searchIndex. Here the display and export rows are built
    ''' the same way, so export changes only which collection comes back. gttlLines is reset but
    ''' stays at zero in this report.
    ''' </summary>
    Public Function BuildNONMSPClaimsReport(Optional ByVal export As Boolean = False)

        Dim colReportRows As New Collection
        Dim colExportRows As New Collection
        Dim strRow As String
        ' Fields in every row, display and export, are joined with this single character.
        Dim strDataDelim As String = "*"
        ' Counts only reported rows, so row numbers run 00001, 00002 and so on without gaps even
        ' when claims are skipped.
        Dim lngReportRowNumber As Long
        Dim c As Claim
        Dim searchIndex As Integer
        Dim srchRes As SearchResult
        Dim fd As String
        Dim td As String
        Dim Prov As String

        ' These totals are module-level and shared with the other two builders, so resetting them
        ' here makes them reflect only this report.
        gttlLines = 0.0
        gttlBilled = 0.0
        gttlAllowed = 0.0
        gttlDeduct = 0.0
        gttlCoins = 0.0
        gttlPdProv = 0.0

        Prov = r.ProviderNumber

        ' The wait cursor is shown while claims are scanned and set back to Default just before
        ' the function returns.
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        'Reset our change collection, claim collection and line collection 
        gcolSearchResults = Nothing
        ' A new collection is assigned rather than the old one cleared, so a reference a caller
        ' kept to the previous collection still sees the earlier results.
        gcolSearchResults = New Collection

        gcolSearchResultClaims = Nothing
        gcolSearchResultClaims = New Collection

        'FIND SPECIFIC INFO
        For Each c In r.Claim

            If c.PerformingProvider <> "" Then
                Prov = c.PerformingProvider
            End If

            ' Incremented for every claim, matched or not, so searchIndex is the claim's 1-based
            ' position in r.Claim and ClaimIndex points back to it.
            searchIndex = searchIndex + 1

            'some regular NON-MSP claims APPROVED (1) | SUBMITTED (19)
            If c.ClaimStatusCD = "1" Or c.ClaimStatusCD = "19" Then

                srchRes = Nothing
                srchRes = New SearchResult

                Try
                    ' The claim position serves as both item and key. A duplicate key would raise
                    ' an error that the empty Catch swallows, so a claim is listed at most once.
                    gcolSearchResultClaims.Add(searchIndex, searchIndex)       ' Put the claim number into the results list.
                Catch ex As Exception
                End Try

                ' LineNumber 0 marks this as a claim-level result that is not tied to any line.
                GetHeaderLevelFields(c, srchRes)
                srchRes.ClaimIndex = searchIndex
                srchRes.LineNumber = 0
                gcolSearchResults.Add(srchRes)

                lngReportRowNumber = lngReportRowNumber + 1

                fd = FormatANSIDate(c.FromDate)
                td = FormatANSIDate(c.ToDate)

                ' Example: row 7 with billed 1234.5 and allowed 0.5 gives
                ' "00007*...*1234.50*0.50". The #####0.00 pattern keeps at least one integer digit
                ' and exactly two decimals. The patient name is written "Last, First".
                strRow = _
                            String.Format("{0:00000}", lngReportRowNumber) & _
                            strDataDelim & c.PatientControlNumber & _
                            strDataDelim & c.PatientLastName & ", " & c.PatientFirstName & _
                            strDataDelim & c.PatientMID & _
                            strDataDelim & c.ClaimControlNumber & _
                            strDataDelim & String.Format("{0:#####0.00}", c.TotalBilledAmount) & _
                            strDataDelim & String.Format("{0:#####0.00}", c.TotalAllowedAmount) & _
                            strDataDelim & String.Format("{0:#####0.00}", c.TotalDeductAmount) & _
                            strDataDelim & String.Format("{0:#####0.00}", c.TotalCoInsuranceAmount) & _
                            strDataDelim & String.Format("{0:#####0.00}", c.TotalProviderPaidAmount)


                colReportRows.Add(strRow)

                ' The export row matches the display row field for field in this report.
                strRow = _
                               String.Format("{0:00000}", lngReportRowNumber) & _
                               strDataDelim & c.PatientControlNumber & _
                               strDataDelim & c.PatientLastName & ", " & c.PatientFirstName & _
                               strDataDelim & c.PatientMID & _
                               strDataDelim & c.ClaimControlNumber & _
                               strDataDelim & String.Format("{0:#####0.00}", c.TotalBilledAmount) & _
                               strDataDelim & String.Format("{0:#####0.00}", c.TotalAllowedAmount) & _
                               strDataDelim & String.Format("{0:#####0.00}", c.TotalDeductAmount) & _
                               strDataDelim & String.Format("{0:#####0.00}", c.TotalCoInsuranceAmount) & _
                               strDataDelim & String.Format("{0:#####0.00}", c.TotalProviderPaidAmount)


                colExportRows.Add(strRow)

                ' Only matched claims add to the totals. gttlDeduct sums claim-level deductibles
                ' here.
                gttlBilled = gttlBilled + c.TotalBilledAmount
                gttlAllowed = gttlAllowed + c.TotalAllowedAmount
                gttlDeduct = gttlDeduct + c.TotalDeductAmount
                gttlCoins = gttlCoins + c.TotalCoInsuranceAmount
                gttlPdProv = gttlPdProv + c.TotalProviderPaidAmount

            End If


        Next


        Cursor.Current = System.Windows.Forms.Cursors.Default
        ' The function has no declared return type, but both branches return a Collection of
        ' strings.
        If export Then
            Return colExportRows
        Else
            Return colReportRows
        End If

    End Function

#End Region

#Region "Co-Insurance Lines"

    ''' <summary>
    ''' Reports each claim line whose CoInsuranceAmount entries sum to more than zero. For each
    ''' reported line the display collection gets a main row, a row with patient, modifiers and
    ''' codes, and a tagged third row when codes overflow. The export collection gets one combined
    ''' row per line. gttlDeduct stays zero here, and gttlCoins sums the per-line co-insurance.
    ''' </summary>
    Public Function BuildCoInsuranceLineReport(Optional ByVal export As Boolean = False)

        Dim colReportRows As New Collection
        Dim colExportRows As New Collection
        Dim strRow As String
        Dim strDataDelim As String = "*"
        Dim lngReportRowNumber As Long
        Dim c As Claim
        Dim searchIndex As Integer
        Dim srchRes As SearchResult
        Dim fd As String
        Dim td As String
        Dim l As Ln
        Dim decTotAmt As Decimal
        Dim decAmount As Decimal
        Dim ProvID As String
        Dim strRemarkOverflow As String
        Dim strRemarkCds As String
        Dim strCode As String
        Dim intCt As Integer
        Dim intCodeCt As Integer
        Dim strReasonCds As String
        Dim strReasonOverflow As String
        Dim ProcCodeOrNDC As String

        gttlLines = 0.0
        gttlBilled = 0.0
        gttlAllowed = 0.0
        gttlDeduct = 0.0
        gttlCoins = 0.0
        gttlPdProv = 0.0

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        'Reset our change collection, claim collection and line collection 
        gcolSearchResults = Nothing
        gcolSearchResults = New Collection

        gcolSearchResultClaims = Nothing
        gcolSearchResultClaims = New Collection

        'FIND SPECIFIC INFO
        For Each c In r.Claim

            ' intCt restarts for each claim and counts every line, reported or not. So LineNumber
            ' and the two-digit line column give the line's place in its claim; the third line
            ' prints "03".
            intCt = 0
            strRemarkCds = ""
            strReasonCds = ""


            searchIndex = searchIndex + 1

            'all claims
            For Each l In c.ClaimLine

                ' Sums all co-insurance entries of the line; entries 10.00 and 5.25 give 15.25. A
                ' line with no entries sums to zero and is not reported.
                For Each decAmount In l.CoInsuranceAmount

                    decTotAmt = decTotAmt + decAmount

                Next

                intCt = intCt + 1

                ' Only a positive sum is reported; zero and negative sums produce no rows and no
                ' SearchResult.
                If decTotAmt > 0 Then
                    srchRes = Nothing
                    srchRes = New SearchResult

                    Try
                        ' Several reported lines of one claim each reach this Add with the same
                        ' key. The swallowed duplicate-key error keeps the claim in
                        ' gcolSearchResultClaims just once.
                        gcolSearchResultClaims.Add(searchIndex, searchIndex)       ' Put the claim number into the results list.
                    Catch ex As Exception
                    End Try

                    GetHeaderLevelFields(c, srchRes)
                    GetLineLevelFields(l, srchRes)
                    ' The ID from DetermineID for this claim and line becomes the provider field
                    ' of both the display and export rows.
                    srchRes.RenderingProvID = DetermineID(c, l)
                    srchRes.ClaimIndex = searchIndex
                    srchRes.LineNumber = intCt
                    gcolSearchResults.Add(srchRes)

                    ProvID = srchRes.RenderingProvID


                    lngReportRowNumber = lngReportRowNumber + 1

                    fd = FormatANSIDate(l.FromDate)
                    td = FormatANSIDate(l.ToDate)

                    ' When the procedure code is empty, the line's NDC fills the code column
                    ' instead.
                    If l.ProcedureCode = "" Then
                        ProcCodeOrNDC = l.NDC
                    Else
                        ProcCodeOrNDC = l.ProcedureCode
                    End If

                    ' Main display row: row number, provider, patient and claim control numbers,
                    ' line position, date range "from-to", code, then billed, allowed, summed
                    ' co-insurance and paid amounts.
                    strRow = _
                                String.Format("{0:00000}", lngReportRowNumber) & _
                                strDataDelim & ProvID & _
                                strDataDelim & c.PatientControlNumber & _
                                strDataDelim & c.ClaimControlNumber & _
                                strDataDelim & String.Format("{0:00}", intCt) & _
                                strDataDelim & fd & "-" & td & _
                                strDataDelim & ProcCodeOrNDC & _
                                strDataDelim & String.Format("{0:#####0.00}", l.BilledAmount) & _
                                strDataDelim & String.Format("{0:#####0.00}", l.AllowedAmount) & _
                                strDataDelim & String.Format("{0:#####0.00}", decTotAmt) & _
                                strDataDelim & String.Format("{0:#####0.00}", l.PaidAmount)


                    colReportRows.Add(strRow)

                    strRemarkCds = ""
                    strRemarkOverflow = ""

                    intCodeCt = 0
                    ' Remark codes 1 to 3 go to the second display row and codes 4 and 5 go to
                    ' overflow. The loop stops after the fifth, so later codes are dropped. Each
                    ' code is followed by a space, so codes A B C D E F give "A B C " and "D E ".
                    For Each strCode In l.RemarkCode
                        intCodeCt = intCodeCt + 1
                        If intCodeCt < 4 Then
                            strRemarkCds = strRemarkCds & strCode & " "
                        Else
                            strRemarkOverflow = strRemarkOverflow & strCode & " "
                        End If
                        If intCodeCt >= 5 Then
                            Exit For
                        End If
                    Next

                    intCodeCt = 0
                    strReasonCds = ""
                    strReasonOverflow = ""
                    ' Reason codes split earlier than remarks: codes 1 and 2 stay in the main text
                    ' and codes 3 to 5 overflow, again capped at five codes in all.
                    For Each strCode In l.GroupNReason
                        intCodeCt = intCodeCt + 1
                        If intCodeCt < 3 Then
                            strReasonCds = strReasonCds & strCode & " "
                        Else
                            strReasonOverflow = strReasonOverflow & strCode & " "
                        End If
                        If intCodeCt >= 5 Then
                            Exit For
                        End If
                    Next


                    ' Second display row with no row number. The name is "Last First" without a
                    ' comma, and the four procedure modifiers are joined with no separator.
                    strRow = _
                               c.PatientLastName & " " & c.PatientFirstName & _
                               strDataDelim & c.PatientMID & _
                               strDataDelim & l.ProcedureMod1 & l.ProcedureMod2 & l.ProcedureMod3 & l.ProcedureMod4 & _
                               strDataDelim & strReasonCds & _
                               strDataDelim & strRemarkCds

                    colReportRows.Add(strRow)


                    ' The first field tags the overflow row: "rsrm" carries reason then remark
                    ' overflow, "rm" only remark overflow and "rs" only reason overflow. No third
                    ' row is added when neither kind overflowed.
                    If strReasonOverflow <> "" And strRemarkOverflow <> "" Then
                        strRow = _
                                 "rsrm" & _
                                strDataDelim & strReasonOverflow & _
                                 strDataDelim & strRemarkOverflow
                        colReportRows.Add(strRow)
                    ElseIf strRemarkOverflow <> "" Then
                        strRow = _
                                 "rm" & _
                                 strDataDelim & strRemarkOverflow
                        colReportRows.Add(strRow)
                    ElseIf strReasonOverflow <> "" Then
                        strRow = _
                                 "rs" & _
                                 strDataDelim & strReasonOverflow
                        colReportRows.Add(strRow)
                    End If


                    ' The export row flattens the display rows into one line: main fields, then
                    ' name, MID and modifiers, then the main and overflow codes joined together.
                    ' So export output never contains tag rows.
                    strRow = _
                            String.Format("{0:00000}", lngReportRowNumber) & _
                            strDataDelim & ProvID & _
                            strDataDelim & c.PatientControlNumber & _
                            strDataDelim & c.ClaimControlNumber & _
                            strDataDelim & String.Format("{0:00}", intCt) & _
                            strDataDelim & fd & "-" & td & _
                            strDataDelim & ProcCodeOrNDC & _
                            strDataDelim & String.Format("{0:#####0.00}", l.BilledAmount) & _
                            strDataDelim & String.Format("{0:#####0.00}", l.AllowedAmount) & _
                            strDataDelim & String.Format("{0:#####0.00}", decTotAmt) & _
                            strDataDelim & String.Format("{0:#####0.00}", l.PaidAmount) & _
                            strDataDelim & c.PatientLastName & " " & c.PatientFirstName & _
                            strDataDelim & c.PatientMID & _
                            strDataDelim & l.ProcedureMod1 & l.ProcedureMod2 & l.ProcedureMod3 & l.ProcedureMod4 & _
                            strDataDelim & strReasonCds & strReasonOverflow & _
                            strDataDelim & strRemarkCds & strRemarkOverflow

                    colExportRows.Add(strRow)

                    ' gttlLines counts reported lines only, not every line scanned.
                    gttlLines = gttlLines + 1
                    gttlBilled = gttlBilled + l.BilledAmount
                    gttlAllowed = gttlAllowed + l.AllowedAmount
                    gttlCoins = gttlCoins + decTotAmt
                    gttlPdProv = gttlPdProv + l.PaidAmount

                End If

                ' decTotAmt must be cleared here, for every line and not only for reported ones.
                ' Otherwise a skipped line's zero or negative sum would carry into the next line's
                ' total.
                decAmount = 0
                decTotAmt = 0

            Next


        Next

        Cursor.Current = System.Windows.Forms.Cursors.Default

        If export Then
            Return colExportRows
        Else
            Return colReportRows
        End If

    End Function

#End Region

#Region "Deductible Lines"

    ''' <summary>
    ''' Works like the co-insurance line report but sums DeductibleAmount, adds it to gttlDeduct and
    ''' leaves gttlCoins at zero. The provider column uses Prov, which is overwritten with the
    ''' line's rendering provider ID before any row is built.
    ''' </summary>
    Public Function BuildDeductibleLineReport(Optional ByVal export As Boolean = False)

        Dim colReportRows As New Collection
        Dim colExportRows As New Collection
        Dim strRow As String
        Dim strDataDelim As String = "*"
        Dim lngReportRowNumber As Long
        Dim c As Claim
        Dim searchIndex As Integer
        Dim srchRes As SearchResult
        Dim fd As String
        Dim td As String
        Dim l As Ln
        Dim decTotAmt As Decimal
        Dim decAmount As Decimal
        Dim strRemarkOverflow As String
        Dim strRemarkCds As String
        Dim strCode As String
        Dim intCt As Integer
        Dim intCodeCt As Integer
        Dim strReasonCds As String
        Dim strReasonOverflow As String
        Dim ProcCodeOrNDC As String
        Dim Prov As String

        gttlLines = 0.0
        gttlBilled = 0.0
        gttlAllowed = 0.0
        gttlDeduct = 0.0
        gttlCoins = 0.0
        gttlPdProv = 0.0

        Prov = r.ProviderNumber

        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        'Reset our change collection, claim collection and line collection 
        gcolSearchResults = Nothing
        gcolSearchResults = New Collection

        gcolSearchResultClaims = Nothing
        gcolSearchResultClaims = New Collection

        'FIND SPECIFIC INFO
        For Each c In r.Claim

            ' Line position and code text restart for each claim; intCt counts every line,
            ' reported or not.
            intCt = 0
            strRemarkCds = ""
            strReasonCds = ""


            searchIndex = searchIndex + 1

            'all claims
            For Each l In c.ClaimLine

                ' Sums every deductible entry of the line; entries 20.00 and 30.00 give 50.00.
                For Each decAmount In l.DeductibleAmount

                    decTotAmt = decTotAmt + decAmount

                Next

                intCt = intCt + 1

                ' Lines whose deductible sum is zero or negative are skipped and add nothing to
                ' the totals.
                If decTotAmt > 0 Then
                    srchRes = Nothing
                    srchRes = New SearchResult

                    Try
                        ' Repeated keys from several lines of the same claim are swallowed, so the
                        ' claim appears once.
                        gcolSearchResultClaims.Add(searchIndex, searchIndex)       ' Put the claim number into the results list.
                    Catch ex As Exception
                    End Try

                    GetHeaderLevelFields(c, srchRes)
                    GetLineLevelFields(l, srchRes)
                    srchRes.RenderingProvID = DetermineID(c, l)
                    srchRes.ClaimIndex = searchIndex
                    srchRes.LineNumber = intCt
                    gcolSearchResults.Add(srchRes)

                    ' Prov takes the rendering provider ID of the current line, so each row shows
                    ' that line's provider.
                    Prov = srchRes.RenderingProvID


                    lngReportRowNumber = lngReportRowNumber + 1

                    fd = FormatANSIDate(l.FromDate)
                    td = FormatANSIDate(l.ToDate)

                    ' The NDC fills the code column when the procedure code is blank.
                    If l.ProcedureCode = "" Then
                        ProcCodeOrNDC = l.NDC
                    Else
                        ProcCodeOrNDC = l.ProcedureCode
                    End If

                    strRow = _
                                String.Format("{0:00000}", lngReportRowNumber) & _
                                strDataDelim & Prov & _
                                strDataDelim & c.PatientControlNumber & _
                                strDataDelim & c.ClaimControlNumber & _
                                strDataDelim & String.Format("{0:00}", intCt) & _
                                strDataDelim & fd & "-" & td & _
                                strDataDelim & ProcCodeOrNDC & _
                                strDataDelim & String.Format("{0:#####0.00}", l.BilledAmount) & _
                                strDataDelim & String.Format("{0:#####0.00}", l.AllowedAmount) & _
                                strDataDelim & String.Format("{0:#####0.00}", decTotAmt) & _
                                strDataDelim & String.Format("{0:#####0.00}", l.PaidAmount)


                    colReportRows.Add(strRow)

                    strRemarkCds = ""
                    strRemarkOverflow = ""

                    intCodeCt = 0
                    ' Remark codes: the first three go to the display row, the fourth and fifth to
                    ' overflow, and anything after the fifth is dropped.
                    For Each strCode In l.RemarkCode
                        intCodeCt = intCodeCt + 1
                        If intCodeCt < 4 Then
                            strRemarkCds = strRemarkCds & strCode & " "
                        Else
                            strRemarkOverflow = strRemarkOverflow & strCode & " "
                        End If
                        If intCodeCt >= 5 Then
                            Exit For
                        End If
                    Next

                    intCodeCt = 0
                    strReasonCds = ""
                    strReasonOverflow = ""
                    ' Reason codes: the first two stay in the display row and the third to fifth
                    ' overflow, capped at five.
                    For Each strCode In l.GroupNReason
                        intCodeCt = intCodeCt + 1
                        If intCodeCt < 3 Then
                            strReasonCds = strReasonCds & strCode & " "
                        Else
                            strReasonOverflow = strReasonOverflow & strCode & " "
                        End If
                        If intCodeCt >= 5 Then
                            Exit For
                        End If
                    Next


                    strRow = _
                               c.PatientLastName & " " & c.PatientFirstName & _
                               strDataDelim & c.PatientMID & _
                               strDataDelim & l.ProcedureMod1 & l.ProcedureMod2 & l.ProcedureMod3 & l.ProcedureMod4 & _
                               strDataDelim & strReasonCds & _
                               strDataDelim & strRemarkCds

                    colReportRows.Add(strRow)


                    ' The overflow row is tagged "rsrm", "rm" or "rs" by which kinds of code
                    ' overflowed, and is omitted when neither did.
                    If strReasonOverflow <> "" And strRemarkOverflow <> "" Then
                        strRow = _
                                 "rsrm" & _
                                strDataDelim & strReasonOverflow & _
                                 strDataDelim & strRemarkOverflow
                        colReportRows.Add(strRow)
                    ElseIf strRemarkOverflow <> "" Then
                        strRow = _
                                 "rm" & _
                                 strDataDelim & strRemarkOverflow
                        colReportRows.Add(strRow)
                    ElseIf strReasonOverflow <> "" Then
                        strRow = _
                                 "rs" & _
                                 strDataDelim & strReasonOverflow
                        colReportRows.Add(strRow)
                    End If


                    ' The single export row holds all display fields plus full reason and remark
                    ' text, so it has no tag rows.
                    strRow = _
                            String.Format("{0:00000}", lngReportRowNumber) & _
                            strDataDelim & Prov & _
                            strDataDelim & c.PatientControlNumber & _
                            strDataDelim & c.ClaimControlNumber & _
                            strDataDelim & String.Format("{0:00}", intCt) & _
                            strDataDelim & fd & "-" & td & _
                            strDataDelim & ProcCodeOrNDC & _
                            strDataDelim & String.Format("{0:#####0.00}", l.BilledAmount) & _
                            strDataDelim & String.Format("{0:#####0.00}", l.AllowedAmount) & _
                            strDataDelim & String.Format("{0:#####0.00}", decTotAmt) & _
                            strDataDelim & String.Format("{0:#####0.00}", l.PaidAmount) & _
                            strDataDelim & c.PatientLastName & " " & c.PatientFirstName & _
                            strDataDelim & c.PatientMID & _
                            strDataDelim & l.ProcedureMod1 & l.ProcedureMod2 & l.ProcedureMod3 & l.ProcedureMod4 & _
                            strDataDelim & strReasonCds & strReasonOverflow & _
                            strDataDelim & strRemarkCds & strRemarkOverflow

                    colExportRows.Add(strRow)

                    ' Totals grow only for reported lines; gttlDeduct takes the summed deductible.
                    gttlLines = gttlLines + 1
                    gttlBilled = gttlBilled + l.BilledAmount
                    gttlAllowed = gttlAllowed + l.AllowedAmount
                    gttlDeduct = gttlDeduct + decTotAmt
                    gttlPdProv = gttlPdProv + l.PaidAmount

                End If

                ' The running sum is cleared after every line, reported or not, so each line's
                ' deductible starts again from zero.
                decAmount = 0
                decTotAmt = 0

            Next


        Next

        Cursor.Current = System.Windows.Forms.Cursors.Default

        If export Then
            Return colExportRows
        Else
            Return colReportRows
        End If

    End Function

#End Region

End Module
