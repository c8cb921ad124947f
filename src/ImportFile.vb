Imports System.IO
Imports System.Text

''' <summary>
''' Loads the field definitions of the loaded version and imports raw X12 835 files. Each remit (ST
''' to SE) becomes one .X835 file in the Import folder: the header record, then one line per
''' segment made of the loop id in six characters and the segment with "*", "&gt;" and "~".
''' </summary>
Module ImportFile

    ''' <summary>
    ''' Fills FieldList with a FieldData per line of the version's .FLD file, keyed by FieldID. Each
    ''' line is "SegID,FieldID,FieldIDX,Description"; the description may hold commas.
    ''' </summary>
    Public Sub LoadFieldData(ByVal Version As String, ByRef FieldList As Collection)
        Dim fd As FieldData
        Dim astrField() As String
        FieldList = New Collection
        ' Stored remits always use the default delimiters, whatever the imported file used.
        gbDefaultDelims = True
        Try
            For Each strLine As String In File.ReadAllLines(gstrResourcePath & Version & ".FLD")
                If strLine <> "" Then
                    astrField = Split(strLine, ",", 4)
                    fd = New FieldData
                    fd.SegID = astrField(0)
                    fd.FieldID = astrField(1)
                    fd.FieldIDX = astrField(2)
                    fd.Description = astrField(3)
                    FieldList.Add(fd, fd.FieldID)
                End If
            Next
        Catch ex As Exception
            MsgBox("Error encountered while loading the field data file." & vbCrLf & _
                   "Location : {ImportFile.LoadFieldData}" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Imports every remit of an 835 file into gstrDataPath. What can't be taken is added to
    ''' gcolImportSummary, one line each. A file that gives a remit is copied as received to
    ''' gstrERAPath. Returns False when nothing was imported.
    ''' </summary>
    Public Function ReadData(ByVal FileName As String, ByRef Bar As ProgressBar) As Boolean
        Dim strData As String
        Dim astrSegments() As String
        Dim astrElement() As String
        Dim strSegment As String
        Dim strInterchange() As String = Nothing
        Dim strVersion As String = ""
        Dim h As ImportHeader = Nothing
        Dim sbRemit As StringBuilder = Nothing
        Dim intClaims As Integer
        Dim bImported As Boolean = False
        Dim i As Integer

        If gcolImportSummary Is Nothing Then gcolImportSummary = New Collection
        Try
            strData = File.ReadAllText(FileName)
            ' The ISA segment has a fixed length: its fourth character is the element separator,
            ' the 105th the component separator and the 106th the segment terminator.
            If Len(strData) < 106 Or Left(strData, 3) <> "ISA" Then
                gcolImportSummary.Add(FileName & " : not an X12 835 file, nothing imported.")
                Return False
            End If
            gstrFieldDelim = Mid(strData, 4, 1)
            gstrCompDelim = Mid(strData, 105, 1)
            gstrSegDelim = Mid(strData, 106, 1)
            gstrISARecord = Left(strData, 105)

            astrSegments = Split(strData, gstrSegDelim)
            Bar.Maximum = astrSegments.Length
            Bar.Value = 0
            For i = 0 To astrSegments.GetUpperBound(0)
                strSegment = Trim(Replace(Replace(astrSegments(i), vbCr, ""), vbLf, ""))
                Bar.Value = i + 1
                Application.DoEvents()
                If strSegment = "" Then Continue For
                astrElement = Split(strSegment, gstrFieldDelim)
                ReDim Preserve astrElement(20)
                Select Case astrElement(0)
                    Case "ISA"
                        strInterchange = astrElement
                    Case "GS"
                        strVersion = astrElement(8)
                    Case "ST"
                        If astrElement(1) <> "835" Then
                            gcolImportSummary.Add(FileName & " : transaction set " & astrElement(1) & " (" & astrElement(2) & ") is not an 835, not imported.")
                        ElseIf strVersion <> gstrLoadedVersion Then
                            gcolImportSummary.Add(FileName & " : remit " & astrElement(2) & " is version " & strVersion & ", only " & gstrLoadedVersion & " can be imported.")
                        Else
                            h = New ImportHeader
                            sbRemit = New StringBuilder
                            intClaims = 0
                            gstrCurrentLoopID = ""
                            h.InterchangeCtrlNbr = strInterchange(13)
                            h.InterchangeDate = strInterchange(9)
                            h.SenderID = Trim(strInterchange(6))
                            h.UsageIndicator = strInterchange(15)
                            h.Version = strVersion
                            h.TransSetCtrlNbr = astrElement(2)
                        End If
                End Select
                If sbRemit Is Nothing Then Continue For

                Select Case astrElement(0)
                    Case "BPR"
                        h.CheckAmount = astrElement(2)
                        h.CheckType = astrElement(4)
                        h.CheckDate = astrElement(16)
                    Case "TRN"
                        h.CheckNumber = astrElement(2)
                    Case "N1"
                        If astrElement(1) = "PR" Then h.PayerName = astrElement(2) : h.PayerID = astrElement(4)
                        If astrElement(1) = "PE" Then h.PayeeName = astrElement(2) : h.PayeeID = astrElement(4)
                    Case "REF"
                        If astrElement(1) = "2U" Then h.CarrierNumber = astrElement(2)
                    Case "CLP"
                        intClaims += 1
                End Select
                sbRemit.Append(LoopID(astrElement).PadRight(6))
                sbRemit.Append(Replace(Join(Split(strSegment, gstrFieldDelim), "*"), gstrCompDelim, ">"))
                sbRemit.Append("~" & vbCrLf)

                If astrElement(0) = "SE" Then
                    h.ClaimCount = intClaims
                    If WriteRemit(FileName, h, sbRemit) Then bImported = True
                    sbRemit = Nothing
                End If
            Next
            ' A file that gave at least one remit is kept as received in the Native 835 folder.
            If bImported Then
                gstrNativeFileName = gstrERAPath & Path.GetFileName(FileName)
                ' Read whole before writing, so a file imported from that folder stays as it is.
                File.WriteAllBytes(gstrNativeFileName, File.ReadAllBytes(FileName))
            End If
        Catch ex As Exception
            MsgBox("Error encountered while importing a remittance file." & vbCrLf & _
                   "Location : {ImportFile.ReadData}" & vbCrLf & ex.Message)
        End Try
        Return bImported
    End Function

    ''' <summary>
    ''' A segment named in loop.str, with the qualifier given there (or any when none is given),
    ''' starts that loop; every other segment stays in the loop in force.
    ''' </summary>
    Private Function LoopID(ByVal Element() As String) As String
        For i As Integer = 1 To gstrSeg.GetUpperBound(0)
            If gstrSeg(i) = Element(0) And (gstrQual(i) = "" Or gstrQual(i) = Element(1)) Then
                gstrCurrentLoopID = gstrLoopID(i)
                Exit For
            End If
        Next
        Return gstrCurrentLoopID
    End Function

    ''' <summary>
    ''' The file name is made of the sender, the interchange control number and the transaction set
    ''' control number, so a remit that is already in the Import folder is not imported twice.
    ''' </summary>
    Private Function WriteRemit(ByVal FileName As String, ByVal h As ImportHeader, ByVal sbRemit As StringBuilder) As Boolean
        Dim strName As String = h.SenderID & "_" & h.InterchangeCtrlNbr & "_" & h.TransSetCtrlNbr & ".X835"
        If File.Exists(gstrDataPath & strName) Then
            gcolImportSummary.Add(FileName & " : remit " & h.TransSetCtrlNbr & " (check/EFT " & h.CheckNumber & ") is already imported as " & strName & ".")
            Return False
        End If
        Dim sw As StreamWriter = File.CreateText(gstrDataPath & strName)
        h.WriteHeaderRecord(sw)
        sw.Write(sbRemit.ToString)
        sw.Close()
        Return True
    End Function

End Module
