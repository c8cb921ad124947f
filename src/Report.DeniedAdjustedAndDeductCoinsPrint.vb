Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Partial Module Report

	Partial Public Class DeniedLinesPrint
		Inherits System.Drawing.Printing.PrintDocument
		''' <summary>
		''' One-based index into rpt, because Collection positions start at 1. It persists across
		''' PrintPage calls, so each page resumes where the last one stopped.
		''' </summary>
		Dim lineCount As Long = 1
		Private c() As Integer = New Integer() {0, 1, 10, 20, 30, 50} 'Incase we need word wrape at some point.

		''' <summary>
		''' Chooses a layout by the number of "*"-separated fields: 12 for a detail line, 5 for a
		''' claim header, 2 for one tagged code, 3 for a reason and a remark code. Any other count
		''' returns Nothing, so callers must pass only those shapes.
		''' </summary>
		Private Function FormatPrintLine(ByRef line As String)
			'Format line and add to collection to be printed out.
			Dim i As Integer
			Dim lns() As String
			Dim P As New PrintField
			Dim rptLine As New Collection
			' Split keeps empty fields, so "a**b" still gives three elements and the column
			' positions stay aligned.
			lns = Split(line, "*") 'Move each data element to a field in the collection.
			i = lns.GetUpperBound(0)
			' GetUpperBound is the field count minus one, so Case 11 means 12 fields.
			Select Case i
				Case Is = 11 'Detail line
					'DOS reason ANSI remark code(s)     Deduct      Coins        Other          Billed        Allowed

					'00622*XXX*MEMBER SHARE REMOVED FROM CHARGE                                                                        128.00
					'00618*104*CLAIMS FILED BY INCORRECT METHOD*MA93*MA94
					'     *  5   *   *   Line                     *   * 565.00 *       *         *         * 565.00    *          * 00000
					'     *xxxxx*  *00000000 123456789012345678901*  *00 *xxxxxxxxxx*xxxxxxxxxxxx*00000000000.00*00000000000.00*000000000.00
					'          150                     415 570  665       745       815       890       985
					P.Value = lns(0) 'patientacct
					' The first field reuses the PrintField created with the declaration. Every
					' later field needs its own New PrintField, since the collection holds
					' references and reusing P would overwrite earlier entries.
					P.XPos = 5
					P.Format = "{0:00000}"
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(1) 'insured/subsc)
					P.XPos = 50
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(2) 'patientname
					P.XPos = 150
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(3) 'icn)
					P.XPos = 300
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(4) 'linecount)
					P.XPos = 415
					P.Format = "{0:00}"
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(5) 'DOS)
					P.XPos = 440
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(6) 'proc/svid)
					P.XPos = 570
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					' PadLeft(7) only pads values shorter than seven characters, so "5.00"
					' becomes " $5.00". Longer values print at full width and run further right.
					P.Value = String.Format("{0:$####0.00}", CDec(lns(7))).PadLeft(7) 'Billed
					P.XPos = 665
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = String.Format("{0:$####0.00}", CDec(lns(8))).PadLeft(7) 'Allowed
					P.XPos = 745
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = String.Format("{0:$####0.00}", CDec(lns(9))).PadLeft(7) 'Deduct
					P.XPos = 815
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = String.Format("{0:$####0.00}", CDec(lns(10))).PadLeft(7) 'Coins
					P.XPos = 890
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = String.Format("{0:$####0.00}", CDec(lns(11))).PadLeft(7) 'pdprov
					P.XPos = 985
					P.Format = ""
					rptLine.Add(P)

				' Five fields: the header's own values, with fixed labels placed just left of the
				' reason and remark codes.
				Case Is = 4 'In header of printLine
					P.Value = lns(0) 'linecount
					P.XPos = 150
					P.Format = "{0:00000}"
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(1) 'Check number or EFT)
					P.XPos = 300
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(2) 'Provider Number)
					P.XPos = 570
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = "Reason Code:"
					P.XPos = 640
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(3) 'pdprov
					P.XPos = 730
					P.Format = ""
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

					P = New PrintField
					P.Value = "Remark Codes:"
					P.FontStyle = FontStyle.Bold
					P.XPos = 840
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(4) 'pdprov
					P.XPos = 935
					P.Format = "{0:00}"
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

				' Two fields: the first is a tag. "rs" puts the code under the reason column at
				' 640 and "rm" under the remark column at 840. Any other tag yields an empty
				' collection, so the row is left blank but still counted.
				Case Is = 1 ' In footerline
					'Eg.  1355135013*rm*DO                                                     

					If lns(0) = "rs" Then
						P = New PrintField
						P.Value = lns(1) 'Reason/remark code
						P.XPos = 640
						P.FontStyle = FontStyle.Bold
						rptLine.Add(P)
					End If
					If lns(0) = "rm" Then
						P = New PrintField
						P.Value = lns(1) 'Reason/remark code
						P.XPos = 840
						P.FontStyle = FontStyle.Bold
						rptLine.Add(P)
					End If

				' Three fields: the first is ignored, the second goes under reason and the third
				' under remark.
				Case Is = 2 'In footer line with both reason and remark codes.
					'We control the formatting so there's always a reason and remark code.
					P = New PrintField
					P.Value = lns(1) 'Reason/remark code
					P.XPos = 640
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(2) 'Reason/remark code
					P.XPos = 840
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

				Case Else
					' Any other field count gives an empty collection, so the row prints blank.
					Return rptLine
			End Select
			Return rptLine
		End Function

		Private Sub PrintHeading(ByVal ev As PrintPageEventArgs)
			Dim ln As String
			Dim f12b As New Font("Tahoma", 10, FontStyle.Bold)
			Dim f10 As New Font("Tahoma", 8, FontStyle.Regular)
			Dim f8i As New Font("Courier New", 8, FontStyle.Italic)
			Dim f8b As New Font("Courier New", 8, FontStyle.Bold)
			Dim f8 As New Font("Courier New", 8, FontStyle.Regular)
			' yp, h1 and h2 place the title. After the title, y2 and h1 are reused as the X
			' positions of labels (5) and values (100), and rows step by 20 from 50 to 130.
			Dim yp As Single = 5
			Dim h1 As Single = 450
			Dim h2 As Single = 470
			Dim y2 As Single


			ln = "Denied Service Line(s) Report"
			ev.Graphics.DrawString(ln, f12b, Brushes.Black, h1, yp, New StringFormat())
			ln = "Generated: " & Now()
			ev.Graphics.DrawString(ln, f10, Brushes.Black, h2, 25, New StringFormat())

			'Print header info.
			y2 = 5 'XStart
			h1 = 100 'XPos


			ln = "Carrier: "
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 50, New StringFormat())
			ln = r.CarrierName 'Carrier name
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 50, New StringFormat())

			ln = "Payee #:"
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 70, New StringFormat())
			' VB string comparison treats Nothing as empty, so this picks NPI whenever it has text
			' and falls back to ProviderNumber otherwise.
			If r.NPI > "" Then
				ln = r.NPI 'Provider Number
			Else
				ln = r.ProviderNumber 'Provider Number
			End If
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 70, New StringFormat())

			ln = "Payee Name:"
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 90, New StringFormat())
			ln = r.ProviderName 'Provider Name
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 90, New StringFormat())


			ln = "Chk Date:"
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 110, New StringFormat())
			ln = FormatANSIDate(r.CheckDate)
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 110, New StringFormat())

			ln = "Chk/EFT #:"
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 130, New StringFormat())
			ln = r.TraceNumber 'Check Number
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 130, New StringFormat())

			' The column headings are spaced by character for the monospaced font. Changing the
			' font or the detail XPos values misaligns them.
			ln = "Seq #  Prov#/NPI     ACNT # / Name         ICN/MID         Ln#  Service Date(s)   Prod/Serv ID   Billed     Allowed    Deduct      Coins    Pd to Prov"
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 5, 160, New StringFormat())
			'Begin printing the detail lines.
			f12b.Dispose()
			f10.Dispose()
			f8i.Dispose()
			f8b.Dispose()
			f8.Dispose()
		End Sub

		''' <summary>
		''' ypos is ByVal, so moving it down here does not change the caller's value.
		''' </summary>
		Private Sub PrintTotals(ByVal ev As PrintPageEventArgs, ByVal ypos As Single)
			Dim ln As String
			Dim f8b As New Font("Courier New", 8, FontStyle.Bold)
			'Print total line info
			ypos = ypos + (printFont.GetHeight(ev.Graphics) + 2) * 2
			' Totals sit at X 640 to 960 in steps of 80, each padded to at least seven characters.
			ln = String.Format("{0:######0.00}", gttlBilled).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 640, ypos, New StringFormat())
			ln = String.Format("{0:######0.00}", gttlAllowed).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 720, ypos, New StringFormat())
			ln = String.Format("{0:######0.00}", gttlDeduct).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 800, ypos, New StringFormat())
			ln = String.Format("{0:######0.00}", gttlCoins).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 880, ypos, New StringFormat())
			ln = String.Format("{0:######0.00}", gttlPdProv).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 960, ypos, New StringFormat())
			f8b.Dispose()
		End Sub

		''' <summary>
		''' Keeps a reference to the caller's Collection, not a copy, so lines added before printing
		''' starts are printed too.
		''' </summary>
		Public Sub New(ByRef r As Collection)
			rpt = r
		End Sub

	End Class
	Public Class AdjustedLinesPrint
		Inherits System.Drawing.Printing.PrintDocument
		Private components As System.ComponentModel.Container
		Private printButton As Button
		Dim printFont As Font
		Dim rpt As Collection
		Dim lineCount As Long = 1
		Private c() As Integer = New Integer() {0, 1, 10, 20, 30, 50} 'Incase we need word wrape at some point.

		''' <summary>
		''' This must run before printing because it sets printFont. It returns a new PrintDocument
		''' whose PrintPage handler is on this object, so paging state lives here. On an exception
		''' it shows a message and returns Nothing.
		''' </summary>
		Public Function PrintAdjustedLines()
			Try

				printFont = New Font("Courier New", 8)
				Dim pdAuditReport As New PrintDocument
				AddHandler pdAuditReport.PrintPage, AddressOf pd_PrintPage
				pdAuditReport.DefaultPageSettings.Landscape = True
				pdAuditReport.DocumentName = "EasyPrint - Adjusted Claim Lines"
				Return pdAuditReport
			Catch e As Exception
				MsgBox("Error while printing adjusted claim report." & vbCrLf & "Location : {Report.PrintAdjustedLines}" & vbCrLf & e.Message)
			End Try
		End Function

		Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As _
		System.Drawing.Printing.PrintPageEventArgs)
			' The PrintPage event is raised for each page to be printed.
			Dim pageLine As Integer = 0 'Line counter on page
			Dim y2 As Single = 0
			Dim lastLineToPrint As Long
			Dim yStart As Single = 175
			Dim line As String = Nothing
			' Fixed number of detail rows per page below the column heading.
			Dim linesOnPage As Single = 42
			Dim rc As Integer 'Count of report lines.
			Dim RL As Collection

			' rc is read once per page. An empty collection prints only the heading and totals on
			' a single page.
			rc = rpt.Count

			PrintHeading(ev)
			Do While pageLine < linesOnPage
				If lineCount > rc Then 'End of report
					line = Nothing
					Exit Do
				End If
				line = rpt.Item(lineCount)
				'Add a collection to the collection


				RL = FormatPrintLine(line)

				' Row position is 175 plus pageLine rows of font height plus 2. With a 12-unit
				' font, row 3 lands at 175 + 3 × 14 = 217. Even rows are nudged down one more unit.
				y2 = yStart + pageLine * (printFont.GetHeight(ev.Graphics) + 2)

				Select Case pageLine Mod 2
					Case Is = 0
						y2 = y2 + 1
				End Select
				'Print the lines on the page
				'Print each of the lines in the collection
				For Each P As Report.PrintField In RL
					Dim fs As FontStyle
					Dim ft As Font
					fs = P.FontStyle
					' A new Font is built for every field on every row. CInt rounds a fractional
					' FontSize to the nearest whole number, with halves going to even.
					ft = New Font(P.Font, CInt(P.FontSize), fs)
					ev.Graphics.DrawString(P.Value, ft, Brushes.Black, P.XPos, y2, New StringFormat())
					ft.Dispose()
				Next

				If lineCount = lastLineToPrint Then
					lineCount += 1 'Increment the line counter.
					Exit Do
				End If

				pageLine += 1 'Increment the page line counter.
				lineCount += 1 'Increment the report line counter.
			Loop

			' Totals go on the page where the last line is printed, including when that line
			' filled the page exactly.
			If lineCount > rc Then
				' Clearing line here stops HasMorePages from being set when the final page is
				' exactly full. Without it an empty extra page would follow.
				line = Nothing
				PrintTotals(ev, y2)
			End If
			'Clean up.
			If Not line Is Nothing Then
				' If more lines exist, print another page.
				ev.HasMorePages = True
			Else
				ev.HasMorePages = False
				' Resetting lets the same document be printed again from the first line, for
				' example after a preview.
				lineCount = 1 'Reset the page counter.
			End If
		End Sub

		''' <summary>
		''' Same field-count layouts and positions as DeniedLinesPrint.FormatPrintLine; keep the two
		''' in step.
		''' </summary>
		Private Function FormatPrintLine(ByRef line As String)
			'Format line and add to collection to be printed out.
			Dim i As Integer
			Dim lns() As String
			Dim P As New PrintField
			Dim rptLine As New Collection
			lns = Split(line, "*") 'Move each data element to a field in the collection.
			i = lns.GetUpperBound(0)
			Select Case i
				Case Is = 11 'Detail line
					'DOS reason ANSI remark code(s)     Deduct      Coins        Other          Billed        Allowed

					'00622*XXX*MEMBER SHARE REMOVED FROM CHARGE                                                                        128.00
					'00618*104*CLAIMS FILED BY INCORRECT METHOD*MA93*MA94
					'     *  5   *   *   Line                     *   * 565.00 *       *         *         * 565.00    *          * 00000
					'     *xxxxx*  *00000000 123456789012345678901*  *00 *xxxxxxxxxx*xxxxxxxxxxxx*00000000000.00*00000000000.00*000000000.00
					'          150                     415 570  665       745       815       890       985
					P.Value = lns(0) 'patientacct
					P.XPos = 5
					P.Format = "{0:00000}"
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(1) 'insured/subsc)
					P.XPos = 50
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(2) 'patientname
					P.XPos = 150
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(3) 'icn)
					P.XPos = 300
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(4) 'linecount)
					P.XPos = 415
					P.Format = "{0:00}"
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(5) 'DOS)
					P.XPos = 440
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(6) 'proc/svid)
					P.XPos = 570
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = String.Format("{0:$####0.00}", CDec(lns(7))).PadLeft(7) 'Billed
					P.XPos = 665
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = String.Format("{0:$####0.00}", CDec(lns(8))).PadLeft(7) 'Allowed
					P.XPos = 745
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = String.Format("{0:$####0.00}", CDec(lns(9))).PadLeft(7) 'Deduct
					P.XPos = 815
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = String.Format("{0:$####0.00}", CDec(lns(10))).PadLeft(7) 'Coins
					P.XPos = 890
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = String.Format("{0:$####0.00}", CDec(lns(11))).PadLeft(7) 'pdprov
					P.XPos = 985
					P.Format = ""
					rptLine.Add(P)

				Case Is = 4 'In header of printLine
					P.Value = lns(0) 'linecount
					P.XPos = 150
					P.Format = "{0:00000}"
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(1) 'Check number or EFT)
					P.XPos = 300
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(2) 'Provider Number)
					P.XPos = 570
					P.Format = ""
					rptLine.Add(P)

					P = New PrintField
					P.Value = "Reason Code:"
					P.XPos = 640
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(3) 'pdprov
					P.XPos = 730
					P.Format = ""
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

					P = New PrintField
					P.Value = "Remark Codes:"
					P.FontStyle = FontStyle.Bold
					P.XPos = 840
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(4) 'pdprov
					P.XPos = 935
					P.Format = "{0:00}"
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

				Case Is = 1 ' In footerline
					'Eg.  1355135013*rm*DO

					If lns(0) = "rs" Then
						P = New PrintField
						P.Value = lns(1) 'Reason/remark code
						P.XPos = 640
						P.FontStyle = FontStyle.Bold
						rptLine.Add(P)
					End If
					If lns(0) = "rm" Then
						P = New PrintField
						P.Value = lns(1) 'Reason/remark code
						P.XPos = 840
						P.FontStyle = FontStyle.Bold
						rptLine.Add(P)
					End If

				Case Is = 2 'In footer line with both reason and remark codes.
					'We control the formatting so there's always a reason and remark code.
					P = New PrintField
					P.Value = lns(1) 'Reason/remark code
					P.XPos = 640
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

					P = New PrintField
					P.Value = lns(2) 'Reason/remark code
					P.XPos = 840
					P.FontStyle = FontStyle.Bold
					rptLine.Add(P)

				Case Else
					Return rptLine
			End Select
			Return rptLine
		End Function

		Private Sub PrintHeading(ByVal ev As PrintPageEventArgs)
			Dim ln As String
			Dim f12b As New Font("Tahoma", 10, FontStyle.Bold)
			Dim f10 As New Font("Tahoma", 8, FontStyle.Regular)
			Dim f8i As New Font("Courier New", 8, FontStyle.Italic)
			Dim f8b As New Font("Courier New", 8, FontStyle.Bold)
			Dim f8 As New Font("Courier New", 8, FontStyle.Regular)
			Dim yp As Single = 5
			Dim h1 As Single = 450
			Dim h2 As Single = 470
			Dim y2 As Single


			ln = "Adjusted Service Line(s) Report"
			ev.Graphics.DrawString(ln, f12b, Brushes.Black, h1, yp, New StringFormat())
			ln = "Generated: " & Now()
			ev.Graphics.DrawString(ln, f10, Brushes.Black, h2, 25, New StringFormat())

			'Print header info.
			y2 = 5 'XStart
			h1 = 100 'XPos


			ln = "Carrier: "
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 50, New StringFormat())
			ln = r.CarrierName 'Carrier name
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 50, New StringFormat())

			ln = "Payee #:"
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 70, New StringFormat())
			If r.NPI > "" Then
				ln = r.NPI 'Provider Number
			Else
				ln = r.ProviderNumber 'Provider Number
			End If
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 70, New StringFormat())

			ln = "Payee Name:"
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 90, New StringFormat())
			ln = r.ProviderName 'Provider Name
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 90, New StringFormat())


			ln = "Chk Date:"
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 110, New StringFormat())
			ln = FormatANSIDate(r.CheckDate)
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 110, New StringFormat())

			ln = "Chk/EFT #:"
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, y2, 130, New StringFormat())
			ln = r.TraceNumber 'Check Number
			ev.Graphics.DrawString(ln, f8, Brushes.Black, h1, 130, New StringFormat())

			ln = "Seq #  Prov#/NPI     ACNT # / Name         ICN/MID         Ln#  Service Date(s)   Prod/Serv ID   Billed     Allowed    Deduct      Coins    Pd to Prov"
			' This heading uses the italic font, unlike the bold one in the denied report.
			ev.Graphics.DrawString(ln, f8i, Brushes.Black, 5, 160, New StringFormat())
			'Begin printing the detail lines.
			f12b.Dispose()
			f10.Dispose()
			f8i.Dispose()
			f8b.Dispose()
			f8.Dispose()
		End Sub

		Private Sub PrintTotals(ByVal ev As PrintPageEventArgs, ByVal ypos As Single)
			Dim ln As String
			Dim f8b As New Font("Courier New", 8, FontStyle.Bold)
			'Print total line info
			ypos = ypos + (printFont.GetHeight(ev.Graphics) + 2) * 2
			ln = String.Format("{0:######0.00}", gttlBilled).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 640, ypos, New StringFormat())
			ln = String.Format("{0:######0.00}", gttlAllowed).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 720, ypos, New StringFormat())
			ln = String.Format("{0:######0.00}", gttlDeduct).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 800, ypos, New StringFormat())
			ln = String.Format("{0:######0.00}", gttlCoins).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 880, ypos, New StringFormat())
			ln = String.Format("{0:######0.00}", gttlPdProv).PadLeft(7)
			ev.Graphics.DrawString(ln, f8b, Brushes.Black, 960, ypos, New StringFormat())
			f8b.Dispose()
		End Sub


		Public Sub New(ByRef r As Collection)
			rpt = r
		End Sub


	End Class
	Partial Public Class DeductCoinsLinesPrint
		Inherits System.Drawing.Printing.PrintDocument
		Private components As System.ComponentModel.Container
		Private printButton As Button
		Dim printFont As Font
		Dim rpt As Collection

		''' <summary>
		''' Must run before printing because it sets printFont. On an exception it shows the message
		''' and returns Nothing.
		''' </summary>
		Public Function PrintDeductCoinsLines()
			Try

				printFont = New Font("Courier New", 8)
				Dim pdAuditReport As New PrintDocument
				AddHandler pdAuditReport.PrintPage, AddressOf pd_PrintPage
				pdAuditReport.DefaultPageSettings.Landscape = True
				pdAuditReport.DocumentName = "EasyPrint - Deductible/Coinsurance Applied Lines"
				Return pdAuditReport
			Catch e As Exception
				MessageBox.Show(e.Message)
			End Try
		End Function

		Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As _
		System.Drawing.Printing.PrintPageEventArgs)
			' The PrintPage event is raised for each page to be printed.
			Dim pageLine As Integer = 0 'Line counter on page
			Dim y2 As Single = 0
			Dim lastLineToPrint As Long
			Dim yStart As Single = 175
			Dim line As String = Nothing
			Dim linesOnPage As Single = 42
			Dim rc As Integer 'Count of report lines.
			Dim RL As Collection

			rc = rpt.Count

			PrintHeading(ev)
			Do While pageLine < linesOnPage
				If lineCount > rc Then 'End of report
					line = Nothing
					Exit Do
				End If
				line = rpt.Item(lineCount)
				'Add a collection to the collection


				RL = FormatPrintLine(line)

				y2 = yStart + pageLine * (printFont.GetHeight(ev.Graphics) + 2)

				Select Case pageLine Mod 2
					Case Is = 0
						y2 = y2 + 1
				End Select
				'Print the lines on the page
				'Print each of the lines in the collection
				For Each P As Report.PrintField In RL
					Dim fs As FontStyle
					Dim ft As Font
					fs = P.FontStyle
					ft = New Font(P.Font, CInt(P.FontSize), fs)
					ev.Graphics.DrawString(P.Value, ft, Brushes.Black, P.XPos, y2, New StringFormat())
					ft.Dispose()
				Next

				If lineCount = lastLineToPrint Then
					lineCount += 1 'Increment the line counter.
					Exit Do
				End If

				pageLine += 1 'Increment the page line counter.
				lineCount += 1 'Increment the report line counter.
			Loop

			' Totals go on the page where the last line is printed, and clearing line prevents an
			' empty trailing page.
			If lineCount > rc Then
				line = Nothing
				PrintTotals(ev, y2)
			End If
			'Clean up.
			If Not line Is Nothing Then
				' If more lines exist, print another page.
				ev.HasMorePages = True
			Else
				ev.HasMorePages = False
				' Resetting lets the same document be printed again from the first line.
				lineCount = 1 'Reset the page counter.
			End If
		End Sub
	End Class


End Module
