''' <summary>
''' Shown by Module1.Main while the support files, the field data and the remit list load.
''' </summary>
Public Class frmSplash
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
End Class
