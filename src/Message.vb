Imports System.Drawing.Printing
''' <summary>
''' Shows the raw fields of the checked claims (dump.ShowRemitFields) and prints them through
''' Module1.TextPrint.
''' </summary>
Public Class Message
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub butPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPrint.Click
        Dim doc As New TextPrint(TextBox1.Text)
        ' A fixed-pitch font keeps the "label : value" columns of the dump aligned.
        doc.Font = New Font("Courier New", 9)
        doc.DocumentName = Me.Text
        frmRemit.PreviewDocument(doc)
    End Sub
End Class
