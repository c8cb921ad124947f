''' <summary>
''' Progress window of an import or of reading the remit list.
''' </summary>
Public Class frmProgress
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
End Class
