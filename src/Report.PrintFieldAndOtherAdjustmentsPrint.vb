' Lays out an adjustments report for printing: FormatPrintLine turns one asterisk-delimited text
' line into a Collection of PrintField objects, each with a horizontal position, format string,
' font style and value. PrintHeading draws the fixed page header and a column caption row whose
' labels line up with the seven XPos values used for full detail lines. The constructor keeps the
' caller's Collection reference in rpt.
Imports System.Drawing.Printing

Partial Module Report

    ''' <summary>
    ''' Holds one positioned piece of text; unset fields keep the defaults below, so a field created
    ''' without a font gets Courier New at size 8, regular.
    ''' </summary>
    Public Class PrintField
        Private m_xPos As Integer = 5
        Private m_format As String = "{0:####}"
        Private m_font As String = "Courier New"
        ''' <summary>
        ''' Declared as String but initialised with the number 8, so Visual Basic converts it and
        ''' the stored value is the text "8".
        ''' </summary>
        Private m_fontSize As String = 8

        Private m_fontStyle As FontStyle = FontStyle.Regular
        Private m_value As String = "Empty"

        Public Property XPos() As Integer
            Get
                Return Me.m_xPos
            End Get
            Set(ByVal Value As Integer)
                Me.m_xPos = Value
            End Set
        End Property
        Public Property Format() As String
            Get
                Return Me.m_format
            End Get
            Set(ByVal Value As String)
                Me.m_format = Value
            End Set
        End Property
        Public Property Font() As String
            Get
                Return Me.m_font
            End Get
            Set(ByVal Value As String)
                Me.m_font = Value
            End Set
        End Property

        Public Property FontSize() As String
            Get
                Return Me.m_fontSize
            End Get
            Set(ByVal Value As String)
                Me.m_fontSize = Value
            End Set
        End Property

        Public Property FontStyle() As FontStyle
            Get
                Return Me.m_fontStyle
            End Get
            Set(ByVal Value As FontStyle)
                Me.m_fontStyle = Value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return Me.m_value
            End Get
            Set(ByVal Value As String)
                Me.m_value = Value
            End Set
        End Property
    End Class
    Partial Public Class OtherAdjustmentsPrint
        Inherits PrintDocument

        ''' <summary>
        ''' Returns a Collection as Object. Markers take precedence: "[cr]" yields one empty bold
        ''' field at x 1, and "[tl]" yields the second part in bold at x 400. Otherwise only seven
        ''' parts (ub 6) or two parts (ub 1) produce fields, and any other count returns an empty
        ''' Collection.
        ''' </summary>
        Private Function FormatPrintLine(ByRef line As String) As Object
            Dim pfs As Collection = New Collection()

            ' For example, "1*Doe*A1*M2*I3*12.5*Note" gives seven parts, so ub is 6.
            Dim flds() As String = Split(line, "*", , CompareMethod.Binary)
            Dim ub As Integer = flds.GetUpperBound(0)
            Dim pf As PrintField

            If (flds(0) = "[cr]") Then
                pf = New PrintField()
                pf.Value = ""
                pf.XPos = 1
                pf.Format = ""
                pf.FontStyle = FontStyle.Bold
                pfs.Add(pf)
                Return pfs
            End If

            If (flds(0) = "[tl]") Then
                pf = New PrintField()
                ' A "[tl]" line with nothing after it has no flds(1), so this index fails.
                pf.Value = flds(1)
                pf.XPos = 400
                pf.Format = ""
                pf.FontStyle = FontStyle.Bold
                pfs.Add(pf)
                Return pfs
            End If

            ' Full detail row: the seven X positions, 105 through 880, match the columns of the
            ' caption row drawn by PrintHeading.
            If (ub = 6) Then
                pf = New PrintField()
                pf.Value = flds(0)
                pf.XPos = 105
                ' Only the sequence field carries a four-digit format string; the other fields
                ' leave Format empty and supply ready-made text.
                pf.Format = "{0:0000}"
                pfs.Add(pf)

                pf = New PrintField()
                pf.Value = flds(1)
                pf.XPos = 165
                pf.Format = ""
                pfs.Add(pf)

                pf = New PrintField()
                pf.Value = flds(2)
                pf.XPos = 360
                pf.Format = ""
                pfs.Add(pf)


                pf = New PrintField()
                pf.Value = flds(3)
                pf.XPos = 520
                pf.Format = ""
                pfs.Add(pf)
                pf = New PrintField()
                pf.Value = flds(4)
                pf.XPos = 620
                pf.Format = ""
                pfs.Add(pf)

                pf = New PrintField()
                ' PadLeft(9) right-aligns the amount in nine characters, so "12.50" becomes "
                ' $12.50".
                pf.Value = String.Format("{0:$####0.00}", CDec(flds(5))).PadLeft(9)
                pf.XPos = 760
                pf.Format = ""
                pf.FontStyle = FontStyle.Bold
                pfs.Add(pf)

                pf = New PrintField()
                pf.Value = flds(6)
                pf.XPos = 880
                pf.Format = ""
                pfs.Add(pf)


            ElseIf (ub = 1) Then
                pf = New PrintField()
                ' For "12.5" this gives "$12.50", padded to nine characters as "   $12.50".
                pf.Value = String.Format("{0:$####0.00}", CDec(flds(0))).PadLeft(9)
                pf.XPos = 760
                pf.Format = ""
                pf.FontStyle = FontStyle.Bold
                pfs.Add(pf)
                pf = New PrintField()
                pf.Value = flds(1)
                pf.XPos = 880
                pf.Format = ""
                pfs.Add(pf)
            End If

            Return pfs

        End Function
        ''' <summary>
        ''' Draws the title and timestamp near the centre, then five label/value pairs with labels
        ''' at x 5 and values at x 100, stepping down 20 units from y 50 to y 130.
        ''' </summary>
        Private Sub PrintHeading(ByVal ev As PrintPageEventArgs)
            Dim titleFont As Font = New Font("Tahoma", 10, FontStyle.Bold)
            Dim dateFont As Font = New Font("Tahoma", 8, FontStyle.Regular)
            Dim italicFont As Font = New Font("Courier New", 8, FontStyle.Italic)
            Dim labelFont As Font = New Font("Courier New", 8, FontStyle.Bold)
            Dim valueFont As Font = New Font("Courier New", 8, FontStyle.Regular)

            Dim txt As String
            Dim valueX As Integer
            Dim labelX As Integer
            Dim ypos As Single = 5

            txt = "Other Adjustments Report"
            ev.Graphics.DrawString(txt, titleFont, Brushes.Black, 460, ypos, New StringFormat())

            ' Now is concatenated, so the time appears in the current culture's default date
            ' format.
            txt = "Generated: " & Now
            ev.Graphics.DrawString(txt, dateFont, Brushes.Black, 470, 25, New StringFormat())

            labelX = 5
            valueX = 100

            txt = "Carrier: "
            ev.Graphics.DrawString(txt, labelFont, Brushes.Black, labelX, 50, New StringFormat())

            txt = r.CarrierName
            ev.Graphics.DrawString(txt, valueFont, Brushes.Black, valueX, 50, New StringFormat())

            txt = "Payee #:"
            ev.Graphics.DrawString(txt, labelFont, Brushes.Black, labelX, 70, New StringFormat())

            'NPI values cannot be duplicated in the system, if we have NPI use in place
            'of Medicaid

            If (r.NPI > "") Then
                txt = r.NPI
            Else
                txt = r.ProviderNumber
            End If
            ev.Graphics.DrawString(txt, valueFont, Brushes.Black, valueX, 70, New StringFormat())

            txt = "Payee Name:"
            ev.Graphics.DrawString(txt, labelFont, Brushes.Black, labelX, 90, New StringFormat())

            txt = r.ProviderName
            ev.Graphics.DrawString(txt, valueFont, Brushes.Black, valueX, 90, New StringFormat())

            txt = "Chk Date:"
            ev.Graphics.DrawString(txt, labelFont, Brushes.Black, labelX, 110, New StringFormat())

            txt = FormatANSIDate(r.CheckDate)
            ev.Graphics.DrawString(txt, valueFont, Brushes.Black, valueX, 110, New StringFormat())

            txt = "Chk/EFT #:"
            ev.Graphics.DrawString(txt, labelFont, Brushes.Black, labelX, 130, New StringFormat())

            txt = r.TraceNumber
            ev.Graphics.DrawString(txt, valueFont, Brushes.Black, valueX, 130, New StringFormat())

            txt = "Seq#     Name                         ACNT#                  MID           ICN                 Adjustment        Description"
            ' Starts at x 105, the XPos of the sequence field, so the captions sit over the detail
            ' columns.
            ev.Graphics.DrawString(txt, labelFont, Brushes.Black, 105, 160, New StringFormat())

            ' The fonts are created on each call and released here once drawing is finished.
            titleFont.Dispose()
            dateFont.Dispose()
            italicFont.Dispose()
            labelFont.Dispose()
            valueFont.Dispose()
        End Sub
        Private Sub PrintTotals(ByVal ev As PrintPageEventArgs, ByVal ypos As Single)
            Dim ff As Font = New Font("Courier New", 8, FontStyle.Bold)

            ' Moves down two lines, each being printFont's height on this Graphics plus 2 units.
            ypos = ypos + (printFont.GetHeight(ev.Graphics) + 2) * 2

            ff.Dispose()
        End Sub 'PrintTotals
        Dim lineCount As Long = 1
        Dim c() As Integer = {0, 1, 10, 20, 30, 50}
        ''' <summary>
        ''' rpt gets a reference to the same Collection the caller passed, not a copy.
        ''' </summary>
        Public Sub New(ByRef r As Collection)
            rpt = r
        End Sub

    End Class
End Module
