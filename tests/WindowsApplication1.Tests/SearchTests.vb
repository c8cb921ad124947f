''' <summary>
''' Drives the main window's search and report commands on the opened sample remittance, then reads
''' back the result list, mostly its column 3 of ICNs. A claim with several matching rows appears
''' once per row, which is why ICN0001 can appear twice. The Found helper runs one search and
''' returns that column, so each assertion pairs a field index and search value with the ICNs
''' expected. Reports 0 to 9 are listed, printed and exported in turn, each export written under the
''' export folder. Printing is checked by counting the pages of the returned document.
''' </summary>
Public Class SearchTests
    ''' <summary>
    ''' The search method defaults to an exact match and dates to month and day, so a call names
    ''' only what differs.
    ''' </summary>
    Private Function Found(ByVal w As frmRemit, ByVal intField As Integer, ByVal strValue As String, Optional ByVal Method As SearchOptions = SearchOptions.ExactMatch, Optional ByVal Fmt As DateSearchFormats = DateSearchFormats.MonthDay) As String()
        w.RunSearch(intField, strValue, Method, Fmt)
        Return ColumnTexts(w.lvwSearch, 3)
    End Function

    <Fact>
    Public Sub EachFieldSearchFindsWhatTheRemitHolds()
        Dim w As frmRemit = OpenSample()
        Assert.Equal({"ICN0002"}, Found(w, 0, "ICN0002"))
        Assert.Equal({"ICN0001", "ICN0001", "ICN0002", "ICN0003", "ICN0004"}, Found(w, 0, "ICN", SearchOptions.BeginsWith))
        Assert.Equal({"ICN0003"}, Found(w, 0, "0003", SearchOptions.Contains))
        Assert.Equal({"ICN0002"}, Found(w, 1, "222334444B"))
        Assert.Equal({"ICN0004"}, Found(w, 2, "PCN1004"))
        Assert.Equal({"ICN0003"}, Found(w, 3, "BRO", SearchOptions.BeginsWith))
        Assert.Equal({"ICN0002"}, Found(w, 4, "120506"))
        Assert.Equal({"ICN0001", "ICN0001", "ICN0002", "ICN0003"}, Found(w, 5, "12", Fmt:=DateSearchFormats.Month))
        Assert.Equal({"ICN0001", "ICN0004"}, Found(w, 6, "99213"))
        Assert.Equal({"ICN0003"}, Found(w, 7, "12345", SearchOptions.BeginsWith))
        Assert.Equal({"ICN0002"}, Found(w, 8, "PROV222"))
        Assert.Equal({"ICN0001", "ICN0002", "ICN0004"}, Found(w, 9, "45"))
        ' After the last search the shared result collection holds the claim numbers 1, 2 and 4,
        ' in the same order as the ICN0001, ICN0002 and ICN0004 just found.
        Assert.Equal({1, 2, 4}, gcolSearchResultClaims.Cast(Of Object)().Select(Function(o) CInt(o)).ToArray())
        ' A column heading carries more text after a null character, so only the part before it is
        ' the visible heading.
        Assert.Equal("GRPCD", Split(w.lvwSearch.Columns(11).Text, vbNullChar)(0))
    End Sub

    <Fact>
    Public Sub ServiceDateRowsShowTheLineAmounts()
        Dim w As frmRemit = OpenSample()
        Found(w, 4, "12/02/06")
        ' Column 7 holds the amount of the matching service line, 50.00 for the 12/02/06 service.
        Assert.Equal({"50.00"}, ColumnTexts(w.lvwSearch, 7))
        Found(w, 5, "1201", Fmt:=DateSearchFormats.MonthDay)
        Assert.Equal({"100.00"}, ColumnTexts(w.lvwSearch, 7))
    End Sub

    <Fact>
    Public Sub ResultRowLeadsToItsClaimAndTheListPrints()
        Dim w As frmRemit = OpenSample()
        Found(w, 7, "12345678901")
        w.lvwSearch.Focus()
        w.lvwSearch.Items(0).Selected = True
        Dim colIndexes As New Collection
        colIndexes.Add(w.lvwSearch.Items(0).Tag)
        ' The result row's Tag carries the claim key that ShowClaimDetail takes in a Collection,
        ' so only ICN0003 is written to the detail box.
        w.ShowClaimDetail(colIndexes)
        Assert.Equal(CLAIM_DETAIL, w.TabControl1.SelectedIndex)
        Assert.Contains("ICN:ICN0003", w.rtbDetail.Text)
        Assert.DoesNotContain("ICN:ICN0001", w.rtbDetail.Text)
        Assert.Equal(1, PageCount(w.PrintListDocument()))
    End Sub
End Class

Public Class ReportTests
    <Fact>
    Public Sub EachReportListsPrintsAndExports()
        Dim w As frmRemit = OpenSample()
        Dim expected() As String = {"ICN0001 ICN0003", "ICN0004", "ICN0001 ICN0002", "ICN0001 ICN0002", "ICN0001", _
                                    "ICN0002", "ICN0001 ICN0003", "ICN0003", "ICN0001 ICN0002", "ICN0001"}
        For i As Integer = 0 To 9
            w.ListReport(i)
            ' Distinct folds the several rows one claim can give into a single ICN, so each
            ' expected string lists each claim once, in list order.
            Assert.Equal(expected(i), String.Join(" ", ColumnTexts(w.lvwSearch, 3).Distinct()))
            Assert.True(PageCount(w.ReportDocument(i)) >= 1)
            Dim strFile As String = gstrExportPath & "report" & i & ".csv"
            w.ExportReport(i, strFile)
            Dim rows() As String = File.ReadAllLines(strFile)
            Assert.NotEmpty(rows)
            ' The export is checked only for the first expected ICN appearing somewhere in its
            ' lines.
            Assert.Contains(Split(expected(i), " ")(0), String.Join(vbLf, rows))
        Next
    End Sub

    <Fact>
    Public Sub ReportRowsShowDollarAmountsAndAnOddRowPrintsBlank()
        OpenSample()
        Dim rows As New Collection
        rows.Add("")
        Dim doc As New Report.CoInsuranceLinesPrint(rows)
        Assert.Equal(1, PageCount(doc.PrintCoInsuranceLines()))
        ' The private FormatPrintLine is reached by reflection; it turns the star-separated record
        ' into a 1-based Collection of print fields, so item 8 matches the record's 100.00 and
        ' item 11 its 6.00.
        Dim fields As Collection = GetType(Report.CoInsuranceLinesPrint).GetMethod("FormatPrintLine", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(doc, {"00001*PROV111*PCN1001*ICN0001*01*12/01/06-12/01/06*99213*100.00*64.00*10.00*6.00"})
        Assert.Equal("$100.00", CType(fields(8), Report.PrintField).Value)
        ' Amounts get a dollar sign and are padded on the left to one width: 100.00 becomes
        ' $100.00 and 6.00 becomes two spaces then $6.00, both seven characters.
        Assert.Equal("  $6.00", CType(fields(11), Report.PrintField).Value)
    End Sub

    <Fact>
    Public Sub ClaimLevelReportPrintsAsClaimLevelList()
        Dim w As frmRemit = OpenSample()
        w.ListReport(5)
        ' The claim-level report swaps in its own nine-column layout, and the print must follow
        ' that layout onto one page.
        Assert.Equal(9, w.lvwSearch.Columns.Count)
        Assert.Equal(1, PageCount(w.PrintListDocument()))
    End Sub
End Class
