' Builds the text of two claim-line reports from the claims in r.Claim. One covers denied lines:
' allowed amount zero on a claim whose status code is not "22". The other covers adjusted lines:
' every line of a claim whose status code is "22". Both functions reset the module-level grand
' totals and search-result collections, then walk each claim and each of its lines. For every
' selected line they store a SearchResult, add its amounts to the totals, and append
' asterisk-delimited rows to a display collection and an export collection. The export flag picks
' which collection comes back, so totals and gcolSearchResults read afterwards describe whichever
' report ran last.
Partial Module Report

    ''' <summary>
    ''' Returns a Collection of strings, typed as Object because no return type is declared. The
    ''' display collection holds two or three rows per denied line, and the export collection holds
    ''' one.
    ''' </summary>
    Public Function BuildDeniedLineReport(Optional export As Boolean = False)
        Dim n As Ln
        Dim c As Claim
        Dim s As String
        Dim col As New Collection
        Dim colExp As New Collection
        Dim lnNum As Integer
        Dim thisProvID As String
        Dim ctr As Long
        Dim rsnCodes, remCodes, rsnOverflow As String
        Dim remOverflow, sdate, edate, procOrNDC As String
        Dim strRow As String
        Dim c3 As Integer
        ' Every field in both collections is separated by this asterisk, so a name or code
        ' containing "*" would split into an extra field when a row is split on it.
        Dim strDataDelim As String = "*"
        Dim clmIdx As Integer
        Dim ttlDed As Decimal
        Dim ttlCoin As Decimal
        Dim d As Decimal
        Dim amt As Decimal
        Dim Deduct As Decimal
        lnNum = 0
        clmIdx = 0
        ' The grand totals live at module level and are cleared here, so after the call they cover
        ' only the lines this call selected.
        gttlLines = 0
        gttlBilled = 0
        gttlAllowed = 0
        gttlDeduct = 0
        gttlCoins = 0
        gttlPdProv = 0
        Cursor.Current = Cursors.WaitCursor

        gcolSearchResults = Nothing     ' need to reset for next search call
        gcolSearchResults = New Collection

        gcolSearchResultClaims = Nothing     ' need to reset for next search call
        gcolSearchResultClaims = New Collection


        For Each c In r.Claim
            lnNum = 0
            ' clmIdx counts every claim, so a SearchResult's ClaimIndex is the claim's 1-based
            ' position in r.Claim.
            clmIdx = clmIdx + 1
            remCodes = ""
            rsnCodes = ""
            For Each n In c.ClaimLine
                ' ttlDed sums the deductibles of every line before the filter, but it is cleared
                ' after each line, so it only ever holds the current line's amount.
                For Each d In n.DeductibleAmount
                    ttlDed = ttlDed + d
                Next
                lnNum = lnNum + 1
                ' A zero-allowed line on a status "22" claim is excluded here and appears in the
                ' adjusted report instead.
                If n.AllowedAmount = 0 And c.ClaimStatusCD <> "22" Then
                    Dim s2 As New SearchResult
                    Try
                        ' Collection keys must be unique, so a second denied line on the same
                        ' claim throws here. The empty Catch swallows that, which leaves each
                        ' claim index in gcolSearchResultClaims once.
                        gcolSearchResultClaims.Add(clmIdx, clmIdx, Nothing, Nothing)
                    Catch ex As Exception

                    End Try
                    GetHeaderLevelFields(c, s2)
                    GetLineLevelFields(n, s2)
                    s2.RenderingProvID = DetermineID(c, n)
                    s2.ClaimIndex = clmIdx
                    s2.LineNumber = lnNum
                    gcolSearchResults.Add(s2)
                    ' Deduct repeats the deductible sum for selected lines only. It and ttlDed
                    ' both start from zero on each line, so the printed value matches what goes
                    ' into gttlDeduct.
                    For Each amt In n.DeductibleAmount
                        Deduct = Deduct + amt
                    Next
                    For Each amt In n.CoInsuranceAmount
                        ttlCoin = ttlCoin + amt
                    Next
                    thisProvID = s2.RenderingProvID
                    ctr = ctr + 1
                    sdate = FormatANSIDate(n.FromDate)
                    edate = FormatANSIDate(n.ToDate)
                    ' An empty procedure code falls back to the line's NDC, so this field holds
                    ' one or the other.
                    If n.ProcedureCode = "" Then
                        procOrNDC = n.NDC
                    Else
                        procOrNDC = n.ProcedureCode
                    End If
                    ' First display row: sequence, provider, patient and claim control numbers,
                    ' two-digit line number, date range and code, then billed, allowed,
                    ' deductible, coinsurance and paid amounts. Each amount shows at least one
                    ' integer digit and two decimals with no thousands separator, e.g. 1234.5
                    ' gives 1234.50.
                    strRow = String.Format("{0:00000}", ctr) & strDataDelim & thisProvID & strDataDelim & c.PatientControlNumber & strDataDelim & c.ClaimControlNumber & strDataDelim & String.Format("{0:00}", lnNum) & strDataDelim & _
                    sdate & "-" & edate & strDataDelim & procOrNDC & strDataDelim & String.Format("{0:#####0.00}", n.BilledAmount) & strDataDelim & String.Format("{0:#####0.00}", n.AllowedAmount) & strDataDelim & String.Format("{0:#####0.00}", Deduct) & strDataDelim & String.Format("{0:#####0.00}", ttlCoin) & strDataDelim & String.Format("{0:#####0.00}", n.PaidAmount)
                    col.Add(strRow)
                    ' get all remark codes into string
                    remCodes = ""
                    remOverflow = ""
                    ' Only the first three remark codes stay in the main row, and the fourth and
                    ' fifth go to overflow. The loop stops after the fifth, so with codes R1 to
                    ' R6, remCodes is "R1 R2 R3 ", remOverflow is "R4 R5 " and R6 is dropped.
                    c3 = 0
                    For Each s In n.RemarkCode
                        c3 = c3 + 1
                        If c3 < 4 Then
                            remCodes = remCodes & s & " "
                        Else
                            remOverflow = remOverflow & s & " "
                        End If
                        If c3 >= 5 Then Exit For
                    Next
                    '      rem (claim)
                    c3 = 0
                    rsnCodes = ""
                    rsnOverflow = ""
                    For Each s In n.GroupNReason  ' these are everything past the first two digits (A5-23, A5-23,A6-23,A7-23, etc...)
                        c3 = c3 + 1
                        ' Reasons split at two: the first two stay in rsnCodes, the third to fifth
                        ' go to rsnOverflow, and any beyond the fifth are ignored.
                        If c3 < 3 Then
                            rsnCodes = rsnCodes & s & " "
                        Else
                            rsnOverflow = rsnOverflow & s & " "
                        End If
                        If c3 >= 5 Then Exit For
                    Next
                    ' Second display row: patient name, member ID, the four modifiers run together
                    ' with no separator, then the in-row reason and remark codes, each code
                    ' followed by a space.
                    strRow = c.PatientLastName & " " & c.PatientFirstName & strDataDelim & c.PatientMID & strDataDelim & n.ProcedureMod1 & n.ProcedureMod2 & n.ProcedureMod3 & n.ProcedureMod4 & strDataDelim & rsnCodes & strDataDelim & remCodes
                    col.Add(strRow)
                    ' A third row appears only when something overflowed. Its tag says which
                    ' fields follow: rsrm for reasons then remarks, rm for remarks alone, rs for
                    ' reasons alone.
                    If rsnOverflow <> "" And remOverflow <> "" Then
                        strRow = "rsrm" & strDataDelim & rsnOverflow & strDataDelim & remOverflow
                        col.Add(strRow)
                    ElseIf remOverflow <> "" Then
                        strRow = "rm" & strDataDelim & remOverflow
                        col.Add(strRow)
                    ElseIf rsnOverflow <> "" Then
                        strRow = "rs" & strDataDelim & rsnOverflow
                        col.Add(strRow)
                    End If
                    'rsn (claim)
                    ' An export row is one row per line with all codes joined: up to five reasons
                    ' and up to five remarks.
                    strRow = String.Format("{0:00000}", ctr) & strDataDelim & thisProvID & strDataDelim & c.PatientControlNumber & strDataDelim & c.ClaimControlNumber & strDataDelim & String.Format("{0:00}", lnNum) & strDataDelim & _
                    sdate & "-" & edate & strDataDelim & procOrNDC & strDataDelim & String.Format("{0:#####0.00}", n.BilledAmount) & strDataDelim & String.Format("{0:#####0.00}", n.AllowedAmount) & strDataDelim & String.Format("{0:#####0.00}", Deduct) & strDataDelim & String.Format("{0:#####0.00}", ttlCoin) & strDataDelim & String.Format("{0:#####0.00}", n.PaidAmount) & strDataDelim & _
                    c.PatientLastName & " " & c.PatientFirstName & strDataDelim & c.PatientMID & strDataDelim & n.ProcedureMod1 & n.ProcedureMod2 & n.ProcedureMod3 & n.ProcedureMod4 & strDataDelim & rsnCodes & rsnOverflow & strDataDelim & remCodes & remOverflow
                    colExp.Add(strRow)

                    ' Totals grow only for selected lines, and the deductible total takes ttlDed,
                    ' which equals the Deduct printed in the rows.
                    gttlLines = gttlLines + 1
                    gttlBilled = gttlBilled + n.BilledAmount
                    gttlAllowed = gttlAllowed + n.AllowedAmount
                    gttlDeduct = gttlDeduct + ttlDed
                    gttlCoins = gttlCoins + ttlCoin
                    gttlPdProv = gttlPdProv + n.PaidAmount
                End If
                ' Clearing after every line, selected or not, keeps a skipped line's deductible
                ' from leaking into the next line's figures.
                Deduct = 0
                ttlDed = 0
                ttlCoin = 0
            Next
            Deduct = 0
            ttlDed = 0
            ttlCoin = 0
        Next
        Cursor.Current = Cursors.Default

        If export = True Then
            Return (colExp)
        Else
            Return (col)
        End If
    End Function

    ''' <summary>
    ''' Uses the same row layout, overflow rules and return choice as the denied report, but selects
    ''' by claim status alone. A status "22" claim contributes every line, including those with a
    ''' nonzero allowed amount.
    ''' </summary>
    Public Function BuildAdjustedLineReport(Optional export As Boolean = False)
        Dim n As Ln
        Dim c As Claim
        Dim s As String
        Dim col As New Collection
        Dim colExp As New Collection
        Dim lnNum As Integer
        Dim thisProvID As String
        Dim ctr As Long
        Dim rsnCodes, remCodes, rsnOverflow As String
        Dim remOverflow, sdate, edate, procOrNDC As String
        Dim strRow As String
        Dim c3 As Integer
        Dim strDataDelim As String = "*"
        Dim clmIdx As Integer
        Dim ttlDed As Decimal
        Dim ttlCoin As Decimal
        Dim d As Decimal
        Dim amt As Decimal
        lnNum = 0
        clmIdx = 0
        gttlLines = 0
        gttlBilled = 0
        gttlAllowed = 0
        gttlDeduct = 0
        gttlCoins = 0
        gttlPdProv = 0
        Cursor.Current = Cursors.WaitCursor

        gcolSearchResults = Nothing     ' need to reset for next search call
        gcolSearchResults = New Collection

        gcolSearchResultClaims = Nothing     ' need to reset for next search call
        gcolSearchResultClaims = New Collection


        For Each c In r.Claim
            lnNum = 0
            remCodes = ""
            rsnCodes = ""
            clmIdx = clmIdx + 1
            For Each n In c.ClaimLine
                ' Here the deductible column and the deductible total both come straight from
                ' ttlDed, which holds only the current line's sum.
                For Each d In n.DeductibleAmount
                    ttlDed = ttlDed + d
                Next
                lnNum = lnNum + 1
                If c.ClaimStatusCD = "22" Then
                    Dim s2 As New SearchResult
                    Try
                        ' As in the denied report, the duplicate-key exception is swallowed, so a
                        ' claim with four adjusted lines adds its index once.
                        gcolSearchResultClaims.Add(clmIdx, clmIdx, Nothing, Nothing)
                    Catch ex As Exception

                    End Try
                    GetHeaderLevelFields(c, s2)
                    GetLineLevelFields(n, s2)
                    s2.RenderingProvID = DetermineID(c, n)
                    s2.ClaimIndex = clmIdx
                    s2.LineNumber = lnNum
                    gcolSearchResults.Add(s2)
                    ' Coinsurance is summed only for selected lines, after the deductible loop has
                    ' already run for every line.
                    For Each amt In n.CoInsuranceAmount
                        ttlCoin = ttlCoin + amt
                    Next
                    thisProvID = s2.RenderingProvID
                    ctr = ctr + 1
                    sdate = FormatANSIDate(n.FromDate)
                    edate = FormatANSIDate(n.ToDate)
                    If n.ProcedureCode = "" Then
                        procOrNDC = n.NDC
                    Else
                        procOrNDC = n.ProcedureCode
                    End If
                    ' The row layout matches the denied report's first display row, field for
                    ' field.
                    strRow = String.Format("{0:00000}", ctr) & strDataDelim & thisProvID & strDataDelim & c.PatientControlNumber & strDataDelim & c.ClaimControlNumber & strDataDelim & String.Format("{0:00}", lnNum) & strDataDelim & _
                    sdate & "-" & edate & strDataDelim & procOrNDC & strDataDelim & String.Format("{0:#####0.00}", n.BilledAmount) & strDataDelim & String.Format("{0:#####0.00}", n.AllowedAmount) & strDataDelim & String.Format("{0:#####0.00}", ttlDed) & strDataDelim & String.Format("{0:#####0.00}", ttlCoin) & strDataDelim & String.Format("{0:#####0.00}", n.PaidAmount)
                    col.Add(strRow)

                    ' get all remark codes into string
                    remCodes = ""
                    remOverflow = ""
                    c3 = 0
                    For Each s In n.RemarkCode
                        c3 = c3 + 1
                        If c3 < 4 Then
                            remCodes = remCodes & s & " "
                        Else
                            remOverflow = remOverflow & s & " "
                        End If
                        If c3 >= 5 Then Exit For
                    Next
                    '      rem (claim)
                    c3 = 0
                    rsnCodes = ""
                    rsnOverflow = ""
                    For Each s In n.GroupNReason  ' these are everything past the first two digits (A5-23, A5-23,A6-23,A7-23, etc...)
                        c3 = c3 + 1
                        If c3 < 3 Then
                            rsnCodes = rsnCodes & s & " "
                        Else
                            rsnOverflow = rsnOverflow & s & " "
                        End If
                        If c3 >= 5 Then Exit For
                    Next
                    strRow = c.PatientLastName & " " & c.PatientFirstName & strDataDelim & c.PatientMID & strDataDelim & n.ProcedureMod1 & n.ProcedureMod2 & n.ProcedureMod3 & n.ProcedureMod4 & strDataDelim & rsnCodes & strDataDelim & remCodes
                    col.Add(strRow)
                    If rsnOverflow <> "" And remOverflow <> "" Then
                        strRow = "rsrm" & strDataDelim & rsnOverflow & strDataDelim & remOverflow
                        col.Add(strRow)
                    ElseIf remOverflow <> "" Then
                        strRow = "rm" & strDataDelim & remOverflow
                        col.Add(strRow)
                    ElseIf rsnOverflow <> "" Then
                        strRow = "rs" & strDataDelim & rsnOverflow
                        col.Add(strRow)
                    End If
                    strRow = String.Format("{0:00000}", ctr) & strDataDelim & thisProvID & strDataDelim & c.PatientControlNumber & strDataDelim & c.ClaimControlNumber & strDataDelim & String.Format("{0:00}", lnNum) & strDataDelim & _
                    sdate & "-" & edate & strDataDelim & procOrNDC & strDataDelim & String.Format("{0:#####0.00}", n.BilledAmount) & strDataDelim & String.Format("{0:#####0.00}", n.AllowedAmount) & strDataDelim & String.Format("{0:#####0.00}", ttlDed) & strDataDelim & String.Format("{0:#####0.00}", ttlCoin) & strDataDelim & String.Format("{0:#####0.00}", n.PaidAmount) & strDataDelim & _
                    c.PatientLastName & " " & c.PatientFirstName & strDataDelim & c.PatientMID & strDataDelim & n.ProcedureMod1 & n.ProcedureMod2 & n.ProcedureMod3 & n.ProcedureMod4 & strDataDelim & rsnCodes & rsnOverflow & strDataDelim & remCodes & remOverflow
                    colExp.Add(strRow)

                    gttlLines = gttlLines + 1
                    gttlBilled = gttlBilled + n.BilledAmount
                    gttlAllowed = gttlAllowed + n.AllowedAmount
                    gttlDeduct = gttlDeduct + ttlDed
                    gttlCoins = gttlCoins + ttlCoin
                    gttlPdProv = gttlPdProv + n.PaidAmount
                End If
                ' ttlDed and ttlCoin must be cleared here so each line's rows and totals carry
                ' only its own amounts.
                d = 0
                ttlDed = 0
                ttlCoin = 0
            Next
        Next
        Cursor.Current = Cursors.Default

        ' The display collection may hold overflow rows between lines, so callers cannot assume a
        ' fixed number of rows per line unless they ask for the export form.
        If export = True Then
            Return (colExp)
        Else
            Return (col)
        End If
    End Function
End Module
