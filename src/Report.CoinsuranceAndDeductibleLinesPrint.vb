' Prints landscape report pages from a Collection of "*"-delimited strings, one string per printed
' row, with a header block on every page and grand totals after the last row. A caller constructs
' a class with the row Collection, then calls its Print... function to get a PrintDocument whose
' PrintPage event is routed to that instance's pd_PrintPage. Each PrintPage call draws the
' heading, turns up to 42 rows into positioned PrintField objects through FormatPrintLine, draws
' them, and advances the shared lineCount field. When the rows run out it draws the totals, clears
' HasMorePages and resets lineCount. The Print... function must run before printing starts,
' because it creates printFont, which the page handler uses to space the rows.
Imports System.Drawing.Printing
Imports System.math
Partial Module Report
    Partial Public Class NonMSPClaimsPrint
        Inherits PrintDocument
        ''' <summary>
        ''' 1-based position of the next row to print, matching Collection indexing.
        ''' </summary>
        Private lineCount As Long = 1
        Dim c() As Integer = {0, 1, 10, 20, 30, 50}
        ''' <summary>
        ''' Keeps a reference to the caller's Collection, so rows the caller adds before printing
        ''' starts are still printed.
        ''' </summary>
        Sub New(ByRef r As Collection)
            MyBase.New()
            rpt = r
        End Sub


    End Class
	''' <summary>
	''' Coinsurance report: 11-field service rows plus reason and remark rows, with four money
	''' columns and their grand totals.
	''' </summary>
	Public Class CoInsuranceLinesPrint
     Inherits PrintDocument
     'Declare a Button object and a Container object.
     Private components As System.ComponentModel.Container
     Private printButton As System.Windows.Forms.Button
     Private printFont As Font
     ''' <summary>
     ''' Row strings, read by 1-based index; each is split on "*" by FormatPrintLine.
     ''' </summary>
     Private rpt As Collection
     ''' <summary>
     ''' Kept between PrintPage events so each page resumes where the previous one stopped, and set
     ''' back to 1 after the last page.
     ''' </summary>
     Private lineCount As Long = 1
     Dim c() As Integer = {0, 1, 10, 20, 30, 50}

     ''' <summary>
     ''' Builds a separate PrintDocument, not this instance, and wires its PrintPage to this
     ''' instance's handler, so all paging state lives here. No return type is declared, so it
     ''' returns Object. If anything throws, the message is shown and the function returns Nothing.
     ''' </summary>
     Public Function PrintCoInsuranceLines()
      ' Create the Font used to print text. 
      ' create the PrintDocument.
      Try
       ' Used only to measure row height for spacing and totals placement; each field is drawn in
       ' its own font.
       printFont = New Font("Courier New", 8)
       Dim pd As PrintDocument = New PrintDocument()
       ' Set Up the print page event handler.
       AddHandler pd.PrintPage, AddressOf pd_PrintPage

       ' Set property to landscape mode.
       pd.DefaultPageSettings.Landscape = True
       pd.DocumentName = "EasyPrint - Coinsurance Lines"
       Return pd
      Catch ex As Exception
       MessageBox.Show(ex.Message)

      End Try
     End Function

     ' Set up the event handler for PrintPage event.
     Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
      ' Runs once per page. It prints up to linesPerPage rows starting at lineCount, then decides
      ' from the line variable whether another page is needed.
      Dim loopCount As Integer = 0
      Dim endLine As Long
      Dim line As String
      Dim rowCount As Integer
      Dim topmargin As Single = 175
      Dim linesPerPage As Single = 0
      Dim ypos2 As Single = 0
      line = Nothing
      ' 42 rows fit below the header block in landscape at this spacing.
      linesPerPage = 42
      rowCount = rpt.Count
      ' The heading is redrawn on every page; the column titles sit at y=160, so rows start at
      ' topmargin 175.
      PrintHeading(ev)
      Do While loopCount < linesPerPage
       ' Past the last row: line becomes Nothing, which later marks the document as finished.
       If lineCount > rowCount Then
        line = Nothing
        Exit Do
       Else
        ' Collection.Item is 1-based, so lineCount 1 is the first row.
        line = rpt.Item(lineCount)
       End If


       'print the string here
       Dim pf As Collection
       pf = FormatPrintLine(line)

       ' Each row steps down by the font height plus 2. If GetHeight returned 12, row 0 would land
       ' at 176 after the even-row nudge, row 1 at 189 and row 2 at 204.
       ypos2 = topmargin + (loopCount * (printFont.GetHeight(ev.Graphics) + 2))
       ' Even-numbered rows on the page are drawn 1 unit lower than the plain step.
       Select Case loopCount Mod 2 'remainder
        Case 0
         ypos2 = ypos2 + 1
        Case Else
       End Select

       Dim obj As PrintField
       For Each obj In pf
        Dim style As FontStyle
        style = obj.FontStyle
        ' A font is built per field from that field's Font, FontSize and FontStyle, with the size
        ' rounded by CInt. It is disposed right after drawing.
        Dim parmFont As New Font(obj.Font, CInt(obj.FontSize), style)

        ' Each field is drawn at its own XPos on the shared row y.
        ev.Graphics.DrawString(obj.Value, parmFont, Brushes.Black, obj.XPos, ypos2, New StringFormat())
        parmFont.Dispose()
       Next obj



       If lineCount = endLine Then
        lineCount = lineCount + 1
        Exit Do
       End If
       ' loopCount counts rows on this page; lineCount counts rows in the whole Collection.
       loopCount = loopCount + 1

       lineCount = lineCount + 1
      Loop

      ' This also catches the case where the last row filled slot 42. The loop ends on its count
      ' with lineCount = rowCount + 1, so the totals print on that page and no empty page follows.
      ' For example, with 42 rows, lineCount ends at 43.
      If lineCount > rowCount Then
       line = Nothing

       PrintTotals(ev, ypos2)
      End If

      ' If the loop stopped after 42 rows with rows remaining, line still holds the last row
      ' printed, so another page is requested. Resetting lineCount lets the same document print
      ' again from the first row.
      If Not line Is Nothing Then
       ev.HasMorePages = True
      Else
       ev.HasMorePages = False
       lineCount = 1
      End If
     End Sub 'pd_PrintPage


     ''' <summary>
     ''' Returns an untyped Collection of PrintField objects for one row. A new PrintField is
     ''' created before each Add, because the Collection stores references and reusing one object
     ''' would make every entry the same field.
     ''' </summary>
     Private Function FormatPrintLine(ByRef line As String)
      Dim tempstring As String
      Dim fieldParts() As String
      Dim upper As Integer
      Dim tmpPF = New PrintField()
      Dim pf As New Collection
      tempstring = line

      ' The number of fields picks the layout: 11 fields give a full service line, 5 give a line
      ' with reason and remark codes, and 2 or 3 give codes only. Any other count jumps to
      ' SkipLine, so the function returns an empty collection and the row prints blank.
      fieldParts = Split(line, "*")
      ' The upper bound is the field count minus one, so "a*b*c" gives 2.
      upper = fieldParts.GetUpperBound(0)
      'now we have an array of the parts
      'we attempt to print each part

      Select Case upper
       Case 10
        'print the 0 value first
        tmpPF.Value = fieldParts(0)
        ' Fields 0 to 6 are placed at fixed x positions that line up under the column titles drawn
        ' in PrintHeading.
        tmpPF.XPos = 5
        tmpPF.Format = "{0:00000}"
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(1)
        tmpPF.XPos = 50
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(2)
        tmpPF.XPos = 150
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(3)
        tmpPF.XPos = 300
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(4)
        tmpPF.XPos = 415
        tmpPF.Format = "{0:00}"
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(5)
        tmpPF.XPos = 440
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(6)
        tmpPF.XPos = 570
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        ' PadLeft(7) right-aligns short amounts: "2.50" becomes "  $2.50". Values of seven or
        ' more characters are left as they are.
        tmpPF.Value = String.Format("{0:$####0.00}", CDec(fieldParts(7))).PadLeft(7)
        tmpPF.XPos = 680
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        ' Fields 7 to 10 must be numeric for CDec. The dollar sign in the pattern is literal text.
        tmpPF.Value = String.Format("{0:$####0.00}", CDec(fieldParts(8))).PadLeft(7)
        tmpPF.XPos = 775
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = String.Format("{0:$####0.00}", CDec(fieldParts(9))).PadLeft(7)
        tmpPF.XPos = 865
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = String.Format("{0:$####0.00}", CDec(fieldParts(10))).PadLeft(7)
        tmpPF.XPos = 970
        tmpPF.Format = ""
        pf.Add(tmpPF)
       ' Five-field rows start at x=150 and draw bold labels at 640 and 840, with the reason and
       ' remark values beside them.
       Case 4

        'print the 0 value first
        tmpPF.Value = fieldParts(0)
        tmpPF.XPos = 150
        tmpPF.Format = "{0:00000}"
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(1)
        tmpPF.XPos = 300
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(2)
        tmpPF.XPos = 570
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = "Reason Code:"
        tmpPF.XPos = 640
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(3)
        tmpPF.XPos = 730
        tmpPF.Format = ""
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)

        tmpPF = New PrintField
        tmpPF.Value = "Remark Codes:"
        tmpPF.FontStyle = FontStyle.Bold
        tmpPF.XPos = 840
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(4)
        tmpPF.XPos = 935
        tmpPF.Format = "{0:00}"
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)

       ' A two-field row is a tag and a value. "rs" puts the value in the reason column at 640 and
       ' "rm" puts it in the remark column at 840. Any other tag leaves the collection empty, so
       ' the row prints blank.
       Case 1

        If fieldParts(0) = "rs" Then

         'Reason Code:
         tmpPF = New PrintField
         tmpPF.Value = fieldParts(1)
         tmpPF.XPos = 640
         tmpPF.FontStyle = FontStyle.Bold
         pf.Add(tmpPF)
        End If

        If fieldParts(0) = "rm" Then

         tmpPF = New PrintField
         tmpPF.Value = fieldParts(1)
         tmpPF.XPos = 840
         tmpPF.FontStyle = FontStyle.Bold
         pf.Add(tmpPF)

        End If

       ' Field 0 is not printed; fields 1 and 2 go under the reason and remark columns.
       Case 2 'reason code and remark codes
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(1)
        tmpPF.XPos = 640
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(2)
        tmpPF.XPos = 840
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)

       Case Else
        GoTo SkipLine

      End Select

      Return pf

