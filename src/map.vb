''' <summary>
''' Reads a remittance text file line by line and builds one Remit in r, holding carrier and
''' provider details, claims with their service lines, provider adjustments and totals.
''' MapRemitFields takes each line's first six characters as LoopID, parses the line into p, and
''' calls MapRemit. MapRemit opens or closes claim and line objects on CLP, SVC and SE, then passes
''' the segment to its Map routine. Those routines write into the shared clm, Lin and r, chosen by
''' LoopID and gstrLoadedVersion, and add codes to gcolCodes. Each claim is totalled as it closes,
''' and PopulateRemitTotals then sums the claims and sorts the codes.
''' </summary>
Module map
    ''' <summary>
    ''' The claim being built. MapRemit replaces it on each CLP and adds it to r.Claim when the next
    ''' CLP or an SE closes it.
    ''' </summary>
    Dim clm As Claim
    ''' <summary>
    ''' The current Ln, created on each SVC and added to clm.ClaimLine when the next SVC, CLP or SE
    ''' closes it. REF, DTM, AMT, CAS, LQ and SVC write into it for loop 2110.
    ''' </summary>
    Dim Lin As Ln
    ''' <summary>
    ''' Parsed form of the current line, replaced for every line in MapRemitFields. Every Map
    ''' routine reads values from it by keys such as "CLP0001".
    ''' </summary>
    Dim p As FieldParse
    Dim FD As Collection
    ''' <summary>
    ''' Trimmed first six characters of the current line, such as "1000A", "2100" or "2110".
    ''' Routines compare it to decide whether a segment belongs to the carrier, the provider, the
    ''' claim or the line.
    ''' </summary>
    Dim LoopID As String
    ''' <summary>
    ''' "Y" or "N" from the most recent LX segment. It persists across claims and is copied into
    ''' each new claim's ASG at CLP, so every claim after an LX carries that value until the next
    ''' LX.
    ''' </summary>
    Dim Assigned As String
    ''' <summary>
    ''' Field count of the current segment, set before MapRemit runs. MapSVC uses it to read the
    ''' SVC06 and SVC07 values only when the segment is long enough to hold them.
    ''' </summary>
    Dim mintFieldCnt As Integer
    ''' <summary>
    ''' Running sum of all PLB adjustment amounts in the file. It is reset at the start of
    ''' MapRemitFields and copied into r.TotalProviderAdjAmount by PopulateRemitTotals.
    ''' </summary>
    Dim mTotalProvAdjAmount As Decimal

    ''' <summary>
    ''' Resets r, gcolCodes, gcolSegments and the PLB total, opens gstrDataPath &amp; FileName, and
    ''' maps every line read after ReadHeaderRecord. The bar in pg is scaled to the file length and
    ''' advanced by the characters read, with DoEvents after each line so the form keeps repainting.
    ''' A file of zero or one byte is never opened, which leaves r as a fresh empty Remit and
    ''' gcolCodes empty.
    ''' </summary>
    Public Sub MapRemitFields(ByRef FileName As String, ByRef lClaimCount As Integer, ByRef pg As Windows.Forms.ProgressBar)

        ' Load and break down the remit file


        Dim fiRemitFile As System.IO.FileInfo
        fiRemitFile = New System.IO.FileInfo(gstrDataPath & FileName)

        ' Both globals are replaced with new objects, so nothing from a previously loaded file
        ' survives into this one.
        r = Nothing
        gcolCodes = Nothing

        r = New Remit
        gcolCodes = New Collection
        mTotalProvAdjAmount = 0
        ' These are starting objects. While no claim or line is open, the next CLP or SVC replaces
        ' them without storing them, so any values written to them before then are lost.
        clm = New Claim
        Lin = New Ln
        FD = gcolFieldData

        Dim ih As New ImportHeader
     
        gcolSegments = Nothing
        gcolSegments = New Collection


        Dim linenum As Integer
        Dim stRead As System.IO.StreamReader
        Dim lngLineLengths As Long
        Dim l As Long
        Dim strTemp As String


        ' pg.Maximum is the file length in bytes, while l adds the characters of each line without
        ' its line break, so the bar tracks progress only approximately.
        lngLineLengths = fiRemitFile.Length
        pg.Maximum = lngLineLengths

        If lngLineLengths <= 1 Then
            linenum = 0
        Else

            stRead = System.IO.File.OpenText(gstrDataPath & FileName)
            With ih
                ' ReadHeaderRecord reads from the same reader before the loop, so whatever it
                ' consumes never reaches MapRemit. The check amount goes through Val, so a blank
                ' or non-numeric value becomes 0.
                .ReadHeaderRecord(stRead)
                r.CheckAmount = Val(.CheckAmount)
                r.TraceNumber = .CheckNumber
                r.CheckDate = .CheckDate
            End With
            Do While stRead.Peek <> -1
                'process Each line in text file

                strTemp = stRead.ReadLine()
                linenum = linenum + 1
                ' LoopID must be set before MapRemit runs, because every Map routine compares it
                ' for this line.
                LoopID = Trim(Left(strTemp, 6))

                p = New FieldParse
                p.ParseSegment(strTemp, True, True)
                ' Every parsed segment is kept in gcolSegments in file order, including segment
                ' IDs that MapRemit ignores.
                gcolSegments.Add(p)
                mintFieldCnt = p.Fields.Count
                MapRemit()
                l = l + Len(strTemp)
                pg.Value = l
                System.Windows.Forms.Application.DoEvents()
            Loop

            ' Runs once after all lines have been read. A claim left open because no SE followed
            ' it is never added to r.Claim, so it is missing from these totals.
            PopulateRemitTotals()

            stRead.Close()
        End If


    End Sub

    ''' <summary>
    ''' Makes two passes over the same segment ID. The first closes or opens the claim and line
    ''' objects so that the second pass, which calls the field mapper, writes into the right ones.
    ''' On CLP the previous claim is finished before MapCLP fills the new one, and on SVC the
    ''' previous line is stored before MapSVC fills the new Lin. For example, CLP, SVC, SVC, CLP,
    ''' SVC, SE gives two claims: one with two lines, added at the second CLP, and one with a single
    ''' line, added at SE.
    ''' </summary>
    Private Sub MapRemit()
        ' The flags are Static, so they survive between calls and across files. Only SE resets
        ' them to False.
        Static blnOpenClaim As Boolean
        Static blnOpenLine As Boolean

        Select Case p.SegmentID

            Case "CLP"
                If blnOpenClaim = True Then
                    If blnOpenLine = True Then
                        ' A closing claim first stores its open line and only then is totalled.
                        ' The order matters because PopulateClaimTotals reads clm.ClaimLine.
                        clm.ClaimLine.Add(Lin)
                        Lin = Nothing
                    End If
                    PopulateClaimTotals()
                    r.Claim.Add(clm)
                Else
                    blnOpenClaim = True
                End If
                blnOpenLine = False
                clm = New Claim
                ' Assigned comes from the last LX, which is mapped before this CLP.
                clm.ASG = Assigned
            Case "SVC"
                ' On the first SVC of a claim no line is open, so the existing Lin is discarded
                ' rather than stored.
                If blnOpenLine = True Then
                    clm.ClaimLine.Add(Lin)
                Else
                    blnOpenLine = True
                End If
                Lin = Nothing
                Lin = New Ln
            ' SE stores the open line and the open claim, so the last claim of a transaction
            ' reaches r.Claim. It then sets clm and Lin to Nothing and clears both flags.
            Case "SE"
                If blnOpenLine = True Then
                    clm.ClaimLine.Add(Lin)
                End If
                If blnOpenClaim = True Then
                    PopulateClaimTotals()
                    r.Claim.Add(clm)
                End If
                clm = Nothing
                Lin = Nothing
                blnOpenLine = False
                blnOpenClaim = False


        End Select

        ' Any segment ID not listed falls to Case Else and is ignored, apart from its entry in
        ' gcolSegments.
        Select Case p.SegmentID
            Case "AMT"
                MapAMT()
            Case "CAS"
                MapCAS()
            Case "CLP"
                MapCLP()
            Case "DTM"
                MapDTM()
            Case "LQ"
                MapLQ()
            Case "LX"
                MapLX()
            Case "MOA"
                MapMOA()
            Case "N1"
                MapN1()
            Case "N3"
                MapN3()
            Case "N4"
                MapN4()
            Case "NM1"
                MapNM1()
            Case "PER"
                MapPER()
            Case "PLB"
                MapPLB()
            Case "SVC"
                MapSVC()
            Case "REF"
                MapREF()
            Case Else


        End Select

    End Sub

    ''' <summary>
    ''' Sets the carrier name from an N1 with entity "PR" and the provider name from one with "PE".
    ''' The NPI is taken only when N10003 is "XX". r.ProviderNumber is blanked on every N1, and
    ''' MapREF only fills it while it is empty, so a provider number in loop 1000B after this N1 can
    ''' be stored.
    ''' </summary>
    Private Sub MapN1()
        ' As in the other mappers, any runtime error, such as a duplicate key added to gcolCodes,
        ' is passed over and execution continues with the next statement.
        On Error Resume Next
        r.ProviderNumber = ""
        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"

                If p.Fields("N10001") = "PR" Then
                    r.CarrierName = p.Fields("N10002")
                End If
                If p.Fields("N10001") = "PE" Then
                    r.ProviderName = p.Fields("N10002")
                    If p.Fields("N10003") = "XX" Then
                        r.NPI = p.Fields("N10004")
                    End If

                End If
        End Select
    End Sub
    ''' <summary>
    ''' Sends the two address lines to the carrier for loop 1000A and to the provider for loop
    ''' 1000B. Other loops are ignored.
    ''' </summary>
    Private Sub MapN3()
        On Error Resume Next
        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"
                If LoopID = "1000A" Then
                    r.CarrierAddr1 = p.Fields("N30001")
                    r.CarrierAddr2 = p.Fields("N30002")
                End If
                If LoopID = "1000B" Then
                    r.ProviderAddr1 = p.Fields("N30001")
                    r.ProviderAddr2 = p.Fields("N30002")
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Uses the same loop routing for city, state and postal code.
    ''' </summary>
    Private Sub MapN4()
        On Error Resume Next
        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"
                If LoopID = "1000A" Then
                    r.CarrierCity = p.Fields("N40001")
                    r.CarrierState = p.Fields("N40002")
                    r.CarrierZip = p.Fields("N40003")
                End If
                If LoopID = "1000B" Then
                    r.ProviderCity = p.Fields("N40001")
                    r.ProviderState = p.Fields("N40002")
                    r.ProviderZip = p.Fields("N40003")
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Reads payer contacts only for 005010X221A1 in loop 1000A. PER0001 picks the contact: "IC"
    ''' gives the URL, "CX" the business contact and "BL" the technical contact. Numbers come in
    ''' qualifier and value pairs at positions 3-4, 5-6 and 7-8. The email comes from the first of
    ''' the first two pairs marked "EM". The telephone comes from the first or second pair marked
    ''' "TE", and the extension from the pair after it when that pair is marked "EX". For example,
    ''' BL with TE in PER0003 and EX in PER0005 stores PER0004 as the telephone and PER0006 as the
    ''' extension.
    ''' </summary>
    Private Sub MapPER()
        On Error Resume Next
        Select Case gstrLoadedVersion
            Case "004010X091A1"
                ' Version 004010X091A1 maps no contact details.
                Exit Select
            Case "005010X221A1"
                If LoopID = "1000A" Then
                    If p.Fields("PER0001") = "IC" Then
                        r.PayerURL = p.Fields("PER0004")
                    End If
                    If p.Fields("PER0001") = "CX" Then
                        r.PayerBusName = p.Fields("PER0002")
                        If p.Fields("PER0003") = "EM" Then
                            r.PayerBusEmail = p.Fields("PER0004")
                        ElseIf p.Fields("PER0005") = "EM" Then
                            r.PayerBusEmail = p.Fields("PER0006")
                        End If
                        If p.Fields("PER0003") = "TE" Then
                            r.PayerBusTelephone = p.Fields("PER0004")
                            If p.Fields("PER0005") = "EX" Then
                                r.PayerBusExt = p.Fields("PER0006")
                            End If
                        ElseIf p.Fields("PER0005") = "TE" Then
                            r.PayerBusTelephone = p.Fields("PER0006")
                            If p.Fields("PER0007") = "EX" Then
                                r.PayerBusExt = p.Fields("PER0008")
                            End If
                        End If

                    End If
                    If p.Fields("PER0001") = "BL" Then
                        r.PayerTechName = p.Fields("PER0002")
                        If p.Fields("PER0003") = "EM" Then
                            r.PayerTechEmail = p.Fields("PER0004")
                        ElseIf p.Fields("PER0005") = "EM" Then
                            r.PayerTechEmail = p.Fields("PER0006")
                        End If
                        If p.Fields("PER0003") = "TE" Then
                            r.PayerTechTelephone = p.Fields("PER0004")
                            If p.Fields("PER0005") = "EX" Then
                                r.PayerTechExt = p.Fields("PER0006")
                            End If
                        ElseIf p.Fields("PER0005") = "TE" Then
                            r.PayerTechTelephone = p.Fields("PER0006")
                            If p.Fields("PER0007") = "EX" Then
                                r.PayerTechExt = p.Fields("PER0008")
                            End If
                        End If

                    End If

                End If
        End Select
    End Sub
    ''' <summary>
    ''' Maps REF segments by loop and qualifier. In 004010X091A1 a "1C" in loop 1000B becomes
    ''' r.ProviderNumber, but only while that is empty, so the first one is kept. In both versions a
    ''' "1C" in loop 2100 or 2110 is stored only when it differs from r.ProviderNumber, so repeats
    ''' of the remit-level number are not copied down. The 005010X221A1 branch has no 1000B case and
    ''' never sets r.ProviderNumber.
    ''' </summary>
    Private Sub MapREF()
        On Error Resume Next
        Dim strQual As String, strValue As String

        strQual = p.Fields("REF0001")
        strValue = p.Fields("REF0002")

        Select Case gstrLoadedVersion
            Case "004010X091A1"

                If LoopID = "1000B" Then
                    If Len(r.ProviderNumber) = 0 And strQual = "1C" Then
                        r.ProviderNumber = strValue
                    End If
                End If
                If LoopID = "2100" Then
                    If strQual = "1C" Then
                        ' The claim keeps the first qualifying 1C value. Once PerformingProvider
                        ' is filled, later values are ignored.
                        If strValue <> r.ProviderNumber And Len(clm.PerformingProvider) = 0 Then
                            clm.PerformingProvider = strValue
                        End If
                    End If
                End If

                If LoopID = "2110" Then
                    ' An empty HPI value, or one equal to the remit-level NPI taken from N1,
                    ' leaves the line NPI unchanged.
                    If strQual = "HPI" Then
                        If Len(strValue) > 0 Then
                            If strValue <> r.NPI Then
                                Lin.NPI = strValue
                            End If
                        End If
                    End If
                    If strQual = "1C" Then
                        If Len(strValue) > 0 Then
                            If strValue <> r.ProviderNumber Then
                                Lin.PerformingProvider = strValue
                            End If
                        End If
                    End If
                    If strQual = "6R" Then
                        Lin.LControlNumber = strValue
                    End If
                    If strQual = "LU" Then
                        Lin.PlaceOfService = strValue
                    End If
                End If
                Exit Sub
            Case "005010X221A1"
                If LoopID = "2100" Then
                    If strQual = "1C" Then
                        If strValue <> r.ProviderNumber And Len(clm.PerformingProvider) = 0 Then
                            clm.PerformingProvider = strValue
                        End If
                    ElseIf strQual = "1L" Or strQual = "1W" Or strQual = "28" Or strQual = "6P" Or strQual = "9A" Or strQual = "9C" Or strQual = "BB" Or strQual = "CE" Or strQual = "EA" Or strQual = "F8" Or strQual = "G1" Or strQual = "G3" Or strQual = "IG" Or strQual = "SY" Then
                        clm.OtherClaimIdQual.Add(strQual)
                        clm.OtherClaimIdInfo.Add(strValue)
                    End If
                End If
                If LoopID = "2110" Then
                    If strQual = "HPI" Then
                        If Len(strValue) > 0 Then
                            If strValue <> r.NPI Then
                                Lin.NPI = strValue
                            End If
                        End If
                    End If
                    If strQual = "1C" Then
                        If Len(strValue) > 0 Then
                            If strValue <> r.ProviderNumber Then
                                Lin.PerformingProvider = strValue
                            End If
                        End If
                    End If
                    If strQual = "LU" Then
                        Lin.PlaceOfService = strValue

                    End If
                    If strQual = "6R" Then
                        Lin.LControlNumber = strValue
                    End If


                    ' Each 0K value fills the first empty HCPI slot in order, so the third 0K
                    ' reference on a line lands in HCPI3.
                    If strQual = "0K" Then
                        If Len(Lin.HCPI1) > 0 Then
                            If Len(Lin.HCPI2) > 0 Then
                                If Len(Lin.HCPI3) > 0 Then
                                    If Len(Lin.HCPI4) > 0 Then
                                        If Len(Lin.HCPI5) > 0 Then
                                            ' A sixth 0K reference has no slot and is passed over.
                                        Else
                                            Lin.HCPI5 = strValue
                                        End If
                                    Else
                                        Lin.HCPI4 = strValue
                                    End If
                                Else
                                    Lin.HCPI3 = strValue
                                End If
                            Else
                                Lin.HCPI2 = strValue
                            End If
                        Else
                            Lin.HCPI1 = strValue
                        End If
                    End If
                End If


        End Select
    End Sub
    ''' <summary>
    ''' Reads up to six adjustment groups from a PLB segment. The composites PLB03, 05, 07, 09, 11
    ''' and 13 each give a reason code in component 01 and an identifier in component 02, and the
    ''' field after each composite holds the amount. For each group n with a reason code, the code,
    ''' the identifier cut to 50 characters and the amount text are appended to r's
    ''' ProvAdjReasonCdn, ProvAdjIDn and ProvAdjAmountn lists, so those three lists grow together. A
    ''' group without a reason code is skipped entirely, even if it has an amount.
    ''' </summary>
    Private Sub MapPLB()
        On Error Resume Next

        Dim LA1 As String, LA2 As String, LA3 As String, LA4 As String, LA5 As String, LA6 As String
        Dim LP1 As String, LP2 As String, LP3 As String, LP4 As String, LP5 As String, LP6 As String
        Dim LR1 As String, LR2 As String, LR3 As String, LR4 As String, LR5 As String, LR6 As String
        LA1 = p.Fields("PLB0004")
        LA2 = p.Fields("PLB0006")
        LA3 = p.Fields("PLB0008")
        LA4 = p.Fields("PLB0010")
        LA5 = p.Fields("PLB0012")
        LA6 = p.Fields("PLB0014")
        LP1 = p.CompFields("PLB0301")
        LP2 = p.CompFields("PLB0501")
        LP3 = p.CompFields("PLB0701")
        LP4 = p.CompFields("PLB0901")
        LP5 = p.CompFields("PLB1101")
        LP6 = p.CompFields("PLB1301")
        LR1 = p.CompFields("PLB0302")
        LR2 = p.CompFields("PLB0502")
        LR3 = p.CompFields("PLB0702")
        LR4 = p.CompFields("PLB0902")
        LR5 = p.CompFields("PLB1102")
        LR6 = p.CompFields("PLB1302")

        ' Reason codes are added with a "p" suffix, which keeps them apart from unsuffixed codes
        ' with the same text in gcolCodes. A code already present raises a duplicate-key error,
        ' which the error handler skips.
        If LP1 <> Nothing Then gcolCodes.Add(LP1 & "p", LP1 & "p")
        If LP2 <> Nothing Then gcolCodes.Add(LP2 & "p", LP2 & "p")
        If LP3 <> Nothing Then gcolCodes.Add(LP3 & "p", LP3 & "p")
        If LP4 <> Nothing Then gcolCodes.Add(LP4 & "p", LP4 & "p")
        If LP5 <> Nothing Then gcolCodes.Add(LP5 & "p", LP5 & "p")
        If LP6 <> Nothing Then gcolCodes.Add(LP6 & "p", LP6 & "p")
        If LP1 <> Nothing Then
            r.ProvAdjReasonCd1.Add(LP1)
            r.ProvAdjID1.Add(Left(LR1, 50))
            r.ProvAdjAmount1.Add(LA1)
            ' Val reads the leading number, so a non-numeric amount adds 0. For example, amounts
            ' "-25.00" and "10.00" in one segment lower the running total by 15.
            mTotalProvAdjAmount = mTotalProvAdjAmount + Val(LA1)
        End If
        If LP2 <> Nothing Then
            r.ProvAdjReasonCd2.Add(LP2)
            r.ProvAdjID2.Add(Left(LR2, 50))
            r.ProvAdjAmount2.Add(LA2)
            mTotalProvAdjAmount = mTotalProvAdjAmount + Val(LA2)
        End If
        If LP3 <> Nothing Then
            r.ProvAdjReasonCd3.Add(LP3)
            r.ProvAdjID3.Add(Left(LR3, 50))
            r.ProvAdjAmount3.Add(LA3)
            mTotalProvAdjAmount = mTotalProvAdjAmount + Val(LA3)
        End If
        If LP4 <> Nothing Then
            r.ProvAdjReasonCd4.Add(LP4)
            r.ProvAdjID4.Add(Left(LR4, 50))
            r.ProvAdjAmount4.Add(LA4)
            mTotalProvAdjAmount = mTotalProvAdjAmount + Val(LA4)
        End If
        If LP5 <> Nothing Then
            r.ProvAdjReasonCd5.Add(LP5)
            r.ProvAdjID5.Add(Left(LR5, 50))
            r.ProvAdjAmount5.Add(LA5)
            mTotalProvAdjAmount = mTotalProvAdjAmount + Val(LA5)
        End If
        If LP6 <> Nothing Then
            r.ProvAdjReasonCd6.Add(LP6)
            r.ProvAdjID6.Add(Left(LR6, 50))
            r.ProvAdjAmount6.Add(LA6)
            mTotalProvAdjAmount = mTotalProvAdjAmount + Val(LA6)
        End If

    End Sub
    ''' <summary>
    ''' Turns LX0001 into a flag: "1" gives "Y", and any other value, including an empty one, gives
    ''' "N". MapRemit copies it into every claim opened at CLP until the next LX.
    ''' </summary>
    Private Sub MapLX()
        On Error Resume Next

        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"
                Assigned = p.Fields("LX0001")
                If Assigned = "1" Then
                    Assigned = "Y"
                Else
                    Assigned = "N"
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Maps NM1 segments in loop 2100 onto the claim by entity code in NM10001. "QC" with NM10002
    ''' "1" sets every patient name part and the ID. "74" overwrites only the parts that are
    ''' non-empty, so a 74 arriving after a QC keeps the QC values it leaves blank. Any NM1 whose
    ''' NM10008 is "XX" replaces the claim NPI, so the last such segment wins. 005010X221A1 also
    ''' records the corrected priority payer and crossover details from "PR" and "TT", and stores
    ''' the 74 ID in CorrectedMID instead of PatientMID.
    ''' </summary>
    Private Sub MapNM1()
        On Error Resume Next
        Select Case gstrLoadedVersion
            Case "004010X091A1"
                If LoopID = "2100" Then
                    If p.Fields("NM10001") = "QC" And p.Fields("NM10002") = "1" Then
                        clm.PatientLastName = p.Fields("NM10003")
                        clm.PatientFirstName = p.Fields("NM10004")
                        clm.PatientMiddleName = p.Fields("NM10005")
                        clm.PatientMID = p.Fields("NM10009")
                    End If
                    If p.Fields("NM10001") = "82" Then
                        If p.Fields("NM10008") = "XX" Then
                            clm.NPI = p.Fields("NM10009")
                        End If
                    End If
                    If p.Fields("NM10001") = "TT" Then
                        clm.ForwardedTo = p.Fields("NM10003")
                    End If

                    If p.Fields("NM10008") = "XX" Then
                        clm.NPI = p.Fields("NM10009")
                    End If
                    If p.Fields("NM10001") = "74" Then
                        ' A string compares greater than "" only when it is non-empty, so blank
                        ' fields leave earlier names in place.
                        If p.Fields("NM10003") > "" Then clm.PatientLastName = p.Fields("NM10003")
                        If p.Fields("NM10004") > "" Then clm.PatientFirstName = p.Fields("NM10004")
                        If p.Fields("NM10005") > "" Then clm.PatientMiddleName = p.Fields("NM10005")
                        If p.Fields("NM10009") > "" Then clm.PatientMID = p.Fields("NM10009")
                    End If
                End If
            Case "005010X221A1"

                If LoopID = "2100" Then
                    If p.Fields("NM10001") = "QC" And p.Fields("NM10002") = "1" Then
                        clm.PatientLastName = p.Fields("NM10003")
                        clm.PatientFirstName = p.Fields("NM10004")
                        clm.PatientMiddleName = p.Fields("NM10005")
                        clm.PatientMID = p.Fields("NM10009")
                    End If


                    If p.Fields("NM10001") = "82" Then
                        If p.Fields("NM10008") = "XX" Then
                            clm.NPI = p.Fields("NM10009")
                        End If
                    End If
                    ' The payer name needs NM10002 to be "2", and the payer ID is taken only for
                    ' qualifiers "PI" or "XV".
                    If p.Fields("NM10001") = "PR" Then
                        If p.Fields("NM10002") = "2" Then
                            clm.CorrectedPriorityPayerName = p.Fields("NM10003")
                        End If
                        If p.Fields("NM10008") = "PI" Or p.Fields("NM10008") = "XV" Then
                            clm.CorrectedPriorityPayerID = p.Fields("NM10009")
                        End If
                    End If
                    If p.Fields("NM10001") = "TT" Then
                        If p.Fields("NM10002") = "2" Then
                            clm.ForwardedTo = p.Fields("NM10003")
                        End If
                        If p.Fields("NM10008") = "PI" Or p.Fields("NM10008") = "XV" Then
                            clm.COBCrossoverID = p.Fields("NM10009")
                        End If
                    End If
                    If p.Fields("NM10008") = "XX" Then
                        clm.NPI = p.Fields("NM10009")
                    End If
                    If p.Fields("NM10001") = "74" Then
                        If p.Fields("NM10003") > "" Then clm.PatientLastName = p.Fields("NM10003")
                        If p.Fields("NM10004") > "" Then clm.PatientFirstName = p.Fields("NM10004")
                        If p.Fields("NM10005") > "" Then clm.PatientMiddleName = p.Fields("NM10005")
                        If p.Fields("NM10009") > "" Then clm.CorrectedMID = p.Fields("NM10009")
                    End If

                End If

        End Select
    End Sub


    ''' <summary>
    ''' Copies claim header values from CLP fields 1, 2, 4, 5 and 7. The two amounts go through
    ''' MapCurrency, so blank values become 0.
    ''' </summary>
    Private Sub MapCLP()
        On Error Resume Next

        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"
                clm.PatientControlNumber = p.Fields("CLP0001")
                clm.ClaimStatusCD = p.Fields("CLP0002")
                clm.TotalProviderPaidAmount = MapCurrency(p.Fields("CLP0004"))
                clm.PatientResponsibility = MapCurrency(p.Fields("CLP0005"))
                clm.ClaimControlNumber = p.Fields("CLP0007")
        End Select

    End Sub

    ''' <summary>
    ''' Stores up to five remark codes from MOA03 to MOA07 into RemarkCode1 to RemarkCode5 and adds
    ''' each one to gcolCodes without a suffix.
    ''' </summary>
    Private Sub MapMOA()
        On Error Resume Next

        Dim sm1 As String
        Dim sm2 As String
        Dim sm3 As String
        Dim sm4 As String
        Dim sm5 As String
        sm1 = p.Fields("MOA0003")
        sm2 = p.Fields("MOA0004")
        sm3 = p.Fields("MOA0005")
        sm4 = p.Fields("MOA0006")
        sm5 = p.Fields("MOA0007")

        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"

                ' In a single-line If, every statement after Then belongs to the condition, so an
                ' empty code neither sets the claim field nor adds to gcolCodes.
                If sm1 <> Nothing Then clm.RemarkCode1 = sm1 : gcolCodes.Add(sm1, sm1)
                If sm2 <> Nothing Then clm.RemarkCode2 = sm2 : gcolCodes.Add(sm2, sm2)
                If sm3 <> Nothing Then clm.RemarkCode3 = sm3 : gcolCodes.Add(sm3, sm3)
                If sm4 <> Nothing Then clm.RemarkCode4 = sm4 : gcolCodes.Add(sm4, sm4)
                If sm5 <> Nothing Then clm.RemarkCode5 = sm5 : gcolCodes.Add(sm5, sm5)

        End Select

    End Sub
    ''' <summary>
    ''' Sets date ranges by qualifier. In loop 2100 "232" is the start, "233" the end and "050" sets
    ''' both. In loop 2110 "150" is the start, "151" the end and "472" sets both. The raw DTM0002
    ''' text is stored, so a later segment for the same date overwrites an earlier one.
    ''' </summary>
    Private Sub MapDTM()
        On Error Resume Next
        Dim strDateTimeQual As String
        strDateTimeQual = p.Fields("DTM0001")

        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"
                If LoopID = "2100" Then
                    If strDateTimeQual = "232" Then clm.FromDate = p.Fields("DTM0002")

                    If strDateTimeQual = "233" Then clm.ToDate = p.Fields("DTM0002")

                    If strDateTimeQual = "050" Then clm.FromDate = p.Fields("DTM0002") : clm.ToDate = p.Fields("DTM0002")

                End If

                If LoopID = "2110" Then
                    If strDateTimeQual = "150" Then Lin.FromDate = p.Fields("DTM0002")

                    If strDateTimeQual = "151" Then Lin.ToDate = p.Fields("DTM0002")

                    If strDateTimeQual = "472" Then Lin.ToDate = p.Fields("DTM0002") : Lin.FromDate = p.Fields("DTM0002")
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Handles one CAS segment: a group code in CAS01, then up to six reason, amount and quantity
    ''' triples starting at CAS02, 05, 08, 11, 14 and 17. Each reason code, and its scenario from
    ''' Codes.GetBusinessScenario with an "s" suffix, goes into gcolCodes whatever the loop. The
    ''' triples are attached to the claim for loop 2100 or to the line for loop 2110. GroupCode,
    ''' GroupReason and GroupReasonAmount, plus GroupReasonQty on lines, receive one entry per
    ''' non-empty reason, which keeps them aligned for PopulateClaimTotals.
    ''' </summary>
    Private Sub MapCAS()
        On Error Resume Next

        ' Set when a PR or CR group carries any reason other than "1" or "2". Only then is that
        ' group code itself added.
        Dim blnNeedC As Boolean = False

        Dim sg1 As String, sg2 As String, sg3 As String, sg4 As String, sg5 As String, sg6 As String
        Dim sg11 As String, sg12 As String, sg22 As String, sg32 As String, sg42 As String, sg52 As String, sg62 As String
        Dim c11 As Decimal, c21 As Decimal, c31 As Decimal, c41 As Decimal, c51 As Decimal, c61 As Decimal
        Dim q11 As String, q21 As String, q31 As String, q41 As String, q51 As String, q61 As String


        sg11 = p.Fields("CAS0001")
        sg12 = p.Fields("CAS0002")
        sg22 = p.Fields("CAS0005")
        sg32 = p.Fields("CAS0008")
        sg42 = p.Fields("CAS0011")
        sg52 = p.Fields("CAS0014")
        sg62 = p.Fields("CAS0017")

        If sg12 <> Nothing Then
            gcolCodes.Add(sg12, sg12)
            sg1 = Codes.GetBusinessScenario(sg12, "Scenario")
            If sg1 <> "" Then gcolCodes.Add(sg1 & "s", sg1 & "s")
            If sg11 = "PR" Or sg11 = "CR" Then
                If sg12 <> "1" And sg12 <> "2" Then
                    blnNeedC = True
                End If
            End If
        End If

        If sg22 <> Nothing Then
            gcolCodes.Add(sg22, sg22)
            sg2 = Codes.GetBusinessScenario(sg22, "Scenario")
            If sg2 <> "" Then gcolCodes.Add(sg2 & "s", sg2 & "s")
            If sg11 = "PR" Or sg11 = "CR" Then
                If sg22 <> "1" And sg22 <> "2" Then
                    blnNeedC = True

                End If
            End If
        End If

        If sg32 <> Nothing Then
            gcolCodes.Add(sg32, sg32)
            sg3 = Codes.GetBusinessScenario(sg32, "Scenario")
            If sg3 <> "" Then gcolCodes.Add(sg3 & "s", sg3 & "s")
            If sg11 = "PR" Or sg11 = "CR" Then
                If sg32 <> "1" And sg32 <> "2" Then
                    blnNeedC = True

                End If
            End If
        End If

        If sg42 <> Nothing Then
            gcolCodes.Add(sg42, sg42)
            sg4 = Codes.GetBusinessScenario(sg42, "Scenario")
            If sg4 <> "" Then gcolCodes.Add(sg4 & "s", sg4 & "s")
            If sg11 = "PR" Or sg11 = "CR" Then
                If sg42 <> "1" And sg42 <> "2" Then
                    blnNeedC = True

                End If
            End If
        End If

        If sg52 <> Nothing Then
            gcolCodes.Add(sg52, sg52)
            sg5 = Codes.GetBusinessScenario(sg52, "Scenario")
            If sg5 <> "" Then gcolCodes.Add(sg5 & "s", sg5 & "s")
            If sg11 = "PR" Or sg11 = "CR" Then
                If sg52 <> "1" And sg52 <> "2" Then
                    blnNeedC = True

                End If
            End If
        End If

        If sg62 <> Nothing Then
            gcolCodes.Add(sg62, sg62)
            sg6 = Codes.GetBusinessScenario(sg62, "Scenario")
            If sg6 <> "" Then gcolCodes.Add(sg6 & "s", sg6 & "s")
            If sg11 = "PR" Or sg11 = "CR" Then
                If sg62 <> "1" And sg62 <> "2" Then
                    blnNeedC = True

                End If
            End If
        End If

        ' The group code is added with a "c" suffix. For example, PR with reasons "1" and "2" adds
        ' nothing for the group, while PR with reasons "1" and "3" adds "PRc". Any group code
        ' other than PR or CR is always added.
        If sg11 <> Nothing Then
            If sg11 = "PR" Or sg11 = "CR" Then
                If blnNeedC = True Then
                    gcolCodes.Add(sg11 & "c", sg11 & "c")
                End If
            Else
                gcolCodes.Add(sg11 & "c", sg11 & "c")
            End If
        End If


        ' Amounts go through MapCurrency, so an empty amount in a triple becomes 0.
        c11 = MapCurrency(p.Fields("CAS0003"))
        c21 = MapCurrency(p.Fields("CAS0006"))
        c31 = MapCurrency(p.Fields("CAS0009"))
        c41 = MapCurrency(p.Fields("CAS0012"))
        c51 = MapCurrency(p.Fields("CAS0015"))
        c61 = MapCurrency(p.Fields("CAS0018"))

        q11 = p.Fields("CAS0004")
        q21 = p.Fields("CAS0007")
        q31 = p.Fields("CAS0010")
        q41 = p.Fields("CAS0013")
        q51 = p.Fields("CAS0016")
        q61 = p.Fields("CAS0019")


        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"
                If LoopID = "2100" Then
                    If sg12 <> "" Then
                        clm.GroupCode.Add(sg11)
                        clm.GroupReason.Add(sg12)
                        clm.GroupReasonAmount.Add(c11)
                    End If
                    If sg22 <> "" Then
                        clm.GroupCode.Add(sg11)
                        clm.GroupReason.Add(sg22)
                        clm.GroupReasonAmount.Add(c21)

                    End If
                    If sg32 <> "" Then
                        clm.GroupCode.Add(sg11)
                        clm.GroupReason.Add(sg32)
                        clm.GroupReasonAmount.Add(c31)

                    End If
                    If sg42 <> "" Then
                        clm.GroupCode.Add(sg11)
                        clm.GroupReason.Add(sg42)
                        clm.GroupReasonAmount.Add(c41)

                    End If
                    If sg52 <> "" Then
                        clm.GroupCode.Add(sg11)
                        clm.GroupReason.Add(sg52)
                        clm.GroupReasonAmount.Add(c51)

                    End If
                    If sg62 <> "" Then
                        clm.GroupCode.Add(sg11)
                        clm.GroupReason.Add(sg62)
                        clm.GroupReasonAmount.Add(c61)

                    End If

                    ' GroupNReason holds "group-reason" strings such as "PR-1", one per reason, in
                    ' the same order as the lists above.
                    If sg12 <> Nothing Then clm.GroupNReason.Add(sg11 & "-" & sg12)
                    If sg22 <> Nothing Then clm.GroupNReason.Add(sg11 & "-" & sg22)
                    If sg32 <> Nothing Then clm.GroupNReason.Add(sg11 & "-" & sg32)
                    If sg42 <> Nothing Then clm.GroupNReason.Add(sg11 & "-" & sg42)
                    If sg52 <> Nothing Then clm.GroupNReason.Add(sg11 & "-" & sg52)
                    If sg62 <> Nothing Then clm.GroupNReason.Add(sg11 & "-" & sg62)
                End If

                If LoopID = "2110" Then
                    If sg12 <> "" Then
                        Lin.GroupCode.Add(sg11)
                        Lin.GroupReason.Add(sg12)
                        Lin.GroupReasonAmount.Add(c11)
                        Lin.GroupReasonQty.Add(q11)
                    End If
                    If sg22 <> "" Then
                        Lin.GroupCode.Add(sg11)
                        Lin.GroupReason.Add(sg22)
                        Lin.GroupReasonAmount.Add(c21)
                        Lin.GroupReasonQty.Add(q21)
                    End If
                    If sg32 <> "" Then
                        Lin.GroupCode.Add(sg11)
                        Lin.GroupReason.Add(sg32)
                        Lin.GroupReasonAmount.Add(c31)
                        Lin.GroupReasonQty.Add(q31)
                    End If
                    If sg42 <> "" Then
                        Lin.GroupCode.Add(sg11)
                        Lin.GroupReason.Add(sg42)
                        Lin.GroupReasonAmount.Add(c41)
                        Lin.GroupReasonQty.Add(q41)
                    End If
                    If sg52 <> "" Then
                        Lin.GroupCode.Add(sg11)
                        Lin.GroupReason.Add(sg52)
                        Lin.GroupReasonAmount.Add(c51)
                        Lin.GroupReasonQty.Add(q51)
                    End If
                    If sg62 <> "" Then
                        Lin.GroupCode.Add(sg11)
                        Lin.GroupReason.Add(sg62)
                        Lin.GroupReasonAmount.Add(c61)
                        Lin.GroupReasonQty.Add(q61)
                    End If


                    If sg12 <> Nothing Then Lin.GroupNReason.Add(sg11 & "-" & sg12)
                    If sg22 <> Nothing Then Lin.GroupNReason.Add(sg11 & "-" & sg22)
                    If sg32 <> Nothing Then Lin.GroupNReason.Add(sg11 & "-" & sg32)
                    If sg42 <> Nothing Then Lin.GroupNReason.Add(sg11 & "-" & sg42)
                    If sg52 <> Nothing Then Lin.GroupNReason.Add(sg11 & "-" & sg52)
                    If sg62 <> Nothing Then Lin.GroupNReason.Add(sg11 & "-" & sg62)
                End If

        End Select


    End Sub
    ''' <summary>
    ''' Stores a claim's interest from "I" in loop 2100 and a line's allowed amount from "B6" in
    ''' loop 2110. "KH" amounts in loop 2110 are added to the claim's late filing total, so they
    ''' build up across all lines of the claim. Val turns non-numeric text into 0.
    ''' </summary>
    Private Sub MapAMT()
        On Error Resume Next

        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"
                If LoopID = "2100" Then
                    If p.Fields("AMT0001") = "I" Then
                        clm.TotalAdjInterestAmount = Val(p.Fields("AMT0002"))
                    End If

                End If

                If LoopID = "2110" Then
                    If p.Fields("AMT0001") = "B6" Then
                        Lin.AllowedAmount = Val(p.Fields("AMT0002"))
                    End If

                    If p.Fields("AMT0001") = "KH" Then
                        clm.TotalAdjLateFilingAmount = clm.TotalAdjLateFilingAmount + Val(p.Fields("AMT0002"))
                    End If

                End If

        End Select

    End Sub
    ''' <summary>
    ''' Fills the line that MapRemit opened for this SVC. The first two characters of composite
    ''' SVC01 select the code type. "HC" stores the procedure code and four modifiers, "N4" stores
    ''' the code as NDC and clears the modifiers, and any other type leaves both ProcedureCode and
    ''' NDC empty. Service counts pass through Val into strings, so "2" stays "2" and a blank
    ''' becomes "0". SVC06 is read only when the segment has more than five fields, and it supplies
    ''' the downcoded procedure and modifiers when its type is HC or N4.
    ''' </summary>
    Private Sub MapSVC()
        On Error Resume Next

        Dim tmp As String, t2 As String
        tmp = String.Empty
        Dim t1 As String = Left(p.CompFields("SVC0101"), 2)
        Lin.ProcedureQual = t1
        t2 = Val(p.Fields("SVC0005"))

        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"

                Lin.NumberOfServices = t2
                Lin.ProcedureCode = ""
                If t1 = "HC" Then
                    Lin.ProcedureCode = p.CompFields("SVC0102")
                    Lin.ProcedureMod1 = p.CompFields("SVC0103")
                    Lin.ProcedureMod2 = p.CompFields("SVC0104")
                    Lin.ProcedureMod3 = p.CompFields("SVC0105")
                    Lin.ProcedureMod4 = p.CompFields("SVC0106")

                End If
                Lin.NDC = ""
                If t1 = "N4" Then
                    Lin.NDC = p.CompFields("SVC0102")

                    Lin.ProcedureMod1 = ""

                    Lin.ProcedureMod2 = ""

                    Lin.ProcedureMod3 = ""
                    Lin.ProcedureMod4 = ""
                End If


                ' Billed and paid amounts are kept as the raw field text. PopulateClaimTotals
                ' later adds them into the claim totals.
                Lin.BilledAmount = p.Fields("SVC0002")
                Lin.PaidAmount = p.Fields("SVC0003")


                If mintFieldCnt > 5 Then

                    tmp = Left(p.CompFields("SVC0601"), 2)

                End If

                If mintFieldCnt > 6 Then
                    Dim t6 As String = Val(p.Fields("SVC0007"))
                    Lin.OrigNumberOfServices = t6
                Else
                    ' Without a seventh field, the original service count is blank rather than
                    ' "0".
                    Lin.OrigNumberOfServices = ""
                End If

                If tmp = "HC" Or tmp = "N4" Then
                    Lin.DownCdProcedure = p.CompFields("SVC0602")


                    Lin.DownCdMod1 = p.CompFields("SVC0603")


                    Lin.DownCdMod2 = p.CompFields("SVC0604")


                    Lin.DownCdMod3 = p.CompFields("SVC0605")


                    Lin.DownCdMod4 = p.CompFields("SVC0606")

                End If
        End Select

    End Sub
    ''' <summary>
    ''' Adds the LQ02 code unsuffixed to gcolCodes for any qualifier, but appends it to the line's
    ''' RemarkCode list only when LQ01 is "HE".
    ''' </summary>
    Private Sub MapLQ()
        On Error Resume Next

        Dim p1 As String
        p1 = p.Fields("LQ0002")
        If p1 <> Nothing Then gcolCodes.Add(p1, p1)
        Select Case gstrLoadedVersion
            Case "004010X091A1", "005010X221A1"
                If p.Fields("LQ0001") = "HE" Then Lin.RemarkCode.Add(p1)

        End Select

    End Sub

    ''' <summary>
    ''' Converts an amount field to Decimal and returns 0 whenever Val reads 0. This covers empty
    ''' and non-numeric text, which the direct conversion in the Else branch is never given. For
    ''' example, "12.50" gives 12.5, while "" gives 0.
    ''' </summary>
    Private Function MapCurrency(ByVal Field As String) As Decimal
        Dim tmp As Decimal
        tmp = Val(Field)
        If tmp = 0 Then
            MapCurrency = 0
        Else
            MapCurrency = Field
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Adds each line's paid, allowed and billed amounts into the claim, then splits every line
    ''' adjustment by group and reason. Position y walks GroupReason from 1 and reads GroupCode and
    ''' GroupReasonAmount at the same position, relying on MapCAS having appended them together. For
    ''' PR or CR, reason "1" goes to the deductible and "2" to coinsurance, on both the claim and
    ''' the line's own lists. Every other adjustment adds to TotalGroupCDAmount. For example, PR-1
    ''' of 50, PR-2 of 10 and another group's reason of 20 add 50, 10 and 20 respectively.
    ''' </summary>
    Private Sub PopulateClaimTotals()
        Dim strReason As String
        Dim y As Integer = 0
        For Each lineItem As Ln In clm.ClaimLine

            clm.TotalNetAmount = clm.TotalNetAmount + lineItem.PaidAmount
            clm.TotalAllowedAmount = clm.TotalAllowedAmount + lineItem.AllowedAmount
            clm.TotalBilledAmount = clm.TotalBilledAmount + lineItem.BilledAmount
            ' y restarts for each line because each line's lists begin at position 1.
            y = 0
            For Each strReason In lineItem.GroupReason
                y = y + 1
                Dim strGroupCode As String
                strGroupCode = lineItem.GroupCode(y)
                If strGroupCode = "PR" Or strGroupCode = "CR" Then
                    Select Case strReason
                        Case "1"
                            clm.TotalDeductAmount = clm.TotalDeductAmount + lineItem.GroupReasonAmount(y)
                            lineItem.DeductibleAmount.Add(lineItem.GroupReasonAmount(y))
                        Case "2"
                            clm.TotalCoInsuranceAmount = clm.TotalCoInsuranceAmount + lineItem.GroupReasonAmount(y)
                            lineItem.CoInsuranceAmount.Add(lineItem.GroupReasonAmount(y))
                        Case Else
                            clm.TotalGroupCDAmount = clm.TotalGroupCDAmount + lineItem.GroupReasonAmount(y)
                    End Select
                Else
                    clm.TotalGroupCDAmount = clm.TotalGroupCDAmount + lineItem.GroupReasonAmount(y)
                End If


            Next

        Next

        ' Interest is added after the line loop, so it counts once per claim rather than once per
        ' line.
        clm.TotalNetAmount = clm.TotalNetAmount + clm.TotalAdjInterestAmount

    End Sub
    ''' <summary>
    ''' Sums every claim in r.Claim into the remit totals, copies the PLB running total, then
    ''' rebuilds gcolCodes in sorted order. Keys "1" and "2" are removed first, so those codes,
    ''' whichever segment added them, are left out of the list. If either key is absent, the error
    ''' is skipped. The rebuilt collection holds the same codes keyed by themselves, in the order
    ''' Array.Sort gives with the default string comparer.
    ''' </summary>
    Private Sub PopulateRemitTotals()
        On Error Resume Next
        For Each c As Claim In r.Claim
            r.TotalAllowedAmount = r.TotalAllowedAmount + c.TotalAllowedAmount
            r.TotalBilledAmount = r.TotalBilledAmount + c.TotalBilledAmount
            r.TotalProviderPaidAmount = r.TotalProviderPaidAmount + c.TotalProviderPaidAmount
            r.TotalInterestAmount = r.TotalInterestAmount + c.TotalAdjInterestAmount
            r.TotalReasonCodeAmount = r.TotalReasonCodeAmount + c.TotalGroupCDAmount
            r.TotalCoInsuranceAmount = r.TotalCoInsuranceAmount + c.TotalCoInsuranceAmount
            r.TotalDeductAmount = r.TotalDeductAmount + c.TotalDeductAmount
        Next
        r.TotalProviderAdjAmount = mTotalProvAdjAmount

        Dim t As Integer = 0
        gcolCodes.Remove("1")
        gcolCodes.Remove("2")
        Dim intCodeCount As Integer = gcolCodes.Count
        ' astrCodes is declared with upper bound intCodeCount, so it has intCodeCount + 1 slots and
        ' slot 0 is never filled. Array.Sort puts that Nothing first, which leaves the codes in
        ' slots 1 to intCodeCount. For example, three codes give four slots: after the sort, slot 0
        ' is Nothing and slots 1 to 3 hold the codes in order.
        Dim astrCodes(intCodeCount) As String
        ' Each stored value equals its key, suffix included, so s is the code text that is sorted.
        For Each s As String In gcolCodes
            t = t + 1
            astrCodes(t) = s
        Next
        Array.Sort(Of String)(astrCodes)

        gcolCodes = Nothing
        gcolCodes = New Collection

        For t = 1 To intCodeCount
            gcolCodes.Add(astrCodes(t), astrCodes(t))
        Next

    End Sub

End Module
