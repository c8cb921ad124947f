''' <summary>
''' Edits the five folders of the program. Save checks them with Persist.InvalidPaths and keeps
''' them in PathInfo.ep through Persist.WritePathInfo; a folder that fails the check keeps the
''' dialog open.
''' </summary>
Public Class PathEditor
    Private p As New Persist

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        txtResource.Text = gstrResourcePath
        txtImport.Text = gstrDataPath
        txtArchive.Text = gstrArchivePath
        txtExport.Text = gstrExportPath
        txtNative.Text = gstrERAPath
    End Sub

    Private Sub Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles butResource.Click, butImport.Click, butArchive.Click, butExport.Click, butNative.Click
        ' Each Browse button carries the text box it fills in its Tag.
        Dim txt As TextBox = CType(CType(sender, Button).Tag, TextBox)
        FolderBrowserDialog1.SelectedPath = txt.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txt.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save.Click
        gstrResourcePath = FolderPath(txtResource.Text)
        gstrDataPath = FolderPath(txtImport.Text)
        gstrArchivePath = FolderPath(txtArchive.Text)
        gstrExportPath = FolderPath(txtExport.Text)
        gstrERAPath = FolderPath(txtNative.Text)
        If p.InvalidPaths() Then Exit Sub
        p.WritePathInfo()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closed without a save, the dialog leaves in force the folders saved in PathInfo.ep, not those
    ''' that Save refused.
    ''' </summary>
    Private Sub PathEditor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If Me.DialogResult <> DialogResult.OK Then p.GetPathInfo()
    End Sub

    ''' <summary>
    ''' File names are joined to the folders with no separator, so each folder ends with "\".
    ''' </summary>
    Private Function FolderPath(ByVal strPath As String) As String
        strPath = Trim(strPath)
        If strPath <> "" And Strings.Right(strPath, 1) <> "\" And Strings.Right(strPath, 1) <> "/" Then strPath = strPath & "\"
        Return strPath
    End Function
End Class
