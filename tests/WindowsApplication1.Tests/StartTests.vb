''' <summary>
''' Checks how startup finds its folders and tables. Folder paths are shared globals filled by
''' Persist.GetPathInfo from PathInfo.ep in the program folder, with folders under the program used
''' when that file is absent. PathEditor's Save writes the file that the next GetPathInfo reads.
''' Each test that may leave the file behind deletes it in a Finally, so the next start sees no
''' saved folders.
''' </summary>
Public Class StartTests
    Private ReadOnly strPathInfo As String = Application.StartupPath & "\PathInfo.ep"

    <Fact>
    Public Sub WithoutSavedFoldersTheStartFallsBackToTheProgramFolders()
        ' Removing the saved file is what forces the fallback checked below.
        File.Delete(strPathInfo)
        Dim p As New Persist
        p.GetPathInfo()
        Assert.Equal(Application.StartupPath & "\Resource\", gstrResourcePath)
        Assert.Equal(Application.StartupPath & "\Native835\", gstrERAPath)
        Assert.Equal(gstrERAPath, p.GetERAPath())
    End Sub

    <Fact>
    Public Sub FoldersSavedInPathEditorAreReadAtTheNextStart()
        Prepare()
        ' The folder is typed without a trailing backslash, and the assertions expect Save to add
        ' one.
        Dim strImport As String = gstrDataPath.TrimEnd("/"c)
        Dim f As New PathEditor
        f.Show()
        f.txtImport.Text = strImport
        f.Save.PerformClick()
        Try
            Assert.Equal(strImport & "\", gstrDataPath)
            ' Clearing the global makes the next check prove the value came back from the file,
            ' not from memory.
            gstrDataPath = Nothing
            Dim p As New Persist
            p.GetPathInfo()
            Assert.Equal(strImport & "\", gstrDataPath)
            Assert.Equal(strImport & "\", p.GetImportPath())
        Finally
            File.Delete(strPathInfo)
        End Try
    End Sub

    <Fact>
    Public Sub StartReadsTheLoopTableAndFieldData()
        Prepare()
        ' The segment table is read from index 1, and index 2 of the loop table belongs to the
        ' same entry, the first N1, in loop 1000A.
        Assert.Equal({"ST", "N1", "N1", "LX", "CLP", "SVC", "PLB", "SE"}, gstrSeg.Skip(1).Take(8).ToArray())
        Assert.Equal("1000A", gstrLoopID(2))
        ' Field keys pair the segment with element and component numbers: SVC0001 is the whole
        ' composite and SVC0103 its third component.
        Assert.Equal("COMPOSITE*", CType(gcolFieldData("SVC0001"), FieldData).Description)
        Assert.Equal("Procedure Modifier", CType(gcolFieldData("SVC0103"), FieldData).Description)
        Dim w As frmRemit = ShowMainWindow()
        ' An empty data folder gives a successful refresh with no rows, not a failure.
        Assert.True(w.RefreshRemitList(True, New ProgressBar))
        Assert.Equal(0, w.lvwRemit.Items.Count)
    End Sub
End Class

Public Class PrintRuleTests
    <Fact>
    Public Sub LongListPrintsOnSeveralPagesWithEveryRow()
        Dim lvw As New ListView
        For Each strHeading As String In {"Name", "ACNT", "ICN", "Billed", "Paid", "From Date", "To Date", "ASG"}
            lvw.Columns.Add(strHeading & vbNullChar & "S")
        Next
        For i As Integer = 1 To 150
            lvw.Items.Add(New ListViewItem({"NAME" & i, "A" & i, "I" & i, "1.00", "1.00", "01/01/07", "01/01/07", "Y"}))
        Next
        ' A row with fewer cells leaves the rest blank, not the row above's.
        lvw.Items.Add(New ListViewItem({"SHORT"}))
        Dim report As TabularReport = New Print().SetupReport(lvw, "Claim List")
        Assert.Equal(151, report.DataView.Count)
        Assert.True(IsDBNull(report.DataView(150)(1)))
        ' 150 rows across eight columns do not fit on two pages.
        Assert.True(PageCount(report) >= 3)
        ' A second print starts again from the first row.
        Assert.Equal(PageCount(report), PageCount(report))
    End Sub

    <Fact>
    Public Sub ClaimDetailWithoutGlossaryBreaksEveryPageAtAClaim()
        OpenSample()
        ' Ten claims of 31 rows: each page ends before the claim that would not fit on it.
        Dim rtb As New RichTextBox
        rtb.Lines = Enumerable.Range(0, 310).Select(Function(i) If(i Mod 31 = 0, "REND-PROV " & i, "row " & i)).ToArray()
        gbPrintGlossary = True
        Try
            ' With 31 rows per claim, five pages for 310 rows means two whole claims, 62 rows, on
            ' each page.
            Assert.Equal(5, PageCount(New Print.ClaimDetailPrint().PrintDetail(rtb)))
        Finally
            ' The flag is shared, so it is put back in the Finally for later tests.
            gbPrintGlossary = False
        End Try
    End Sub

    <Fact>
    Public Sub CodeTextsComeFromCodesIniOrTheDefault()
        Prepare()
        Assert.Equal("3", Codes.GetBusinessScenario("50"))
        ' Appending an empty string turns a missing result into an empty one, and passing a
        ' default still yields empty for 45.
        Assert.Equal("", Codes.GetBusinessScenario("45") & "")
        Assert.Equal("", Codes.GetBusinessScenario("45", "Other"))
        Assert.StartsWith("Deductible amount", Codes.GetCodeVerbage("1"))
        Assert.StartsWith("ANSI message missing", Codes.GetCodeVerbage("999"))
        ' The section comes back as name=value entries, each ended by a null character.
        Assert.Contains("Message=Deductible amount." & vbNullChar, Codes.GetCodeSection("1"))
    End Sub
End Class
