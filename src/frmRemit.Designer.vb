Partial Class frmRemit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents tbImport As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbPrintRemit As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbReport As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbArchive As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbRestore As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbDelete As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSearch As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbPrintList As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSep5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbFolders As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbFields As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuReport As System.Windows.Forms.ContextMenu
    Friend WithEvents lvwRemit As System.Windows.Forms.ListView
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpClaimList As System.Windows.Forms.TabPage
    Friend WithEvents tpClaimDetail As System.Windows.Forms.TabPage
    Friend WithEvents tpSummary As System.Windows.Forms.TabPage
    Friend WithEvents tpDataView As System.Windows.Forms.TabPage
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents tpCodes As System.Windows.Forms.TabPage
    Friend WithEvents lvwClaims As System.Windows.Forms.ListView
    Friend WithEvents rtbDetail As System.Windows.Forms.RichTextBox
    Friend WithEvents butPrintDetail As System.Windows.Forms.Button
    Friend WithEvents rtbSummary As System.Windows.Forms.RichTextBox
    Friend WithEvents butPrintSummary As System.Windows.Forms.Button
    Friend WithEvents lvwFields As System.Windows.Forms.ListView
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents lvwSegments As System.Windows.Forms.ListView
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents cboField As System.Windows.Forms.ComboBox
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents cboMatch As System.Windows.Forms.ComboBox
    Friend WithEvents cboDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents butFind As System.Windows.Forms.Button
    Friend WithEvents lvwSearch As System.Windows.Forms.ListView
    Friend WithEvents lvwCodes As System.Windows.Forms.ListView
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.tbImport = New System.Windows.Forms.ToolBarButton
        Me.tbSep1 = New System.Windows.Forms.ToolBarButton
        Me.tbPrintRemit = New System.Windows.Forms.ToolBarButton
        Me.tbReport = New System.Windows.Forms.ToolBarButton
        Me.tbSep2 = New System.Windows.Forms.ToolBarButton
        Me.tbArchive = New System.Windows.Forms.ToolBarButton
        Me.tbRestore = New System.Windows.Forms.ToolBarButton
        Me.tbDelete = New System.Windows.Forms.ToolBarButton
        Me.tbSep3 = New System.Windows.Forms.ToolBarButton
        Me.tbSearch = New System.Windows.Forms.ToolBarButton
        Me.tbSep4 = New System.Windows.Forms.ToolBarButton
        Me.tbPrintList = New System.Windows.Forms.ToolBarButton
        Me.tbSep5 = New System.Windows.Forms.ToolBarButton
        Me.tbFolders = New System.Windows.Forms.ToolBarButton
        Me.tbFields = New System.Windows.Forms.ToolBarButton
        Me.mnuReport = New System.Windows.Forms.ContextMenu
        Me.lvwRemit = New System.Windows.Forms.ListView
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tpClaimList = New System.Windows.Forms.TabPage
        Me.tpClaimDetail = New System.Windows.Forms.TabPage
        Me.tpSummary = New System.Windows.Forms.TabPage
        Me.tpDataView = New System.Windows.Forms.TabPage
        Me.tpSearch = New System.Windows.Forms.TabPage
        Me.tpCodes = New System.Windows.Forms.TabPage
        Me.lvwClaims = New System.Windows.Forms.ListView
        Me.rtbDetail = New System.Windows.Forms.RichTextBox
        Me.butPrintDetail = New System.Windows.Forms.Button
        Me.rtbSummary = New System.Windows.Forms.RichTextBox
        Me.butPrintSummary = New System.Windows.Forms.Button
        Me.lvwFields = New System.Windows.Forms.ListView
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.lvwSegments = New System.Windows.Forms.ListView
        Me.pnlSearch = New System.Windows.Forms.Panel
        Me.cboField = New System.Windows.Forms.ComboBox
        Me.txtValue = New System.Windows.Forms.TextBox
        Me.cboMatch = New System.Windows.Forms.ComboBox
        Me.cboDateFormat = New System.Windows.Forms.ComboBox
        Me.butFind = New System.Windows.Forms.Button
        Me.lvwSearch = New System.Windows.Forms.ListView
        Me.lvwCodes = New System.Windows.Forms.ListView
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.TabControl1.SuspendLayout()
        Me.tpClaimList.SuspendLayout()
        Me.tpClaimDetail.SuspendLayout()
        Me.tpSummary.SuspendLayout()
        Me.tpDataView.SuspendLayout()
        Me.tpSearch.SuspendLayout()
        Me.tpCodes.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbImport, Me.tbSep1, Me.tbPrintRemit, Me.tbReport, Me.tbSep2, Me.tbArchive, Me.tbRestore, Me.tbDelete, Me.tbSep3, Me.tbSearch, Me.tbSep4, Me.tbPrintList, Me.tbSep5, Me.tbFolders, Me.tbFields})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(90, 28)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.tbImport.Text = "Import"
        Me.tbImport.ToolTipText = "Import 835 files"
        Me.tbSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbPrintRemit.Text = "Print Remit"
        Me.tbPrintRemit.ToolTipText = "Print the remittance advice"
        Me.tbReport.DropDownMenu = Me.mnuReport
        Me.tbReport.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.tbReport.Text = "Report"
        Me.tbReport.ToolTipText = "List, print or export a report of the open remit"
        Me.tbSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbArchive.Text = "Archive"
        Me.tbRestore.Text = "Restore"
        Me.tbDelete.Text = "Delete"
        Me.tbSep3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbSearch.Text = "Search"
        Me.tbSep4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbPrintList.Text = "Print List"
        Me.tbPrintList.ToolTipText = "Print the list in view"
        Me.tbSep5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.tbFolders.Text = "Folders"
        Me.tbFields.Text = "Fields"
        Me.tbFields.ToolTipText = "Show the fields of the checked claims"
        '
        'lvwRemit
        '
        Me.lvwRemit.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvwRemit.FullRowSelect = True
        Me.lvwRemit.GridLines = True
        Me.lvwRemit.HideSelection = False
        Me.lvwRemit.MultiSelect = False
        Me.lvwRemit.Name = "lvwRemit"
        Me.lvwRemit.Size = New System.Drawing.Size(1000, 170)
        Me.lvwRemit.View = System.Windows.Forms.View.Details
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Name = "Splitter1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpClaimList)
        Me.TabControl1.Controls.Add(Me.tpClaimDetail)
        Me.TabControl1.Controls.Add(Me.tpSummary)
        Me.TabControl1.Controls.Add(Me.tpDataView)
        Me.TabControl1.Controls.Add(Me.tpSearch)
        Me.TabControl1.Controls.Add(Me.tpCodes)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.tpClaimList.Controls.Add(Me.lvwClaims)
        Me.tpClaimList.Text = "Claim List"
        Me.tpClaimDetail.Controls.Add(Me.rtbDetail)
        Me.tpClaimDetail.Controls.Add(Me.butPrintDetail)
        Me.tpClaimDetail.Text = "Claim Detail"
        Me.tpSummary.Controls.Add(Me.rtbSummary)
        Me.tpSummary.Controls.Add(Me.butPrintSummary)
        Me.tpSummary.Text = "Provider Summary"
        Me.tpDataView.Controls.Add(Me.lvwFields)
        Me.tpDataView.Controls.Add(Me.Splitter2)
        Me.tpDataView.Controls.Add(Me.lvwSegments)
        Me.tpDataView.Text = "Data View"
        Me.tpSearch.Controls.Add(Me.lvwSearch)
        Me.tpSearch.Controls.Add(Me.pnlSearch)
        Me.tpSearch.Text = "Search Result"
        Me.tpCodes.Controls.Add(Me.lvwCodes)
        Me.tpCodes.Text = "Reason/Remarks"
        '
        'lvwClaims
        '
        Me.lvwClaims.CheckBoxes = True
        Me.lvwClaims.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwClaims.FullRowSelect = True
        Me.lvwClaims.GridLines = True
        Me.lvwClaims.HideSelection = False
        Me.lvwClaims.MultiSelect = False
        Me.lvwClaims.Name = "lvwClaims"
        Me.lvwClaims.View = System.Windows.Forms.View.Details
        '
        'rtbDetail
        '
        Me.rtbDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbDetail.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.rtbDetail.Name = "rtbDetail"
        Me.rtbDetail.ReadOnly = True
        Me.rtbDetail.WordWrap = False
        '
        'butPrintDetail
        '
        Me.butPrintDetail.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.butPrintDetail.Name = "butPrintDetail"
        Me.butPrintDetail.Size = New System.Drawing.Size(1000, 28)
        Me.butPrintDetail.Text = "&Print Claim Detail"
        '
        'rtbSummary
        '
        Me.rtbSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbSummary.Font = New System.Drawing.Font("Courier New", 8.25!)
        Me.rtbSummary.Name = "rtbSummary"
        Me.rtbSummary.ReadOnly = True
        Me.rtbSummary.WordWrap = False
        '
        'butPrintSummary
        '
        Me.butPrintSummary.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.butPrintSummary.Name = "butPrintSummary"
        Me.butPrintSummary.Size = New System.Drawing.Size(1000, 28)
        Me.butPrintSummary.Text = "P&rint Provider Summary"
        '
        'lvwSegments
        '
        Me.lvwSegments.Dock = System.Windows.Forms.DockStyle.Left
        Me.lvwSegments.FullRowSelect = True
        Me.lvwSegments.HideSelection = False
        Me.lvwSegments.MultiSelect = False
        Me.lvwSegments.Name = "lvwSegments"
        Me.lvwSegments.Size = New System.Drawing.Size(240, 300)
        Me.lvwSegments.View = System.Windows.Forms.View.Details
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Splitter2.Name = "Splitter2"
        '
        'lvwFields
        '
        Me.lvwFields.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwFields.FullRowSelect = True
        Me.lvwFields.GridLines = True
        Me.lvwFields.Name = "lvwFields"
        Me.lvwFields.View = System.Windows.Forms.View.Details
        '
        'pnlSearch
        '
        Me.pnlSearch.Controls.Add(Me.cboField)
        Me.pnlSearch.Controls.Add(Me.txtValue)
        Me.pnlSearch.Controls.Add(Me.cboMatch)
        Me.pnlSearch.Controls.Add(Me.cboDateFormat)
        Me.pnlSearch.Controls.Add(Me.butFind)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Enabled = False
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(1000, 34)
        Me.cboField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField.Items.AddRange(New Object() {"ICN", "MID", "Patient Control Number", "Name", "Service Date", "Partial Service Date", "Procedure Code", "NDC", "Rendering Provider", "CARC"})
        Me.cboField.Location = New System.Drawing.Point(6, 6)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(180, 22)
        Me.txtValue.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtValue.Location = New System.Drawing.Point(192, 6)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(200, 22)
        Me.cboMatch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMatch.Items.AddRange(New Object() {"Exact Match", "Begins With", "Contains"})
        Me.cboMatch.Location = New System.Drawing.Point(398, 6)
        Me.cboMatch.Name = "cboMatch"
        Me.cboMatch.Size = New System.Drawing.Size(120, 22)
        Me.cboDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateFormat.Items.AddRange(New Object() {"MM/DD", "DD/YY", "MM/YY", "MM", "DD", "YY"})
        Me.cboDateFormat.Location = New System.Drawing.Point(524, 6)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.Size = New System.Drawing.Size(90, 22)
        Me.butFind.Location = New System.Drawing.Point(620, 5)
        Me.butFind.Name = "butFind"
        Me.butFind.Size = New System.Drawing.Size(80, 24)
        Me.butFind.Text = "&Find"
        '
        'lvwSearch
        '
        Me.lvwSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwSearch.FullRowSelect = True
        Me.lvwSearch.GridLines = True
        Me.lvwSearch.HideSelection = False
        Me.lvwSearch.MultiSelect = False
        Me.lvwSearch.Name = "lvwSearch"
        Me.lvwSearch.View = System.Windows.Forms.View.Details
        '
        'lvwCodes
        '
        Me.lvwCodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwCodes.FullRowSelect = True
        Me.lvwCodes.GridLines = True
        Me.lvwCodes.Name = "lvwCodes"
        Me.lvwCodes.View = System.Windows.Forms.View.Details
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(1000, 8)
        '
        'StatusBar1
        '
        Me.StatusBar1.Name = "StatusBar1"
        '
        'frmRemit
        '
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.lvwRemit)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Name = "frmRemit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Easy Print"
        Me.TabControl1.ResumeLayout(False)
        Me.tpClaimList.ResumeLayout(False)
        Me.tpClaimDetail.ResumeLayout(False)
        Me.tpSummary.ResumeLayout(False)
        Me.tpDataView.ResumeLayout(False)
        Me.tpSearch.ResumeLayout(False)
        Me.tpCodes.ResumeLayout(False)
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
