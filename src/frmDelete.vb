' Shows the imported remit files from gcolRemitList in a checked list and deletes the checked ones
' from gstrDataPath. The Delete button and the status text follow the checked count through
' EnableDelete, which runs on mouse moves, key-ups and the select-all checkbox. The list's help
' string is rebuilt from the selected row whenever the selection changes. Before the form closes,
' gbRefresh is set False on cancel and True once a delete of at least one checked file begins.
Imports System.ComponentModel
Imports System.IO
Partial Public Class frmDelete

    ''' <summary>
    ''' Holds one help string for lvwDelete, replaced by SetRemitListHelp on each selection change.
    ''' </summary>
    Private helpProvider1 As New System.Windows.Forms.HelpProvider

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        GetList()
        ' Puts back the default cursor once the list is filled.
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Delete.Click
        Dim intIdx As Integer
        Dim i As Integer
        Dim intcount As Integer
        Dim strFile As String = String.Empty

        ' Only OK deletes anything; Cancel sets gbRefresh False and falls through to close the
        ' form.
        If MsgBox(" Click  'OK'  to delete the selected IMPORTED files OR 'Cancel' to keep them.", MsgBoxStyle.OkCancel, "Confirm Delete") = MsgBoxResult.Ok Then

            Panel3.Visible = False

            lvwDelete.Enabled = False
            Panel4.Visible = True

            Try
                ' The checked count is read once and also sizes the progress bar, so each deleted
                ' file advances it by exactly one step.
                intcount = lvwDelete.CheckedItems.Count
                ProgressBar1.Maximum = intcount

                If intcount > 0 Then
                    lvwDelete.Enabled = False
                    ' These globals change only when something is checked; with zero checked,
                    ' gbRefresh keeps its earlier value and the form just closes.
                    gbRefresh = True
                    gstrCurrentRemitTag = ""
                End If

                For i = 0 To intcount - 1
                    ' CheckedIndices maps the i-th checked entry to its position in Items, e.g.
                    ' with rows 1 and 4 checked, i = 1 gives index 4.
                    intIdx = lvwDelete.CheckedIndices(i)
                    strFile = lvwDelete.Items(intIdx).SubItems(RL_FILE_NAME).Text
                    ' The name is appended directly to gstrDataPath, so the path must already end
                    ' in a separator for the full file name to be formed.
                    File.Delete(gstrDataPath & strFile)
                    ProgressBar1.Increment(1)
                    ' Lets the form repaint the progress bar between deletions.
                    Application.DoEvents()
                Next

                Panel4.Visible = False

            Catch oEx As Exception
                ' strFile holds the name of the file that failed, or is empty if the failure came
                ' before the loop. Files deleted before the failure stay deleted.
                MsgBox("Encountered an error during delete. " & vbCrLf & _
                        "Import file   : " & strFile & vbCrLf & _
                        "Source folder : " & gstrDataPath & vbCrLf & _
                        "Location: {frmDelete:Delete_Click}" & vbCrLf & _
                        "Message : " & oEx.Message, MsgBoxStyle.OkOnly, Nothing)
                ' A failed delete also clears gstrArchivePath.
                gstrArchivePath = ""
                Panel4.Visible = False
            End Try
        Else
            gbRefresh = False
        End If
        ' The form closes on every path, whether the delete succeeded, failed or was cancelled.
        Me.Close()
    End Sub

    Private Sub GetList()

        Dim objListBuild As New WindowsApplication1.ListBuild
        objListBuild.BuildRemitListView(lvwDelete, gcolRemitList)

        StatusBar1.Text = " File count :" & lvwDelete.Items.Count
        ' Selecting the first row raises SelectedIndexChanged, which fills the help string for
        ' that row.
        If lvwDelete.Items.Count > 0 Then
            lvwDelete.Items(0).Selected = True
        End If

        lvwDelete.Focus()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        gbRefresh = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enables Delete only when at least one row is checked, and adds "s" only above one, so 0
    ''' gives "0 item", 1 gives "1 item" and 3 gives "3 items selected for deletion."
    ''' </summary>
    Private Sub EnableDelete()

        Dim intCount As Integer
        Dim strMsg As String = String.Empty

        intCount = lvwDelete.CheckedItems.Count

        If intCount > 0 Then
            Delete.Enabled = True
        Else
            Delete.Enabled = False
        End If
        If intCount > 1 Then
            strMsg = "s"
        End If
        StatusBar1.Text = intCount & " item" & strMsg & " selected for deletion."

    End Sub

    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseMove
        ' Check changes are not handled directly, so the button and status are refreshed whenever
        ' the mouse passes over the form's parts.
        EnableDelete()
    End Sub

    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseMove
        EnableDelete()
    End Sub

    Private Sub Panel3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.MouseMove
        EnableDelete()
    End Sub

    Private Sub StatusBar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles StatusBar1.MouseMove
        EnableDelete()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        ' Gives every row the checkbox's own state, checking or clearing all rows at once.
        For inti As Integer = 0 To lvwDelete.Items.Count - 1
            lvwDelete.Items(inti).Checked = CheckBox1.Checked
        Next

        EnableDelete()

    End Sub

    Private Sub CheckBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseMove
        EnableDelete()
    End Sub

    Private Sub lvwDelete_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwDelete.KeyUp
        EnableDelete()
    End Sub

    Private Sub lvwDelete_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwDelete.MouseMove
        EnableDelete()
    End Sub

    Private Sub SortView(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvwDelete.ColumnClick
        ' Column-header clicks are passed to the shared sort routine.
        Module1.SortListView(sender, e)
    End Sub

    Private Sub SetRemitListHelp()

        Dim strMsg As String = String.Empty
        Dim objLvi As ListViewItem

        ' With no selection, the previous help string is left in place.
        If lvwDelete.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        objLvi = lvwDelete.SelectedItems(0)

        ' Each line reads one column of the selected row by its RL_ index, ending with the file
        ' name that a delete would remove.
        strMsg = strMsg & "Payer is " & objLvi.Text & vbCrLf & _
                    "Payee is " & objLvi.SubItems(RL_PAYEE_NAME).Text & vbCrLf & _
                    "Payee ID is " & objLvi.SubItems(RL_PAYEE_ID).Text & vbCrLf & _
                    "Check Date is " & objLvi.SubItems(RL_CHECK_DATE).Text & vbCrLf & _
                    "Check / E F T Amount = " & objLvi.SubItems(RL_CHECK_AMOUNT).Text & vbCrLf & _
                    "Check / E F T Type is " & objLvi.SubItems(RL_CHECK_TYPE).Text & vbCrLf & _
                    "# of Claims in this remit is " & objLvi.SubItems(RL_CLAIM_COUNT).Text & vbCrLf & _
                    "Check / E F T # is " & objLvi.SubItems(RL_CHECK_NUMBER).Text & vbCrLf & _
                    "Version is " & objLvi.SubItems(RL_VERSION).Text & vbCrLf & _
                    "Filename is " & objLvi.SubItems(RL_FILE_NAME).Text & vbCrLf

        helpProvider1.SetHelpString(lvwDelete, strMsg)

    End Sub

    Private Sub lvwDelete_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwDelete.SelectedIndexChanged
        SetRemitListHelp()
    End Sub

End Class
