' Builds the WinForms list views shown for remit files. BuildRemitList reads each file's header
' into an ImportHeader and returns them in a Collection, which BuildRemitListView displays with
' each row's Tag holding its 1-based position. BuildSegListView lists the segment lines of the
' file named in the selected remit row. BuildDataListView then shows the fields of the selected
' segment, treating the selected row index as the position in gcolSegments and expanding composite
' fields through ShowCompositeFields.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Windows.Forms


Public Class ListBuild

  ''' <summary>
  ''' Path is joined to each name by plain concatenation, so it must end with a directory separator.
  ''' A file whose header cannot be read is closed and deleted from disk. With Startup False a
  ''' frmProgress window is shown and closed here; otherwise the caller's bar is used and must not
  ''' be Nothing. On an exception a message box names the current file and the function ends without
  ''' a Return, yielding Nothing.
  ''' </summary>
  Public Function BuildRemitList(ByVal Path As String, ByVal FileNames As Collection, _
  Optional ByVal Startup As Boolean = False, Optional ByVal StartupPrgBar As ProgressBar = Nothing) As Collection

    Dim sr As StreamReader
    Dim h As ImportHeader
    Dim i As Integer
    Dim frmProg As New frmProgress
    Dim pBar As ProgressBar
    Dim colRemitList As New Collection

    Try
      If Startup = False Then
        frmProg = New frmProgress
        frmProg.ProgressBar1.Maximum = FileNames.Count
        frmProg.Label1.Text = " Retrieving file list..."
        frmProg.Show()
        pBar = frmProg.ProgressBar1
      Else
        pBar = StartupPrgBar
        pBar.Maximum = FileNames.Count
      End If
      ' FileNames is a VB Collection, so indexing starts at 1. The bar advances only for kept
      ' files, so after deletions it stops short of Maximum.
      For i = 1 To FileNames.Count
        sr = File.OpenText(Path & FileNames(i))
        h = New ImportHeader
        If h.ReadHeaderRecord(sr) Then
          h.RemitFileName = FileNames(i)
          colRemitList.Add(h)
          h = Nothing
          sr.Close()
          pBar.Increment(1)
          Application.DoEvents()
        Else
          sr.Close()
          File.Delete(Path & FileNames(i))
        End If
      Next
      If Startup = False Then
        frmProg.Close()
      End If
      Return colRemitList
    Catch ex As Exception
      MsgBox("Error encountered while building remit list." & vbCrLf & _
             "Location :ListBuild.BuildRemitList" & vbCrLf & _
             ex.Message & vbCrLf & _
             "File: " & FileNames(i))
      If sr IsNot Nothing Then sr.Close()
      If Startup = False Then frmProg.Close()
    End Try
  End Function

  Public Sub BuildRemitListView(ByRef lv As ListView, ByRef colRemitList As Collection)
    Dim i As Integer
    Dim h As ImportHeader
    Dim chkDateDay As String
    Dim chkDateMonth As String
    Dim chkDateYear As String
    ' Each column header ends in Chr(0) plus S, N or D, matching what the column holds: text,
    ' numbers (amount, claim count) or the check date.
    Const x As String = Chr(0) & "S"  ' This xxx_space trick makes sure sort procedure will work.
    Const n As String = Chr(0) & "N"
    Const d As String = Chr(0) & "D"

    lv.BeginUpdate()

    With lv
      .Columns.Clear() 'Always clear collection once data has been moved.
      .Columns.Add("Payer Name" & x, 100, System.Windows.Forms.HorizontalAlignment.Left)
      .Columns.Add("Payee Name" & x, 150, System.Windows.Forms.HorizontalAlignment.Left)
      .Columns.Add("Payee ID" & x, 80, System.Windows.Forms.HorizontalAlignment.Left)
      .Columns.Add("Check Date" & d, 80, System.Windows.Forms.HorizontalAlignment.Center)
      .Columns.Add("Check/EFT Amount" & n, 80, System.Windows.Forms.HorizontalAlignment.Right)
      .Columns.Add("Check/EFT Type" & x, 80, System.Windows.Forms.HorizontalAlignment.Left)
      .Columns.Add("Claims" & n, 80, System.Windows.Forms.HorizontalAlignment.Center)
      .Columns.Add("Check/EFT Number" & x, 150, System.Windows.Forms.HorizontalAlignment.Left)
      .Columns.Add("Version" & x, 100, System.Windows.Forms.HorizontalAlignment.Left)
      .Columns.Add("Filename" & x, 100, System.Windows.Forms.HorizontalAlignment.Left)
      .ForeColor = Color.DarkBlue
    End With
    For i = 1 To colRemitList.Count
      h = colRemitList(i)
      With h
        Dim v As New ListViewItem(.PayerName)
        ' CheckDate is read as eight characters CCYYMMDD: the last two are the day, characters 5-6
        ' the month and 3-4 a two-digit year, shown as MM/DD/YY.
        chkDateDay = Right(.CheckDate, 2)
        chkDateMonth = Mid(.CheckDate, 5, 2)
        chkDateYear = Mid(.CheckDate, 3, 2)
        v.SubItems.Add(.PayeeName)
        v.SubItems.Add(.PayeeID)
        v.SubItems.Add(chkDateMonth & "/" & chkDateDay & "/" & chkDateYear)
        ' CDbl throws on a non-numeric amount and nothing here catches it. The format keeps two
        ' decimals without grouping, so "1234.5" shows as 1234.50 and ".5" as 0.50.
        v.SubItems.Add(String.Format("{0:######0.00}", CDbl(.CheckAmount)))
        If h.CheckType = "ACH" Then v.SubItems.Add("EFT") Else v.SubItems.Add(.CheckType)
        v.SubItems.Add(.ClaimCount)
        v.SubItems.Add(.CheckNumber)
        v.SubItems.Add(.Version)
        v.SubItems.Add(.RemitFileName)
        ' Tag is the row's 1-based index in colRemitList, so a selected row maps back to its
        ' ImportHeader.
        v.Tag = i
        lv.Items.AddRange(New ListViewItem() {v})
      End With
    Next

    lv.EndUpdate()
    lv.Invalidate()

  End Sub

  ''' <summary>
  ''' Appends the claim columns without clearing existing columns or items, so it expects an emptied
  ''' view. Each row's Tag is the claim's 1-based index in r.Claim, and the first row is selected
  ''' afterwards if any exist.
  ''' </summary>
  Public Sub BuildClaimListView(ByRef lv As ListView)
    Dim c As Claim
    Dim l As Ln
    Dim tmpFirstServDate As String = String.Empty
    Dim tmpLastServDate As String = String.Empty
    Dim firstServDate As String = String.Empty
    Dim lastServDate As String = String.Empty
    Dim lastDate As Long
    Dim FirstDate As Long
    Dim i As Integer
    Dim m As Integer
    Dim tmpFirstDate As Long
    Dim tmpLastDate As Long
    Const x As String = Chr(0) & "S"  ' This xxx_space trick makes sure sort procedure will work.
    Const n As String = Chr(0) & "N"
    Const d As String = Chr(0) & "D"

    lv.BeginUpdate()

    With lv
      .Columns.Add("Name" & x, 200, System.Windows.Forms.HorizontalAlignment.Left)
      .Columns.Add("ACNT" & x, 150, System.Windows.Forms.HorizontalAlignment.Center)
      .Columns.Add("ICN" & x, 150, System.Windows.Forms.HorizontalAlignment.Center)
      .Columns.Add("Billed Amount" & n, 100, System.Windows.Forms.HorizontalAlignment.Right)
      .Columns.Add("Paid Amount" & n, 100, System.Windows.Forms.HorizontalAlignment.Right)
      .Columns.Add("From Date" & d, 100, System.Windows.Forms.HorizontalAlignment.Center)
      .Columns.Add("To Date" & d, 100, System.Windows.Forms.HorizontalAlignment.Center)
      .Columns.Add("ASG" & x, 50, System.Windows.Forms.HorizontalAlignment.Center)


    End With


    For m = 1 To r.Claim.Count
      c = r.Claim(m)

      ' Finds the earliest FromDate and latest ToDate across the claim's lines, comparing the
      ' numbers JulianDate returns. The text shown is whatever JulianDate left in tmpFirstServDate
      ' or tmpLastServDate for the winning line. A first date must be below 999999 to be taken.
      ' The texts start empty for each claim, so a claim without dates shows none.
      tmpFirstDate = 999999
      tmpLastDate = 0
      tmpFirstServDate = "" : tmpLastServDate = "" : firstServDate = "" : lastServDate = ""
      With c
        For i = 1 To .ClaimLine.Count
          l = .ClaimLine(i)
          FirstDate = JulianDate(l.FromDate, tmpFirstServDate)
          lastDate = JulianDate(l.ToDate, tmpLastServDate)
          If FirstDate < tmpFirstDate Then
            tmpFirstDate = FirstDate
            firstServDate = tmpFirstServDate
          End If
          If lastDate > tmpLastDate Then
            tmpLastDate = lastDate
            lastServDate = tmpLastServDate
          End If
        Next
      End With

      With c
        Dim v As New ListViewItem(.PatientLastName & ", " & .PatientFirstName)
        v.Tag = m
        v.SubItems.Add(.PatientControlNumber)
        v.SubItems.Add(.ClaimControlNumber)
        v.SubItems.Add(String.Format("{0:######0.00}", .TotalBilledAmount))
        v.SubItems.Add(String.Format("{0:######0.00}", .TotalProviderPaidAmount))
        v.SubItems.Add(firstServDate)
        v.SubItems.Add(lastServDate)
        v.SubItems.Add(.ASG)
        lv.Items.AddRange(New ListViewItem() {v})
      End With
    Next

    lv.EndUpdate()
    lv.Invalidate()
    If lv.Items.Count > 0 Then
      lv.Items(0).Selected = True
    End If

  End Sub

  ''' <summary>
  ''' Needs a selected row in rv, because SelectedItems(0) fails on an empty selection. The file
  ''' name comes from that row's RL_FILE_NAME column and is opened under gstrDataPath.
  ''' </summary>
  Public Sub BuildSegListView(ByRef rv As ListView, ByRef lv As ListView, ByVal Segments As Collection)
    Dim h As ImportHeader = New ImportHeader
    Dim sLoop As String
    Dim sLn As String
    Dim dLn As String
    Dim strFileName As String = rv.SelectedItems.Item(0).SubItems.Item(RL_FILE_NAME).Text
    Using vr As StreamReader = File.OpenText(gstrDataPath & strFileName)
    ' Consumes the header line so the loop below starts at the first segment line; the header
    ' values themselves are discarded.
    Call h.ReadHeaderRecord(vr)

    lv.BeginUpdate()
    lv.Clear()
    lv.Columns.Add("Loop & Segment", 200, System.Windows.Forms.HorizontalAlignment.Left)

    ' Each line gives a loop ID in its first six characters and a segment ID in characters 7 to 9.
    ' For "2000  LX*1" the loop is 2000 and Mid gives "LX*", which becomes LX once "*" is removed.
    While vr.Peek() <> -1
      sLn = vr.ReadLine
      sLoop = Left(sLn, 6)
      dLn = Mid(sLn, 7, 3)
      sLoop = Trim(sLoop)
      dLn = Replace(dLn, "*", "")
      Dim txt As String = ""
      ' Loops 2000, 2100 and 2110 are indented 0, 5 and 8 spaces to show nesting; any other loop
      ' gets no indent.
      Select Case sLoop
        Case "2000"
          txt = ""
        Case "2100"
          txt = "     "
        Case "2110"
          txt = "        "
      End Select
      Dim v As New ListViewItem(txt & sLoop & " : " & dLn)
      v.Tag = dLn
      If sLoop = "2100" And dLn = "CLP" Then
        v.ForeColor = Color.DarkBlue
      End If
      lv.Items.AddRange(New ListViewItem() {v})
    End While
    End Using
    lv.EndUpdate()
    lv.Invalidate()

  End Sub

  ''' <summary>
  ''' Does nothing without a selection in sv. The selected row index plus one is used as the
  ''' position in gcolSegments, so both must keep the same order and count.
  ''' </summary>
  Public Sub BuildDataListView(ByRef sv As ListView, ByRef lv As ListView)

    Dim FieldInfo As FieldData
    Dim s As Long
    Dim x As Integer
    Dim i As Integer
    Dim v As Long
    Dim subSeg As String = String.Empty
    Dim p As String = String.Empty
    Dim shade As Boolean
    Dim CurrSeg As String

    If sv.SelectedItems.Count = 0 Then Exit Sub
    ' selected index on segment list control syncs with current segment in 'Segments' collection
    s = sv.SelectedIndices(0) + 1 ' zero based

    lv.BeginUpdate()
    lv.Clear()
    sv.SelectedItems(0).EnsureVisible()

    With lv
      .Columns.Clear()
      .Columns.Add("Field ID", 150, System.Windows.Forms.HorizontalAlignment.Left)
      .Columns.Add("Description", 250, System.Windows.Forms.HorizontalAlignment.Left)
      .Columns.Add("Value", 350, System.Windows.Forms.HorizontalAlignment.Left)
    End With
    ' Fields are looked up in gcolFieldData by segment ID plus a four-digit field number. Rows
    ' containing CLP or NM1 take those letters from where they occur, with CLP winning if both
    ' appear. Other rows take the last three characters minus "*" and spaces, so field 1 of "2000
    ' : LX" gives LX0001.
    For v = 1 To gcolSegments(s).Fields.Count
      CurrSeg = sv.SelectedItems(0).Text

      i = InStr(CurrSeg, "CLP")
      x = InStr(CurrSeg, "NM1")

      If x = 0 And i = 0 Then
        subSeg = Right(CurrSeg, 3)
        subSeg = Replace(subSeg, "*", "")
        subSeg = Replace(subSeg, " ", "")
        p = subSeg & String.Format("{0:0000}", v)
      Else
        If x > 0 Then p = Mid(CurrSeg, x, 3) & Format(v, "0000")
        If i > 0 Then p = Mid(CurrSeg, i, 3) & Format(v, "0000")
      End If

      FieldInfo = gcolFieldData(p)
      ' A "COMPOSITE*" field with a non-empty value becomes one row per component; an empty
      ' composite falls through to a single plain row, and only plain rows flip the shading.
      If FieldInfo.Description = "COMPOSITE*" And gcolSegments(s).fields(v) <> "" Then
        ShowCompositeFields(lv, s, v, subSeg, gcolSegments(s).fields(v))
      Else
        Dim v1 As New ListViewItem(FieldInfo.FieldID)
        If shade = True Then
          v1.BackColor = Control.DefaultBackColor
          shade = False
        Else
          v1.BackColor = Color.White
          shade = True
        End If

        'Value pair collection 
        v1.SubItems.Add(FieldInfo.Description)
        v1.SubItems.Add(gcolSegments(s).fields(v))
        lv.Items.AddRange(New ListViewItem() {v1})
      End If
    Next
    lv.EndUpdate()
    lv.Invalidate()

  End Sub

  ''' <summary>
  ''' The "&gt;"-separated value only decides how many component rows appear; each row's text comes
  ''' from CompFields of the segment at colIndex. The key is Seg, a two-digit field number and a
  ''' two-digit component number, so component 2 of field 1 in SVC is SVC0102. Empty components
  ''' still get a row.
  ''' </summary>
  Private Sub ShowCompositeFields(ByRef lv As ListView, ByVal colIndex As Integer, ByVal FieldNum As Integer, ByVal Seg As String, ByVal compField As String)
    Dim FieldData As New FieldData
    Dim FieldParse As New FieldParse
    Dim SubFld As String
    Dim FldNum As String
    Dim x As Integer
    Dim chrPos As Integer
    Dim ln As Array

    FieldParse = gcolSegments(colIndex)
    FldNum = String.Format("{0:00}", FieldNum)

    ln = Split(compField, ">")

    chrPos = ln.GetUpperBound(0)

    lv.BeginUpdate()
    For x = 0 To chrPos Step 1
      SubFld = String.Format("{0:00}", x + 1)
      Dim Field As String = Seg & FldNum & SubFld

      FieldData = gcolFieldData(Field)
      Dim v1 As New ListViewItem(FieldData.FieldID)
      v1.SubItems.Add(FieldData.Description)
      v1.SubItems.Add(FieldParse.CompFields(Field))
      lv.Items.AddRange(New ListViewItem() {v1})
    Next
    lv.EndUpdate()
    lv.Invalidate()

  End Sub

End Class
