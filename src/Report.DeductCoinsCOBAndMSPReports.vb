' Builds four reports from the claims in the shared object r, each walking r.Claim in order and
' returning a Collection of asterisk-delimited strings: display rows normally, or export rows when
' export is True. Each builder first zeroes the shared gttl totals and replaces gcolSearchResults
' and gcolSearchResultClaims with new collections. Then, for every qualifying service line or
' claim, it adds a SearchResult filled by GetHeaderLevelFields (and GetLineLevelFields for lines)
' and adds that item's amounts to the totals. The line report selects lines with a positive
' deductible or coinsurance sum, while the three claim-level reports select claims by
' ClaimStatusCD. Because all four share the same globals, the totals and search results reflect
' only the most recent call.
Partial Module Report

    ''' <summary>
    ''' Walks every line of every claim and sums the line's DeductibleAmount and CoInsuranceAmount
    ''' values. A line qualifies when either sum is above zero. Each qualifying line adds two or
    ''' three display rows to cLines and exactly one combined row to cExport, and export picks which
    ''' collection is returned.
    ''' </summary>
    Public Function BuildDeductCoinsLineReport(Optional ByVal export As Boolean = False)

        Dim pc As Claim
        Dim x As Ln
        Dim c1 As Integer
        Dim tmp As Decimal
        ' cLines gets two or three rows per qualifying line, while cExport gets one, so the two
        ' collections differ in count.
        Dim cLines As New Collection
        Dim cExport As New Collection
        ' Separator placed between every value of every row built here; changing it changes the
        ' layout of all returned rows.
        Dim strField As String = "*" ' "*"
        Dim prevProvider As String  'Vrbls to keep track of Search Result collection index
        ' Report-wide sequence number; the fifth qualifying line gets "00005" whichever claim it
        ' belongs to.
        Dim indx As Long = 0
        ' line restarts for each claim, and claimIndex counts claims from 1 across r.Claim, so
        ' together they locate a line in the source data.
        Dim line, claimIndex As Integer
        Dim strVals, strInCodes, strOutCodes, strInReasons, strOutReasons, strCode As String
        ' Sums for the current line only; they are reset at the bottom of the inner loop, so
        ' amounts never carry over to the next line.
        Dim dblDeductAmount, dblCoinsAmount As Decimal

        ' Totals are cleared here so that on return they hold only this report's qualifying lines.
        gttlLines = 0 : gttlBilled = 0 : gttlAllowed = 0 : gttlDeduct = 0 : gttlCoins = 0 : gttlPdProv = 0

        'Set the provider for reporting by and subsequent grouping
        prevProvider = r.ProviderNumber

        'Change cursor to hourglass
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Empty out the search results collection and reload with scanned file contents
        gcolSearchResults = Nothing
        gcolSearchResults = New Collection
        ' gcolSearchResultClaims is keyed by claim index and lists each claim at most once, unlike
        ' gcolSearchResults, which gets one entry per qualifying line.
        gcolSearchResultClaims = Nothing
        gcolSearchResultClaims = New Collection

        'Iterate thru every claim
        For Each pc In r.Claim
            ' line is reset so the first line of each claim is numbered 1.
            line = 0 : strInCodes = "" : strInReasons = ""
            If pc.PerformingProvider <> "" Then prevProvider = pc.PerformingProvider
            claimIndex += 1

            For Each x In pc.ClaimLine

                ' Both amount properties are enumerated as collections; a line carrying
                ' deductibles of 10.00 and 5.50 sums to 15.50.
                For Each tmp In x.DeductibleAmount
                    dblDeductAmount = dblDeductAmount + tmp
                Next

                For Each tmp In x.CoInsuranceAmount
                    dblCoinsAmount = dblCoinsAmount + tmp
                Next

                line += 1

                ' A line whose deductible and coinsurance sums are both zero or negative is left
                ' out of every collection and total.
                If dblDeductAmount > 0 Or dblCoinsAmount > 0 Then
                    'Store claim fields into Search Result class
                    Dim objSearchResult As SearchResult = Nothing
                    objSearchResult = New SearchResult
                    Try
                        ' The key is the claim index, so a second qualifying line of the same
                        ' claim raises a duplicate-key error that the empty Catch swallows,
                        ' leaving one entry per claim.
                        gcolSearchResultClaims.Add(claimIndex, claimIndex)
                    Catch ex As Exception
                    End Try

                    ' The helpers run first, and RenderingProvID, ClaimIndex and LineNumber are
                    ' assigned after them, so these assignments win over anything the helpers put
                    ' in the same properties.
                    GetHeaderLevelFields(pc, objSearchResult)
                    GetLineLevelFields(x, objSearchResult)

                    ' The DetermineID result is also copied into prevProvider below, and that
                    ' becomes the provider column of both the display and export rows.
                    objSearchResult.RenderingProvID = DetermineID(pc, x)
                    objSearchResult.ClaimIndex = claimIndex
                    objSearchResult.LineNumber = line

                    'Add Claim to collection
                    gcolSearchResults.Add(objSearchResult)

                    'Save off the rendering provider for this claim for Header level break out.
                    prevProvider = objSearchResult.RenderingProvID
                    ' indx advances only for qualifying lines, giving each row group its sequence
                    ' number.
                    indx = indx + 1

                    Dim strDOSStart, strDosEnd, strProcCodeOrNDC As String
                    ' Service dates are formatted by FormatANSIDate and later joined as
                    ' "start-end" in one field.
                    strDOSStart = FormatANSIDate(x.FromDate)
                    strDosEnd = FormatANSIDate(x.ToDate)

                    ' An empty procedure code falls back to the NDC, so the column holds the
                    ' procedure code when present and the NDC otherwise.
                    If x.ProcedureCode = "" Then
                        strProcCodeOrNDC = x.NDC
                    Else
                        strProcCodeOrNDC = x.ProcedureCode
                    End If

                    'Insert 1st line
                    strVals = String.Format("{0:00000}", indx) & strField & prevProvider & strField _
                            & pc.PatientControlNumber & strField _
                            & pc.ClaimControlNumber & strField _
                            & String.Format("{0:00}", line) & strField _
                            & strDOSStart & "-" & strDosEnd & strField _
                            & strProcCodeOrNDC & strField _
                            & String.Format("{0:#####0.00}", x.BilledAmount) & strField _
                            & String.Format("{0:#####0.00}", x.AllowedAmount) & strField _
                            & String.Format("{0:#####0.00}", dblDeductAmount) & strField _
                            & String.Format("{0:#####0.00}", dblCoinsAmount) & strField _
                            & String.Format("{0:#####0.00}", x.PaidAmount)

                    cLines.Add(strVals)

                    'Setup for 2nd line:  note field will contain posted amounts of reason and remit codes
                    'Insert 2nd line
                    strInCodes = "" : strOutCodes = ""

                    ' The first three remark codes go to the second row and the fourth and fifth
                    ' to the overflow row, and the loop stops after the fifth. With six codes A to
                    ' F, the second row gets "A B C ", the overflow gets "D E " and F is not
                    ' reported.
                    c1 = 0
                    For Each strCode In x.RemarkCode
                        c1 = c1 + 1
                        If c1 < 4 Then
                            strInCodes = strInCodes & strCode & " "
                        Else
                            strOutCodes = strOutCodes & strCode & " "
                        End If
                        If c1 >= 5 Then Exit For
                    Next

                    ' For GroupNReason, the first two entries go to the second row and the third
                    ' through fifth overflow; entries past the fifth are not reported.
                    c1 = 0
                    strInReasons = "" : strOutReasons = ""
                    For Each strCode In x.GroupNReason
                        c1 = c1 + 1
                        If c1 < 3 Then
                            strInReasons = strInReasons & strCode & " "
                        Else
                            strOutReasons = strOutReasons & strCode & " "
                        End If
                        If c1 >= 5 Then Exit For
                    Next

                    ' The second display row holds the patient name, member ID, the four modifiers
                    ' run together with no separator, then the in-row reasons and remark codes,
                    ' each code followed by a space.
                    strVals = pc.PatientLastName & " " & pc.PatientFirstName _
                             & strField & pc.PatientMID & strField & x.ProcedureMod1 & x.ProcedureMod2 & x.ProcedureMod3 & x.ProcedureMod4 _
                             & strField _
                             & strInReasons _
                             & strField _
                             & strInCodes

                    cLines.Add(strVals)

                    'Add a third line of reason and remark codes if reason and/or remark codes exceed max that
                    'would fit on a single line.  Finish 1st line with rsm and 3rd line start with rsrm.
                    'We'll start the third line with 'rsrm' to indicate to the client to have 2nd and 3rd lines
                    'share the same format.
                    If strOutReasons <> "" And strOutCodes <> "" Then
                        ' The overflow row's leading tag names which overflow fields follow:
                        ' "rsrm" for both, "rm" for remark codes only, "rs" for reasons only. When
                        ' nothing overflowed, no third row is added.
                        strVals = "rsrm" _
                                 & strField _
                                  & strOutReasons _
                                  & strField _
                                  & strOutCodes
                        cLines.Add(strVals)
                    ElseIf strOutCodes <> "" Then
                        strVals = "rm" _
                                  & strField _
                                  & strOutCodes
                        cLines.Add(strVals)
                    ElseIf strOutReasons <> "" Then
                        strVals = "rs" _
                                  & strField _
                                  & strOutReasons
                        cLines.Add(strVals)
                    End If

                    'Save off export string
                    strVals = String.Format("{0:00000}", indx) & strField & prevProvider & strField _
                            & pc.PatientControlNumber & strField _
                            & pc.ClaimControlNumber & strField _
                            & String.Format("{0:00}", line) & strField _
                            & strDOSStart & "-" & strDosEnd & strField _
                            & strProcCodeOrNDC & strField _
                            & String.Format("{0:#####0.00}", x.BilledAmount) & strField _
                            & String.Format("{0:#####0.00}", x.AllowedAmount) & strField _
                            & String.Format("{0:#####0.00}", dblDeductAmount) & strField _
                            & String.Format("{0:#####0.00}", dblCoinsAmount) & strField _
                            & String.Format("{0:#####0.00}", x.PaidAmount) & strField _
                            & pc.PatientLastName & " " & pc.PatientFirstName & strField _
                            & pc.PatientMID & strField _
                            & x.ProcedureMod1 & x.ProcedureMod2 & x.ProcedureMod3 & x.ProcedureMod4 _
                            & strField _
                            & strInReasons & strOutReasons & strField _
                            & strInCodes & strOutCodes
                    ' The export row repeats the first-row fields, then the second-row fields,
                    ' with in-row and overflow lists joined into single fields, so one export row
                    ' carries every reported code that the display rows split.
                    cExport.Add(strVals)

                    ' The totals use the same per-line sums written into the rows, so they match
                    ' the sums of the displayed amount columns; gttlLines counts qualifying lines.
                    gttlLines = gttlLines + 1
                    gttlBilled = gttlBilled + x.BilledAmount
                    gttlAllowed = gttlAllowed + x.AllowedAmount
                    gttlDeduct = gttlDeduct + dblDeductAmount
                    gttlCoins = gttlCoins + dblCoinsAmount
                    gttlPdProv = gttlPdProv + x.PaidAmount

                End If


                ' This reset keeps this line's deductible and coinsurance out of the next line's
                ' sums.
                tmp = 0.0 : dblDeductAmount = 0.0 : dblCoinsAmount = 0.0
            Next
        Next

        'Change cursor back to default
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Both collections are built on every call; export only chooses which one comes back, and
        ' with no declared return type the caller receives it as Object.
        If export Then
            Return cExport
        Else
            Return cLines
        End If
   
    End Function

    ''' <summary>
    ''' Claim-level report for claims whose ClaimStatusCD is "19", "20" or "21". Each such claim
    ''' adds a totals row and a status row to cSum and one export row to cExport, and the gttl
    ''' amount totals come from the claim totals.
    ''' </summary>
    Public Function BuildCOBClaimsReport(Optional ByVal export As Boolean = False)
        Dim pc As Claim
        Dim claimIndex As Integer
        Dim strField As String = "*" ' "*"
        Dim prevProvider As String  'Vars to keep track of Search Result collection index
        Dim indx As Long = 0
        Dim strVals, strForwardedTo, strStatus, strCrossoverID As String
        Dim cSum As New Collection
        Dim cExport As New Collection

        ' strStatus starts empty, and the Select Case sets it for every claim that reaches it,
        ' since only the three handled codes pass the filter.
        strStatus = String.Empty
        gttlLines = 0 : gttlBilled = 0 : gttlAllowed = 0 : gttlDeduct = 0 : gttlCoins = 0 : gttlPdProv = 0

        'Set the provider for reporting by and subsequent grouping
        prevProvider = r.ProviderNumber

        'Change cursor to hourglass
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Empty out the search results collection to load with qualifying cob claims.
        gcolSearchResults = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = Nothing
        gcolSearchResultClaims = New Collection

        'Iterate thru every claim
        For Each pc In r.Claim
            If pc.PerformingProvider <> "" Then prevProvider = pc.PerformingProvider
            claimIndex += 1


            ' Claims with other codes are skipped but still advance claimIndex, so indexes stay
            ' aligned with positions in r.Claim.
            If pc.ClaimStatusCD = "19" Or pc.ClaimStatusCD = "20" Or pc.ClaimStatusCD = "21" Then
                Dim objSearchResult As SearchResult = Nothing

                objSearchResult = New SearchResult
                Try
                    ' Each claim is visited once here, so the claim-index key is unique within
                    ' this report.
                    gcolSearchResultClaims.Add(claimIndex, claimIndex)
                Catch ex As Exception
                End Try

                GetHeaderLevelFields(pc, objSearchResult)

                objSearchResult.ClaimIndex = claimIndex
                ' LineNumber 0 marks a claim-level result rather than a service line.
                objSearchResult.LineNumber = 0 'We're reporting at the Claim level, so all we need to store is claim number

                'Add Claim to collection
                gcolSearchResults.Add(objSearchResult)

                indx = indx + 1

                strVals = String.Format("{0:00000}", indx) & strField _
                        & pc.PatientControlNumber & strField _
                        & pc.PatientLastName & ", " & pc.PatientFirstName & strField _
                        & pc.PatientMID & strField _
                        & pc.ClaimControlNumber & strField _
                        & String.Format("{0:#####0.00}", pc.TotalBilledAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalAllowedAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalDeductAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalCoInsuranceAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalProviderPaidAmount)

                ' The totals row holds the sequence number, patient control number, "Last, First",
                ' member ID, claim control number and five claim totals formatted with two
                ' decimals.
                cSum.Add(strVals)

                strForwardedTo = pc.ForwardedTo
                strCrossoverID = pc.COBCrossoverID

                ' Code "19" reads primary, "20" secondary and "21" tertiary; the text ends with ",
                ' " so the forwarding phrase can follow.
                Select Case pc.ClaimStatusCD
                    Case "19"
                        strStatus = "Processed as primary, "
                    Case "20"
                        strStatus = "Processed as secondary, "
                    Case "21"
                        strStatus = "Processed as tertiary, "
                End Select

                ' An empty or missing ForwardedTo is shown as UNKNOWN; status "20" with no target
                ' yields "Processed as secondary, forwarded to UNKNOWN".
                If strForwardedTo = "" Or strForwardedTo = Nothing Then
                    strVals = strStatus & "forwarded to " & "UNKNOWN"
                Else
                    strVals = strStatus & "forwarded to " & strForwardedTo
                End If
                ' The crossover ID is appended in parentheses only when the loaded version string
                ' equals this exact value and an ID is present.
                If Module1.gstrLoadedVersion = "005010X221A1" AndAlso strCrossoverID <> Nothing Then
                    strVals = strVals & " (" & strCrossoverID & ")"
                End If

                cSum.Add(strVals)

                strVals = String.Format("{0:00000}", indx) & strField _
                        & pc.PatientControlNumber & strField _
                        & pc.PatientLastName & ", " & pc.PatientFirstName & strField _
                        & pc.PatientMID & strField _
                        & pc.ClaimControlNumber & strField _
                        & String.Format("{0:#####0.00}", pc.TotalBilledAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalAllowedAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalDeductAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalCoInsuranceAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalProviderPaidAmount) & strField _
                        & strStatus & pc.ForwardedTo

                ' The export row appends the status text and ForwardedTo as stored, with no
                ' UNKNOWN substitution and no crossover ID. An empty ForwardedTo therefore leaves
                ' the row ending in the status text with its trailing ", ".
                cExport.Add(strVals)

                ' Totals are taken from the claim-level totals, not from summing lines; gttlLines
                ' stays at zero in this report.
                gttlBilled = gttlBilled + pc.TotalBilledAmount
                gttlAllowed = gttlAllowed + pc.TotalAllowedAmount
                gttlDeduct = gttlDeduct + pc.TotalDeductAmount
                gttlCoins = gttlCoins + pc.TotalCoInsuranceAmount
                gttlPdProv = gttlPdProv + pc.TotalProviderPaidAmount

            End If

        Next
        'Change cursor back to default
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If export Then
            Return cExport
        Else
            Return cSum
        End If
    End Function

    ''' <summary>
    ''' Claim-level report for claims whose ClaimStatusCD is "1", "2" or "4". The display and export
    ''' rows use identical expressions, so the two collections hold the same strings, and export
    ''' only selects which one is returned.
    ''' </summary>
    Public Function BuildNONCOBClaimsReport(Optional ByVal export As Boolean = False)

        Dim pc As Claim
        Dim claimIndex As Integer
        Dim strField As String = "*" ' "*"
        Dim prevProvider As String  'Vars to keep track of Search Result collection index
        Dim indx As Long = 0
        Dim strVals As String
        Dim cTotals As New Collection
        Dim cExport As New Collection

        gttlLines = 0 : gttlBilled = 0 : gttlAllowed = 0 : gttlDeduct = 0 : gttlCoins = 0 : gttlPdProv = 0

        'Set the provider for reporting by and subsequent grouping
        prevProvider = r.ProviderNumber

        'Change cursor to hourglass
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Empty out the search results collection and reload with scanned file contents
        gcolSearchResults = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = Nothing
        gcolSearchResultClaims = New Collection


        'Iterate thru every claim
        For Each pc In r.Claim
            If pc.PerformingProvider <> "" Then prevProvider = pc.PerformingProvider
            claimIndex += 1


            ' Claims with other codes are skipped but still advance claimIndex.
            If pc.ClaimStatusCD = "1" Or pc.ClaimStatusCD = "2" Or pc.ClaimStatusCD = "4" Then
                Dim objSearchResult As SearchResult = Nothing

                objSearchResult = New SearchResult
                Try
                    gcolSearchResultClaims.Add(claimIndex, claimIndex)
                Catch ex As Exception
                End Try

                GetHeaderLevelFields(pc, objSearchResult)

                objSearchResult.ClaimIndex = claimIndex
                ' LineNumber 0 marks a claim-level result.
                objSearchResult.LineNumber = 0 'We're reporting at the Claim level, so all we need to store is claim number

                'Add Claim to collection
                gcolSearchResults.Add(objSearchResult)

                indx = indx + 1

                'First line sums
                strVals = String.Format("{0:00000}", indx) & strField _
                        & pc.PatientControlNumber & strField _
                        & pc.PatientLastName & ", " & pc.PatientFirstName & strField _
                        & pc.PatientMID & strField _
                        & pc.ClaimControlNumber & strField _
                        & String.Format("{0:#####0.00}", pc.TotalBilledAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalAllowedAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalDeductAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalCoInsuranceAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalProviderPaidAmount)

                ' Each qualifying claim adds exactly one row, unlike the COB report, which adds
                ' two display rows per claim.
                cTotals.Add(strVals)

                strVals = String.Format("{0:00000}", indx) & strField _
                        & pc.PatientControlNumber & strField _
                        & pc.PatientLastName & ", " & pc.PatientFirstName & strField _
                        & pc.PatientMID & strField _
                        & pc.ClaimControlNumber & strField _
                        & String.Format("{0:#####0.00}", pc.TotalBilledAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalAllowedAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalDeductAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalCoInsuranceAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalProviderPaidAmount)

                ' This string matches the display row above field for field.
                cExport.Add(strVals)

                ' Amounts come from the claim totals; gttlLines is left at zero by this report.
                gttlBilled = gttlBilled + pc.TotalBilledAmount
                gttlAllowed = gttlAllowed + pc.TotalAllowedAmount
                gttlDeduct = gttlDeduct + pc.TotalDeductAmount
                gttlCoins = gttlCoins + pc.TotalCoInsuranceAmount
                gttlPdProv = gttlPdProv + pc.TotalProviderPaidAmount

            End If

        Next
        'Change cursor back to default
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If export Then
            Return cExport
        Else
            Return cTotals
        End If
    End Function

    ''' <summary>
    ''' Claim-level report for claims whose ClaimStatusCD is "2" or "20". A claim with "2" can also
    ''' appear in the non-COB report, and one with "20" in the COB report. Its rows have the same
    ''' layout as the non-COB report's.
    ''' </summary>
    Public Function BuildMSPClaimsReport(Optional ByVal export As Boolean = False)

        Dim pc As Claim
        Dim claimIndex As Integer
        Dim strField As String = "*" ' "*"
        Dim prevProvider As String  'Vars to keep track of Search Result collection index
        Dim indx As Long = 0
        Dim strVals As String
        Dim cTotals As New Collection
        Dim cExport As New Collection

        gttlLines = 0 : gttlBilled = 0 : gttlAllowed = 0 : gttlDeduct = 0 : gttlCoins = 0 : gttlPdProv = 0

        'Set the provider for reporting by and subsequent grouping
        prevProvider = r.ProviderNumber

        'Change cursor to hourglass
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Empty out the search results collection and reload with scanned file contents
        gcolSearchResults = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = Nothing
        gcolSearchResultClaims = New Collection


        'Iterate thru every claim
        For Each pc In r.Claim
            If pc.PerformingProvider <> "" Then prevProvider = pc.PerformingProvider
            claimIndex += 1


            ' Only these two codes qualify; other claims still advance claimIndex.
            If pc.ClaimStatusCD = "2" Or pc.ClaimStatusCD = "20" Then
                Dim objSearchResult As SearchResult = Nothing

                objSearchResult = New SearchResult
                Try
                    gcolSearchResultClaims.Add(claimIndex, claimIndex)
                Catch ex As Exception
                End Try

                GetHeaderLevelFields(pc, objSearchResult)

                objSearchResult.ClaimIndex = claimIndex
                objSearchResult.LineNumber = 0 'We're reporting at the Claim level, so all we need to store is claim number

                'Add Claim to collection
                gcolSearchResults.Add(objSearchResult)

                indx = indx + 1

                'First line sums
                strVals = String.Format("{0:00000}", indx) & strField _
                        & pc.PatientControlNumber & strField _
                        & pc.PatientLastName & ", " & pc.PatientFirstName & strField _
                        & pc.PatientMID & strField _
                        & pc.ClaimControlNumber & strField _
                        & String.Format("{0:#####0.00}", pc.TotalBilledAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalAllowedAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalDeductAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalCoInsuranceAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalProviderPaidAmount)

                ' One display row per qualifying claim, with amounts formatted to two decimals.
                cTotals.Add(strVals)

                strVals = String.Format("{0:00000}", indx) & strField _
                        & pc.PatientControlNumber & strField _
                        & pc.PatientLastName & ", " & pc.PatientFirstName & strField _
                        & pc.PatientMID & strField _
                        & pc.ClaimControlNumber & strField _
                        & String.Format("{0:#####0.00}", pc.TotalBilledAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalAllowedAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalDeductAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalCoInsuranceAmount) & strField _
                        & String.Format("{0:#####0.00}", pc.TotalProviderPaidAmount)

                ' The export row is the same string as the display row.
                cExport.Add(strVals)

                ' Totals accumulate the claim-level amounts of each qualifying claim.
                gttlBilled = gttlBilled + pc.TotalBilledAmount
                gttlAllowed = gttlAllowed + pc.TotalAllowedAmount
                gttlDeduct = gttlDeduct + pc.TotalDeductAmount
                gttlCoins = gttlCoins + pc.TotalCoInsuranceAmount
                gttlPdProv = gttlPdProv + pc.TotalProviderPaidAmount

            End If

        Next
        'Change cursor back to default
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If export Then
            Return cExport
        Else
            Return cTotals
        End If
    End Function


End Module
