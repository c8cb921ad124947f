' Holds the program's shared state and startup sequence, along with helpers for dates, provider
' IDs, text printing and list view sorting. Main first sets the loaded version and path info and
' checks the resource files. It then shows a splash while loop.str and the field data load, runs
' an auto import when the command line asks for one, builds the remit list and shows frmRemit
' modally. Column clicks go through SortListView, which stores each list view's last direction in
' gcolOrder and sets viewAscending before Sort runs. The three comparers read viewAscending while
' comparing.
Imports System.Text
Imports System.Drawing.Printing
Module Module1
    Public Structure EPFont
        Public fontFamily As System.Drawing.FontFamily
        Public fontSize As Single
        Public fontColor As Drawing.Color
        Public fontStyle As Drawing.FontStyle
    End Structure
    Public Enum DateSearchFormats
        MonthDay = 1
        DayYear = 2
        MonthYear = 3
        Month = 4
        Day = 5
        Year = 6
        MonthDayYear = 7
        InvalidDay = 8
        InvalidMonth = 9
    End Enum
    Public Enum SearchOptions
        ExactMatch = 1
        BeginsWith = 2
        Contains = 3
    End Enum
    ''' <summary>
    ''' Shared by all three comparers and read during every comparison, so SortListView must set it
    ''' before calling Sort.
    ''' </summary>
    Private viewAscending As Boolean
    Public SearchOption As SearchOptions
    Public gcolDetailCodes As New Collection
    ''' <summary>
    ''' Keyed by list view Name; each value is a string array holding "A" or "D" only at the index
    ''' of the column last clicked in that view.
    ''' </summary>
    Public gcolOrder As New Collection
    Public gbPrintGlossary As Boolean = False
    ''' <summary>
    ''' Each array is declared with upper bound 25, giving indexes 0 to 25. LoadSupportFiles fills
    ''' them from index 1, so index 0 stays Nothing and at most 25 lines of loop.str fit.
    ''' </summary>
    Public gstrSeg(25), gstrQual(25), gstrLoopID(25) As String
    Public gstrFieldDelim, gstrCompDelim, gstrSegDelim, gstrCurrentLoopID, gstrISARecord, gstrMode As String
    Public gstrLoadedVersion, gstrCurrentRemitTag, gstrCurrentDataRemitTag, gstrImportName, gstrProductVersion As String
    Public gstrResourcePath, gstrDataPath, gstrArchivePath, gstrExportPath, gstrExportFileName, gstrERAPath As String
    Public gstrERAFileName, gstrNativeFileName, gstrSearchCriteria As String
    Public gcolClaimData, gcolRemitList, gcolFieldData As Collection
    Public gcolSegments, gcolSearchResults, gcolSearchResultClaims, gcolExport As Collection
    Public gcolCodes, gcolImportSummary As Collection
    Public gstrClaimData As StringBuilder
    Public glListIndex, glMaxListDisplay, glClaimIndex As Long
    Public gbLoadRemit, gbLoadDataRemit, gbNoRemitFiles, gbFirstPass, gbClaimsChecked, gbDefaultDelims As Boolean
    Public gbRefresh, gbClaimSelect, gbRefreshDetail, gbRefreshSegmentData, gbRefreshProviderSummary, gbPHI As Boolean
    Public glvwSearch As ListView
    Public gFont As Font
    ''' <summary>
    ''' DetermineID falls back to this remit's NPI and ProviderNumber, so it must be assigned before
    ''' that function runs.
    ''' </summary>
    Public r As Remit
#Region "Remit List View Columns"
    Public Const RL_PAYER_NAME = 0
    Public Const RL_PAYEE_NAME = 1
    Public Const RL_PAYEE_ID = 2
    Public Const RL_CHECK_DATE = 3
    Public Const RL_CHECK_AMOUNT = 4
    Public Const RL_CHECK_TYPE = 5
    Public Const RL_CLAIM_COUNT = 6
    Public Const RL_CHECK_NUMBER = 7
    Public Const RL_VERSION = 8
    Public Const RL_FILE_NAME = 9
