Partial Class frmImportSummary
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

    Friend WithEvents rtbSummary As System.Windows.Forms.RichTextBox
    Friend WithEvents butPrint As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.rtbSummary = New System.Windows.Forms.RichTextBox
        Me.butPrint = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rtbSummary
        '
        Me.rtbSummary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbSummary.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.rtbSummary.Name = "rtbSummary"
        Me.rtbSummary.ReadOnly = True
        Me.rtbSummary.WordWrap = False
        '
        'butPrint
        '
        Me.butPrint.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.butPrint.Name = "butPrint"
        Me.butPrint.Size = New System.Drawing.Size(640, 28)
        Me.butPrint.Text = "&Print"
        '
        'frmImportSummary
        '
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me.rtbSummary)
        Me.Controls.Add(Me.butPrint)
        Me.Name = "frmImportSummary"
        Me.Text = "Import Exception Summary"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
