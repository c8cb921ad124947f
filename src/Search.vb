''' <summary>
''' Searches the claims of the loaded remittance r, either by a typed value or by a fixed adjustment
''' category, and shows the matches in the glvwSearch list view. Each typed search trims its input
''' and swaps in new gcolSearchResults and gcolSearchResultClaims collections. It then walks every
''' claim and line, and for each match fills a SearchResult through GetHeaderLevelFields and then
''' GetLineLevelFields, records the claim index once and sets gstrSearchCriteria to a description.
''' It ends by calling SearchResult, which either reports that nothing was found or picks one of
''' three list builders by the criteria text. The category searches leave the walking to Report
''' builders and only check gcolSearchResults afterwards. Indexes into r.Claim, ClaimLine and the
''' reason collections all start at 1.
''' </summary>
Module Search


    ''' <summary>
    ''' Labels for the search type, indexed directly by the SearchOptions value. Slot 0 is blank, so
    ''' ExactMatch, BeginsWith and Contains must convert to 1, 2 and 3 for the description text to
    ''' line up. The date and CARC searches only match exactly and use searchTypes(1).
    ''' </summary>
    Private searchTypes() As String = {"", "Exact Match", "Begins With", "Contains"}
    ''' <summary>
    ''' Scratch value shared by the three list builders: each amount string is converted to Decimal
    ''' here just before it is formatted to two decimals. It carries no meaning from one row or call
    ''' to the next.
    ''' </summary>
    Private tempValue As Decimal

    ''' <summary>
    ''' Claim-level search on the claim control number: any claim that matches adds every one of its
    ''' lines as a separate row. Unlike the other text searches, neither the stored number nor the
    ''' term is upper-cased before comparing.
    ''' </summary>
    Public Sub SearchICN(ByVal ICN As String, ByVal SearchMethod As SearchOptions)

        Dim blnFound As Boolean
        Dim blnAnyFound As Boolean
        Dim strCurrentField As String
        Dim lngClaim As Long
        Dim intLine As Integer
        Dim lngCount As Long = 1
        Dim clm As Claim
        Dim ln As Ln
        Dim srchResult As SearchResult
        ' Trimming before Len means the BeginsWith prefix length counts only the entered
        ' characters: "  1234 " becomes "1234" with lenICN 4.
        ICN = Trim(ICN)
        Dim lenICN As Integer = Len(ICN)
        ' Results from the previous search are dropped by assigning new collections. The list
        ' builders read these same globals, so they must be reset before the claim loop refills
        ' them.
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection


        ' lngCount is 1, so every claim in r.Claim is visited from the first.
        For lngClaim = lngCount To r.Claim.Count
            clm = CType(r.Claim.Item(lngClaim), Claim)
            'Find field for entered criteria
            strCurrentField = clm.ClaimControlNumber

            blnFound = False
            'Perform comparisons

            If strCurrentField = ICN And SearchMethod = SearchOptions.ExactMatch Then
                blnFound = True
            End If

            ' Left returns the first lenICN characters, so equality means the stored number begins
            ' with the term: stored 52301 and term 523 compare 523 with 523. An empty term makes
            ' Left(...,0) return an empty string equal to the term, so every claim matches.
            If Left(strCurrentField, lenICN) = ICN And SearchMethod = SearchOptions.BeginsWith Then
                blnFound = True
            End If

            ' InStr returns the 1-based position of the term, or 0 when it is absent, so any
            ' positive result means the stored number contains it.
            If InStr(strCurrentField, ICN) > 0 And SearchMethod = SearchOptions.Contains Then
                blnFound = True
            End If

            ' A matching claim contributes all its lines. A matching claim with no lines still
            ' records its index and sets blnAnyFound but adds no rows.
            If blnFound Then

                ' The claim index is added with its own text as the key. A second Add with the
                ' same key raises an error that the empty Catch swallows, so each claim index
                ' appears in gcolSearchResultClaims at most once.
                Try
                    'Record claim index in collection of selected claim indexes in the remit 
                    gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                Catch ex As Exception
                End Try

                'Set up search criteria description 
                gstrSearchCriteria = "Search Field  = ICN" & _
                                     "    Search Value   = " & ICN & _
                                     "    Search type =  " & _
                                     searchTypes(SearchMethod)

                'Add search result 
                For intLine = 1 To clm.ClaimLine.Count
                    ' A new SearchResult per line. Header fields go in before line fields because
                    ' both calls write SubmittedAmt, AllowedAmount, DeductibleAmount, COINSAmount
                    ' and PaidAmount, and the later call wins.
                    srchResult = New SearchResult
                    Call GetHeaderLevelFields(clm, srchResult)
                    ln = CType(clm.ClaimLine.Item(intLine), Ln)
                    Call GetLineLevelFields(ln, srchResult)
                    ' ClaimIndex and LineNumber point back into r.Claim and into that claim's
                    ' ClaimLine. ClaimIndex later becomes the list item's Tag.
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = intLine
                    ' The rendering provider shown comes from DetermineID, which is given both the
                    ' claim and the line.
                    srchResult.RenderingProvID = DetermineID(clm, ln)

                    gcolSearchResults.Add(srchResult)
                    ' Clearing the local variable only drops this reference; the collection still
                    ' holds the result object.
                    srchResult = Nothing
                Next
                'end of lines loop 
                blnAnyFound = True
            End If

        Next lngClaim
        'end of claims loop 


        Call SearchResult(blnAnyFound, ICN)

    End Sub
    ''' <summary>
    ''' Claim-level search on the patient MID, with the same flow as SearchICN: a match adds one row
    ''' for each line of the claim. The stored MID is upper-cased before comparing but the trimmed
    ''' term is not, so a term only matches if it is already in upper case.
    ''' </summary>
    Public Sub SearchMID(ByVal MID As String, ByVal SearchMethod As SearchOptions)

        Dim blnFound As Boolean
        Dim blnAnyFound As Boolean
        Dim strCurrentField As String
        Dim lngClaim As Long
        Dim intLine As Integer
        Dim lngCount As Long = 1
        Dim clm As Claim
        Dim ln As Ln
        Dim srchResult As SearchResult
        MID = Trim(MID)
        Dim lenMID As Integer = Len(MID)
        ' Same reset as the other typed searches, so an unmatched search leaves both collections
        ' empty rather than showing old rows.
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection


        ' Every claim from index 1 to r.Claim.Count is examined.
        For lngClaim = lngCount To r.Claim.Count
            clm = CType(r.Claim.Item(lngClaim), Claim)
            'Find field for entered criteria
            strCurrentField = clm.PatientMID

            blnFound = False
            'Perform comparisons

            Select Case SearchMethod
                ' A SearchMethod value outside these three cases matches nothing, because blnFound
                ' stays False.
                Case SearchOptions.ExactMatch
                    ' Exact match against the upper-cased stored MID: stored ab123 becomes AB123
                    ' and equals term AB123.
                    If clm.PatientMID.ToUpper = MID Then
                        blnFound = True
                    End If
                Case SearchOptions.BeginsWith
                    ' Prefix test: stored ab123 upper-cases to AB123, whose first three characters
                    ' equal term AB1.
                    If Left(clm.PatientMID.ToUpper, lenMID) = MID Then
                        blnFound = True
                    End If
                Case SearchOptions.Contains
                    ' Substring test on the upper-cased MID; any position above 0 counts as found.
                    If InStr(clm.PatientMID.ToUpper, MID) > 0 Then
                        blnFound = True
                    End If
            End Select


            ' Inside this branch the claim index is recorded and gstrSearchCriteria is rebuilt
            ' with the same text on each match. After the loop the description is therefore
            ' current only if some claim matched; otherwise it keeps the text of the previous
            ' search.
            If blnFound Then

                Try
                    'Record claim index in collection of selected claim indexes in the remit 
                    gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                Catch ex As Exception
                End Try

                'Set up search criteria description 
                gstrSearchCriteria = "Search Field  = MID" & _
                                     "    Search Value   = " & MID & _
                                     "    Search type =  " & _
                                     searchTypes(SearchMethod)

                'Add search result 
                For intLine = 1 To clm.ClaimLine.Count
                    ' One result per line of the matching claim, filled header first and line
                    ' second, as in SearchICN.
                    srchResult = New SearchResult
                    Call GetHeaderLevelFields(clm, srchResult)
                    ln = CType(clm.ClaimLine.Item(intLine), Ln)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = intLine
                    srchResult.RenderingProvID = DetermineID(clm, ln)


                    ' Results are added in claim order and then line order, and the list builders
                    ' show them in that order.
                    gcolSearchResults.Add(srchResult)
                    srchResult = Nothing
                Next
                'end of lines loop 
                blnAnyFound = True
            End If

        Next lngClaim
        'end of claims loop 


        Call SearchResult(blnAnyFound, MID)


    End Sub
    ''' <summary>
    ''' Claim-level search on the patient control number, labelled Bene Account Number in the
    ''' description. ExactMatch and BeginsWith upper-case the stored value before comparing, while
    ''' Contains compares it as stored. The result is shown to the user through SearchResult, like
    ''' the other searches.
    ''' </summary>
    Public Function SearchPatientControlNum(ByVal PCN As String, ByVal SearchMethod As SearchOptions) As Boolean
        Dim blnFound As Boolean
        Dim blnAnyFound As Boolean
        Dim strCurrentField As String
        Dim lngClaim As Long
        Dim intLine As Integer
        Dim lngCount As Long = 1
        Dim clm As Claim
        Dim ln As Ln
        Dim srchResult As SearchResult
        PCN = Trim(PCN)
        Dim lenPCN As Integer = Len(PCN)
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection


        ' The loop covers every claim in the remit.
        For lngClaim = lngCount To r.Claim.Count
            clm = CType(r.Claim.Item(lngClaim), Claim)
            'Find field for entered criteria
            strCurrentField = clm.PatientControlNumber

            blnFound = False
            'Perform comparisons

            Select Case SearchMethod
                Case SearchOptions.ExactMatch
                    ' Exact comparison with the upper-cased stored control number.
                    If clm.PatientControlNumber.ToUpper = PCN Then
                        blnFound = True
                    End If
                Case SearchOptions.BeginsWith
                    ' Prefix comparison using the trimmed term's length, lenPCN.
                    If Left(clm.PatientControlNumber.ToUpper, lenPCN) = PCN Then
                        blnFound = True
                    End If
                Case SearchOptions.Contains
                    ' Substring test on the control number as stored, without upper-casing.
                    If InStr(clm.PatientControlNumber, PCN) > 0 Then
                        blnFound = True
                    End If
            End Select


            ' As in the other claim-level searches, a match records the claim once and adds a row
            ' for every line.
            If blnFound Then

                Try
                    'Record claim index in collection of selected claim indexes in the remit 
                    gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                Catch ex As Exception
                End Try

                'Set up search criteria description 
                gstrSearchCriteria = "Search Field  = Bene Account Number" & _
                                     "    Search Value   = " & PCN & _
                                     "    Search type =  " & _
                                     searchTypes(SearchMethod)

                'Add search result 
                For intLine = 1 To clm.ClaimLine.Count
                    ' A new result object per line, so rows from the same claim do not share
                    ' state.
                    srchResult = New SearchResult
                    Call GetHeaderLevelFields(clm, srchResult)
                    ln = CType(clm.ClaimLine.Item(intLine), Ln)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = intLine
                    srchResult.RenderingProvID = DetermineID(clm, ln)


                    gcolSearchResults.Add(srchResult)
                    srchResult = Nothing
                Next
                'end of lines loop 
                blnAnyFound = True
            End If

        Next lngClaim
        'end of claims loop 


        Call SearchResult(blnAnyFound, PCN)

    End Function
    ''' <summary>
    ''' Finds lines whose service dates cover one full date entered as MM/DD/YY, MMDDYY or MMDDYYYY.
    ''' The entry is checked step by step, and any failure shows the MonthDayYear help text and
    ''' exits without searching. Otherwise the date is reduced to a yyddd number and compared with
    ''' each line's from and to dates as converted by JulianDate.
    ''' </summary>
    Public Sub SearchServiceDate(ByVal SD As String)

        Dim blnFound, blnFoundInClaim As Boolean
        Dim UserDate As Date
        Dim Julian As String
        Dim JDate As Integer
        Dim JFromDate, JToDate As Integer
        Dim lngClaim, lngLine As Long
        Dim clm As Claim
        Dim ln As Ln
        Dim srchResult As SearchResult

        ' The collections are emptied before validation, so a rejected entry still leaves no
        ' results in them.
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection

        SD = Trim(SD)
        ' Length is taken before slashes are stripped. "02/10/24" (8 characters), "021024" (6) and
        ' "02102024" (8) therefore pass the length test below, while "02/10/2024" (10) does not.
        Dim lenSD As Integer = Len(SD)

        ' Both slash kinds are removed so the checks that follow see bare digits: "02/10/24"
        ' becomes "021024".
        SD = Replace(SD, "/", "")
        SD = Replace(SD, "\", "")
        Dim intPos As Integer

        'Check for valid entry and determine entry format  
        Dim strMonth As String = CStr(Val(Left(SD, 2)))
        ' Val reads leading digits and ignores anything after them, so these lines never throw:
        ' "021024" gives month "2" and day "10". The two values are used only for the zero test
        ' below.
        Dim strDay As String = CStr(Val(Mid(SD, 3, 2)))
        Dim strSDate As String
        ' Characters other than digits left after the slashes are removed make the entry invalid.
        If Not IsNumeric(SD) Then
            Call DisplayErrorMsg(DateSearchFormats.MonthDayYear)
            Exit Sub
        End If

        ' Rejects a zero month or zero day; for example "001024" gives month 0. Other range
        ' errors, such as month 13, are left to IsDate below.
        If CDbl(strMonth) = 0 Or CDbl(strDay) = 0 Then
            Call DisplayErrorMsg(DateSearchFormats.MonthDayYear)
            Exit Sub
        End If

        ' Only six- or eight-character entries, measured before the slashes were removed, are
        ' accepted.
        If lenSD <> 6 And lenSD <> 8 Then
            Call DisplayErrorMsg(DateSearchFormats.MonthDayYear)
            Exit Sub
        End If

        intPos = InStr(1, SD, "/")
        If intPos <> 0 And intPos <> 2 Then
            Call DisplayErrorMsg(DateSearchFormats.MonthDayYear)
            Exit Sub

        End If

        ' Rebuilds MM/DD/YY from the digits. "021024" becomes "02/10/24", and for "02102024" Right
        ' takes only the last two digits, which gives the same "02/10/24".
        If intPos = 0 Then

            strSDate = Left(SD, 2) & "/" & Mid(SD, 3, 2) & "/" & Right(SD, 2)
            SD = strSDate
        End If

        ' IsDate and CDate read the rebuilt text in the current culture's date order, so
        ' "02/10/24" means 10 February only where the month comes first.
        If Not IsDate(SD) Then
            Call DisplayErrorMsg(DateSearchFormats.MonthDayYear)
            Exit Sub
        End If


        'convert UserDate to Julian Date 
        UserDate = CDate(SD)
        Dim strYear As String
        ' This builds a yyddd number. For 10 Feb 2024, day of year is 41, strYear is "24", Julian
        ' pads to "041", and JDate becomes 24041.
        strYear = Format(UserDate, "yy")
        Julian = Format(DatePart(DateInterval.DayOfYear, UserDate), "")
        Julian = Julian.PadLeft(3, "0"c)

        Julian = strYear & Julian
        'convert to Julian Date  

        JDate = CInt(Julian)

        'Process claims 
        gstrSearchCriteria = "Search Field  = Service Date (MM/DD/YY)" & _
                             "   Search Value   = " & SD & _
                             "    Search type =  " & _
                             searchTypes(1)

        ' For each claim 
        For lngClaim = 1 To r.Claim.Count
            ' Reset for each claim, so only claims with at least one matching line are recorded.
            ' blnFound is never reset and tells SearchResult whether anything matched in the whole
            ' remit.
            blnFoundInClaim = False
            clm = CType(r.Claim.Item(lngClaim), Claim)

            'Process claim lines 
            For lngLine = 1 To clm.ClaimLine.Count
                ln = CType(clm.ClaimLine.Item(lngLine), Ln)
                ' Both line dates go through JulianDate so they can be compared with JDate as
                ' integers.
                JFromDate = JulianDate(ln.FromDate)
                JToDate = JulianDate(ln.ToDate)


                ' A line matches when either end date equals the entered date. The ElseIf catches
                ' dates strictly between them: from 24035 to 24045 with JDate 24041 fails the
                ' equality test and passes the range test. Both branches build the same result.
                If JFromDate = JDate Or JToDate = JDate Then
                    srchResult = New SearchResult
                    ' Header fields first, so the line's amounts replace the claim totals.
                    Call GetHeaderLevelFields(clm, srchResult)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = lngLine
                    blnFound = True
                    blnFoundInClaim = True
                    srchResult.RenderingProvID = DetermineID(clm, ln)
                    gcolSearchResults.Add(srchResult)
                    srchResult = Nothing

                ElseIf JDate >= JFromDate And JDate <= JToDate Then
                    ' Same result construction as the equality branch; only the condition that
                    ' reached it differs.
                    srchResult = New SearchResult
                    Call GetHeaderLevelFields(clm, srchResult)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = lngLine
                    blnFound = True
                    srchResult.RenderingProvID = DetermineID(clm, ln)
                    gcolSearchResults.Add(srchResult)
                    blnFoundInClaim = True
                    srchResult = Nothing
                End If
            Next lngLine

            ' The claim index is recorded after all its lines are checked, once per claim; the Try
            ' guard also absorbs any repeated key.
            If blnFoundInClaim Then

                Try
                    'Record claim index in collection of selected claim indexes in the remit 
                    gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                Catch ex As Exception
                End Try
            End If
            'end of lines loop 
        Next lngClaim
        'end of claims loop 


        Call SearchResult(blnFound, CStr(UserDate))

    End Sub
    ''' <summary>
    ''' Finds lines whose service dates match a partial date, chosen by SearchFmt: month and day,
    ''' month and year, day and year, or a single month, day or year. The entry is stripped of
    ''' slashes, checked against the chosen format and turned into FormattedDate. Each line date is
    ''' then cut into the same shape and compared as text. Invalid input shows help text from
    ''' DisplayErrorMsg and exits before any claim is read.
    ''' </summary>
    Public Sub SearchPartialServiceDate(ByVal SD As String, ByVal SearchFmt As DateSearchFormats)

        Dim intMonth, intDay, lenSD As Integer
        Dim blnFound, blnFoundInClaim As Boolean
        Dim UserDate As String = String.Empty
        Dim DateFromField As String = String.Empty
        Dim DateToField As String = String.Empty
        Dim FormattedDate As String = String.Empty
        Dim lngClaim, lngLine As Long
        Dim intFileYear As Integer
        Dim clm As Claim
        Dim ln As Ln
        Dim srchResult As SearchResult

        ' The results are reset before validation, so a rejected entry leaves the collections
        ' empty.
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection

        SD = Trim(SD)
        SD = Replace(SD, "/", "")
        SD = Replace(SD, "\", "")
        ' Length is taken after the slashes are removed, so "02/10" and "0210" both count as 4.
        lenSD = Len(SD)            'get length of entry 

        'Check if valid number entered 
        If Not IsNumeric(SD) Then
            Call DisplayErrorMsg(SearchFmt)
            Exit Sub
        End If

        'Validate the entry for the search format selected 
        Select Case SearchFmt

            ' MM/DD must be four digits, with the month from 1 to 12 and the day within that
            ' month's maximum. February allows 29 because no year is given.
            Case DateSearchFormats.MonthDay

                If lenSD = 4 Then
                    ' SD gets a slash only so its two halves can be read. FormattedDate then joins
                    ' the digits again: "0210" becomes "02/10" and then "0210".
                    UserDate = Left(SD, 2) & "/" & Right(SD, 2)
                    SD = UserDate
                    intMonth = CInt(Left(SD, 2))
                    intDay = CInt(Right(SD, 2))
                    FormattedDate = Left(SD, 2) & Right(SD, 2)
                    ' Print search criteria description
                    gstrSearchCriteria = "Search Field  = Service Date (MM/DD)" & _
                                         "     Search Value   = " & FormattedDate

                    ' gstrSearchCriteria has already been set at this point, so a month or day
                    ' rejected here leaves the new description in place.
                    If intMonth < 1 Or intMonth > 12 Then
                        Call DisplayErrorMsg(DateSearchFormats.Month)
                        Exit Sub
                    End If
                    If intDay < 1 Then
                        Call DisplayErrorMsg(DateSearchFormats.InvalidDay)
                        Exit Sub
                    Else
                        ' Day limits by month: 31 for the long months, 30 for April, June,
                        ' September and November, and 29 for February.
                        Select Case intMonth
                            Case 1, 3, 5, 7, 8, 10, 12
                                If intDay > 31 Then
                                    Call DisplayErrorMsg(DateSearchFormats.InvalidDay)
                                    Exit Sub
                                End If
                            Case 2
                                If intDay > 29 Then
                                    Call DisplayErrorMsg(DateSearchFormats.InvalidDay)
                                    Exit Sub
                                End If
                            Case 4, 6, 9, 11
                                If intDay > 30 Then
                                    Call DisplayErrorMsg(DateSearchFormats.InvalidDay)
                                    Exit Sub
                                End If
                        End Select
                    End If
                Else
                    'length not 4, show error and exit 
                    Call DisplayErrorMsg(SearchFmt)
                    Exit Sub
                End If

            ' MM/YY keeps the month before the year, as "0224" for February 2024, to match how the
            ' line dates are cut below. The year is not checked beyond being two digits.
            Case DateSearchFormats.MonthYear

                If lenSD = 4 Then
                    UserDate = Left(SD, 2) & "/" & Right(SD, 2)

                    SD = UserDate
                    intMonth = CInt(Left(SD, 2))
                    intFileYear = CInt(Right(SD, 2))
                    ' InvalidMonth returns True for values outside 1 to 12, so Not InvalidMonth
                    ' lets the entry through.
                    If Not InvalidMonth(intMonth) Then
                        FormattedDate = Left(SD, 2) & Right(SD, 2)
                        'print search criteria description 
                        gstrSearchCriteria = "Search Field  = Service Date (MM/YY)" & _
                                             "     Search Value   = " & FormattedDate
                    Else
                        'call error routine display incorrect input msg 
                        Call DisplayErrorMsg(DateSearchFormats.MonthYear)
                        Exit Sub
                    End If
                Else
                    'call error routine display incorrect input msg 
                    Call DisplayErrorMsg(SearchFmt)
                    Exit Sub
                End If

            ' DD/YY keeps the day before the year, as "1024" for the 10th in 2024. The day is
            ' checked only against 1 to 31, whatever the month.
            Case DateSearchFormats.DayYear

                If lenSD = 4 Then        'ddyy, day and year 
                    UserDate = Left(SD, 2) & "/" & Right(SD, 2)

                    SD = UserDate
                    intDay = CInt(Left(SD, 2))
                    intFileYear = CInt(Right(SD, 2))
                    If Not InvalidDay(intDay) Then
                        FormattedDate = Left(SD, 2) & Right(SD, 2)
                        'print search criteria description 
                        gstrSearchCriteria = "Search Field  = Service Date (DD/YY)" & _
                                             "     Search Value   = " & FormattedDate
                    Else
                        'call error routine display incorrect input msg 
                        Call DisplayErrorMsg(DateSearchFormats.DayYear)
                        Exit Sub
                    End If
                Else
                    'call error routine display incorrect input msg 
                    Call DisplayErrorMsg(SearchFmt)
                    Exit Sub
                End If

            ' A single month must be exactly two digits, so "2" is rejected and "02" is accepted.
            Case DateSearchFormats.Month

                If lenSD = 2 Then
                    UserDate = SD
                    intMonth = CInt(SD)
                    If Not InvalidMonth(intMonth) Then
                        FormattedDate = SD

                        ' print search criteria description 
                        gstrSearchCriteria = "Search Field  = Service Date (MM)" & _
                                             "     Search Value   = " & FormattedDate
                    Else
                        'call error routine and display incorrect input msg 
                        Call DisplayErrorMsg(DateSearchFormats.Month)
                        Exit Sub
                    End If
                Else
                    'call error routine and display incorrect input msg 
                    Call DisplayErrorMsg(SearchFmt)
                    Exit Sub
                End If

            ' A single day must be two digits from 01 to 31.
            Case DateSearchFormats.Day

                If lenSD = 2 Then
                    UserDate = SD
                    intDay = CInt(SD)
                    If Not InvalidDay(intDay) Then
                        FormattedDate = SD
                        'print search criteria description 
                        gstrSearchCriteria = "Search Field  = Service Date (DD)" & _
                                             "     Search Value   = " & FormattedDate

                    Else
                        'call error routine and display incorrect input msg 
                        Call DisplayErrorMsg(DateSearchFormats.Day)
                        Exit Sub
                    End If
                Else
                    Call DisplayErrorMsg(SearchFmt)
                    Exit Sub
                End If

            ' A year needs only two digits; there is no further range check.
            Case DateSearchFormats.Year
                If lenSD = 2 Then

                    UserDate = SD
                    intFileYear = CInt(SD)
                    FormattedDate = SD
                    'print search criteria description 
                    gstrSearchCriteria = "Search Field  =  Service Date (YY)" & _
                                         "    Search Value   = " & FormattedDate
                Else
                    Call DisplayErrorMsg(SearchFmt)
                    Exit Sub
                End If
        End Select

        'process claims 
        For lngClaim = 1 To r.Claim.Count
            blnFoundInClaim = False
            clm = CType(r.Claim.Item(lngClaim), Claim)
            'process claim lines 
            For lngLine = 1 To clm.ClaimLine.Count
                ln = CType(clm.ClaimLine.Item(lngLine), Ln)
                'get service date from line item 
                Select Case SearchFmt
                    ' Cuts the line's date strings to the same shape as FormattedDate. The
                    ' positions read them as eight-character year-month-day text: for 20240210,
                    ' Right 4 is 0210, Mid 5,2 is 02, Mid 3,2 is 24 and Right 2 is 10.
                    Case DateSearchFormats.MonthDay
                        DateFromField = Right(ln.FromDate, 4)
                        DateToField = Right(ln.ToDate, 4)
                    ' Month then year, as 0224, to line up with an MM/YY entry.
                    Case DateSearchFormats.MonthYear
                        DateFromField = Mid(ln.FromDate, 5, 2) & Mid(ln.FromDate, 3, 2)
                        DateToField = Mid(ln.ToDate, 5, 2) & Mid(ln.ToDate, 3, 2)
                    ' Day then year, as 1024, to line up with a DD/YY entry.
                    Case DateSearchFormats.DayYear
                        DateFromField = Right(ln.FromDate, 2) & Mid(ln.FromDate, 3, 2)
                        DateToField = Right(ln.ToDate, 2) & Mid(ln.ToDate, 3, 2)
                    Case DateSearchFormats.Month
                        DateFromField = Mid(ln.FromDate, 5, 2)
                        DateToField = Mid(ln.ToDate, 5, 2)
                    Case DateSearchFormats.Day
                        DateFromField = Right(ln.FromDate, 2)
                        DateToField = Right(ln.ToDate, 2)
                    Case DateSearchFormats.Year
                        DateFromField = Mid(ln.FromDate, 3, 2)
                        DateToField = Mid(ln.ToDate, 3, 2)
                End Select

                ' Equality with either end date is tried first. The ElseIf then compares strings,
                ' so the range test follows character order: an MM/DD entry "0215" lies between
                ' "0210" and "0220".
                If DateFromField = FormattedDate Or DateToField = FormattedDate Then
                    srchResult = New SearchResult
                    Call GetHeaderLevelFields(clm, srchResult)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = lngLine
                    blnFound = True
                    blnFoundInClaim = True
                    srchResult.RenderingProvID = DetermineID(clm, ln)
                    gcolSearchResults.Add(srchResult)
                    srchResult = Nothing

                ElseIf FormattedDate >= DateFromField And FormattedDate <= DateToField Then
                    ' Same result construction as the equality branch above.
                    srchResult = New SearchResult
                    Call GetHeaderLevelFields(clm, srchResult)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = lngLine
                    blnFound = True
                    srchResult.RenderingProvID = DetermineID(clm, ln)
                    gcolSearchResults.Add(srchResult)
                    blnFoundInClaim = True
                    srchResult = Nothing
                End If
            Next lngLine

            ' The claim is recorded once after its lines are checked. UserDate, which keeps the
            ' slash as in "02/10", is what the not-found message shows.
            If blnFoundInClaim Then
                Try
                    'Record claim index in collection of selected claim indexes in the remit 
                    gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                Catch ex As Exception
                End Try
            End If
            'end of lines loop 
        Next lngClaim
        'end of claims loop 


        Call SearchResult(blnFound, UserDate)

    End Sub


    ''' <summary>
    ''' Shows a help message for the given DateSearchFormats value in a message box titled Invalid
    ''' date entered. The parameter is an Integer, so callers pass the enum value directly. Any
    ''' value without a case gets the generic text asking the user to select a format.
    ''' </summary>
    Private Sub DisplayErrorMsg(ByVal m As Integer)

        Dim strmsg As String
        Select Case m
            ' Each format case explains the expected digits and valid ranges; callers choose the
            ' case matching the check that failed.
            Case DateSearchFormats.MonthDay
                strmsg = " Enter date in the following format: " & vbCrLf & vbCrLf & _
                vbTab & " MM/DD  or  MMDD " & vbCrLf & vbCrLf & _
                " Where MM = month number, DD = day of month" & vbCrLf & vbCrLf & _
                " Valid values -  MM: (01-12)  DD: (01-31)" & vbCrLf
            Case DateSearchFormats.MonthYear
                strmsg = " Enter date in the following format: " & vbCrLf & vbCrLf & _
              vbTab & " MM/YY  or  MMYY " & vbCrLf & vbCrLf & _
              " Where MM = month number, YY = 2 digit year" & vbCrLf & vbCrLf & _
              " Valid values - MM: (01-12)  YY: (00-99)" & vbCrLf
            Case DateSearchFormats.DayYear
                strmsg = " Enter date in the following format: " & vbCrLf & vbCrLf & _
                vbTab & " DD/YY  or  DDYY " & vbCrLf & vbCrLf & _
                " Where DD = day of month, YY = 2 digit year" & vbCrLf & vbCrLf & _
                " Valid values - DD: (01-31)  YY: (00-99)" & vbCrLf
            Case DateSearchFormats.Month
                strmsg = " Enter month in the following format: " & vbCrLf & vbCrLf & _
                       vbTab & " MM " & vbCrLf & vbCrLf & _
                       " Where MM =  month number" & vbCrLf & vbCrLf & _
                       " Valid values - MM: (01-12)" & vbCrLf
            Case DateSearchFormats.Day
                strmsg = " Enter day in the following format: " & vbCrLf & vbCrLf & _
                       vbTab & " DD " & vbCrLf & vbCrLf & _
                       " Where DD =  day of month " & vbCrLf & vbCrLf & _
                       " Valid values - DD: (01-31)" & vbCrLf
            Case DateSearchFormats.Year
                strmsg = " Enter year in the following format: " & vbCrLf & vbCrLf & _
                       vbTab & " YY " & vbCrLf & vbCrLf & _
                       " Where YY = 2 digit year  (ex: 05  = 2005)" & vbCrLf & vbCrLf & _
                       " Valid values - YY: (00-99)" & vbCrLf
            Case DateSearchFormats.MonthDayYear
                strmsg = " Enter date in the following format: " & vbCrLf & vbCrLf & _
                vbTab & " MM/DD/YY  or  MMDDYY " & vbCrLf & vbCrLf & _
                " Where MM = month number, DD = day of month, YY = year" & vbCrLf & vbCrLf & _
                " Valid values -  MM: (01-12)  DD: (01-31)  YY: (00-99)" & vbCrLf
            ' Used when a month and day pass their own ranges separately but the day is too large
            ' for that month, such as 0431.
            Case DateSearchFormats.InvalidDay
                strmsg = " The day value entered is not within range of " & _
                             "the number of days" & vbCrLf & _
                             " for the entered month."
            Case DateSearchFormats.InvalidMonth
                strmsg = " The month value entered is invalid." & vbCrLf & _
                             " Valid values - (01-12)" & vbCrLf
            Case Else
                strmsg = "Unable to determine search format. Select a date format to search."
        End Select

        ' MsgBox with no style argument shows an OK button only; the search has already exited by
        ' the time the message appears.
        MsgBox(strmsg, , "Invalid date entered")

    End Sub
    ''' <summary>
    ''' True when d is outside 1 to 31. It ignores the month, so 31 passes for any month.
    ''' </summary>
    Private Function InvalidDay(ByVal d As Integer) As Boolean
        If d < 1 Or d > 31 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' True when m is outside 1 to 12.
    ''' </summary>
    Private Function InvalidMonth(ByVal m As Integer) As Boolean
        If m < 1 Or m > 12 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Line-level search on each line's procedure code. Only the matching lines become rows, so one
    ''' claim can contribute several rows or none. ExactMatch and BeginsWith upper-case the stored
    ''' code; Contains compares it as stored.
    ''' </summary>
    Public Sub SearchProcedureCode(ByVal ProcedureCode As String, ByVal SearchMethod As SearchOptions)

        Dim blnFound As Boolean
        Dim blnAnyFound As Boolean
        Dim lngClaim, lngLine As Long
        Dim intLen As Integer
        Dim lngCount As Long = 1
        Dim clm As Claim
        Dim ln As Ln
        Dim srchResult As SearchResult

        ProcedureCode = Trim(ProcedureCode)
        intLen = Len(ProcedureCode)
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection


        For lngClaim = lngCount To r.Claim.Count
            clm = CType(r.Claim.Item(lngClaim), Claim)

            ' lngCount also starts the line loop, so lines are read from index 1.
            For lngLine = lngCount To clm.ClaimLine.Count

                ln = CType(clm.ClaimLine.Item(lngLine), Ln)
                'Find field for entered criteria and perform comparisons 

                blnFound = False

                Select Case SearchMethod
                    Case SearchOptions.ExactMatch
                        ' Exact comparison against the upper-cased procedure code of this line.
                        If ln.ProcedureCode.ToUpper = ProcedureCode Then
                            blnFound = True
                        End If
                    Case SearchOptions.BeginsWith
                        ' Prefix test using the trimmed term's length intLen.
                        If Left(ln.ProcedureCode.ToUpper, intLen) = ProcedureCode Then
                            blnFound = True
                        End If
                    Case SearchOptions.Contains
                        ' InStr's position is used directly as the condition: any non-zero
                        ' position converts to True.
                        If InStr(ln.ProcedureCode, ProcedureCode) Then
                            blnFound = True
                        End If
                End Select

                ' Several lines of one claim can match, so the Try around the keyed Add is what
                ' keeps the claim index to a single entry.
                If blnFound Then
                    ' print search criteria description 
                    Try
                        'Record claim index in collection of selected claim indexes in the remit 
                        gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                    Catch ex As Exception
                    End Try
                    gstrSearchCriteria = "Search Field  = Procedure Code" & _
                                         "    Search Value   = " & ProcedureCode & _
                                         "    Search type =  " & _
                                         searchTypes(SearchMethod)

                    ' Each row carries the matched line's own fields and line number, not the
                    ' whole claim.
                    srchResult = New SearchResult
                    ' add header fields 
                    Call GetHeaderLevelFields(clm, srchResult)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.RenderingProvID = DetermineID(clm, ln)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = lngLine
                    blnAnyFound = True
                    gcolSearchResults.Add(srchResult)
                    srchResult = Nothing

                End If
            Next lngLine
        Next lngClaim
        ' end of lines loop 
        ' end of claims loop 


        Call SearchResult(blnAnyFound, ProcedureCode)

    End Sub

    ''' <summary>
    ''' Line-level search on each line's NDC, with the same flow as SearchProcedureCode: each
    ''' matching line adds one row.
    ''' </summary>
    Public Sub SearchNDC(ByVal NDC As String, ByVal SearchMethod As SearchOptions)

        Dim blnFound As Boolean
        Dim blnAnyFound As Boolean
        Dim lngClaim, lngLine As Long
        Dim intLen As Integer
        Dim lngCount As Long = 1
        Dim clm As Claim
        Dim ln As Ln
        Dim srchResult As SearchResult

        ' The NDC term is trimmed and its length kept for the BeginsWith prefix.
        NDC = Trim(NDC)
        intLen = Len(NDC)
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection

        'process claims 
        For lngClaim = lngCount To r.Claim.Count
            clm = CType(r.Claim.Item(lngClaim), Claim)

            ' process claim lines 
            For lngLine = lngCount To clm.ClaimLine.Count

                ln = CType(clm.ClaimLine.Item(lngLine), Ln)
                'Find field for entered criteria and perform comparisons 

                blnFound = False

                Select Case SearchMethod
                    Case SearchOptions.ExactMatch


                        'Do not include missing NDCs 
                        If ln.NDC.ToUpper = "" Then
                            ' Lines without an NDC are left out of exact matches even when the
                            ' term itself is empty. BeginsWith and Contains have no such guard.
                            blnFound = False
                        ElseIf ln.NDC.ToUpper = NDC Then
                            blnFound = True

                        End If

                    Case SearchOptions.BeginsWith
                        ' Prefix test on the upper-cased NDC: stored abc12 and term ABC match.
                        If Left(ln.NDC.ToUpper, intLen) = NDC Then
                            blnFound = True
                        End If
                    Case SearchOptions.Contains
                        ' Substring test on the NDC as stored; a non-zero InStr result is True.
                        If InStr(ln.NDC, NDC) Then
                            blnFound = True
                        End If
                End Select

                ' Records the claim once and adds a row for just this line.
                If blnFound Then
                    ' print search criteria description 
                    Try
                        'Record claim index in collection of selected claim indexes in the remit 
                        gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                    Catch ex As Exception
                    End Try
                    gstrSearchCriteria = "Search Field  = NDC           " & _
                                         "    Search Value   = " & NDC & _
                                         "    Search type =  " & _
                                         searchTypes(SearchMethod)
                    srchResult = New SearchResult
                    ' add header fields 
                    Call GetHeaderLevelFields(clm, srchResult)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.RenderingProvID = DetermineID(clm, ln)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = lngLine
                    blnAnyFound = True
                    gcolSearchResults.Add(srchResult)
                    srchResult = Nothing

                End If
            Next lngLine
        Next lngClaim
        ' end of lines loop 
        ' end of claims loop 


        Call SearchResult(blnAnyFound, NDC)


    End Sub


    ''' <summary>
    ''' Claim-level search on the patient's last name only; a match adds every line of the claim.
    ''' The row's name column shows "Last, First" as built in GetHeaderLevelFields. With BeginsWith,
    ''' term SMITH also matches SMITHERS.
    ''' </summary>
    Public Sub SearchName(ByVal PatientName As String, ByVal SearchMethod As SearchOptions)

        Dim blnFound As Boolean
        Dim blnAnyFound As Boolean
        Dim strCurrentField As String
        Dim lngClaim As Long
        Dim intLen, intLine As Integer
        Dim lngCount As Long = 1
        Dim clm As Claim
        Dim ln As Ln
        Dim srchResult As SearchResult

        ' Trimmed so that surrounding spaces typed by the user do not affect the match or the
        ' prefix length.
        PatientName = Trim(PatientName)
        intLen = Len(PatientName)
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection

        ' process claims 
        For lngClaim = lngCount To r.Claim.Count
            clm = CType(r.Claim.Item(lngClaim), Claim)
            'Find field for entered criteria  
            strCurrentField = clm.PatientLastName
            blnFound = False
            '  Perform comparisons 
            Select Case SearchMethod
                Case SearchOptions.ExactMatch
                    ' Exact match against the upper-cased last name.
                    If clm.PatientLastName.ToUpper = PatientName Then
                        blnFound = True
                    End If
                Case SearchOptions.BeginsWith
                    ' Prefix match of intLen characters of the upper-cased last name.
                    If Left(clm.PatientLastName.ToUpper, intLen) = PatientName Then
                        blnFound = True
                    End If
                Case SearchOptions.Contains
                    ' Substring match within the upper-cased last name.
                    If InStr(clm.PatientLastName.ToUpper, PatientName) > 0 Then
                        blnFound = True
                    End If
            End Select

            ' On a match, every line of the claim becomes a row, with the same Try guard keeping
            ' the claim index unique.
            If blnFound Then
                Try
                    'Record claim index in collection of selected claim indexes in the remit 
                    gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                Catch ex As Exception
                End Try

                ' Set up search criteria description 
                gstrSearchCriteria = "Search Field  = Bene Last Name" & _
                                     "    Search Value   = " & PatientName & _
                                     "    Search type =  " & _
                                     searchTypes(SearchMethod)

                'Add search result 
                For intLine = 1 To clm.ClaimLine.Count
                    ' Fresh result object per line, filled from the claim first and then the line.
                    srchResult = New SearchResult
                    'add header fields 
                    Call GetHeaderLevelFields(clm, srchResult)
                    ln = CType(clm.ClaimLine.Item(intLine), Ln)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.RenderingProvID = DetermineID(clm, ln)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = intLine
                    gcolSearchResults.Add(srchResult)
                    srchResult = Nothing
                Next
                ' end of lines loop 
                blnAnyFound = True
            End If

        Next lngClaim
        ' end of claims loop 


        Call SearchResult(blnAnyFound, PatientName)

    End Sub
    ''' <summary>
    ''' Line-level search on the rendering provider identifier that DetermineID returns for each
    ''' claim and line pair. Only the matching lines become rows. The identifier is upper-cased
    ''' before comparing; the term is only trimmed.
    ''' </summary>
    Public Sub SearchRenderingProvider(ByVal RendProvNum As String, ByVal SearchMethod As SearchOptions)

        'Find field for entered criteria 

        Dim blnFound As Boolean
        Dim blnAnyFound As Boolean
        Dim strCurrentField As String
        Dim lngClaim, lngLine As Long
        Dim intLen As Integer
        Dim lngCount As Long
        Dim clm As Claim
        Dim ln As Ln
        Dim srchResult As SearchResult

        ' The trimmed term and its length are used by all three comparison methods.
        RendProvNum = Trim(RendProvNum)
        intLen = Len(RendProvNum)
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection

        ' Both loops start from lngCount, which is set to 1 here.
        lngCount = 1

        ' process claims 
        For lngClaim = lngCount To r.Claim.Count
            clm = CType(r.Claim.Item(lngClaim), Claim)
            ' process claim lines 
            For lngLine = lngCount To clm.ClaimLine.Count

                ln = CType(clm.ClaimLine.Item(lngLine), Ln)

                ' blnFound is reset for every line because each line is judged on its own
                ' identifier.
                blnFound = False
                'Find field for entered criteria 
                strCurrentField = DetermineID(clm, ln)

                'Perform comparisons 

                Select Case SearchMethod
                    Case SearchOptions.ExactMatch
                        ' Exact comparison with the upper-cased identifier.
                        If strCurrentField.ToUpper = RendProvNum Then
                            blnFound = True
                        End If
                    Case SearchOptions.BeginsWith
                        ' Prefix comparison of the first intLen characters.
                        If Left(strCurrentField.ToUpper, intLen) = RendProvNum Then
                            blnFound = True
                        End If
                    Case SearchOptions.Contains
                        ' Substring comparison; any position above 0 counts.
                        If InStr(strCurrentField.ToUpper, RendProvNum) > 0 Then
                            blnFound = True
                        End If
                End Select

                If blnFound Then
                    Try
                        'Record claim index in collection of selected claim indexes in the remit 
                        gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                    Catch ex As Exception
                    End Try

                    ' Set up search criteria description 
                    gstrSearchCriteria = "Search Field  = Rendering Provider #" & _
                                         "    Search Value   = " & RendProvNum & _
                                         "    Search type =  " & _
                                         searchTypes(SearchMethod)

                    ' Each matching line becomes one row.
                    srchResult = New SearchResult
                    ' add header fields 
                    Call GetHeaderLevelFields(clm, srchResult)
                    Call GetLineLevelFields(ln, srchResult)
                    srchResult.ClaimIndex = lngClaim
                    srchResult.LineNumber = lngLine
                    blnAnyFound = True
                    ' Reuses the identifier that was compared instead of calling DetermineID a
                    ' second time.
                    srchResult.RenderingProvID = strCurrentField
                    gcolSearchResults.Add(srchResult)
                    srchResult = Nothing
                End If
            Next lngLine
        Next lngClaim
        ' end of lines loop 
        ' end of claims loop 


        Call SearchResult(blnAnyFound, RendProvNum)


    End Sub

#Region "Adjustment/Amount2 Reporting"
    ''' <summary>
    ''' Category search: Report.BuildDeniedLineReport(False) fills gcolSearchResults, and only its
    ''' count is read here. The " " criteria sends SearchResult to the line-level list. With no
    ''' results, the list is cleared and a category-specific message replaces SearchResult's generic
    ''' one.
    ''' </summary>
    Public Sub SearchDeniedLines()
        ' Find all lines in remit with Denial adjustments
        gstrSearchCriteria = "Denied Lines"
        ' The result collections are not reset here, so the count checked next reflects whatever
        ' the build call left in gcolSearchResults.
        Call Report.BuildDeniedLineReport(False)
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, " ")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit
            glvwSearch.Clear()
            MsgBox(" No claims with denied lines were found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If

    End Sub
    ''' <summary>
    ''' Adjusted lines, handled the same way: the Report build fills the results and the count
    ''' decides between showing the list and clearing it with a message.
    ''' </summary>
    Public Sub SearchAdjustedLines()
        ' Find all lines in remit with adjustments
        gstrSearchCriteria = "Adjusted Lines"
        Call Report.BuildAdjustedLineReport(False)  ' Build collection of claims with adjustments 
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, " ")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit
            glvwSearch.Clear()
            MsgBox(" No adjusted claim lines were found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If
    End Sub
    ''' <summary>
    ''' Coinsurance lines, shown in the line-level list through the " " criteria.
    ''' </summary>
    Public Sub SearchCoinsuranceLines()
        ' Find all lines in remit with coinsurance adjustments
        gstrSearchCriteria = "Lines with Coinsurance"
        Call Report.BuildCoInsuranceLineReport(False)
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, " ")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit
            glvwSearch.Clear()
            MsgBox(" No claim lines with coinsurance were found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If
    End Sub
    ''' <summary>
    ''' Lines with deductible or coinsurance, built by Report.BuildDeductCoinsLineReport.
    ''' </summary>
    Public Sub SearchDeductCoinsLines()
        ' Find all lines in remit with deductible/coinsurance
        gstrSearchCriteria = "Lines with Deductible/Co-Insurance"
        Call Report.BuildDeductCoinsLineReport(False)
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, " ")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit
            glvwSearch.Clear()
            MsgBox(" No claim lines with applied deductible or coinsurance were found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If
    End Sub
    ''' <summary>
    ''' Lines with a deductible, built by Report.BuildDeductibleLineReport.
    ''' </summary>
    Public Sub SearchDeductibleLines()
        ' Find all lines in remit with deductible adjustments
        gstrSearchCriteria = "Lines with Deductible"
        Call Report.BuildDeductibleLineReport(False)
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, " ")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit
            glvwSearch.Clear()
            MsgBox(" No claim lines with applied deductible were found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If
    End Sub
    ''' <summary>
    ''' COB claims. The text "COB Claims" passed to SearchResult must match its list exactly to get
    ''' the claim-level columns; any other text falls through to the line-level builder.
    ''' </summary>
    Public Sub SearchCOBClaims()
        gstrSearchCriteria = "COB Claims"
        ' gstrSearchCriteria is set before the build call, so the description is in place whether
        ' or not anything is found.
        Call Report.BuildCOBClaimsReport(False)
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, "COB Claims")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit
            glvwSearch.Clear()
            MsgBox(" No COB claims were found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If
    End Sub
    ''' <summary>
    ''' Non-COB claims, routed to the claim-level list by the exact text "Non COB Claims".
    ''' </summary>
    Public Sub SearchNonCOBClaims()
        ' Find all Non COB claims in remit
        gstrSearchCriteria = "Non COB Claims"
        Call Report.BuildNONCOBClaimsReport(False)
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, "Non COB Claims")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit
            glvwSearch.Clear()
            MsgBox(" No Non-COB claims were found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If
    End Sub
    ''' <summary>
    ''' Other adjustments, also shown in the claim-level list because "Other Adjustments" is one of
    ''' SearchResult's claim-level criteria.
    ''' </summary>
    Public Sub SearchOtherAdjustments()
        ' Find all claims in remit that have adjustments which are not identified  
        gstrSearchCriteria = "Other Adjustments"
        Call Report.BuildOtherAdjustmentsReport(False)
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, "Other Adjustments")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit
            glvwSearch.Clear()
            MsgBox("Other adjustments were not found within the selected remittance." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If
    End Sub
    ''' <summary>
    ''' MSP claims, shown at claim level through the "MSP Claims" criteria.
    ''' </summary>
    Public Sub SearchMSPClaims()
        ' Find all MSP claims in remit
        gstrSearchCriteria = "MSP Claims"
        Call Report.BuildMSPClaimsReport(False)  ' Build collection of claims with Msp adjustments
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, "MSP Claims")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit
            glvwSearch.Clear()
            MsgBox(" No MSP claims were found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If
    End Sub
    ''' <summary>
    ''' Non-MSP claims, shown at claim level through the "Non MSP Claims" criteria.
    ''' </summary>
    Public Sub SearchNonMSPClaims()
        ' Find all claims in remit without Msp Adjustments
        gstrSearchCriteria = "Non MSP Claims"
        Call Report.BuildNONMSPClaimsReport(False)  'Build collection of claims without Msp adjustments
        If gcolSearchResults.Count > 0 Then
            SearchResult(True, "Non MSP Claims")   ' there are claims to show so show them
        Else                          ' no claims found remind user and exit  
            glvwSearch.Clear()
            MsgBox(" No Non-MSP claims were found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")
        End If
    End Sub
    ''' <summary>
    ''' Finds every adjustment reason equal to the CARC term, both in the claim's own reason
    ''' collection and in each line's, and adds one row per occurrence, so one claim can give
    ''' several rows. Each row's CollectionIndex points into the group code, reason and amount
    ''' collections, which the field fillers read to show GRPCD, CARC and CARC Amt. It reports
    ''' through SearchResult with "CARC" to get BuildCARCResultList, or shows its own not-found
    ''' message.
    ''' </summary>
    Public Sub SearchCARC(ByVal CARC As String)
        ' Find all claims with CARC specified
        'Find field for entered criteria 
        CARC = Trim(CARC)
        ' Results are reset before the scan, as in the typed searches.
        gcolSearchResults = Nothing
        gcolSearchResultClaims = Nothing
        gcolSearchResults = New Collection
        gcolSearchResultClaims = New Collection

        Dim blnFoundInClaim, blnFound As Boolean
        Dim lngClaim As Long = 1
        Dim lngLine, intGroup As Long
        Dim Criteria As String
        Dim clm As Claim            '(to hold current Claim)
        Dim ln As Ln           '(to hold current Line)
        Dim SrchResult As SearchResult

        'Loop thru claims
        For lngClaim = 1 To r.Claim.Count
            clm = CType(r.Claim.Item(lngClaim), Claim)

            'Check for presence of CARC in header level CAS fields
            If clm.GroupReason.Count > 0 Then
                For intGroup = 1 To clm.GroupReason.Count
                    ' Each reason code is read as text and upper-cased; the term is trimmed but
                    ' not upper-cased.
                    Criteria = CStr(clm.GroupReason.Item(intGroup))

                    blnFound = False        ' set flag for this claim 
                    If Criteria.ToUpper = CARC Then
                        blnFound = True
                    End If
                    If blnFound Then
                        Try
                            ' Header and line matches in the same claim share this keyed Add, so
                            ' the claim index is still stored once.
                            gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                        Catch ex As Exception
                        End Try
                        gstrSearchCriteria = "Search Field  = CARC" & _
                                             "              Search Value   = " & CARC & _
                                             "    Search type =  " & _
                                             searchTypes(1)
                        ' Create SearchResult object 
                        SrchResult = New SearchResult
                        'Provide header level group return 
                        SrchResult.ClaimIndex = lngClaim
                        ' CollectionIndex is set before GetHeaderLevelFields so that the call
                        ' copies the group code, reason and amount at this index from the claim's
                        ' collections.
                        SrchResult.CollectionIndex = intGroup

                        ' Get rest of header level data for display 
                        Call GetHeaderLevelFields(clm, SrchResult)

                        ' A header match has no line, so the line fields are blanked: the date
                        ' column then shows " - " and the line column stays empty.
                        SrchResult.HCPCS = ""
                        SrchResult.FromDate = ""
                        SrchResult.ToDate = ""
                        SrchResult.RenderingProvID = ""
                        SrchResult.LineNumber = ""
                        ' blnFoundInClaim is set here but never cleared in this method, so after
                        ' the loops it is True when any claim or line matched.
                        blnFoundInClaim = True

                        'Add result to collection of search findings 
                        gcolSearchResults.Add(SrchResult)

                        ' Reset 
                        SrchResult = Nothing
                    End If
                Next
            End If
            'Check for presence of CARC at line level
            For lngLine = 1 To clm.ClaimLine.Count
                ' Line-level reasons are checked for every line, whether or not the claim header
                ' already matched.
                ln = CType(clm.ClaimLine.Item(lngLine), Ln)

                If ln.GroupReason.Count > 0 Then
                    For intGroup = 1 To ln.GroupReason.Count
                        Criteria = CStr(ln.GroupReason.Item(intGroup))

                        blnFound = False        ' set flag for this claim 
                        ' Exact, case-folded comparison of the stored reason with the trimmed
                        ' term.
                        If Criteria.ToUpper = CARC Then
                            blnFound = True
                        End If

                        If blnFound Then
                            Try
                                gcolSearchResultClaims.Add(lngClaim, CStr(lngClaim))
                            Catch ex As Exception
                            End Try
                            'Set up search criteria description 
                            gstrSearchCriteria = "Search Field  = CARC" & _
                                       "              Search Value   = " & CARC & _
                                       "    Search type =  " & _
                                             searchTypes(1)

                            'Create SearchResult object 
                            SrchResult = New SearchResult

                            ' Line matches keep the line number so the row can be traced back to
                            ' ClaimLine.
                            SrchResult.ClaimIndex = lngClaim
                            SrchResult.LineNumber = lngLine
                            'Get rest of header level data for display 
                            Call GetHeaderLevelFields(clm, SrchResult)
                            ' Must be set after GetHeaderLevelFields: with CollectionIndex still
                            ' unset there, the header call skips the claim's reason collections,
                            ' and the line call below reads the line's collections at intGroup.
                            ' Setting it earlier would index the claim's collections with a line's
                            ' position.
                            SrchResult.CollectionIndex = intGroup
                            'Get line level data for display 
                            Call GetLineLevelFields(ln, SrchResult)
                            ' The provider identifier uses both the claim and the matched line.
                            SrchResult.RenderingProvID = DetermineID(clm, ln)
                            blnFoundInClaim = True

                            gcolSearchResults.Add(SrchResult)
                            'Reset Objects to Nothing 
                            SrchResult = Nothing
                        End If
                    Next
                End If
            Next

        Next
        'Report results 
        If blnFoundInClaim Then
            ' "CARC" is the exact text SearchResult checks to choose the list with group code and
            ' reason columns.
            SearchResult(True, "CARC")   ' there are claims to show so show them
        Else
            ' The not-found case is handled here rather than by SearchResult, with the entered
            ' code in the message.
            glvwSearch.Clear()
            MsgBox("( " & CARC & " ) was not found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")

        End If
    End Sub
#End Region
#Region " Load Result Data "
    ''' <summary>
    ''' Routes the outcome of a search. When Found is True it rebuilds glvwSearch with one of three
    ''' builders, chosen by exact criteria text; otherwise it clears the list and names the criteria
    ''' in a not-found message.
    ''' </summary>
    Private Function SearchResult(ByVal Found As Boolean, ByVal Criteria As String) As Integer
        If Found Then
            ' These five category names get the claim-level columns; the comparison is exact, so a
            ' change in spelling here or in the callers moves that search to the line-level list.
            If Criteria = "COB Claims" Or Criteria = "Non COB Claims" Or Criteria = "Other Adjustments" Or Criteria = "MSP Claims" Or Criteria = "Non MSP Claims" Then
                Call BuildClaimLevelResultList()        ' claim level report
            ElseIf Criteria = "CARC" Then
                Call BuildCARCResultList()
            Else
                Call BuildResultList()
            End If
        Else
            glvwSearch.Clear()
            ' The criteria text is shown between parentheses, for example ( AB1 ) was not found
            ' within the selected remit.
            MsgBox("( " & Criteria & " ) was not found within the selected remit." & vbCrLf, MsgBoxStyle.Information, "Search criteria not found")

        End If
    End Function

    ''' <summary>
    ''' Clears glvwSearch and rebuilds it with 14 columns: one row per SearchResult, in
    ''' gcolSearchResults order, with the claim index as each item's Tag. BeginUpdate and EndUpdate
    ''' bracket the work so the control redraws once at the end.
    ''' </summary>
    Private Function BuildResultList()
        Dim SrchResult As SearchResult
        Dim lngResultIndex As Integer
        ' Each header ends with a null character and a letter: S for the text columns, N for the
        ' amount and line-number columns, and D for the date column. Anything reading the header
        ' text can tell the column kinds apart by that letter.
        Dim s As String = vbNullChar & "S"
        Dim N As String = vbNullChar & "N"
        Dim d As String = vbNullChar & "D"

        'Fill window 
        With glvwSearch             ' build the column headers

            .BeginUpdate()
            ' ListView.Clear removes the columns as well as the items, which is why all the
            ' headers are added again every time.
            .Clear()
            .Columns.Add("Name" & s, 150, HorizontalAlignment.Left)
            .Columns.Add("ACNT" & s, 100, HorizontalAlignment.Center)
            .Columns.Add("MID" & s, 100, HorizontalAlignment.Center)
            .Columns.Add("ICN" & s, 150, HorizontalAlignment.Center)
            .Columns.Add("Product/Service ID" & s, 125, HorizontalAlignment.Center)
            .Columns.Add("Service Date(s)" & d, 150, HorizontalAlignment.Center)
            .Columns.Add("POS" & s, 50, HorizontalAlignment.Center)
            .Columns.Add("Billed" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Allowed" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Deductible" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("COINS" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Paid" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Rendering Prov#/NPI" & s, 100, HorizontalAlignment.Center)
            .Columns.Add("Line #" & N, 30, HorizontalAlignment.Right)


            For lngResultIndex = 1 To gcolSearchResults.Count
                ' Items in gcolSearchResults are SearchResult objects put there by the searches or
                ' the Report builders, and are cast back here.
                SrchResult = CType(gcolSearchResults.Item(lngResultIndex), SearchResult)
                Dim l As New ListViewItem

                l.Text = SrchResult.BeneName
                ' The claim index in Tag is what links a selected row back to its claim in
                ' r.Claim.
                l.Tag = SrchResult.ClaimIndex
                l.SubItems.Add(SrchResult.PCN)
                l.SubItems.Add(SrchResult.MID)
                l.SubItems.Add(String.Format("{0:#####0.00}", SrchResult.CCN))
                l.SubItems.Add(SrchResult.HCPCS)
                ' From and to dates are joined with " - ", giving "20240210 - 20240215" for a line
                ' covering those dates.
                l.SubItems.Add(SrchResult.FromDate + " - " + SrchResult.ToDate)
                l.SubItems.Add(SrchResult.POS)
                ' Amounts are stored as strings in SearchResult. Each one is converted to Decimal
                ' and printed with two decimals, so "15.5" appears as 15.50.
                tempValue = CType(SrchResult.SubmittedAmt, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.AllowedAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.DeductibleAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.COINSAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.PaidAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                l.SubItems.Add(SrchResult.RenderingProvID)
                l.SubItems.Add(SrchResult.LineNumber)
                ' Each item is added as a one-element array; the subitems must follow the same
                ' order as the columns above.
                .Items.AddRange(New ListViewItem() {l})


                SrchResult = Nothing
                l = Nothing
            Next

            .EndUpdate()
            .Invalidate()
        End With

    End Function
    ''' <summary>
    ''' Same as BuildResultList but with 17 columns: GRPCD, CARC and CARC Amt are placed between
    ''' COINS and Paid. Used only for the CARC search.
    ''' </summary>
    Private Function BuildCARCResultList()
        Dim SrchResult As SearchResult
        Dim lngResultIndex As Integer
        Dim s As String = vbNullChar & "S"
        Dim N As String = vbNullChar & "N"
        Dim d As String = vbNullChar & "D"

        'Fill window 
        With glvwSearch             ' build the column headers


            .BeginUpdate()
            ' Clearing removes the previous columns, so the wider CARC layout fully replaces any
            ' earlier list.
            .Clear()
            .Columns.Add("Name" & s, 150, HorizontalAlignment.Left)
            .Columns.Add("ACNT" & s, 100, HorizontalAlignment.Center)
            .Columns.Add("MID" & s, 100, HorizontalAlignment.Center)
            .Columns.Add("ICN" & s, 150, HorizontalAlignment.Center)
            .Columns.Add("Product/Service ID" & s, 125, HorizontalAlignment.Center)
            .Columns.Add("Service Date(s)" & d, 150, HorizontalAlignment.Center)
            .Columns.Add("POS" & s, 50, HorizontalAlignment.Center)
            .Columns.Add("Billed" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Allowed" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Deductible" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("COINS" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("GRPCD" & s, 50, HorizontalAlignment.Center)
            .Columns.Add("CARC" & s, 50, HorizontalAlignment.Center)
            .Columns.Add("CARC Amt" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Paid" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Rendering Prov#/NPI" & s, 100, HorizontalAlignment.Center)
            .Columns.Add("Line #" & N, 30, HorizontalAlignment.Right)


            For lngResultIndex = 1 To gcolSearchResults.Count
                SrchResult = CType(gcolSearchResults.Item(lngResultIndex), SearchResult)
                Dim l As New ListViewItem

                l.Text = SrchResult.BeneName
                l.Tag = SrchResult.ClaimIndex
                l.SubItems.Add(SrchResult.PCN)
                l.SubItems.Add(SrchResult.MID)
                l.SubItems.Add(String.Format("{0:#####0.00}", SrchResult.CCN))
                l.SubItems.Add(SrchResult.HCPCS)
                l.SubItems.Add(SrchResult.FromDate + " - " + SrchResult.ToDate)
                l.SubItems.Add(SrchResult.POS)
                tempValue = CType(SrchResult.SubmittedAmt, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.AllowedAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.DeductibleAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.COINSAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                ' Group code and reason come from the claim or line collections at
                ' CollectionIndex, as set by the field fillers.
                l.SubItems.Add(SrchResult.GrpCd)
                l.SubItems.Add(SrchResult.CARC)
                ' The reason amount is converted and formatted to two decimals like the other
                ' amounts.
                tempValue = CType(SrchResult.CARCAmt, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.PaidAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                l.SubItems.Add(SrchResult.RenderingProvID)
                l.SubItems.Add(SrchResult.LineNumber)
                .Items.AddRange(New ListViewItem() {l})


                SrchResult = Nothing
                l = Nothing

            Next

            .EndUpdate()
            .Invalidate()
        End With

    End Function
    ''' <summary>
    ''' Claim-level list with 9 columns: identifiers and the claim's totals, with no line, date or
    ''' provider columns. Used for the COB, MSP and other-adjustment categories.
    ''' </summary>
    Private Function BuildClaimLevelResultList()
        Dim SrchResult As SearchResult
        Dim lngResultIndex As Integer
        Dim s As String = vbNullChar & "S"
        Dim N As String = vbNullChar & "N"
        Dim d As String = vbNullChar & "D"
        'Fill window 
        With glvwSearch             ' build the column headers


            .BeginUpdate()
            ' Clear removes the columns left by a line-level search, so these nine headers start
            ' from an empty control.
            .Clear()
            .Columns.Add("Name" & s, 150, HorizontalAlignment.Left)
            .Columns.Add("ACNT" & s, 100, HorizontalAlignment.Center)
            .Columns.Add("MID" & s, 100, HorizontalAlignment.Center)
            .Columns.Add("ICN" & s, 150, HorizontalAlignment.Center)
            .Columns.Add("Billed" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Allowed" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Deductible" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("COINS" & N, 100, HorizontalAlignment.Right)
            .Columns.Add("Paid" & N, 100, HorizontalAlignment.Right)

            For lngResultIndex = 1 To gcolSearchResults.Count
                SrchResult = CType(gcolSearchResults.Item(lngResultIndex), SearchResult)
                Dim l As New ListViewItem

                l.Text = SrchResult.BeneName
                l.Tag = SrchResult.ClaimIndex
                ' Subitems follow the nine headers in order; the amounts are whatever totals the
                ' Report builder left in each SearchResult.
                l.SubItems.Add(SrchResult.PCN)
                l.SubItems.Add(SrchResult.MID)
                l.SubItems.Add(String.Format("{0:#####0.00}", SrchResult.CCN))
                tempValue = CType(SrchResult.SubmittedAmt, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.AllowedAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.DeductibleAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.COINSAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))
                tempValue = CType(SrchResult.PaidAmount, Decimal)
                l.SubItems.Add(String.Format("{0:#####0.00}", tempValue))

                .Items.AddRange(New ListViewItem() {l})

                SrchResult = Nothing
                l = Nothing

            Next

            .EndUpdate()
            .Invalidate()
        End With

    End Function

    ''' <summary>
    ''' Copies claim-wide values into s: the name as "Last, First", the identifiers, the claim dates
    ''' and the claim totals as strings. When s.CollectionIndex is above 0 it also reads the claim's
    ''' GroupCode, GroupReason and GroupReasonAmount at that 1-based index, which relies on the
    ''' three collections running in parallel.
    ''' </summary>
    Public Function GetHeaderLevelFields(ByRef c As Claim, ByRef s As SearchResult)

        With s
            ' The name is built as "Last, First", for example "DOE, JANE", and is the first column
            ' of every list.
            .BeneName = c.PatientLastName & ", " & c.PatientFirstName
            .CCN = c.ClaimControlNumber
            .MID = c.PatientMID
            .PCN = c.PatientControlNumber
            ' These totals remain in the row only when no line fields follow; GetLineLevelFields
            ' replaces them with the line's own amounts.
            .SubmittedAmt = CStr(c.TotalBilledAmount)
            .AllowedAmount = CStr(c.TotalAllowedAmount)
            .DeductibleAmount = CStr(c.TotalDeductAmount)
            .COINSAmount = CStr(c.TotalCoInsuranceAmount)
            .PaidAmount = CStr(c.TotalProviderPaidAmount)
            .ClaimFromDate = c.FromDate
            .ClaimToDate = c.ToDate
            ' For index 2, the second group code, second reason and second amount are read
            ' together as one adjustment.
            If s.CollectionIndex > 0 Then
                .GrpCd = CStr(c.GroupCode.Item(.CollectionIndex))
                .CARC = CStr(c.GroupReason.Item(.CollectionIndex))
                .CARCAmt = CStr(c.GroupReasonAmount.Item(.CollectionIndex))
            End If
        End With

    End Function

    ''' <summary>
    ''' Fills s from one claim line, replacing the amounts that GetHeaderLevelFields set with the
    ''' line's own values. Deductible and coinsurance are held as collections per line and are
    ''' summed here. With CollectionIndex above 0, the line's group code, reason and amount at that
    ''' index are copied as well.
    ''' </summary>
    Public Function GetLineLevelFields(ByRef l As Ln, ByRef s As SearchResult)

        Dim input As Decimal
        Dim runningTotalCoinsurance As Decimal
        Dim runningTotalDeductible As Decimal

        With s
            'Populate Ln Level fields in SearchResult Obj 
            'HCPCS is Procedure code or NDC code as appropriate 
            If l.NDC > "" Then
                .HCPCS = l.NDC
            Else
                .HCPCS = l.ProcedureCode
            End If

            .FromDate = l.FromDate
            .ToDate = l.ToDate
            .POS = l.PlaceOfService
            ' These line amounts replace the claim totals written earlier, so rows show amounts
            ' for each line.
            .SubmittedAmt = CStr(l.BilledAmount)
            .AllowedAmount = CStr(l.AllowedAmount)

            ' Necessary here since amounts are in a collection 
            For Each input In l.DeductibleAmount
                ' Sums every deductible amount held for the line: 10.00 and 5.50 give 15.50. An
                ' empty collection leaves the total at 0.
                runningTotalDeductible = runningTotalDeductible + input
            Next
            .DeductibleAmount = CStr(runningTotalDeductible)

            ' Necessary here since amounts are in a collection 
            For Each input In l.CoInsuranceAmount
                ' Coinsurance amounts are summed the same way, starting from 0.
                runningTotalCoinsurance = runningTotalCoinsurance + input
            Next
            .COINSAmount = CStr(runningTotalCoinsurance)
            .PaidAmount = CStr(l.PaidAmount)

            ' The index is taken from the line's collections here; it is the intGroup set by
            ' SearchCARC after the header call.
            If s.CollectionIndex > 0 Then
                .GrpCd = CStr(l.GroupCode.Item(.CollectionIndex))
                .CARC = CStr(l.GroupReason.Item(.CollectionIndex))
                .CARCAmt = CStr(l.GroupReasonAmount.Item(.CollectionIndex))
            End If
        End With

    End Function


#End Region

End Module