#End Region
#Region "Data Report Views"
    Public Const DENIED_RPT = 1
    Public Const ADJUSTED_RPT = 2
    Public Const DEDUCTIBLE_RPT = 3
#End Region
#Region "Command Bar Buttons"
    Public Const IMPORT_BUTTON = 0
    Public Const REPORT_BUTTON = 3
    Public Const ARCHIVE_BUTTON = 5
    Public Const DELETE_BUTTON = 7
    Public Const RESTORE_BUTTON = 6
    Public Const SEARCH_BUTTON = 9
    Public Const PRINTLIST_BUTTON = 11
#End Region
#Region "Primary Tab Page Constants"
    Public Const CLAIM_LIST = 0
    Public Const CLAIM_DETAIL = 1
    Public Const SPR_SUMMARY = 2
    Public Const DATA_VIEW = 3
    Public Const SEARCH_RESULT = 4
    Public Const REASON_REMARKS = 5
#End Region
    ''' <summary>
    ''' Prints one string across as many pages as needed; intPosition carries the progress from one
    ''' OnPrintPage call to the next.
    ''' </summary>
    Public Class TextPrint
        Inherits PrintDocument
        Dim fntPrintFont As System.Drawing.Font
        Dim strText As String
        Private intPosition As Integer

        Sub New(ByVal Text As String)
            strText = Text
        End Sub

        Property Text() As String
            Get
                Return strText
            End Get
            Set(ByVal Value As String)
                strText = Value
            End Set
        End Property
        Protected Overrides Sub OnBeginPrint(ByVal ev As System.Drawing.Printing.PrintEventArgs)

            MyBase.OnBeginPrint(ev)
            ' Times New Roman 12 is used only when no font was assigned through Font before
            ' printing; OnPrintPage needs a font to measure and draw.
            If (fntPrintFont Is Nothing) Then
                fntPrintFont = New System.Drawing.Font("Times New Roman", 12)
            End If
        End Sub

        Property Font() As System.Drawing.Font
            Get
                Return fntPrintFont
            End Get
            Set(ByVal Value As System.Drawing.Font)
                fntPrintFont = Value
            End Set
        End Property
        ''' <summary>
        ''' intPosition is the character offset reached in strText. Mid is 1-based, hence
        ''' intPosition + 1. MeasureString reports how many characters fit on this page, and
        ''' intPosition advances by that count.
        ''' </summary>
        Protected Overrides Sub OnPrintPage(ByVal ev As PrintPageEventArgs)
            MyBase.OnPrintPage(ev)
            Dim intLinesPerPage As Integer
            Dim intLinesPrinted As Integer
            Dim intCharsToPrint As Integer
            Dim intLeftMargin As Integer = 0
            Dim intTopMargin As Integer = 0
            Dim intHeight As Integer
            Dim intWidth As Integer
            Dim intTemp As Integer
            Dim newRect As RectangleF
            Dim strFormat As StringFormat

            With Me.DefaultPageSettings
                'Figure out Printable Page Area
                intHeight = .PaperSize.Height - .Margins.Top - .Margins.Bottom
                intWidth = .PaperSize.Width - .Margins.Left - .Margins.Right
                intLeftMargin = 10
                intTopMargin = 20
            End With
            ' Landscape swaps the two sizes, so the example becomes 900 wide and 650 high.
            If Me.DefaultPageSettings.Landscape = True Then
                intTemp = intHeight
                intHeight = intWidth
                intWidth = intTemp
            End If
            intLinesPerPage = intHeight / Me.Font.Height
            newRect = New RectangleF(intLeftMargin, intTopMargin, intWidth, intHeight)
            ' LineLimit keeps a partly fitting last line out of the layout. MeasureString uses the
            ' same format and size as DrawString, so the character count it returns matches what
            ' is drawn, and the cut-off line starts the next page.
            strFormat = New StringFormat(StringFormatFlags.LineLimit)
            ev.Graphics.MeasureString(Mid(strText, intPosition + 1), Font, New SizeF(intWidth, intHeight), strFormat, intCharsToPrint, intLinesPrinted)
            ' The text is drawn in a rectangle with the printable size, set at the fixed offset
            ' 10, 20.
            ev.Graphics.DrawString(Mid(strText, intPosition + 1), Font, Brushes.Black, newRect, strFormat)

            intPosition += intCharsToPrint
            ' Setting HasMorePages to True makes PrintDocument call OnPrintPage again for the next
            ' page.
            If intPosition < strText.Length Then
                ev.HasMorePages = True
            Else
                ev.HasMorePages = False
                'Setting marker to 0 ensures the next calling
                'of print starts from the begining of the string
                intPosition = 0
            End If
        End Sub
        ''' <summary>
        ''' Returns 1 for 0 and any other value unchanged, e.g. 0 gives 1, 5 gives 5 and -3 gives
        ''' -3.
        ''' </summary>
        Public Function UpgradeZeros(ByVal Input As Integer) As Integer
            If Input = 0 Then
                UpgradeZeros = 1
            Else
                UpgradeZeros = Input
            End If
        End Function
    End Class

    Sub Main()
        Dim strTemp = Split(Application.ProductVersion, ".")
        gstrProductVersion = "v" & strTemp(0) & "." & strTemp(1)
        Dim p As New Persist
        ' Set before ValidateSupportFiles, which builds the .FLD file name from it, and before
        ' LoadFieldData, which receives it.
        gstrLoadedVersion = "004010X091A1"
        p.GetPathInfo()
        ValidateSupportFiles()
        Dim sf As New frmSplash
        sf.Show()
        sf.lblStatus.Text = "Loading support files..."
        ' Lets the splash repaint its new status text before the blocking load starts.
        Application.DoEvents()
        LoadSupportFiles()
        ' Waits about two seconds on Timer (seconds since midnight) so the splash stays visible.
        ' Timer going back past the start means midnight passed, which also ends the wait.
        Dim dblStartTime As Double = DateAndTime.Timer
        Dim dblEndTime As Double = dblStartTime + 2
        Do
            System.Threading.Thread.Sleep(50)
        Loop Until DateAndTime.Timer >= dblEndTime Or DateAndTime.Timer < dblStartTime
        sf.lblStatus.Text = "Loading X12N835 field data..."
        Application.DoEvents()
        ImportFile.LoadFieldData(gstrLoadedVersion, gcolFieldData)
        glMaxListDisplay = 5000
        gbLoadDataRemit = True
        gbLoadRemit = True

        Dim commands() As String

        commands = Environment.GetCommandLineArgs()
        ' Element 0 is the program path, so an upper bound above 1 means at least two arguments,
        ' and commands(2) exists for a call like "program -i file".
        If commands.GetUpperBound(0) > 1 Then
            If commands(1) = "-I" Or commands(1) = "-i" Then
                AutoImport(commands(2))
            End If
        End If


        sf.lblStatus.Text = "Retrieving remit list..."
        Application.DoEvents()
        Dim w As New frmRemit
        ' Main stays in ShowDialog until the remit window closes, and the program ends after that.
        gbNoRemitFiles = w.RefreshRemitList(True, sf.ProgressBar1)
        sf.Close()
        w.ShowDialog()
    End Sub
    ''' <summary>
    ''' Imports a single file given on the command line. A file that does not exist stops the import
    ''' with a message. The cursor is reset whether ReadData succeeds or throws.
    ''' </summary>
    Sub AutoImport(ByVal FileName As String)
        Dim bReturn As Boolean

        If System.IO.File.Exists(FileName) = False Then
            MsgBox("Auto import function has been aborted." & vbCrLf & "File :" & FileName & " does not exist.")
            Exit Sub
        End If
        Dim f As New frmProgress
        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            f.Label1.Text = " Importing electronic remittance(s)..."
            f.Show()
            bReturn = ImportFile.ReadData(FileName, f.ProgressBar1)
            f.Close()
            ' Reached only when ReadData did not throw.
            gstrERAFileName = Codes.GetUNC(FileName)
        Catch ex As Exception
            f.Close()
            MsgBox("An error has occurred during the Auto Import process" & vbCrLf & "Message: " & ex.Message)
        End Try
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
    Sub LoadSupportFiles()
        Dim astrLoopInfo() As String
        Dim intCount As Integer
        Try
            Dim strLine As String
            Dim oFile As System.IO.StreamReader
            oFile = System.IO.File.OpenText(gstrResourcePath & "loop.str")

            ' Peek returns -1 at end of stream, so reading stops after the last line.
            Do While oFile.Peek() <> -1
                strLine = oFile.ReadLine()
                intCount += 1
                astrLoopInfo = Split(strLine, ",")
                gstrSeg(intCount) = astrLoopInfo(0)
                gstrQual(intCount) = astrLoopInfo(1)
                gstrLoopID(intCount) = astrLoopInfo(2)
            Loop
            oFile.Close()
        Catch ex As Exception
            MsgBox("Error encountered while attempting to access loop information file." & vbCrLf & _
                  "Location : {Main.LoadSupportFiles}" & vbCrLf & vbCrLf & _
                  ex.Message & vbCrLf & vbCrLf & _
                  "Easy Print will now close.")
            End
        End Try
    End Sub
    ''' <summary>
    ''' Opens PathEditor when either loop.str or the version's .FLD file is missing. Nothing is
    ''' re-checked afterwards; if loop.str is still missing, LoadSupportFiles ends the program.
    ''' </summary>
    Sub ValidateSupportFiles()
        If System.IO.File.Exists(gstrResourcePath & "loop.str") = False Or System.IO.File.Exists(gstrResourcePath & gstrLoadedVersion & ".FLD") = False Then
            Dim frm As New PathEditor
            MsgBox("Easy Print has encountered an error locating the resource files it needs." & vbCrLf & vbCrLf & _
                   "These files are normally located in a subfolder named ""Resource"" where the application" & vbCrLf & _
                   "was initially installed. On the next window that appears, you will be presented with" & vbCrLf & _
                   "a list of locations Easy Print uses to locate various files on your PC or Network." & vbCrLf & vbCrLf & _
                   "Please enter or browse to the location of the Resource folder for the location" & vbCrLf & _
                   "labled ""Resource Files"" then click the Save button.", MsgBoxStyle.Exclamation)
            frm.ShowDialog()
            frm.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when the folder has no .X835 files, or when the list can't be built. The list
    ''' view is then left unbuilt, though colRemitList is still assigned. Otherwise it returns False.
    ''' </summary>
    Public Function GetRemitList(ByVal folderspec As Object, ByRef lvw As ListView, ByRef colRemitList As Collection, Optional ByVal StartUp As Boolean = False, Optional ByVal StartupBar As System.Windows.Forms.ProgressBar = Nothing) As Boolean
        Cursor.Current = Cursors.WaitCursor
        Dim l As New Collection
        Dim oFileList As New FileList
        Dim oBuild As New ListBuild
        Try
            ' Restricts FileList to the .X835 extension before GetList fills l.
            oFileList.Extension = ".X835"
            oFileList.GetList(l, folderspec)

            colRemitList = oBuild.BuildRemitList(folderspec, l, StartUp, StartupBar)
            If l.Count = 0 Then
                Return True
            End If

            oBuild.BuildRemitListView(lvw, colRemitList)
            Cursor.Current = Cursors.Default

        Catch ex As Exception
            MsgBox("Encountered an error retrieving remit list. " & vbCrLf & _
                   "{Main:GetRemitList}" & vbCrLf & _
                   "Message : " & ex.ToString)
            Return True
        Finally
            ' Runs on every exit, including both Return True paths, so the wait cursor is always
            ' reset.
            Cursor.Current = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' SourceDate is read as yyyyMMdd. The three-digit day of year is appended to the two-digit
    ''' year, so day 5 of a year ending in 07 gives "07005", returned as 7005. An empty SourceDate
    ''' returns 0 and leaves GregDate unchanged.
    ''' </summary>
    Public Function JulianDate(ByVal SourceDate As String, Optional ByRef GregDate As String = "00/00/00") As Integer
        Dim strDay, strYear, strJulianDate As String
        Dim objDate As Date
        If SourceDate = "" Then
            Exit Function
        End If
        Dim strFullYear As String = Left(SourceDate, 4)
        strDay = Right(SourceDate, 2)
        Dim strMonth As String = Mid(SourceDate, 5, 2)
        ' The month/day/year string becomes a Date through implicit conversion, which parses it
        ' using the current culture.
        objDate = strMonth & "/" & strDay & "/" & strFullYear

        strYear = Right(strFullYear, 2)
        ' DatePart with DayOfYear gives 1 to 366; the week arguments do not affect that interval,
        ' and Format with "" yields the plain number.
        strJulianDate = Format(DatePart(DateInterval.DayOfYear, objDate, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1), "")
        strJulianDate = strJulianDate.PadLeft(3, "0")
        Dim strMerge As String = strYear & strJulianDate
        JulianDate = CInt(strMerge)
        GregDate = CStr(objDate)
    End Function
    ''' <summary>
    ''' Reorders a yyyyMMdd string into MM/dd/yy: characters 5 and 6 are the month, the last two the
    ''' day, and characters 3 and 4 the two-digit year.
    ''' </summary>
    Public Function FormatANSIDate(ByVal workDate As String) As String
        FormatANSIDate = Mid(workDate, 5, 2) & "/" & Right(workDate, 2) & "/" & Mid(workDate, 3, 2)
    End Function
    ''' <summary>
    ''' Returns the first non-empty value in this order: line NPI, line performing provider, claim
    ''' NPI, claim performing provider, remit NPI. Otherwise it returns the remit provider number,
    ''' even when that is empty.
    ''' </summary>
    Public Function DetermineID(ByRef c As Claim, ByRef l As Ln) As String

        If l.NPI <> "" Then
            Return l.NPI
        ElseIf l.PerformingProvider <> "" Then
            Return l.PerformingProvider
        ElseIf c.NPI <> "" Then
            Return c.NPI
        ElseIf c.PerformingProvider <> "" Then
            Return c.PerformingProvider
        ElseIf r.NPI <> "" Then
            Return r.NPI
        Else
            Return r.ProviderNumber
        End If
    End Function


    ''' <summary>
    ''' Text sort on one column using String.Compare; the column index must exist in both items'
    ''' SubItems.
    ''' </summary>
    Public Class ListViewItemComparer
        Implements IComparer
        Private col As Integer

        Public Sub New()
            col = 0
        End Sub
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim returnVal As Integer = 0
            Dim firstSub As New ListViewItem.ListViewSubItem
            Dim secondSub As New ListViewItem.ListViewSubItem

            firstSub = CType(x, ListViewItem).SubItems(col)
            secondSub = CType(y, ListViewItem).SubItems(col)

            returnVal = String.Compare(firstSub.Text, secondSub.Text)
            If returnVal = 0 Then
                Return returnVal
            End If
            If viewAscending = False Then
                ' Descending flips the result: -1 becomes 1, and every other nonzero result
                ' becomes -1.
                If returnVal = -1 Then
                    returnVal = 1
                Else
                    returnVal = -1
                End If
            End If
            Return returnVal
        End Function
    End Class

    ''' <summary>
    ''' Numeric sort that falls back to text comparison when either cell is not numeric.
    ''' </summary>
    Public Class ListViewNumericItemComparer
        Implements IComparer
        Private col As Integer

        Public Sub New()
            col = 0
        End Sub
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim x1 As Integer
            Dim y1 As Integer
            If viewAscending = True Then
                x1 = 1
                y1 = -1
            Else
                x1 = -1
                y1 = 1
            End If

            Dim firstSub As New ListViewItem.ListViewSubItem
            Dim secondSub As New ListViewItem.ListViewSubItem
            Dim firstDbl, secondDbl As Double

            firstSub = CType(x, ListViewItem).SubItems(col)
            secondSub = CType(y, ListViewItem).SubItems(col)

            ' Compares numerically only when both cells are numeric, so "9" sorts before "10",
            ' unlike in text order.
            If IsNumeric(firstSub.Text) And IsNumeric(secondSub.Text) Then
                firstDbl = CDbl(firstSub.Text)
                secondDbl = CDbl(secondSub.Text)
                If firstDbl = secondDbl Then
                    Return 0
                ElseIf firstDbl > secondDbl Then
                    Return x1
                Else
                    Return y1
                End If
            Else
                Dim returnVal2 As Int32 = String.Compare(firstSub.Text, secondSub.Text)
                If returnVal2 = 0 Then
                    Return returnVal2
                End If
                If viewAscending = False Then
                    If returnVal2 = -1 Then
                        returnVal2 = 1
                    Else
                        returnVal2 = -1
                    End If
                End If
                Return returnVal2
            End If

        End Function
    End Class

    ''' <summary>
    ''' Date sort on one column; a pair where either cell is not a date returns 0 and is treated as
    ''' equal.
    ''' </summary>
    Public Class ListViewItemDateComparer
        Implements IComparer
        Private col As Integer

        Public Sub New()
            col = 0
        End Sub
        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim returnVal As Integer = 0
            Dim x1, y1 As Integer
            If viewAscending = True Then
                x1 = 1
                y1 = -1
            Else
                x1 = -1
                y1 = 1
            End If
            Dim firstSub As New ListViewItem.ListViewSubItem
            Dim secondSub As New ListViewItem.ListViewSubItem

            firstSub = CType(x, ListViewItem).SubItems(col)
            secondSub = CType(y, ListViewItem).SubItems(col)
            If IsDate(firstSub.Text) And IsDate(secondSub.Text) Then
                ' Implicit String-to-Date conversion, guarded by the IsDate check above.
                Dim firstDate As Date = firstSub.Text
                Dim secondDate As Date = secondSub.Text
                If Date.Compare(firstDate, secondDate) = 0 Then
                    Return 0
                ElseIf Date.Compare(firstDate, secondDate) > 0 Then
                    Return x1
                Else
                    Return y1
                End If
            End If
            Return returnVal
        End Function
    End Class

    ''' <summary>
    ''' Each header's Text must hold a null character followed by a sort type, e.g. "Amount" &amp;
    ''' NullChar &amp; "N". "S" selects text, "D" dates and "N" numbers. Any other letter keeps the
    ''' current sorter, and Sort reapplies it.
    ''' </summary>
    Public Sub SortListView(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        Dim clmno As Integer = e.Column
        Dim strSortType As String
        Dim strOrder() As String
        Dim strCol() As String
        Dim lvw As ListView

        lvw = CType(sender, ListView)
        strCol = Split(lvw.Columns(clmno).Text, ControlChars.NullChar)
        strSortType = strCol(1)

        Try
            ' A last direction of "A" on this column gives descending. Anything else gives
            ' ascending, including a first click, where the missing key throws. Because the stored
            ' array marks only the last clicked column, clicking col 2, col 2, col 3, then col 2
            ' sorts col 2 ascending, descending, col 3 ascending, then col 2 ascending again.
            If gcolOrder.Item(lvw.Name)(e.Column) = "A" Then
                viewAscending = False
            Else
                viewAscending = True
            End If
        Catch ex As Exception
            viewAscending = True
        End Try
        ' ReDim with Columns.Count gives indexes 0 to Count, so e.Column always fits.
        ReDim strOrder(lvw.Columns.Count)
        If viewAscending = True Then
            strOrder(e.Column) = "A"
        Else
            strOrder(e.Column) = "D"
        End If
        Try
            ' Collection.Add throws on an existing key, so the old entry is removed and the new
            ' array added in its place.
            gcolOrder.Add(strOrder, lvw.Name)
        Catch ex As Exception
            gcolOrder.Remove(lvw.Name)
            gcolOrder.Add(strOrder, lvw.Name)
        End Try

        Select Case strSortType
            Case "S"
                lvw.ListViewItemSorter = New ListViewItemComparer(e.Column)
            Case "D"
                lvw.ListViewItemSorter = New ListViewItemDateComparer(e.Column)
            Case "N"
                lvw.ListViewItemSorter = New ListViewNumericItemComparer(e.Column)
        End Select
        ' The comparers read viewAscending here, after it was set above.
        lvw.Sort()

    End Sub

End Module
