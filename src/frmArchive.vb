' Lists the remittance import files from the global remit list and moves the ones the user checks
' from the data folder to an archive folder. The constructor shows the current archive path and
' fills the list. Mouse and key events keep the Archive button and status bar in step with the
' checked items. Archive_Click copies and then deletes each checked file, shows progress, and sets
' the global refresh flags so other views reload. Every path out of that handler, and the Cancel
' handler, closes the form.
Option Strict On
Option Explicit On

Public Class frmArchive
    ''' <summary>
    ''' Holds the help text for lvwArchive, rebuilt from the selected row whenever the selection
    ''' changes.
    ''' </summary>
    Dim helpProvider1 As New System.Windows.Forms.HelpProvider
    Shared viewAscending As Boolean = False

    ''' <summary>
    ''' GetList must run after InitializeComponent, because it fills and focuses controls that the
    ''' designer code creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        FolderBrowserDialog1.SelectedPath = gstrArchivePath
        Label2.Text = gstrArchivePath
        GetList()

    End Sub

    ''' <summary>
    ''' Checkbox clicks are not handled directly here, so the button state and count refresh on the
    ''' next mouse move or key release over these controls.
    ''' </summary>
    Private Sub EnableArchive_Mouse_Events(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles StatusBar1.MouseMove, Archive.MouseMove, lvwArchive.MouseMove, Panel1.MouseMove
        EnableArchive()
    End Sub

    Private Sub EnableArchive_Key_Events(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles StatusBar1.KeyUp, Archive.KeyUp, lvwArchive.KeyUp, Panel1.KeyUp, Panel2.KeyUp, Panel3.KeyUp
        EnableArchive()
    End Sub

    ''' <summary>
    ''' Checks or unchecks every row to match CheckBox1, then refreshes the Archive button and
    ''' status text.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Dim intLoop As Integer
        For intLoop = 0 To lvwArchive.Items.Count - 1
            lvwArchive.Items(intLoop).Checked = CheckBox1.Checked
        Next
        EnableArchive()
    End Sub

    Private Sub Archive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Archive.Click
        Dim intCount As Integer
        Dim intLoop As Integer
        Dim i As Integer
        Dim strFile As String = String.Empty
        If MsgBox(" Click  'OK'  to archive the selected IMPORTED files OR " & _
                 "'Cancel' to keep them.", MsgBoxStyle.OkCancel, "Confirm Archive") = MsgBoxResult.Ok Then
            ' Locks the list and the Browse button so the checked set and archive path cannot
            ' change while files are being moved.
            Panel3.Visible = False
            lvwArchive.Enabled = False
            butBrowse.Enabled = False
            Panel4.Visible = True
            Try
                intCount = lvwArchive.CheckedItems.Count
                ' There is one progress step per checked file, so with 3 files checked the bar is
                ' full after the third move.
                ProgressBar1.Maximum = intCount
                For intLoop = 0 To intCount - 1
                    ' CheckedIndices turns the nth checked item into its row index in Items, which
                    ' gives the row that holds the file name.
                    i = lvwArchive.CheckedIndices(intLoop)
                    strFile = lvwArchive.Items(i).SubItems(RL_FILE_NAME).Text
                    ' Copy followed by Delete acts as a move, and both paths are joined by plain
                    ' concatenation, so each folder string must end in a backslash. File.Copy
                    ' without overwrite throws if the archive already has that name, and the
                    ' source file is then kept.
                    System.IO.File.Copy(gstrDataPath & strFile, _
                    gstrArchivePath & strFile)
                    System.IO.File.Delete(gstrDataPath & strFile)
                    ProgressBar1.Increment(1)
                    ' Lets the progress bar repaint between file moves.
                    System.Windows.Forms.Application.DoEvents()
                Next
                Panel4.Visible = False

                ' Clears the current remit and raises every refresh flag so that screens built
                ' from the data folder reload.
                If intCount > 0 Then
                    gstrCurrentRemitTag = ""
                    gbRefresh = True
                    gbRefreshDetail = True
                    gbRefreshProviderSummary = True
                    gbRefreshSegmentData = True
                End If

            Catch ex As System.Exception
                ' Names the file that failed. The loop stops there, so any later checked files
                ' stay in the data folder.
                MsgBox("Encountered an error during archive. " & vbNewLine _
                & "Import file   : " & strFile & vbNewLine _
                & "Source folder : " & gstrDataPath & vbNewLine _
                & "Destination folder : " & gstrArchivePath & vbNewLine _
                & "Location: {frmArchive:Archive_Click}" & vbNewLine _
                & "Message : " & ex.Message)
                ' Files moved before the failure have left the data folder too.
                If intLoop > 0 Then gstrCurrentRemitTag = "" : gbRefresh = True : gbRefreshDetail = True : gbRefreshProviderSummary = True : gbRefreshSegmentData = True
                Panel4.Visible = False
            End Try

        Else
            gbRefresh = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Leaves gbRefresh False so the caller skips reloading.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel.Click
        gbRefresh = False
        Me.Close()
    End Sub

    Private Sub lvwArchive_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        EnableArchive()
    End Sub

    Private Sub butBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBrowse.Click
        'Select and store the archive path.
        FolderBrowserDialog1.SelectedPath = gstrArchivePath
        FolderBrowserDialog1.ShowDialog()
        ' If the dialog is cancelled, SelectedPath still holds the value preset above, so the
        ' archive path is unchanged.
        gstrArchivePath = FolderBrowserDialog1.SelectedPath
        ' Adds a trailing backslash, for example "C:\Arch" becomes "C:\Arch\"; a root such as
        ' "C:\" is left as it is.
        If Mid(gstrArchivePath, Len(gstrArchivePath), 1) <> "\" Then
            gstrArchivePath = gstrArchivePath & "\"
        End If
        Label2.Text = gstrArchivePath
    End Sub

    Private Sub SortView(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
        Handles lvwArchive.ColumnClick
        Module1.SortListView(sender, e)
    End Sub

    ''' <summary>
    ''' Enables Archive only when at least one row is checked. The status shows the total file count
    ''' when none are checked, "1 item selected for archiving." for one, and "2 items selected for
    ''' archiving." for two.
    ''' </summary>
    Private Sub EnableArchive()
        Dim intImportCount As Integer
        Dim strPlural As String = Nothing
        intImportCount = lvwArchive.CheckedItems.Count
        If intImportCount > 0 Then
            Archive.Enabled = True
        Else
            Archive.Enabled = False
        End If
        If intImportCount = 0 Then
            StatusBar1.Text = " File count :" & lvwArchive.Items.Count
        Else
            If intImportCount > 1 Then
                strPlural = "s"
            End If
            StatusBar1.Text = intImportCount & " item" & strPlural & " selected for archiving."
        End If
    End Sub

    Private Sub GetList()
        Dim colImportList As Collection
        Dim objImportList As ListBuild
        colImportList = New Collection
        objImportList = New ListBuild
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' ListBuild fills lvwArchive from gcolRemitList, with the wait cursor shown while it runs.
        objImportList.BuildRemitListView(lvwArchive, gcolRemitList)
        StatusBar1.Text = " File count :" & lvwArchive.Items.Count
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        If lvwArchive.Items.Count > 0 Then
            ' Selecting the first row raises SelectedIndexChanged, so help text exists as soon as
            ' the form opens.
            lvwArchive.Items(0).Selected = True 'Make first remit in list get focus
        End If

        lvwArchive.Focus()
    End Sub

    ''' <summary>
    ''' Builds one line per column of the selected row, using the RL_ column constants. When no row
    ''' is selected, the earlier help string stays in place.
    ''' </summary>
    Private Sub SetRemitListHelp()
        'https://groups.google.com/forum/?fromgroups#!topic/microsoft.public.dotnet.languages.vb/CoEAUIUFzcA
        If Me.lvwArchive.SelectedItems.Count = 0 Then Exit Sub

        Dim lvi As ListViewItem
        Dim strHelp As String = [String].Empty

        lvi = lvwArchive.SelectedItems(0)
        strHelp = strHelp & _
            "Payer is " & lvi.Text & vbCrLf & _
            "Payee is " & lvi.SubItems(RL_PAYEE_NAME).Text & vbCrLf & _
            "Payee ID is " & lvi.SubItems(RL_PAYEE_ID).Text & vbCrLf & _
            "Check Date is " & lvi.SubItems(RL_CHECK_DATE).Text & vbCrLf & _
            "Check / E F T Amount = " & lvi.SubItems(RL_CHECK_AMOUNT).Text & vbCrLf & _
            "Check / E F T Type is " & lvi.SubItems(RL_CHECK_TYPE).Text & vbCrLf & _
            "# of Claims in this remit is " & lvi.SubItems(RL_CLAIM_COUNT).Text & vbCrLf & _
            "Check / E F T # is " & lvi.SubItems(RL_CHECK_NUMBER).Text & vbCrLf & _
            "Version is " & lvi.SubItems(RL_VERSION).Text & vbCrLf & _
            "Filename is " & lvi.SubItems(RL_FILE_NAME).Text & vbCrLf

        helpProvider1.SetHelpString(lvwArchive, strHelp)

    End Sub

    Private Sub lvwArchive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwArchive.SelectedIndexChanged
        SetRemitListHelp()
    End Sub

End Class
