Imports System.Drawing.Printing
Imports System.Reflection

''' <summary>
''' Each test here checks which document the print-list command builds for the tab and list in use.
''' </summary>
Public Class PrintListTests
    <Fact>
    Public Sub EmptyListPrintsNothing()
        Prepare()
        Dim w As frmRemit = ShowMainWindow()
        Assert.True(w.RefreshRemitList(True, New ProgressBar))
        ' An empty remit list gives no document at all, so callers must handle Nothing.
        Assert.Null(w.PrintListDocument())
    End Sub

    <Fact>
    Public Sub ClaimLevelResultKeepsItsLayoutAfterTheClaimListPrinted()
        Dim w As frmRemit = OpenSample()
        w.ListReport(5)
        ' Printing the claim list in between must not leave its layout on the search result, which
        ' still prints the claim-level report on one page.
        UseList(w, CLAIM_LIST, w.lvwClaims)
        Assert.Equal(1, PageCount(w.PrintListDocument()))
        UseList(w, SEARCH_RESULT, w.lvwSearch)
        Assert.Equal(1, PageCount(w.PrintListDocument()))
    End Sub

    <Fact>
    Public Sub WideListIsNarrowedToTheMargins()
        Dim w As frmRemit = OpenSample()
        Dim doc As PrintDocument = w.PrintListDocument()
        Dim bmp As New Bitmap(1600, 850)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            ' The page is 1100 by 850 with margins at x 100 to 1000, drawn into a wider bitmap, so
            ' anything printed past the right margin would still be seen.
            Dim e As New PrintPageEventArgs(g, New Rectangle(100, 100, 900, 650), New Rectangle(0, 0, 1100, 850), doc.DefaultPageSettings)
            ' Calling the protected OnPrintPage by reflection renders the first page onto the
            ' bitmap without a printer.
            GetType(PrintDocument).GetMethod("OnPrintPage", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(doc, {e})
        End Using
        ' The last column, Filename, is drawn right-aligned against the right margin.
        Dim intRight As Integer = 0
        ' Scanning columns from the right, the first dark pixel between y 100 and 300 gives the
        ' rightmost ink; if none is found, intRight stays 0 and the range check fails.
        For x As Integer = bmp.Width - 1 To 0 Step -1
            For y As Integer = 100 To 300
                If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then intRight = x : Exit For
            Next
            If intRight > 0 Then Exit For
        Next
        ' The text must end within 50 pixels inside the margin at 1000, so a column pushed past
        ' it, or left far short of it, fails.
        Assert.InRange(intRight, 950, 1000)
    End Sub

    ''' <summary>
    ''' Messages are pumped after the tab change and after focusing, so their event handlers run
    ''' before the next print call.
    ''' </summary>
    Private Sub UseList(ByVal w As frmRemit, ByVal intPage As Integer, ByVal lvw As ListView)
        w.TabControl1.SelectedIndex = intPage
        Application.DoEvents()
        lvw.Focus()
        Application.DoEvents()
    End Sub
End Class

Public Class MainWindowTests
    <Fact>
    Public Sub ClaimDetailFollowsTheCheckedClaims()
        Dim w As frmRemit = OpenSample()
        ' With nothing checked, the selected row alone decides the detail.
        w.lvwClaims.Items(0).Selected = True
        w.TabControl1.SelectedIndex = CLAIM_DETAIL
        Assert.Contains("ICN:ICN0001", w.rtbDetail.Text)
        w.TabControl1.SelectedIndex = CLAIM_LIST
        ' Once rows are checked they replace the selection, so ICN0001 drops out.
        w.lvwClaims.Items(1).Checked = True
        w.lvwClaims.Items(2).Checked = True
        w.TabControl1.SelectedIndex = CLAIM_DETAIL
        Assert.DoesNotContain("ICN:ICN0001", w.rtbDetail.Text)
        Assert.Contains("ICN:ICN0002", w.rtbDetail.Text)
        Assert.Contains("ICN:ICN0003", w.rtbDetail.Text)
        ' A search result shown after the checks changed keeps its own claim.
        w.lvwClaims.Items(3).Checked = True
        ' The detail shown from a result row's Tag ignores the newly checked ICN0004.
        w.RunSearch(0, "ICN0001", SearchOptions.ExactMatch, DateSearchFormats.MonthDay)
        Dim colIndexes As New Collection
        colIndexes.Add(w.lvwSearch.Items(0).Tag)
        w.ShowClaimDetail(colIndexes)
        Assert.Contains("ICN:ICN0001", w.rtbDetail.Text)
        Assert.DoesNotContain("ICN:ICN0004", w.rtbDetail.Text)
    End Sub

    <Fact>
    Public Sub SearchValueIsTakenInCapitals()
        Dim w As frmRemit = OpenSample()
        w.TabControl1.SelectedIndex = SEARCH_RESULT
        w.cboField.SelectedIndex = 3
        ' Each key reaches the box as the character message of a typed key.
        For Each c As Char In "smith"
            Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(w.txtValue.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)
            ' Calling TextBox.WndProc directly by reflection sends each message through the box's
            ' own handling, so the capitals seen next come from the box and not from setting Text.
            GetType(TextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(w.txtValue, {m})
        Next
        Assert.Equal("SMITH", w.txtValue.Text)
        w.butFind.PerformClick()
        ' The capitalised SMITH finds both of ICN0001's rows.
        Assert.Equal({"ICN0001", "ICN0001"}, ColumnTexts(w.lvwSearch, 3))
    End Sub
End Class

Public Class FolderTests
    <Fact>
    Public Sub ImportedFileIsKeptAsReceivedInTheNativeFolder()
        Prepare()
        ' A successful import copies the file under its own name into the native 835 folder.
        Assert.True(ImportFile.ReadData(DataFolder & "sample835.txt", New ProgressBar))
        Assert.Equal(gstrERAPath & "sample835.txt", gstrNativeFileName)
        Assert.Equal(File.ReadAllBytes(DataFolder & "sample835.txt"), File.ReadAllBytes(gstrNativeFileName))
        ' A file that is not X12 is refused and adds nothing there, leaving one file.
        Assert.False(ImportFile.ReadData(DataFolder & "notx12.txt", New ProgressBar))
        Assert.Single(Directory.GetFiles(gstrERAPath))
        ' Imported again from the Native 835 folder itself, the file keeps its bytes.
        File.Delete(Directory.GetFiles(gstrDataPath, "*.X835")(0))
        ' Here the source and the native copy are the same path, and the bytes must survive the
        ' copy onto itself.
        Assert.True(ImportFile.ReadData(gstrNativeFileName, New ProgressBar))
        Assert.Equal(File.ReadAllBytes(DataFolder & "sample835.txt"), File.ReadAllBytes(gstrNativeFileName))
    End Sub
End Class

Public Class FolderEditTests
    <Fact>
    Public Sub CancelAfterARefusedSaveKeepsTheSavedFolders()
        Prepare()
        Dim p As New Persist
        ' Saving first gives the Cancel check a stored state to compare with.
        p.WritePathInfo()
        Dim strExport As String = gstrExportPath
        Try
            Dim f As New PathEditor
            f.Show()
            f.txtExport.Text = strExport & "missing"
            ' The refusal's message box is closed as the user would close it.
            Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
            ' The message box runs its own message loop, which lets this Windows Forms timer fire
            ' and close it by its form type name.
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(x) TypeName(x) = "MessageBoxForm").ToList().ForEach(Sub(x) x.Close())
            t.Start()
            f.Save.PerformClick()
            t.Stop()
            ' A refused save leaves the editor open.
            Assert.True(f.Visible)
            f.Cancel.PerformClick()
            ' Cancel then keeps the export folder that was in force, not the refused one.
            Assert.Equal(strExport, gstrExportPath)
        Finally
            File.Delete(Application.StartupPath & "\PathInfo.ep")
        End Try
    End Sub
End Class
