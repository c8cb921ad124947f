''' <summary>
''' Tests of an opened remit. OpenSample imports the sample, or a rewritten copy, shows the main
''' window and selects the first remit, which leaves the global r holding its claims and fills the
''' window's lists and summary. Each test reads r or a list, builds a detail, summary or print from
''' it, and counts pages through a print preview.
''' </summary>
Public Class RemitTests
    <Fact>
    Public Sub MapGivesClaimsLinesAndAmounts()
        Dim w As frmRemit = OpenSample()
        ' r.Claim is indexed from 1; the first claim has two service lines.
        Assert.Equal(4, r.Claim.Count)
        Dim c As Claim = r.Claim(1)
        Assert.Equal("ICN0001", c.ClaimControlNumber)
        Assert.Equal(2, c.ClaimLine.Count)
        Assert.Equal(150D, c.TotalBilledAmount)
        Assert.Equal(66.5D, c.TotalProviderPaidAmount)
        Assert.Equal(10D, c.TotalDeductAmount)
        Assert.Equal(6D, c.TotalCoInsuranceAmount)
        Assert.Equal(70D, c.TotalGroupCDAmount)
        Assert.Equal("1234567893", c.NPI)
        Assert.Equal("12345678901", CType(r.Claim(3), Claim).ClaimLine(1).NDC)
        Assert.Equal(-7.5D, r.TotalProviderAdjAmount)
        Assert.Equal("PROV111", r.ProviderNumber)
        Assert.Equal(4, w.lvwClaims.Items.Count)
        Assert.Equal({"SMITH, JOHN", "DOE, JANE", "BROWN, ALICE", "GREEN, BOB"}, ColumnTexts(w.lvwClaims, 0))
    End Sub

    <Fact>
    Public Sub RemitListSortsAndPrints()
        Prepare()
        ImportFile.ReadData(DataFolder & "sample835.txt", New ProgressBar)
        Dim strSecond As String = Path.Combine(gstrExportPath, "second.txt")
        ' The copy differs from the first remit in the 000000101 text, so it is not refused as a
        ' repeat. It also gets a 9.50 check amount and a 20070105 check date, matched only where
        ' TRN follows it.
        File.WriteAllText(strSecond, File.ReadAllText(DataFolder & "sample835.txt").Replace("000000101", "000000102").Replace("BPR*I*106.00", "BPR*I*9.50").Replace("*20061231~" & vbLf & "TRN", "*20070105~" & vbLf & "TRN"))
        ImportFile.ReadData(strSecond, New ProgressBar)
        Dim w As frmRemit = ShowMainWindow()
        w.RefreshRemitList(True, New ProgressBar)
        ' A first click sorts by amount, not text; as text, 106.00 would precede 9.50. A second
        ' click on the same column reverses the order.
        SortListView(w.lvwRemit, New ColumnClickEventArgs(RL_CHECK_AMOUNT))
        Assert.Equal({"9.50", "106.00"}, ColumnTexts(w.lvwRemit, RL_CHECK_AMOUNT))
        SortListView(w.lvwRemit, New ColumnClickEventArgs(RL_CHECK_AMOUNT))
        Assert.Equal({"106.00", "9.50"}, ColumnTexts(w.lvwRemit, RL_CHECK_AMOUNT))
        ' Dates sort as dates, so 12/31/06 comes before 01/05/07, which text order would put
        ' first.
        SortListView(w.lvwRemit, New ColumnClickEventArgs(RL_CHECK_DATE))
        Assert.Equal({"12/31/06", "01/05/07"}, ColumnTexts(w.lvwRemit, RL_CHECK_DATE))
        Assert.Equal(1, PageCount(w.PrintListDocument()))
    End Sub

    <Fact>
    Public Sub ClaimListPrintsAndRemitLeavingTheFolderClearsThePages()
        Dim w As frmRemit = OpenSample()
        w.lvwClaims.Focus()
        w.lvwClaims.Select()
        Assert.Equal(1, PageCount(New Print().SetupReport(w.lvwClaims, "Claim List")))
        ' Moving the remit file into the archive makes the next refresh drop it: r becomes
        ' Nothing, the claim list empties, and frmRestore then lists the archived file.
        File.Move(gstrDataPath & gstrImportName, gstrArchivePath & gstrImportName)
        Assert.True(w.RefreshRemitList(False, Nothing))
        Assert.Null(r)
        Assert.Equal(0, w.lvwClaims.Items.Count)
        Dim f As New frmRestore
        Assert.Equal(1, f.lvwRestore.Items.Count)
    End Sub

    <Fact>
    Public Sub ClaimDetailShowsTheCheckedClaimsWithGlossary()
        Dim w As frmRemit = OpenSample()
        ' The indexes are 1-based positions in r.Claim, so 1 and 2 pick ICN0001 and ICN0002.
        Dim colIndexes As New Collection
        colIndexes.Add(1)
        colIndexes.Add(2)
        w.ShowClaimDetail(colIndexes)
        Dim strText As String = w.rtbDetail.Text
        Assert.Contains("ICN0001", strText)
        Assert.Contains("ICN0002", strText)
        Assert.Contains("GLOSSARY:", strText)
        Assert.Contains("above the fee schedule", strText)
        Assert.Contains("Contractual obligation", strText)
        Assert.True(PageCount(New Print.ClaimDetailPrint().PrintDetail(w.rtbDetail)) >= 1)
    End Sub

    <Fact>
    Public Sub LinesAndClaimsWithoutPlaceDatesOrMIDShowNoneOfTheOnesBefore()
        ' The rewritten remit adds a REF*LU*11 entry before REF*6R*LINE001, drops one DTM*472 line
        ' and cuts the identifier from JANE's name segment.
        Dim w As frmRemit = OpenSample(File.ReadAllText(DataFolder & "sample835.txt").Replace("REF*6R*LINE001~", "REF*LU*11~" & vbLf & "REF*6R*LINE001~").Replace("DTM*472*20061210~" & vbLf, "").Replace("JANE****HN*222334444B", "JANE"))
        ' Claims 2 and 3 show 12/05/2006 and an empty cell in column 5, so a claim lacking the
        ' value shows nothing instead of the previous claim's.
        Assert.Equal({"12/05/2006", ""}, ColumnTexts(w.lvwClaims, 5).Skip(1).Take(2).ToArray())
        Dim colIndexes As New Collection
        colIndexes.Add(1)
        colIndexes.Add(2)
        w.ShowClaimDetail(colIndexes)
        ' Splitting on the identifier leaves exactly one piece after the first, so it appears once
        ' and is not carried to the next claim.
        Assert.Single(Split(w.rtbDetail.Text, "111223333A").Skip(1))
        Assert.Contains("120106 11 ", w.rtbDetail.Text)
        Assert.DoesNotContain("120206 11 ", w.rtbDetail.Text)
    End Sub

    <Fact>
    Public Sub ProviderSummaryShowsTotalsAndPrints()
        Dim w As frmRemit = OpenSample()
        Assert.Contains("1987654321", w.rtbSummary.Text)
        Assert.Contains("EFT12345", w.rtbSummary.Text)
        Assert.Contains("240.00", w.rtbSummary.Text)
        Assert.Equal(1, PageCount(New Print.ProvSummaryPrint().PrintSummary(w.rtbSummary)))
    End Sub

    <Fact>
    Public Sub ProviderSummaryAddsClaimLevelDeductibleAndCoinsurance()
        OpenSample()
        Dim c As Claim = r.Claim(2)
        ' Two claim-level PR adjustments, reason 1 for 5 and reason 2 for 3, are added to claim 2
        ' before the summary is built, so the totals below must include them.
        c.GroupCode.Add("PR") : c.GroupReason.Add("1") : c.GroupReasonAmount.Add(5D)
        c.GroupCode.Add("PR") : c.GroupReason.Add("2") : c.GroupReasonAmount.Add(3D)
        Dim ps As New ProviderSummary
        ps.GetSummary()
        Dim strText As String = String.Join(vbLf, ps.PrintSumm().Cast(Of String)())
        Assert.Contains("TOTAL COINSURANCE AMOUNT            :        27.00", strText)
        Assert.Contains("TOTAL DEDUCTIBLE AMOUNT             :         5.00", strText)
    End Sub

    <Fact>
    Public Sub DataViewListsSegmentsAndFieldsWithComposites()
        Dim w As frmRemit = OpenSample()
        w.TabControl1.SelectedIndex = DATA_VIEW
        Application.DoEvents()
        ' Segment rows are indented by loop depth, five spaces for 2100 and eight for 2110, so the
        ' search text must match that padding.
        Dim intClp As Integer = Array.IndexOf(ColumnTexts(w.lvwSegments, 0), "     2100 : CLP")
        w.lvwSegments.Items(intClp).Selected = True
        Assert.Equal("PCN1001", w.lvwFields.Items(0).SubItems(2).Text)
        Assert.Equal("Claim Submitter's Identifier", w.lvwFields.Items(0).SubItems(1).Text)
        w.lvwSegments.Items(intClp).Selected = False
        w.lvwSegments.Items(Array.IndexOf(ColumnTexts(w.lvwSegments, 0), "        2110 : SVC")).Selected = True
        ' The composite HC>99213>25 is split at > into SVC0101 to SVC0103, and the next element
        ' follows as SVC0002.
        Assert.Equal({"SVC0101", "SVC0102", "SVC0103", "SVC0002"}, ColumnTexts(w.lvwFields, 0).Take(4).ToArray())
        Assert.Equal({"HC", "99213", "25", "100"}, ColumnTexts(w.lvwFields, 2).Take(4).ToArray())
    End Sub

    <Fact>
    Public Sub ReasonRemarkCodesHaveTheirTexts()
        Dim w As frmRemit = OpenSample()
        Dim codes() As String = ColumnTexts(w.lvwCodes, 0)
        ' Codes come out in plain text order, so 23 precedes 3 (BS) and 45.
        Assert.Equal({"23", "3 (BS)", "45", "50", "CO", "L6", "M15", "MA01", "N130", "OA", "WO"}, codes)
        Assert.Contains("medically necessary", w.lvwCodes.Items(3).SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub RemittancePrintHoldsEveryClaimAndTheGlossary()
        Dim w As frmRemit = OpenSample()
        Dim p As New PrintRemit
        Dim strText As String = String.Join(vbLf, p.RemitPrintDetail().Cast(Of String)())
        For Each strIcn As String In {"ICN0001", "ICN0002", "ICN0003", "ICN0004"}
            Assert.Contains(strIcn, strText)
        Next
        Assert.Contains("GLOSSARY", strText)
        Assert.True(PageCount(p.PreparePrintDocument()) >= 1)
    End Sub

    <Fact>
    Public Sub FieldsOfTheCheckedClaimsShowAndPrint()
        Dim w As frmRemit = OpenSample()
        ' Rows 0 and 2 are the first and third claims. The fields open in a Message form, found as
        ' the last one open.
        w.lvwClaims.Items(0).Checked = True
        w.lvwClaims.Items(2).Checked = True
        dump.ShowRemitFields(2, w.lvwClaims)
        Dim x As Message = Application.OpenForms.OfType(Of Message)().Last()
        Assert.Contains("ICN: ICN0001", x.TextBox1.Text)
        Assert.Contains("ICN: ICN0003", x.TextBox1.Text)
        Dim doc As New TextPrint(x.TextBox1.Text)
        Assert.True(PageCount(doc) >= 1)
        x.Close()
    End Sub
End Class
