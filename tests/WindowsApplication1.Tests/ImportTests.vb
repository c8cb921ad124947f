''' <summary>
''' Tests that import remit files through ImportFile.ReadData, AutoImport or the main window's
''' ImportFiles, then check the Import folder, the remit list and gcolImportSummary. Every test
''' calls Prepare first. Prepare gives it empty temporary folders and sets the summary to Nothing,
''' so the import must create that collection itself.
''' </summary>
Public Class ImportTests
    <Fact>
    Public Sub CommandLineImportListsTheRemitWithItsHeader()
        Prepare()
        AutoImport(DataFolder & "sample835.txt")
        Dim w As frmRemit = ShowMainWindow()
        ' In these tests RefreshRemitList returns False once a remit is listed, and True when the
        ' Import folder holds none.
        Assert.False(w.RefreshRemitList(True, New ProgressBar))
        Dim v As ListViewItem = w.lvwRemit.Items(0)
        Assert.Equal("MEDICARE PART B CARRIER", v.Text)
        Assert.Equal("GOOD HEALTH CLINIC", v.SubItems(RL_PAYEE_NAME).Text)
        Assert.Equal("12/31/06", v.SubItems(RL_CHECK_DATE).Text)
        Assert.Equal("106.00", v.SubItems(RL_CHECK_AMOUNT).Text)
        Assert.Equal("EFT", v.SubItems(RL_CHECK_TYPE).Text)
        Assert.Equal("4", v.SubItems(RL_CLAIM_COUNT).Text)
        Assert.Equal("EFT12345", v.SubItems(RL_CHECK_NUMBER).Text)
    End Sub
End Class

Public Class ImportRuleTests
    <Fact>
    Public Sub StoredSegmentsUseDefaultDelimitersAndLoopIds()
        Prepare()
        Assert.True(ImportFile.ReadData(DataFolder & "sample835.txt", New ProgressBar))
        Dim lines() As String = File.ReadAllLines(Directory.GetFiles(gstrDataPath, "*.X835")(0))
        ' Each stored line starts with the loop id padded to six characters. The segment then
        ' follows with * between elements, > inside a composite and ~ at the end; the closing SE
        ' goes under SUM.
        Assert.Contains("2110  SVC*HC>99213>25*100*64**1~", lines)
        Assert.Contains("1000A N1*PR*MEDICARE PART B CARRIER~", lines)
        Assert.Contains("2100  CLP*PCN1002*19*150*96*24*MB*ICN0002*11~", lines)
        Assert.Equal("SUM   SE*63*0001~", lines(lines.Length - 1))
    End Sub

    <Fact>
    Public Sub WhatCannotBeImportedGoesToTheSummary()
        Prepare()
        Assert.False(ImportFile.ReadData(DataFolder & "notx12.txt", New ProgressBar))
        ' gcolImportSummary is a Collection indexed from 1. It keeps one entry per refused file
        ' for the whole test, so the later refusals are items 2 and 3.
        Assert.Equal(1, gcolImportSummary.Count)
        Assert.True(ImportFile.ReadData(DataFolder & "sample835.txt", New ProgressBar))
        ' The same remit a second time is refused, and so is another version.
        Assert.False(ImportFile.ReadData(DataFolder & "sample835.txt", New ProgressBar))
        Assert.Contains("already imported", CStr(gcolImportSummary(2)))
        Dim strOther As String = Path.Combine(gstrExportPath, "5010.txt")
        ' The copy differs from the stored remit but carries another version identifier, so its
        ' refusal names that version.
        File.WriteAllText(strOther, File.ReadAllText(DataFolder & "sample835.txt").Replace("004010X091A1", "005010X221A1").Replace("000000101", "000000102"))
        Assert.False(ImportFile.ReadData(strOther, New ProgressBar))
        Assert.Contains("005010X221A1", CStr(gcolImportSummary(3)))
        Assert.Single(Directory.GetFiles(gstrDataPath, "*.X835"))
    End Sub

    <Fact>
    Public Sub ImportSummaryPrints()
        Prepare()
        ImportFile.ReadData(DataFolder & "notx12.txt", New ProgressBar)
        Dim s As New frmImportSummary
        s.rtbSummary.AppendText(CStr(gcolImportSummary(1)) & vbCrLf)
        Assert.Equal(1, PageCount(New Print.ImportSummaryPrint().PrintSummary(s.rtbSummary)))
    End Sub

    <Fact>
    Public Sub MainWindowImportListsTheNewRemit()
        Prepare()
        Dim w As frmRemit = ShowMainWindow()
        Assert.True(w.RefreshRemitList(True, New ProgressBar))
        w.ImportFiles({DataFolder & "sample835.txt"})
        Assert.Equal(1, w.lvwRemit.Items.Count)
        Assert.Equal(0, gcolImportSummary.Count)
    End Sub
End Class
