Imports System.Drawing.Printing
Imports System.Text
''' <summary>
''' Main window: the remit list of the Import folder, the command bar and the pages of the open
''' remit (claim list, claim detail, provider summary, data view, search result, reason/remarks).
''' </summary>
Public Class frmRemit
    ''' <summary>
    ''' The ten reports in the order of the Report menu.
    ''' </summary>
    Private Shared ReadOnly reportNames() As String = {"Denied Lines", "Adjusted Lines", "Lines with Coinsurance", _
        "Lines with Deductible/Co-Insurance", "Lines with Deductible", "COB Claims", "Non COB Claims", _
        "MSP Claims", "Non MSP Claims", "Other Adjustments"}
    ''' <summary>
    ''' Header of the open remit, taken from gcolRemitList in OpenRemit and cleared by
    ''' ClearRemitPages. RefreshRemitList joins its RemitFileName to gstrDataPath to test whether
    ''' the open file is still in the Import folder, and ShowSummary reads its CarrierNumber.
    ''' </summary>
    Private m_Header As ImportHeader
    ''' <summary>
    ''' Position in reportNames of the report last listed by ListReport. It stays -1 until a report
    ''' is listed, and while it is -1 Print Report and Export Report only show a message.
    ''' </summary>
    Private m_intReport As Integer = -1
    ''' <summary>
    ''' The list that PrintListDocument prints. It starts as lvwRemit and then follows the list that
    ''' last got focus, the last search and the last listed report.
    ''' </summary>
    Private m_lvwPrint As ListView
    ' The print layout of what fills the Search Result list: a search or line-level report, or a
    ' claim-level report.
    Private m_strSearchLayout As String = "Search List"
    ' Set when the checked claims change after the Claim Detail page was filled.
    Private m_bChecksChanged As Boolean
    ''' <summary>
    ''' One ListBuild serves every opened remit, filling the claim, segment and data lists.
    ''' </summary>
    Private m_Build As New ListBuild

    ''' <summary>
    ''' ReportMenu_Click treats any item Index below reportNames.Length as a report, so the report
    ''' items are added first and in the same order as reportNames. The separator and the two
    ''' command items follow them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        For Each strName As String In reportNames
            mnuReport.MenuItems.Add(strName, AddressOf ReportMenu_Click)
        Next
        mnuReport.MenuItems.Add("-")
        mnuReport.MenuItems.Add("Print Report", AddressOf ReportMenu_Click)
        mnuReport.MenuItems.Add("Export Report...", AddressOf ReportMenu_Click)
        ' butFind_Click passes the cboMatch and cboDateFormat positions plus one, so their first
        ' entry becomes option 1.
        cboField.SelectedIndex = 0
        cboMatch.SelectedIndex = 0
        cboDateFormat.SelectedIndex = 0
        ' Points glvwSearch at the Search Result list before any search runs. RunSearch and
        ' ListReport set it again each time.
        glvwSearch = lvwSearch
        m_lvwPrint = lvwRemit
    End Sub

    ''' <summary>
    ''' Fills the remit list from the Import folder. Returns True when the folder holds no .X835
    ''' file.
    ''' </summary>
    Public Function RefreshRemitList(ByVal StartUp As Boolean, ByVal bar As ProgressBar) As Boolean
        ' ListView.Clear removes the columns as well as the items, so GetRemitList starts from an
        ' empty list. Its result is the function's return value: True when no .X835 file was
        ' found.
        lvwRemit.Clear()
        RefreshRemitList = GetRemitList(gstrDataPath, lvwRemit, gcolRemitList, StartUp, bar)
        StatusBar1.Text = " Remits : " & lvwRemit.Items.Count
        ' The open remit's pages go when its file has left the Import folder.
        If m_Header IsNot Nothing AndAlso Not System.IO.File.Exists(gstrDataPath & m_Header.RemitFileName) Then
            ClearRemitPages()
        End If
    End Function

    ''' <summary>
    ''' Shows a document in a print preview, from which it prints.
    ''' </summary>
    Public Shared Sub PreviewDocument(ByVal doc As PrintDocument)
        ' Nothing arrives when a builder had nothing to give, such as PrintListDocument on an
        ' empty list. No preview is opened then.
        If doc Is Nothing Then Exit Sub
        Try
            Dim dlg As New PrintPreviewDialog
            dlg.Document = doc
            dlg.Size = New Size(900, 700)
            ' Mono's preview toolbar leaves its first button, Print, without an action.
            For Each c As Control In dlg.Controls
                ' Every ToolBar among the dialog's controls gets the handler. The handler acts
                ' only on that toolbar's first button.
                If TypeOf c Is ToolBar Then AddHandler CType(c, ToolBar).ButtonClick, AddressOf PreviewToolBar_ButtonClick
            Next
            ' ShowDialog blocks until the preview is closed, so nothing after this call runs while
            ' it is open.
            dlg.ShowDialog()
        Catch ex As Exception
            MsgBox("Error encountered while printing." & vbCrLf & "Location : {frmRemit.PreviewDocument}" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the previewed document when the first button of the preview toolbar is clicked. The
    ''' toolbar's form is cast to PrintPreviewDialog to reach the same document the preview shows.
    ''' </summary>
    Private Shared Sub PreviewToolBar_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        Dim bar As ToolBar = CType(sender, ToolBar)
        ' Clicks on any other button return at once, which leaves those buttons to the dialog.
        If bar.Buttons.IndexOf(e.Button) <> 0 Then Exit Sub
        Dim doc As PrintDocument = CType(bar.FindForm(), PrintPreviewDialog).Document
        Try
            ' StandardPrintController is set before Print so the pages go to the printer. A
            ' failure shows a message instead of closing the preview.
            doc.PrintController = New StandardPrintController
            doc.Print()
        Catch ex As Exception
            MsgBox("Error encountered while printing." & vbCrLf & "Location : {frmRemit.PreviewToolBar_ButtonClick}" & vbCrLf & ex.Message)
        End Try
    End Sub

#Region "Command bar"
    ''' <summary>
    ''' Fixed buttons are matched by constants, while print-remit, folders and fields are matched by
    ''' the position of their own buttons. The cases are tested in order, so if a constant equals
    ''' one of those positions, the constant's case wins.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Select Case ToolBar1.Buttons.IndexOf(e.Button)
            Case IMPORT_BUTTON
                Dim dlg As New OpenFileDialog
                dlg.Multiselect = True
                dlg.Title = "Import 835 files"
                ' Files are imported only when the dialog closes with OK. Several files may be
                ' chosen at once.
                If dlg.ShowDialog() = DialogResult.OK Then ImportFiles(dlg.FileNames)
            Case REPORT_BUTTON
                ' The Report menu drops down under the clicked button's bottom-left corner.
                mnuReport.Show(ToolBar1, New Point(e.Button.Rectangle.Left, e.Button.Rectangle.Bottom))
            Case ARCHIVE_BUTTON
                MoveRemits(New frmArchive)
            Case RESTORE_BUTTON
                MoveRemits(New frmRestore)
            Case DELETE_BUTTON
                MoveRemits(New frmDelete)
            Case SEARCH_BUTTON
                TabControl1.SelectedIndex = SEARCH_RESULT
                txtValue.Focus()
            Case PRINTLIST_BUTTON
                PreviewDocument(PrintListDocument())
            Case ToolBar1.Buttons.IndexOf(tbPrintRemit)
                ' Print Remit does nothing while r is Nothing.
                If r IsNot Nothing Then PreviewDocument(New PrintRemit().PreparePrintDocument())
            Case ToolBar1.Buttons.IndexOf(tbFolders)
                Dim f As New PathEditor
                ' After the folder paths are saved, the list is reloaded from the current data
                ' path without a progress bar.
                If f.ShowDialog() = DialogResult.OK Then RefreshRemitList(False, Nothing)
            Case ToolBar1.Buttons.IndexOf(tbFields)
                ' The field dump runs only when at least one claim is checked, and it gets the
                ' checked count with the claim list.
                If lvwClaims.CheckedItems.Count > 0 Then dump.ShowRemitFields(lvwClaims.CheckedItems.Count, lvwClaims)
        End Select
    End Sub

    ''' <summary>
    ''' Imports each file, refreshes the remit list and shows the import exception summary when
    ''' anything could not be taken.
    ''' </summary>
    Public Sub ImportFiles(ByVal FileNames() As String)
        ' A new collection for each batch, so a non-empty count after the loop comes only from
        ' these files.
        gcolImportSummary = New Collection
        For Each strFile As String In FileNames
            ' Each file gets its own progress window, shown during ReadData and closed when it
            ' returns.
            Dim f As New frmProgress
            f.Label1.Text = " Importing electronic remittance(s)..."
            f.Show()
            ImportFile.ReadData(strFile, f.ProgressBar1)
            f.Close()
        Next
        ' The remit list is refreshed once, after every file has been read.
        RefreshRemitList(False, Nothing)
        If gcolImportSummary.Count > 0 Then
            Dim s As New frmImportSummary
            For Each strLine As String In gcolImportSummary
                s.rtbSummary.AppendText(strLine & vbCrLf)
            Next
            s.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Shows the archive, restore or delete dialog modally. The remit list is reloaded only when
    ''' gbRefresh is set after the dialog closes.
    ''' </summary>
    Private Sub MoveRemits(ByVal f As Form)
        f.ShowDialog()
        If gbRefresh Then RefreshRemitList(False, Nothing)
    End Sub

    ''' <summary>
    ''' The list last used: the remit list, the claim list, or the search results (claim-level when
    ''' they come from a claim-level report).
    ''' </summary>
    Public Function PrintListDocument() As PrintDocument
        ' An empty list has nothing to print.
        If m_lvwPrint.Items.Count = 0 Then Return Nothing
        ' The lists are compared by reference. Search results use the layout chosen by the last
        ' search or report.
        If m_lvwPrint Is lvwClaims Then Return SetupReport(lvwClaims, "Claim List")
        If m_lvwPrint Is lvwSearch Then Return SetupReport(lvwSearch, m_strSearchLayout)
        Return SetupReport(lvwRemit, "Remit List")
    End Function

    ''' <summary>
    ''' Each call creates a new Print, which builds the document for the list and layout name.
    ''' </summary>
    Private Function SetupReport(ByVal lvw As ListView, ByVal strReport As String) As PrintDocument
        Dim p As New Print
        Return p.SetupReport(lvw, strReport)
    End Function

    Private Sub List_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRemit.Enter, lvwClaims.Enter, lvwSearch.Enter
        ' Whichever of the three lists last received focus becomes the target of Print List.
        m_lvwPrint = CType(sender, ListView)
    End Sub

    Private Sub SortView(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
        Handles lvwRemit.ColumnClick, lvwClaims.ColumnClick, lvwSearch.ColumnClick
        ' All three lists share one column-click sort routine.
        Module1.SortListView(sender, e)
    End Sub
#End Region

#Region "Open remit"
    Private Sub lvwRemit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRemit.SelectedIndexChanged
        ' Only a single selection opens a remit. Clearing or widening the selection leaves the
        ' open remit as it is.
        If lvwRemit.SelectedItems.Count = 1 Then OpenRemit(lvwRemit.SelectedItems(0))
    End Sub

    ''' <summary>
    ''' Maps the remit of the row (its file name is column 9) and fills the pages from it.
    ''' </summary>
    Public Sub OpenRemit(ByVal v As ListViewItem)
        Dim strFile As String = v.SubItems(RL_FILE_NAME).Text
        ' Selecting the remit that is already open returns early, which keeps its pages and claim
        ' checks.
        If strFile = gstrCurrentRemitTag Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        ' CInt of the claim-count column throws on text that is not numeric, and then nothing
        ' below runs.
        map.MapRemitFields(strFile, CInt(v.SubItems(RL_CLAIM_COUNT).Text), ProgressBar1)
        ' The tag changes only after mapping succeeds, so a failed map leaves the earlier tag and
        ' a later click tries the same file again.
        gstrCurrentRemitTag = strFile
        gstrImportName = strFile
        ' The row's Tag is read as a number and used as the position of this remit's header in
        ' gcolRemitList.
        m_Header = CType(gcolRemitList(CInt(v.Tag)), ImportHeader)
        Me.Text = "Easy Print - " & v.Text & " - " & v.SubItems(RL_CHECK_NUMBER).Text

        lvwClaims.Clear()
        m_Build.BuildClaimListView(lvwClaims)
        rtbDetail.Clear()
        ' ShowSummary reads m_Header, so the header must be assigned before this call.
        ShowSummary()
        lvwFields.Clear()
        m_Build.BuildSegListView(lvwRemit, lvwSegments, gcolSegments)
        ' The previous remit's search results are removed along with its other pages.
        lvwSearch.Clear()
        ShowCodes()
        pnlSearch.Enabled = True
        TabControl1.SelectedIndex = CLAIM_LIST
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub ClearRemitPages()
        ' Clearing gstrCurrentRemitTag lets the same file be opened again later, and disabling
        ' pnlSearch blocks searches until a remit is open.
        r = Nothing
        m_Header = Nothing
        gstrCurrentRemitTag = ""
        lvwClaims.Clear()
        rtbDetail.Clear()
        rtbSummary.Clear()
        lvwSegments.Clear()
        lvwFields.Clear()
        lvwSearch.Clear()
        lvwCodes.Clear()
        pnlSearch.Enabled = False
        Me.Text = "Easy Print"
    End Sub
#End Region

#Region "Remit views"
    ''' <summary>
    ''' The claims of the given indexes with their glossary: each code of gcolDetailCodes with its
    ''' text.
    ''' </summary>
    Public Sub ShowClaimDetail(ByVal ClaimIndexes As Collection)
        ' Builds the Claim Detail text from each claim index in turn and switches to that page.
        Dim cd As New ClaimDetail
        Dim sb As New StringBuilder
        ' gcolDetailCodes is replaced before the claims are rendered and is read for the glossary
        ' after them, so it carries nothing from an earlier call.
        gcolDetailCodes = New Collection
        For Each intIdx As Integer In ClaimIndexes
            ' A line of two spaces separates claims for the claim detail print.
            If sb.Length > 0 Then sb.AppendLine("  ")
            For Each strLine As String In cd.ShowDetail(intIdx)
                sb.AppendLine(strLine)
            Next
        Next
        ' A two-space line also separates the last claim from the glossary.
        sb.AppendLine("  ")
        sb.AppendLine("GLOSSARY: GROUP, REASON, MOA, REMARK AND REASON CODES, CORE BUSINESS SCENARIOS")
        For Each strCode As String In gcolDetailCodes
            ' Each glossary row is the code name padded to 10 characters, then the code's text on
            ' one line with line breaks turned into spaces. A key "45c" shows as "45" followed by
            ' eight spaces.
            sb.AppendLine(CodeName(strCode).PadRight(10) & Replace(Codes.GetCodeVerbage(strCode), vbCrLf, " "))
        Next
        rtbDetail.Text = sb.ToString
        gbPrintGlossary = True
        ' Clearing the flag means moving to the Claim Detail page later does not rebuild the text
        ' until the checks change again.
        m_bChecksChanged = False
        TabControl1.SelectedIndex = CLAIM_DETAIL
    End Sub

    ''' <summary>
    ''' A code key without its kind suffix: group codes end in "c", provider adjustments in "p" and
    ''' business scenarios in "s".
    ''' </summary>
    Private Function CodeName(ByVal strCode As String) As String
        ' A key "ABs" gives "AB (BS)" and "ABp" gives "AB". A key with no such suffix, an empty
        ' one included, is returned unchanged.
        Select Case Strings.Right(strCode, 1)
            Case "c", "p"
                Return Strings.Left(strCode, Len(strCode) - 1)
            Case "s"
                Return Strings.Left(strCode, Len(strCode) - 1) & " (BS)"
        End Select
        Return strCode
    End Function

    Private Sub lvwClaims_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwClaims.ItemActivate
        ShowChosenClaims()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The page is rebuilt on entry only when it is empty or the checks changed since it was
        ' last filled.
        If TabControl1.SelectedIndex = CLAIM_DETAIL And (rtbDetail.TextLength = 0 Or m_bChecksChanged) Then ShowChosenClaims()
    End Sub

    Private Sub lvwClaims_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwClaims.ItemChecked
        m_bChecksChanged = True
    End Sub

    ''' <summary>
    ''' Each checked claim, or the selected one when none is checked.
    ''' </summary>
    Private Sub ShowChosenClaims()
        Dim colIndexes As New Collection
        ' The Tags of the checked items are the claim indexes that ShowClaimDetail renders, in
        ' checked-list order.
        For Each v As ListViewItem In lvwClaims.CheckedItems
            colIndexes.Add(v.Tag)
        Next
        ' With nothing checked, only the first selected claim is shown. With neither checked nor
        ' selected claims, the page stays as it is.
        If colIndexes.Count = 0 And lvwClaims.SelectedItems.Count > 0 Then colIndexes.Add(lvwClaims.SelectedItems(0).Tag)
        If colIndexes.Count > 0 Then ShowClaimDetail(colIndexes)
    End Sub

    Private Sub lvwSearch_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSearch.ItemActivate
        Dim colIndexes As New Collection
        colIndexes.Add(lvwSearch.SelectedItems(0).Tag)
        ShowClaimDetail(colIndexes)
    End Sub

    Private Sub ShowSummary()
        Dim ps As New ProviderSummary
        ' The carrier number comes from the open remit's header, so this needs an open remit.
        ps.CarrierNumber = m_Header.CarrierNumber
        ps.GetSummary()
        Dim sb As New StringBuilder
        For Each strLine As String In ps.PrintSumm()
            sb.AppendLine(strLine)
        Next
        rtbSummary.Text = sb.ToString
    End Sub

    Private Sub ShowCodes()
        lvwCodes.Clear()
        ' The code column is 100 units wide and the description column 800, with descriptions
        ' flattened to one line.
        lvwCodes.Columns.Add("Code", 100, HorizontalAlignment.Left)
        lvwCodes.Columns.Add("Description", 800, HorizontalAlignment.Left)
        For Each strCode As String In gcolCodes
            Dim v As New ListViewItem(CodeName(strCode))
            v.SubItems.Add(Replace(Codes.GetCodeVerbage(strCode), vbCrLf, " "))
            lvwCodes.Items.Add(v)
        Next
    End Sub

    Private Sub lvwSegments_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwSegments.SelectedIndexChanged
        ' Choosing a segment lists that segment's fields.
        m_Build.BuildDataListView(lvwSegments, lvwFields)
    End Sub

    Private Sub butPrintDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrintDetail.Click
        ' Printing is skipped while the detail text is empty.
        If rtbDetail.TextLength > 0 Then PreviewDocument(New Print.ClaimDetailPrint().PrintDetail(rtbDetail))
    End Sub

    Private Sub butPrintSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrintSummary.Click
        If rtbSummary.TextLength > 0 Then PreviewDocument(New Print.ProvSummaryPrint().PrintSummary(rtbSummary))
    End Sub
#End Region

#Region "Search"
    Private Sub butFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFind.Click
        ' cboField's position picks the search field directly, while the match and date positions
        ' are shifted to start at 1.
        RunSearch(cboField.SelectedIndex, txtValue.Text, cboMatch.SelectedIndex + 1, cboDateFormat.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Runs the Search member of the field (in the order of cboField) on the open remit.
    ''' </summary>
    Friend Sub RunSearch(ByVal intField As Integer, ByVal strValue As String, ByVal Method As SearchOptions, ByVal DateFormat As DateSearchFormats)
        ' Returns without searching while r is Nothing.
        If r Is Nothing Then Exit Sub
        glvwSearch = lvwSearch
        SearchOption = Method
        Cursor.Current = Cursors.WaitCursor
        ' A field position outside 0 to 9 runs no search but still switches the page and resets
        ' the print layout.
        Select Case intField
            Case 0 : Search.SearchICN(strValue, Method)
            Case 1 : Search.SearchMID(strValue, Method)
            Case 2 : Search.SearchPatientControlNum(strValue, Method)
            Case 3 : Search.SearchName(strValue, Method)
            Case 4 : Search.SearchServiceDate(strValue)
            Case 5 : Search.SearchPartialServiceDate(strValue, DateFormat)
            Case 6 : Search.SearchProcedureCode(strValue, Method)
            Case 7 : Search.SearchNDC(strValue, Method)
            Case 8 : Search.SearchRenderingProvider(strValue, Method)
            Case 9 : Search.SearchCARC(strValue)
        End Select
        Cursor.Current = Cursors.Default
        ' A search always lists lines, so the print layout goes back to the line-level list.
        m_strSearchLayout = "Search List"
        m_lvwPrint = lvwSearch
        TabControl1.SelectedIndex = SEARCH_RESULT
    End Sub
#End Region

#Region "Reports"
    Private Sub ReportMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If r Is Nothing Then Exit Sub
        ' The menu position decides the action. Report items come first, and the two commands
        ' after the separator are told apart by their text.
        Dim intItem As Integer = CType(sender, MenuItem).Index
        If intItem < reportNames.Length Then
            ListReport(intItem)
        ElseIf m_intReport < 0 Then
            MsgBox("Choose a report from the Report menu first.", MsgBoxStyle.Information)
        ElseIf CType(sender, MenuItem).Text = "Print Report" Then
            PreviewDocument(ReportDocument(m_intReport))
        Else
            ' The suggested name replaces "/" so that "Lines with Deductible/Co-Insurance" becomes
            ' "Lines with Deductible-Co-Insurance.csv". A cancelled InputBox returns an empty
            ' string, and nothing is exported.
            Dim strName As String = InputBox("File name of the export in " & gstrExportPath, "Export " & reportNames(m_intReport), Replace(reportNames(m_intReport), "/", "-") & ".csv")
            ' The path is the export folder and the name joined directly, so gstrExportPath must
            ' end with a separator.
            If strName <> "" Then ExportReport(m_intReport, gstrExportPath & strName)
        End If
    End Sub

    ''' <summary>
    ''' Lists the report on the Search Result page through its Search member.
    ''' </summary>
    Public Sub ListReport(ByVal intReport As Integer)
        ' Stored first so that Print Report and Export Report later act on this report.
        m_intReport = intReport
        glvwSearch = lvwSearch
        Select Case intReport
            Case 0 : Search.SearchDeniedLines()
            Case 1 : Search.SearchAdjustedLines()
            Case 2 : Search.SearchCoinsuranceLines()
            Case 3 : Search.SearchDeductCoinsLines()
            Case 4 : Search.SearchDeductibleLines()
            Case 5 : Search.SearchCOBClaims()
            Case 6 : Search.SearchNonCOBClaims()
            Case 7 : Search.SearchMSPClaims()
            Case 8 : Search.SearchNonMSPClaims()
            Case 9 : Search.SearchOtherAdjustments()
        End Select
        ' COB Claims and the reports after it list claims, not lines.
        m_strSearchLayout = If(intReport >= 5, "Claim Lvl Search List", "Search List")
        m_lvwPrint = lvwSearch
        TabControl1.SelectedIndex = SEARCH_RESULT
    End Sub

    ''' <summary>
    ''' The rows of a report: the printed rows, or the export rows when export is True.
    ''' </summary>
    Private Function ReportLines(ByVal intReport As Integer, ByVal export As Boolean) As Collection
        ' Case Else takes report 9 and any other position, so an unexpected index builds the Other
        ' Adjustments rows.
        Select Case intReport
            Case 0 : Return Report.BuildDeniedLineReport(export)
            Case 1 : Return Report.BuildAdjustedLineReport(export)
            Case 2 : Return Report.BuildCoInsuranceLineReport(export)
            Case 3 : Return Report.BuildDeductCoinsLineReport(export)
            Case 4 : Return Report.BuildDeductibleLineReport(export)
            Case 5 : Return Report.BuildCOBClaimsReport(export)
            Case 6 : Return Report.BuildNONCOBClaimsReport(export)
            Case 7 : Return Report.BuildMSPClaimsReport(export)
            Case 8 : Return Report.BuildNONMSPClaimsReport(export)
            Case Else : Return Report.BuildOtherAdjustmentsReport(export)
        End Select
    End Function

    Public Function ReportDocument(ByVal intReport As Integer) As PrintDocument
        ' The printed rows are built once and passed to the report's print class, whose Print
        ' method returns the document to preview.
        Dim rows As Collection = ReportLines(intReport, False)
        Select Case intReport
            Case 0 : Return New Report.DeniedLinesPrint(rows).PrintDeniedLines()
            Case 1 : Return New Report.AdjustedLinesPrint(rows).PrintAdjustedLines()
            Case 2 : Return New Report.CoInsuranceLinesPrint(rows).PrintCoInsuranceLines()
            Case 3 : Return New Report.DeductCoinsLinesPrint(rows).PrintDeductCoinsLines()
            Case 4 : Return New Report.DeductibleLinesPrint(rows).PrintDeductibleLines()
            Case 5 : Return New Report.COBClaimsPrint(rows).PrintCOBClaims()
            Case 6 : Return New Report.NonCOBClaimsPrint(rows).PrintNonCOBClaims()
            Case 7 : Return New Report.MSPClaimsPrint(rows).PrintMSPClaims()
            Case 8 : Return New Report.NonMSPClaimsPrint(rows).PrintNonMSPClaims()
            Case Else : Return New Report.OtherAdjustmentsPrint(rows).PrintOtherAdjustments()
        End Select
    End Function

    Public Sub ExportReport(ByVal intReport As Integer, ByVal strFileName As String)
        ' ExportLines writes to gstrExportFileName, so it is set before the rows are built. The
        ' export rows are built with export True, which for Other Adjustments puts both amounts on
        ' one row per claim.
        gstrExportFileName = strFileName
        Report.ExportLines(ReportLines(intReport, True))
    End Sub
#End Region

End Class
