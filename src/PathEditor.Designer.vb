Partial Class PathEditor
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

    Friend WithEvents lblResource As System.Windows.Forms.Label
    Friend WithEvents txtResource As System.Windows.Forms.TextBox
    Friend WithEvents butResource As System.Windows.Forms.Button
    Friend WithEvents lblImport As System.Windows.Forms.Label
    Friend WithEvents txtImport As System.Windows.Forms.TextBox
    Friend WithEvents butImport As System.Windows.Forms.Button
    Friend WithEvents lblArchive As System.Windows.Forms.Label
    Friend WithEvents txtArchive As System.Windows.Forms.TextBox
    Friend WithEvents butArchive As System.Windows.Forms.Button
    Friend WithEvents lblExport As System.Windows.Forms.Label
    Friend WithEvents txtExport As System.Windows.Forms.TextBox
    Friend WithEvents butExport As System.Windows.Forms.Button
    Friend WithEvents lblNative As System.Windows.Forms.Label
    Friend WithEvents txtNative As System.Windows.Forms.TextBox
    Friend WithEvents butNative As System.Windows.Forms.Button
    Friend WithEvents Save As System.Windows.Forms.Button
    Friend WithEvents Cancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblResource = New System.Windows.Forms.Label
        Me.txtResource = New System.Windows.Forms.TextBox
        Me.butResource = New System.Windows.Forms.Button
        Me.lblImport = New System.Windows.Forms.Label
        Me.txtImport = New System.Windows.Forms.TextBox
        Me.butImport = New System.Windows.Forms.Button
        Me.lblArchive = New System.Windows.Forms.Label
        Me.txtArchive = New System.Windows.Forms.TextBox
        Me.butArchive = New System.Windows.Forms.Button
        Me.lblExport = New System.Windows.Forms.Label
        Me.txtExport = New System.Windows.Forms.TextBox
        Me.butExport = New System.Windows.Forms.Button
        Me.lblNative = New System.Windows.Forms.Label
        Me.txtNative = New System.Windows.Forms.TextBox
        Me.butNative = New System.Windows.Forms.Button
        Me.Save = New System.Windows.Forms.Button
        Me.Cancel = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.SuspendLayout()
        '
        'lblResource
        '
        Me.lblResource.Location = New System.Drawing.Point(12, 15)
        Me.lblResource.Name = "lblResource"
        Me.lblResource.Size = New System.Drawing.Size(130, 20)
        Me.lblResource.Text = "Resource Files"
        '
        'txtResource
        '
        Me.txtResource.Location = New System.Drawing.Point(146, 12)
        Me.txtResource.Name = "txtResource"
        Me.txtResource.Size = New System.Drawing.Size(380, 22)
        Me.txtResource.TabIndex = 0
        '
        'butResource
        '
        Me.butResource.Location = New System.Drawing.Point(532, 11)
        Me.butResource.Name = "butResource"
        Me.butResource.Size = New System.Drawing.Size(80, 25)
        Me.butResource.TabIndex = 1
        Me.butResource.Tag = Me.txtResource
        Me.butResource.Text = "&Browse"
        '
        'lblImport
        '
        Me.lblImport.Location = New System.Drawing.Point(12, 47)
        Me.lblImport.Name = "lblImport"
        Me.lblImport.Size = New System.Drawing.Size(130, 20)
        Me.lblImport.Text = "Import Files"
        '
        'txtImport
        '
        Me.txtImport.Location = New System.Drawing.Point(146, 44)
        Me.txtImport.Name = "txtImport"
        Me.txtImport.Size = New System.Drawing.Size(380, 22)
        Me.txtImport.TabIndex = 2
        '
        'butImport
        '
        Me.butImport.Location = New System.Drawing.Point(532, 43)
        Me.butImport.Name = "butImport"
        Me.butImport.Size = New System.Drawing.Size(80, 25)
        Me.butImport.TabIndex = 3
        Me.butImport.Tag = Me.txtImport
        Me.butImport.Text = "&Browse"
        '
        'lblArchive
        '
        Me.lblArchive.Location = New System.Drawing.Point(12, 79)
        Me.lblArchive.Name = "lblArchive"
        Me.lblArchive.Size = New System.Drawing.Size(130, 20)
        Me.lblArchive.Text = "Archive Files"
        '
        'txtArchive
        '
        Me.txtArchive.Location = New System.Drawing.Point(146, 76)
        Me.txtArchive.Name = "txtArchive"
        Me.txtArchive.Size = New System.Drawing.Size(380, 22)
        Me.txtArchive.TabIndex = 4
        '
        'butArchive
        '
        Me.butArchive.Location = New System.Drawing.Point(532, 75)
        Me.butArchive.Name = "butArchive"
        Me.butArchive.Size = New System.Drawing.Size(80, 25)
        Me.butArchive.TabIndex = 5
        Me.butArchive.Tag = Me.txtArchive
        Me.butArchive.Text = "&Browse"
        '
        'lblExport
        '
        Me.lblExport.Location = New System.Drawing.Point(12, 111)
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Size = New System.Drawing.Size(130, 20)
        Me.lblExport.Text = "Report Export Files"
        '
        'txtExport
        '
        Me.txtExport.Location = New System.Drawing.Point(146, 108)
        Me.txtExport.Name = "txtExport"
        Me.txtExport.Size = New System.Drawing.Size(380, 22)
        Me.txtExport.TabIndex = 6
        '
        'butExport
        '
        Me.butExport.Location = New System.Drawing.Point(532, 107)
        Me.butExport.Name = "butExport"
        Me.butExport.Size = New System.Drawing.Size(80, 25)
        Me.butExport.TabIndex = 7
        Me.butExport.Tag = Me.txtExport
        Me.butExport.Text = "&Browse"
        '
        'lblNative
        '
        Me.lblNative.Location = New System.Drawing.Point(12, 143)
        Me.lblNative.Name = "lblNative"
        Me.lblNative.Size = New System.Drawing.Size(130, 20)
        Me.lblNative.Text = "Native 835 Files"
        '
        'txtNative
        '
        Me.txtNative.Location = New System.Drawing.Point(146, 140)
        Me.txtNative.Name = "txtNative"
        Me.txtNative.Size = New System.Drawing.Size(380, 22)
        Me.txtNative.TabIndex = 8
        '
        'butNative
        '
        Me.butNative.Location = New System.Drawing.Point(532, 139)
        Me.butNative.Name = "butNative"
        Me.butNative.Size = New System.Drawing.Size(80, 25)
        Me.butNative.TabIndex = 9
        Me.butNative.Tag = Me.txtNative
        Me.butNative.Text = "&Browse"
        '
        'Save
        '
        Me.Save.Location = New System.Drawing.Point(446, 176)
        Me.Save.Name = "Save"
        Me.Save.Size = New System.Drawing.Size(80, 28)
        Me.Save.TabIndex = 10
        Me.Save.Text = "&Save"
        '
        'Cancel
        '
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Location = New System.Drawing.Point(532, 176)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.Size = New System.Drawing.Size(80, 28)
        Me.Cancel.TabIndex = 11
        Me.Cancel.Text = "&Cancel"
        '
        'PathEditor
        '
        Me.AcceptButton = Me.Save
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(624, 216)
        Me.Controls.Add(Me.lblResource)
        Me.Controls.Add(Me.txtResource)
        Me.Controls.Add(Me.butResource)
        Me.Controls.Add(Me.lblImport)
        Me.Controls.Add(Me.txtImport)
        Me.Controls.Add(Me.butImport)
        Me.Controls.Add(Me.lblArchive)
        Me.Controls.Add(Me.txtArchive)
        Me.Controls.Add(Me.butArchive)
        Me.Controls.Add(Me.lblExport)
        Me.Controls.Add(Me.txtExport)
        Me.Controls.Add(Me.butExport)
        Me.Controls.Add(Me.lblNative)
        Me.Controls.Add(Me.txtNative)
        Me.Controls.Add(Me.butNative)
        Me.Controls.Add(Me.Save)
        Me.Controls.Add(Me.Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "PathEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Easy Print Folders"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
