' Lets the user pick remit files from an archive folder and move them back into the data folder.
' The constructor lists the archive folder in lvwRestore through GetList. Checking items enables
' the Restore button and updates the status bar. Restore copies each checked file into
' gstrDataPath, deletes the archive copy and sets the shared refresh flags. Browsing changes the
' global gstrArchivePath and relists the folder. Selecting an item loads its remit details into
' the list view's help string.
Option Strict Off
Option Explicit On
Partial Public Class frmRestore
    Dim helpProvider1 As New System.Windows.Forms.HelpProvider

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FolderBrowserDialog1.SelectedPath = gstrArchivePath
        Label2.Text = gstrArchivePath
        GetList()
        Cursor.Current = Cursors.Default

    End Sub

#Region "<<< CODE FOR GETTING REMITS from ARCHIVE FOLDER >>>"
    Private Sub GetList()
        ' Looks for files in the archive folder and places them in the listview control

        Dim Col As Collection
        Col = New Collection

        ' ListView.Clear removes columns as well as items, so the list is rebuilt from scratch on
        ' every call.
        lvwRestore.Clear()

        GetRemitList(gstrArchivePath, lvwRestore, Col, False)
        StatusBar1.Text = " File count :" & lvwRestore.Items.Count

        ' Selecting the first item raises SelectedIndexChanged, which fills the help string for
        ' that item.
        If lvwRestore.Items.Count > 0 Then
            lvwRestore.Items(0).Selected = True
        End If
        lvwRestore.Focus()
    End Sub

    ''' <summary>
    ''' These handlers recompute the Restore state after mouse moves and key releases on the
    ''' surrounding controls, so it catches up with checkbox changes.
    ''' </summary>
    Private Sub EnableRestore_Events(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwRestore.MouseMove, Panel2.MouseMove, StatusBar1.MouseMove
        enableRestore()
    End Sub

    Private Sub EnableRestore_Key_Events(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Panel1.KeyUp, Restore.KeyUp, Panel3.KeyUp, Panel2.KeyUp, lvwRestore.KeyUp, StatusBar1.KeyUp
        enableRestore()
    End Sub

    Private Sub enableRestore()
        Dim strS As String, iCount As Integer
        iCount = lvwRestore.CheckedItems.Count
        If iCount > 0 Then
            Restore.Enabled = True
        Else
            Restore.Enabled = False
        End If
        strS = Nothing
        ' strS stays Nothing for a single item, which concatenates as empty. One checked item
        ' gives "1 item selected for restore."; three give "3 items selected for restore."
        If iCount <> 0 Then
            If iCount > 1 Then
                strS = "s"
            End If
            StatusBar1.Text = iCount & " item" & strS & " selected for restore."
        Else
            StatusBar1.Text = lvwRestore.Items.Count & " file(s) listed."
        End If
    End Sub

#End Region

#Region "<<<< CODE TO CHECK ALL AND RESTORE >>>>"

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Dim I As Integer
        ' Setting Checked on every item mirrors the "check all" box, and enableRestore then
        ' refreshes the button and status text.
        For I = 0 To lvwRestore.Items.Count - 1
            lvwRestore.Items(I).Checked = CheckBox1.Checked
        Next I
        enableRestore()
    End Sub

    Private Sub Restore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Restore.Click
        Dim I, n, iIndex As Integer
        Dim strFileName As String
        strFileName = String.Empty

        If MsgBox(" Click  'OK'  to Restore the selected IMPORTED files OR 'Cancel' to abort restore.", MsgBoxStyle.OkCancel, "Confirm Restore") = MsgBoxResult.Ok Then
            Panel2.Visible = False
            lvwRestore.Enabled = False
            butBrowse.Enabled = False
            Panel4.Visible = True
            Try
                ' Files are moved one at a time by copy then delete. If File.Copy throws, for
                ' example because the target already exists, that archive file is kept and the
                ' loop stops. Files moved before it stay moved.
                n = lvwRestore.CheckedItems.Count
                ProgressBar1.Maximum = n
                For I = 0 To n - 1
                    ' CheckedIndices maps the i-th checked entry to its position in Items.
                    iIndex = lvwRestore.CheckedIndices(I)
                    strFileName = lvwRestore.Items(iIndex).SubItems(RL_FILE_NAME).Text
                    ' Paths are joined by plain concatenation, so both folder strings must end in
                    ' a backslash.
                    System.IO.File.Copy(gstrArchivePath & strFileName, gstrDataPath & strFileName)
                    System.IO.File.Delete(gstrArchivePath & strFileName)
                    ' These flags are set after each moved file, so they are already set even if a
                    ' later file fails.
                    gbRefresh = True
                    gbRefreshDetail = True
                    gbRefreshProviderSummary = True
                    gbRefreshSegmentData = True
                    gstrCurrentRemitTag = ""
                    ProgressBar1.Increment(1)
                    ' DoEvents lets the progress bar repaint during the loop.
                    Application.DoEvents()
                Next I
                Panel4.Visible = False
            Catch er As Exception
                MsgBox("Encountered an error during restore. " & vbCrLf & "Import file   : " & strFileName & vbCrLf & "Source folder : " & gstrArchivePath & vbCrLf & "Destination folder : " & gstrDataPath & vbCrLf & "Location: {frmRestore:Restore_Click}" & vbCrLf & "Message : " & er.Message)
                Panel4.Visible = False
            End Try
            Panel2.Visible = True
        Else
            ' A declined confirmation clears gbRefresh before the form closes.
            gbRefresh = False
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        gbRefresh = False
        Me.Close()
    End Sub

#End Region


#Region "<<< CODE FOR HANDLING FOLDER CHANGES >>>"

    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowse.Click
        ' The dialog's result is not checked. On cancel, SelectedPath keeps the value set here,
        ' and the same folder is relisted.
        FolderBrowserDialog1.SelectedPath = gstrArchivePath
        FolderBrowserDialog1.ShowDialog()
        gstrArchivePath = FolderBrowserDialog1.SelectedPath
        ' Appends a missing trailing backslash, so "C:\Arch" becomes "C:\Arch\", because file
        ' names are appended directly to this path.
        If Mid$(gstrArchivePath, Len(gstrArchivePath), 1) <> "\" Then gstrArchivePath = gstrArchivePath & "\"
        Label2.Text = gstrArchivePath
        GetList()
    End Sub

#End Region

#Region "<<< CODE FOR SORTING REMIT LIST >>>"
    Private Sub SortView(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwRestore.ColumnClick
        SortListView(sender, e)
    End Sub

#End Region

#Region "<< CODE TO DISPLAY PS INFO IN THE HELP >>>"

    ''' <summary>
    ''' Builds a multi-line summary of the selected item and does nothing when nothing is selected.
    ''' </summary>
    Private Sub SetRemitListHelp()
        Dim lvLitem As ListViewItem
        Dim strHelp As String = String.Empty
        If lvwRestore.SelectedItems.Count = 0 Then
            Return
        End If
        lvLitem = lvwRestore.SelectedItems.Item(0)
        strHelp = strHelp + "Payer is " + lvLitem.Text
        strHelp = strHelp & vbCrLf & "Payee is " + lvLitem.SubItems(RL_PAYEE_NAME).Text
        strHelp = strHelp & vbCrLf & "Payee ID is " + lvLitem.SubItems(RL_PAYEE_ID).Text
        strHelp = strHelp & vbCrLf & "Check Date is " + lvLitem.SubItems(RL_CHECK_DATE).Text
        strHelp = strHelp & vbCrLf & "Check / E F T Amount = " + lvLitem.SubItems(RL_CHECK_AMOUNT).Text
        strHelp = strHelp & vbCrLf & "Check / E F T Type is " + lvLitem.SubItems(RL_CHECK_TYPE).Text
        strHelp = strHelp & vbCrLf & "# of Claims in this remit is " + lvLitem.SubItems(RL_CLAIM_COUNT).Text
        strHelp = strHelp & vbCrLf & "Check / E F T # is " + lvLitem.SubItems(RL_CHECK_NUMBER).Text
        strHelp = strHelp & vbCrLf & "Version is " + lvLitem.SubItems(RL_VERSION).Text
        strHelp = strHelp & vbCrLf & "Filename is " + lvLitem.SubItems(RL_FILE_NAME).Text
        strHelp = strHelp + vbCrLf
        ' The HelpProvider shows this text when help is requested on the list view.
        helpProvider1.SetHelpString(lvwRestore, strHelp)
    End Sub
    Private Sub lvwRestore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRestore.SelectedIndexChanged
        SetRemitListHelp()
    End Sub

#End Region

End Class