' Reached for unrecognised field counts; the collection is still empty here.
SkipLine:
      Return pf
     End Function

     '  This procedure prints the header for each page and report
     Private Sub PrintHeading(ByVal ev As PrintPageEventArgs)
      ' The fonts are created on every page and disposed at the end of this method.
      Dim headFont As New Font("Tahoma", 10, FontStyle.Bold)
      Dim dtlFont As New Font("Tahoma", 8, FontStyle.Regular)
      Dim clmHeadFont As New Font("Courier New", 8, FontStyle.Italic)
      Dim clmHeadFontBold As New Font("Courier New", 8, FontStyle.Bold)
      Dim clmCellFont As New Font("Courier New", 8, FontStyle.Regular)
      Dim s As String
      Dim yPos As Single
      Dim fieldpos As Integer
      Dim datapos As Integer

      yPos = 5

      'print report title, column headings and lines
      s = "Coinsurance Service Line(s) Report"
      ev.Graphics.DrawString(s, headFont, Brushes.Black, 420, yPos, New StringFormat())
      ' Now is read on every page, so later pages can show a later time.
      s = "Generated: " & Now
      ev.Graphics.DrawString(s, dtlFont, Brushes.Black, 470, 25, New StringFormat())
      fieldpos = 5
      datapos = 100

      'carrier name line
      s = "Carrier: "
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 50, New StringFormat())

      s = r.CarrierName
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 50, New StringFormat())

      'payee number line
      s = "Payee #:"
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 70, New StringFormat())
      ' NPI is used when it is non-empty. In Visual Basic string comparison Nothing equals "", so
      ' a missing NPI falls back to the provider number.
      If r.NPI > "" Then
       s = r.NPI
      Else
       s = r.ProviderNumber
      End If
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 70, New StringFormat())

      'payee name line
      s = "Payee Name:"
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 90, New StringFormat())
      s = r.ProviderName
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 90, New StringFormat())

      'payment date line   
      s = "Chk Date:"
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 110, New StringFormat())
      s = FormatANSIDate(r.CheckDate)
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 110, New StringFormat())

      'check number line
      s = "Chk/EFT #:"
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 130, New StringFormat())
      s = r.TraceNumber
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 130, New StringFormat())

      'print column headings
      s = "Seq #  Prov#/NPI     ACNT # / Name         ICN/MID         Ln#  Service Date(s)   Prod/Serv ID     Billed       Allowed        Coins      Pd to Prov"
      ' The titles are spaced by characters in the monospaced Courier New font, while the row
      ' fields use fixed x positions. Moving a column means changing both.
      ev.Graphics.DrawString(s, clmHeadFont, Brushes.Black, 5, 160, New StringFormat())

      headFont.Dispose()
      dtlFont.Dispose()
      clmHeadFont.Dispose()
      clmHeadFontBold.Dispose()
      clmCellFont.Dispose()
     End Sub

     ''' <summary>
     ''' Draws the four grand totals two row steps below the last printed row, in bold and without a
     ''' dollar sign.
     ''' </summary>
     Private Sub PrintTotals(ByVal ev As PrintPageEventArgs, ByVal ypos As Single)
      'Print grand totals
      Dim totFont As New Font("Courier New", 8, FontStyle.Bold)
      Dim line As String
      ' If GetHeight returned 12 and the last row was at 204, the totals would go at 204 + 28 =
      ' 232.
      ypos = ypos + ((printFont.GetHeight(ev.Graphics) + 2) * 2)
      'print amount totals  
      line = String.Format("{0:######0.00}", gttlBilled).PadLeft(7)
      ' The totals start slightly left of the matching row amounts (655 against 680, and so on),
      ' so wider totals still line up.
      ev.Graphics.DrawString(line, totFont, Brushes.Black, 655, ypos, New StringFormat())
      line = String.Format("{0:######0.00}", gttlAllowed).PadLeft(7)
      ev.Graphics.DrawString(line, totFont, Brushes.Black, 765, ypos, New StringFormat())
      line = String.Format("{0:######0.00}", gttlCoins).PadLeft(7)
      ev.Graphics.DrawString(line, totFont, Brushes.Black, 865, ypos, New StringFormat())
      line = String.Format("{0:######0.00}", gttlPdProv).PadLeft(7)
      ev.Graphics.DrawString(line, totFont, Brushes.Black, 955, ypos, New StringFormat())
      totFont.Dispose()
     End Sub 'end PrintTotals

     ''' <summary>
     ''' Stores the row Collection read by pd_PrintPage.
     ''' </summary>
     Sub New(ByRef r As Collection)
      MyBase.New()
      rpt = r
     End Sub

    End Class

    ''' <summary>
    ''' Deductible report, with the same paging and row layout rules as CoInsuranceLinesPrint but
    ''' different money column positions, heading and totals.
    ''' </summary>
    Public Class DeductibleLinesPrint
     Inherits PrintDocument

     'Declare a Button object and a Container object.
     Private components As System.ComponentModel.Container
     Private printButton As System.Windows.Forms.Button
     Private printFont As Font
     Private rpt As Collection
     Private lineCount As Long = 1
     Dim c() As Integer = {0, 1, 10, 20, 30, 50}

     ''' <summary>
     ''' Same construction as PrintCoInsuranceLines, differing only in the document name. It must
     ''' also run before printing because it sets printFont.
     ''' </summary>
     Public Function PrintDeductibleLines()
      ' Create the Font used to print text. 
      ' create the PrintDocument.
      Try
       printFont = New Font("Courier New", 8)
       Dim pd As PrintDocument = New PrintDocument()
       ' Set Up the print page event handler.
       AddHandler pd.PrintPage, AddressOf pd_PrintPage

       ' Set property to landscape mode.
       pd.DefaultPageSettings.Landscape = True
       pd.DocumentName = "EasyPrint - Deductible/Coinsurance Applied Lines"
       Return pd
      Catch ex As Exception
       MessageBox.Show(ex.Message)

      End Try
     End Function

     ' Set up the event handler for PrintPage event.
     Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
      ' Same paging logic as the coinsurance handler: 42 rows per page, the lineCount field
      ' carried across pages, totals on the final page.
      Dim loopCount As Integer = 0
      Dim endLine As Long
      Dim line As String
      Dim rowCount As Integer
      Dim topmargin As Single = 175
      Dim linesPerPage As Single = 0
      Dim ypos2 As Single = 0
      line = Nothing
      linesPerPage = 42
      rowCount = rpt.Count
      PrintHeading(ev)
      Do While loopCount < linesPerPage
       If lineCount > rowCount Then
        line = Nothing
        Exit Do
       Else
        line = rpt.Item(lineCount)
       End If


       'print the string here
       Dim pf As Collection
       pf = FormatPrintLine(line)

       ypos2 = topmargin + (loopCount * (printFont.GetHeight(ev.Graphics) + 2))
       Select Case loopCount Mod 2 'remainder
        Case 0
         ypos2 = ypos2 + 1
        Case Else
       End Select

       Dim obj As PrintField
       For Each obj In pf
        Dim style As FontStyle
        style = obj.FontStyle
        Dim parmFont As New Font(obj.Font, CInt(obj.FontSize), style)

        ev.Graphics.DrawString(obj.Value, parmFont, Brushes.Black, obj.XPos, ypos2, New StringFormat())
        parmFont.Dispose()
       Next obj


       ' Stops the page early when lineCount matches endLine.
       If lineCount = endLine Then
        lineCount = lineCount + 1
        Exit Do
       End If
       loopCount = loopCount + 1

       lineCount = lineCount + 1
      Loop

      ' End of data, including the case where the last row exactly filled the page.
      If lineCount > rowCount Then
       line = Nothing
       PrintTotals(ev, ypos2)
      End If

      If Not line Is Nothing Then
       ev.HasMorePages = True
      Else
       ev.HasMorePages = False
       lineCount = 1
      End If
     End Sub 'pd_PrintPage


     Private Function FormatPrintLine(ByRef line As String)
      Dim tempstring As String
      Dim fieldParts() As String
      Dim upper As Integer
      Dim tmpPF = New PrintField()
      Dim pf As New Collection
      tempstring = line

      ' The field count selects the layout as in the coinsurance class: 11 fields, 5 fields, or 2
      ' or 3 code-only fields.
      fieldParts = Split(line, "*")
      upper = fieldParts.GetUpperBound(0)

      Select Case upper
       Case 10 'data line
        'print the 0 value first
        tmpPF.Value = fieldParts(0)
        tmpPF.XPos = 5
        tmpPF.Format = "{0:00000}"
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(1)
        tmpPF.XPos = 50
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(2)
        tmpPF.XPos = 150
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(3)
        tmpPF.XPos = 300
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(4)
        tmpPF.XPos = 415
        tmpPF.Format = "{0:00}"
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(5)
        tmpPF.XPos = 440
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(6)
        tmpPF.XPos = 570
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        ' 1234.5 formats as "$1234.50", eight characters, so PadLeft(7) leaves it unchanged; 0
        ' becomes "  $0.00".
        tmpPF.Value = String.Format("{0:$####0.00}", CDec(fieldParts(7))).PadLeft(7)
        tmpPF.XPos = 665
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = String.Format("{0:$####0.00}", CDec(fieldParts(8))).PadLeft(7)
        tmpPF.XPos = 745
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = String.Format("{0:$####0.00}", CDec(fieldParts(9))).PadLeft(7)
        tmpPF.XPos = 815
        tmpPF.Format = ""
        ' The amount from field 9 is the only bold money value in a full row.
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = String.Format("{0:$####0.00}", CDec(fieldParts(10))).PadLeft(7)
        ' The last amount sits at 985, leaving the wide gap shown in the heading before "Pd to
        ' Prov".
        tmpPF.XPos = 985
        tmpPF.Format = ""
        pf.Add(tmpPF)


       ' Labels and values use the same positions as the coinsurance five-field rows.
       Case 4 'data line
        'print the 0 value first
        tmpPF.Value = fieldParts(0)
        tmpPF.XPos = 150
        tmpPF.Format = "{0:00000}"
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(1)
        tmpPF.XPos = 300
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(2)
        tmpPF.XPos = 570
        tmpPF.Format = ""
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = "Reason Code:"
        tmpPF.XPos = 640
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(3)
        tmpPF.XPos = 730
        tmpPF.Format = ""
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)

        tmpPF = New PrintField
        tmpPF.Value = "Remark Codes:"
        tmpPF.FontStyle = FontStyle.Bold
        tmpPF.XPos = 840
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(4)
        tmpPF.XPos = 935
        tmpPF.Format = "{0:00}"
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)

       ' Tags other than "rs" or "rm" produce an empty collection and a blank row.
       Case 1 'have either only a rs or rm code
        If fieldParts(0) = "rs" Then
         'Reason Code:
         tmpPF = New PrintField
         tmpPF.Value = fieldParts(1)
         tmpPF.XPos = 640
         tmpPF.FontStyle = FontStyle.Bold

         pf.Add(tmpPF)
        End If

        If fieldParts(0) = "rm" Then

         tmpPF = New PrintField
         tmpPF.Value = fieldParts(1)
         tmpPF.XPos = 840
         tmpPF.FontStyle = FontStyle.Bold
         pf.Add(tmpPF)

        End If

       ' Field 0 is skipped; the reason value goes at 640 and the remark value at 840.
       Case 2 'reason code and remark codes
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(1)
        tmpPF.XPos = 640
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)
        tmpPF = New PrintField
        tmpPF.Value = fieldParts(2)
        tmpPF.XPos = 840
        tmpPF.FontStyle = FontStyle.Bold
        pf.Add(tmpPF)

       Case Else
        GoTo SkipLine

      End Select

      Return pf

SkipLine:
      Return pf
     End Function

     '  This procedure prints the header for each page and report
     Private Sub PrintHeading(ByVal ev As PrintPageEventArgs)
      Dim headFont As New Font("Tahoma", 10, FontStyle.Bold)
      Dim dtlFont As New Font("Tahoma", 8, FontStyle.Regular)
      Dim clmHeadFont As New Font("Courier New", 8, FontStyle.Italic)
      Dim clmHeadFontBold As New Font("Courier New", 8, FontStyle.Bold)
      Dim clmCellFont As New Font("Courier New", 8, FontStyle.Regular)
      Dim s As String
      Dim yPos As Single
      Dim fieldpos As Integer
      Dim datapos As Integer

      yPos = 5

      'print report title, column headings and lines
      s = "Deductible Service Line(s) Report"
      ' The title starts at x=440, a little right of the coinsurance title, because this text is
      ' shorter.
      ev.Graphics.DrawString(s, headFont, Brushes.Black, 440, yPos, New StringFormat())
      s = "Generated: " & Now
      ev.Graphics.DrawString(s, dtlFont, Brushes.Black, 470, 25, New StringFormat())
      fieldpos = 5
      datapos = 100

      'carrier name line
      s = "Carrier: "
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 50, New StringFormat())

      s = r.CarrierName
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 50, New StringFormat())

      'payee number line
      s = "Payee #:"
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 70, New StringFormat())
      ' A non-empty NPI wins; Nothing or an empty value falls back to the provider number.
      If r.NPI > "" Then
       s = r.NPI
      Else
       s = r.ProviderNumber
      End If
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 70, New StringFormat())

      'payee name line
      s = "Payee Name:"
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 90, New StringFormat())
      s = r.ProviderName
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 90, New StringFormat())

      'payment date line   
      s = "Chk Date:"
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 110, New StringFormat())
      s = FormatANSIDate(r.CheckDate)
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 110, New StringFormat())

      'check number line
      s = "Chk/EFT #:"
      ev.Graphics.DrawString(s, clmHeadFontBold, Brushes.Black, fieldpos, 130, New StringFormat())
      s = r.TraceNumber
      ev.Graphics.DrawString(s, clmCellFont, Brushes.Black, datapos, 130, New StringFormat())

      'print column headings
      s = "Seq #  Prov#/NPI     ACNT # / Name         ICN/MID         Ln#  Service Date(s)   Prod/Serv ID   Billed     Allowed    Deduct               Pd to Prov"
      ' The extra spaces after "Deduct" match the gap before the last amount column at 985.
      ev.Graphics.DrawString(s, clmHeadFont, Brushes.Black, 5, 160, New StringFormat())

      headFont.Dispose()
      dtlFont.Dispose()
      clmHeadFont.Dispose()
      clmHeadFontBold.Dispose()
      clmCellFont.Dispose()
     End Sub

     ''' <summary>
     ''' Same placement rule as the coinsurance totals, using gttlDeduct for the third amount and x
     ''' positions matching this layout.
     ''' </summary>
     Private Sub PrintTotals(ByVal ev As PrintPageEventArgs, ByVal ypos As Single)
      'Print grand totals
      Dim totFont As New Font("Courier New", 8, FontStyle.Bold)
      Dim line As String
      ' Two row steps below the last printed row.
      ypos = ypos + ((printFont.GetHeight(ev.Graphics) + 2) * 2)
      'print amount totals  
      line = String.Format("{0:######0.00}", gttlBilled).PadLeft(7)
      ev.Graphics.DrawString(line, totFont, Brushes.Black, 640, ypos, New StringFormat())
      line = String.Format("{0:######0.00}", gttlAllowed).PadLeft(7)
      ev.Graphics.DrawString(line, totFont, Brushes.Black, 720, ypos, New StringFormat())
      line = String.Format("{0:######0.00}", gttlDeduct).PadLeft(7)
      ev.Graphics.DrawString(line, totFont, Brushes.Black, 800, ypos, New StringFormat())
      line = String.Format("{0:######0.00}", gttlPdProv).PadLeft(7)
      ev.Graphics.DrawString(line, totFont, Brushes.Black, 960, ypos, New StringFormat())
      totFont.Dispose()
     End Sub 'end PrintTotals


     ''' <summary>
     ''' Keeps the Collection whose rows pd_PrintPage prints.
     ''' </summary>
     Sub New(ByRef r As Collection)
      MyBase.New()
      rpt = r
     End Sub

    End Class

    Partial Public Class OtherAdjustmentsPrint
     Inherits PrintDocument

     'Declare a Button object and a Container object.
     Private components As System.ComponentModel.Container
     Private printButton As System.Windows.Forms.Button
     Private printFont As Font
     Private rpt As Collection


     ''' <summary>
     ''' Creates printFont and a new landscape PrintDocument wired to this instance's handler. On an
     ''' exception it shows the message and returns Nothing.
     ''' </summary>
     Public Function PrintOtherAdjustments()
      ' Create the Font used to print text. 
      ' create the PrintDocument.
      Try
       printFont = New Font("Courier New", 8)
       Dim pd As PrintDocument = New PrintDocument()
       ' Set Up the print page event handler.
       AddHandler pd.PrintPage, AddressOf pd_PrintPage

       ' Set property to landscape mode.
       pd.DefaultPageSettings.Landscape = True
       pd.DocumentName = "EasyPrint - Other adjustments"
       Return pd
      Catch ex As Exception
       MessageBox.Show(ex.Message)

      End Try
     End Function

     ' Set up the event handler for PrintPage event.
     Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
      ' Same page loop as the other reports: the heading, up to 42 rows from lineCount, and totals
      ' once the Collection is exhausted.
      Dim loopCount As Integer = 0
      Dim endLine As Long
      Dim line As String
      Dim rowCount As Integer
      Dim topmargin As Single = 175
      Dim linesPerPage As Single = 0
      Dim ypos2 As Single = 0
      line = Nothing
      linesPerPage = 42
      rowCount = rpt.Count
      PrintHeading(ev)
      Do While loopCount < linesPerPage
       If lineCount > rowCount Then
        line = Nothing
        Exit Do
       Else
        line = rpt.Item(lineCount)
       End If


       'print the string here
       Dim pf As Collection
       pf = FormatPrintLine(line)

       ' Row spacing is the printFont height plus 2, so printFont must already be set.
       ypos2 = topmargin + (loopCount * (printFont.GetHeight(ev.Graphics) + 2))
       Select Case loopCount Mod 2 'remainder
        Case 0
         ypos2 = ypos2 + 1
        Case Else
       End Select

       Dim obj As PrintField
       For Each obj In pf
        Dim style As FontStyle
        style = obj.FontStyle
        Dim parmFont As New Font(obj.Font, CInt(obj.FontSize), style)

        ev.Graphics.DrawString(obj.Value, parmFont, Brushes.Black, obj.XPos, ypos2, New StringFormat())
        parmFont.Dispose()
       Next obj



       If lineCount = endLine Then
        lineCount = lineCount + 1
        Exit Do
       End If
       loopCount = loopCount + 1

       lineCount = lineCount + 1
      Loop

      ' True also when the last row landed exactly in slot 42, so the totals go on this page.
      If lineCount > rowCount Then
       line = Nothing

       PrintTotals(ev, ypos2)
      End If

      ' A non-Nothing line means the page filled with rows left over, so printing continues on a
      ' new page.
      If Not line Is Nothing Then
       ev.HasMorePages = True

      Else
       ev.HasMorePages = False
       ' Reset so the same document can be printed again from the first row.
       lineCount = 1
      End If
     End Sub 'pd_PrintPage

    End Class

End Module
