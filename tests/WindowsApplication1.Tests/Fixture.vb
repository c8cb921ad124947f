Imports System.Drawing.Printing

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test fresh program folders, the support files and the field data, as the start does.
''' </summary>
Module Fixture
    Public ReadOnly DataFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data") & "/"

    Public Sub Prepare()
        Dim root As String = Path.Combine(Path.GetTempPath(), "ep" & Guid.NewGuid().ToString("N")) & "/"
        gstrResourcePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resource") & "/"
        gstrDataPath = root & "Import/"
        gstrArchivePath = root & "Archive/"
        gstrExportPath = root & "ReportExport/"
        gstrERAPath = root & "Native835/"
        For Each strFolder As String In {gstrDataPath, gstrArchivePath, gstrExportPath, gstrERAPath}
            Directory.CreateDirectory(strFolder)
        Next
        gstrLoadedVersion = "004010X091A1"
        gstrCurrentRemitTag = ""
        gcolImportSummary = Nothing
        r = Nothing
        LoadSupportFiles()
        ImportFile.LoadFieldData(gstrLoadedVersion, gcolFieldData)
    End Sub

    ''' <summary>
    ''' The sample remit, or the given text of a remit, imported and opened in a main window.
    ''' </summary>
    Public Function OpenSample(Optional ByVal strText As String = Nothing) As frmRemit
        Prepare()
        Dim strFile As String = DataFolder & "sample835.txt"
        If strText IsNot Nothing Then strFile = Path.Combine(gstrExportPath, "remit.txt") : File.WriteAllText(strFile, strText)
        Assert.True(ImportFile.ReadData(strFile, New ProgressBar))
        Dim w As frmRemit = ShowMainWindow()
        Assert.False(w.RefreshRemitList(True, New ProgressBar))
        w.lvwRemit.Items(0).Selected = True
        Return w
    End Function

    ''' <summary>
    ''' A shown main window, so that its lists raise their events as they do for the user.
    ''' </summary>
    Public Function ShowMainWindow() As frmRemit
        Dim w As New frmRemit
        w.Show()
        Application.DoEvents()
        Return w
    End Function

    ''' <summary>
    ''' Prints the document through a print preview and returns its page count.
    ''' </summary>
    Public Function PageCount(ByVal doc As PrintDocument) As Integer
        Dim pc As New PreviewPrintController
        doc.PrintController = pc
        doc.Print()
        Return pc.GetPreviewPageInfo().Length
    End Function

    Public Function ColumnTexts(ByVal lvw As ListView, ByVal intColumn As Integer) As String()
        Return (From v As ListViewItem In lvw.Items Select v.SubItems(intColumn).Text).ToArray()
    End Function
End Module
