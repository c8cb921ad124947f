''' <summary>
''' The import exception summary: one line for each file or remit that could not be imported.
''' </summary>
Public Class frmImportSummary
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub butPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrint.Click
        frmRemit.PreviewDocument(New Print.ImportSummaryPrint().PrintSummary(rtbSummary))
    End Sub
End Class
