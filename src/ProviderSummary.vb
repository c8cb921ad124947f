''' <summary>
''' Builds a plain-text payment summary report for one provider as a Collection of lines. PrintSumm
''' first calls GetSummary, which loads identifiers, totals and six sets of parallel adjustment
''' collections (reason code, identifier, amount) from r. GetSummary then walks each claim's group
''' reasons to fold per-claim amounts into the deductible, coinsurance and reason code totals.
''' PrintSumm formats those fields into fixed-width labelled lines and adds one detail row per entry
''' in each adjustment set. The constructor creates empty collections so the properties are usable
''' before GetSummary replaces them.
''' </summary>
Friend Class ProviderSummary
    Private m_CarrierNumber As String
    Private m_CheckDate As String
    Private m_ProviderNumber As String
    Private m_NPI As String
    Private m_TraceNumber As String
    Private m_TotalClaims As Integer
    Private m_SubmittedAmount As Decimal
    Private m_AllowedAmount As Decimal
    Private m_ProviderName As String
    Private m_DeductibleAmount As Decimal
    Private m_CoInsuranceAmount As Decimal
    Private m_PaidBeneAmount As Decimal
    Private m_PaidProviderAmount As Decimal
    ''' <summary>
    ''' Has no property; GetSummary seeds it from r and then adds every claim group amount whose
    ''' reason is neither "1" nor "2".
    ''' </summary>
    Private m_ReasonCodeAmount As Decimal
    Private m_InterestAmount As Decimal
    Private m_OffsetAmount As Decimal
    Private m_NetPayAmount As Decimal
    ''' <summary>
    ''' Six parallel sets: within set n, item k of ProvADJCDn, ProvADJFCNn and ProvADJAmtn describe
    ''' the same adjustment, because PrintSumm reads all three with one shared 1-based index.
    ''' </summary>
    Private m_ProvADJCD1 As Collection
    Private m_ProvADJCD2 As Collection
    Private m_ProvADJCD3 As Collection
    Private m_ProvADJCD4 As Collection
    Private m_ProvADJCD5 As Collection
    Private m_ProvADJCD6 As Collection
    ''' <summary>
    ''' The identifier collections have no property; only GetSummary assigns them, and PrintSumm
    ''' prints them in the middle column of each detail row.
    ''' </summary>
    Private m_ProvADJFCN1 As Collection
    Private m_ProvADJFCN2 As Collection
    Private m_ProvADJFCN3 As Collection
    Private m_ProvADJFCN4 As Collection
    Private m_ProvADJFCN5 As Collection
    Private m_ProvADJFCN6 As Collection
    Private m_ProvADJAmt1 As Collection
    Private m_ProvADJAmt2 As Collection
    Private m_ProvADJAmt3 As Collection
    Private m_ProvADJAmt4 As Collection
    Private m_ProvADJAmt5 As Collection
    Private m_ProvADJAmt6 As Collection

#Region "PROPERTIES"
    ''' <summary>
    ''' Values set through the ProvADJ properties are replaced from r as soon as GetSummary runs,
    ''' and PrintSumm runs GetSummary before it reads them.
    ''' </summary>
    Property ProvADJAmt1 As Collection
        Get
            Return m_ProvADJAmt1
        End Get
        Set(value As Collection)
            m_ProvADJAmt1 = value
        End Set
    End Property

    Property ProvADJAmt2 As Collection
        Get
            Return m_ProvADJAmt2
        End Get
        Set(value As Collection)
            m_ProvADJAmt2 = value
        End Set
    End Property

    Property ProvADJAmt3 As Collection
        Get
            Return m_ProvADJAmt3
        End Get
        Set(value As Collection)
            m_ProvADJAmt3 = value
        End Set
    End Property

    Property ProvADJAmt4 As Collection
        Get
            Return m_ProvADJAmt4
        End Get
        Set(value As Collection)
            m_ProvADJAmt4 = value
        End Set
    End Property

    Property ProvADJAmt5 As Collection
        Get
            Return m_ProvADJAmt5
        End Get
        Set(value As Collection)
            m_ProvADJAmt5 = value
        End Set
    End Property

    Property ProvADJAmt6 As Collection
        Get
            Return m_ProvADJAmt6
        End Get
        Set(value As Collection)
            m_ProvADJAmt6 = value
        End Set
    End Property

    Property ProvADJCD1 As Collection
        Get
            Return m_ProvADJCD1
        End Get
        Set(value As Collection)
            m_ProvADJCD1 = value
        End Set
    End Property

    Property ProvADJCD2 As Collection
        Get
            Return m_ProvADJCD2
        End Get
        Set(value As Collection)
            m_ProvADJCD2 = value
        End Set
    End Property

    Property ProvADJCD3 As Collection
        Get
            Return m_ProvADJCD3
        End Get
        Set(value As Collection)
            m_ProvADJCD3 = value
        End Set
    End Property

    Property ProvADJCD4 As Collection
        Get
            Return m_ProvADJCD4
        End Get
        Set(value As Collection)
            m_ProvADJCD4 = value
        End Set
    End Property

    Property ProvADJCD5 As Collection
        Get
            Return m_ProvADJCD5
        End Get
        Set(value As Collection)
            m_ProvADJCD5 = value
        End Set
    End Property

    Property ProvADJCD6 As Collection
        Get
            Return m_ProvADJCD6
        End Get
        Set(value As Collection)
            m_ProvADJCD6 = value
        End Set
    End Property

    ''' <summary>
    ''' GetSummary leaves NetPayAmount, OffsetAmount, PaidBeneAmount and CarrierNumber as they are;
    ''' each other scalar property below is overwritten from r when GetSummary runs, so values set
    ''' through those setters do not survive a PrintSumm call.
    ''' </summary>
    Property NetPayAmount As Decimal
        Get
            Return m_NetPayAmount
        End Get
        Set(value As Decimal)
            m_NetPayAmount = value
        End Set
    End Property

    Property OffsetAmount As Decimal
        Get
            Return m_OffsetAmount
        End Get
        Set(value As Decimal)
            m_OffsetAmount = value
        End Set
    End Property

    Property InterestAmount As Decimal
        Get
            Return m_InterestAmount
        End Get
        Set(value As Decimal)
            m_InterestAmount = value
        End Set
    End Property

    Property PaidProviderAmount As Decimal
        Get
            Return m_PaidProviderAmount
        End Get
        Set(value As Decimal)
            m_PaidProviderAmount = value
        End Set
    End Property

    Property PaidBeneAmount As Decimal
        Get
            Return m_PaidBeneAmount
        End Get
        Set(value As Decimal)
            m_PaidBeneAmount = value
        End Set
    End Property

    Property CoInsuranceAmount As Decimal
        Get
            Return m_CoInsuranceAmount
        End Get
        Set(value As Decimal)
            m_CoInsuranceAmount = value
        End Set
    End Property

    Property DeductibleAmount As Decimal
        Get
            Return m_DeductibleAmount
        End Get
        Set(value As Decimal)
            m_DeductibleAmount = value
        End Set
    End Property

    Property ProviderName As String
        Get
            Return m_ProviderName
        End Get
        Set(value As String)
            m_ProviderName = value
        End Set
    End Property

    Property AllowedAmount As Decimal
        Get
            Return m_AllowedAmount
        End Get
        Set(value As Decimal)
            m_AllowedAmount = value
        End Set
    End Property

    Property SubmittedAmount As Decimal
        Get
            Return m_SubmittedAmount
        End Get
        Set(value As Decimal)
            m_SubmittedAmount = value
        End Set
    End Property

    Property TotalClaims As Integer
        Get
            Return m_TotalClaims
        End Get
        Set(value As Integer)
            m_TotalClaims = value
        End Set
    End Property

    Property TraceNumber As String
        Get
            Return m_TraceNumber
        End Get
        Set(value As String)
            m_TraceNumber = value
        End Set
    End Property

    Property ProviderNumber As String
        Get
            Return m_ProviderNumber
        End Get
        Set(value As String)
            m_ProviderNumber = value
        End Set
    End Property

    Property NPI As String
        Get
            Return m_NPI
        End Get
        Set(value As String)
            m_NPI = value
        End Set
    End Property

    Property CheckDate As String
        Get
            Return m_CheckDate
        End Get
        Set(value As String)
            m_CheckDate = value
        End Set
    End Property

    Property CarrierNumber As String
        Get
            Return m_CarrierNumber
        End Get
        Set(value As String)
            m_CarrierNumber = value
        End Set
    End Property

#End Region

#Region "METHODS"

    ''' <summary>
    ''' Reloads every total from r before adding per-claim amounts, so calling it again, as each
    ''' PrintSumm call does, starts over instead of adding the claim amounts a second time. Each
    ''' claim's GroupReason and GroupReasonAmount must hold at least as many 1-based items as its
    ''' GroupCode does.
    ''' </summary>
    Public Sub GetSummary()
        Dim oClaim As Claim
        Dim strGroupCode As String
        Dim i As Integer

        m_TraceNumber = r.TraceNumber
        ' TotalClaims counts the entries in r.Claim, not their group lines.
        m_TotalClaims = r.Claim.Count
        m_ProviderName = r.ProviderName
        m_ProviderNumber = r.ProviderNumber
        m_NPI = r.NPI
        m_CheckDate = r.CheckDate
        m_ProvADJCD1 = r.ProvAdjReasonCd1
        m_ProvADJCD2 = r.ProvAdjReasonCd2
        m_ProvADJCD3 = r.ProvAdjReasonCd3
        m_ProvADJCD4 = r.ProvAdjReasonCd4
        m_ProvADJCD5 = r.ProvAdjReasonCd5
        m_ProvADJCD6 = r.ProvAdjReasonCd6
        m_ProvADJFCN1 = r.ProvAdjID1
        m_ProvADJFCN2 = r.ProvAdjID2
        m_ProvADJFCN3 = r.ProvAdjID3
        m_ProvADJFCN4 = r.ProvAdjID4
        m_ProvADJFCN5 = r.ProvAdjID5
        m_ProvADJFCN6 = r.ProvAdjID6
        m_ProvADJAmt1 = r.ProvAdjAmount1
        m_ProvADJAmt2 = r.ProvAdjAmount2
        m_ProvADJAmt3 = r.ProvAdjAmount3
        m_ProvADJAmt4 = r.ProvAdjAmount4
        m_ProvADJAmt5 = r.ProvAdjAmount5
        m_ProvADJAmt6 = r.ProvAdjAmount6
        ' The deductible, coinsurance and reason code totals set here are only starting values;
        ' the claim loop below adds to them.
        m_SubmittedAmount = r.TotalBilledAmount
        m_AllowedAmount = r.TotalAllowedAmount
        m_DeductibleAmount = r.TotalDeductAmount
        m_CoInsuranceAmount = r.TotalCoInsuranceAmount
        m_PaidProviderAmount = r.TotalProviderPaidAmount
        m_ReasonCodeAmount = r.TotalReasonCodeAmount
        m_InterestAmount = r.TotalInterestAmount

        ' The position in GroupCode, counted from 1 by i, is the index into GroupReason and
        ' GroupReasonAmount; i restarts at 0 for each claim so the indexes stay within that claim.
        For Each oClaim In r.Claim
            i = 0
            For Each strGroupCode In oClaim.GroupCode
                i = i + 1
                ' The match is on the exact string, so a value such as "01" falls to Case Else.
                ' Reason "1" is the deductible and "2" the coinsurance, as in map.PopulateClaimTotals.
                ' Example: deductible from r is 10.00, and a claim has reason "1" with 5.00 and
                ' reason "7" with 3.00. Deductible becomes 15.00 and the reason code total grows
                ' by 3.00.
                Select Case oClaim.GroupReason(i)
                    Case "1"
                        m_DeductibleAmount = m_DeductibleAmount + oClaim.GroupReasonAmount(i)
                    Case "2"
                        m_CoInsuranceAmount = m_CoInsuranceAmount + oClaim.GroupReasonAmount(i)
                    Case Else
                        m_ReasonCodeAmount = m_ReasonCodeAmount + oClaim.GroupReasonAmount(i)
                End Select
            Next strGroupCode
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Returns the report as a Collection of strings, one per printed line, in print order. Because
    ''' it calls GetSummary first, the printed totals reflect r at the time of the call plus the
    ''' claim group amounts.
    ''' </summary>
    Public Function PrintSumm() As Collection
        Dim i As Long
        Dim carrierNum As String
        Dim checkDate As String
        Dim checkAmt As String
        Dim provNum As String
        Dim billedAmt As String
        Dim traceNumber As String
        Dim totalClaim As String
        Dim allowedAmt As String
        Dim deductAmt As String
        Dim coinsAmt As String
        Dim paidBene As String
        Dim interest As String
        Dim reasonCodeAmt As String
        Dim provADJAmt1 As String
        Dim provADJAmt2 As String
        Dim provADJAmt3 As String
        Dim provADJAmt4 As String
        Dim provADJAmt5 As String
        Dim provADJAmt6 As String
        Dim provNPI As String
        Dim strFormat As String
        Dim strFCN1 As String, strFCN2 As String, strFCN3 As String
        Dim strFCN4 As String, strFCN5 As String, strFCN6 As String
        Dim strProductVersion As String

        Dim strLine As String
        Dim provADJCD1 As String
        Dim provADJCD2 As String
        Dim provADJCD3 As String
        Dim provADJCD4 As String
        Dim provADJCD5 As String
        Dim provADJCD6 As String
        Dim provName As String
        Dim netPayAmt As String
        Dim offsetAmt As String
        Dim paidAmt As String

        strLine = Space(80)
        carrierNum = Space(5)
        checkDate = Space(10)
        provName = Space(40)
        provNum = Space(10)
        provNPI = Space(10)
        traceNumber = Space(50)

        totalClaim = Space(6)
        billedAmt = Space(19)
        allowedAmt = Space(19)
        deductAmt = Space(19)
        coinsAmt = Space(19)
        paidBene = Space(19)
        interest = Space(19)
        offsetAmt = Space(19)
        reasonCodeAmt = Space(19)
        paidAmt = Space(19)
        netPayAmt = Space(19)
        checkAmt = Space(19)

        provADJCD1 = Space(4)
        provADJCD2 = Space(4)
        provADJCD3 = Space(4)
        provADJCD4 = Space(4)
        provADJCD5 = Space(4)
        provADJCD6 = Space(4)

        ' The function name doubles as the result variable; each Add appends one report line, and
        ' the collection is returned when the function exits.
        PrintSumm = New Collection

        GetSummary()

        ' Custom numeric format: at least one integer digit, exactly two decimals, no thousands
        ' separators, with the current culture's decimal mark. Example: 1234.5 gives "1234.50", 0
        ' gives "0.00", and -7.1 gives "-7.10".
        strFormat = "{0:#######0.00}"

        carrierNum = m_CarrierNumber
        checkDate = m_CheckDate
        provName = m_ProviderName
        provNum = m_ProviderNumber
        provNPI = m_NPI
        traceNumber = m_TraceNumber
        totalClaim = CStr(m_TotalClaims)

        billedAmt = String.Format(strFormat, m_SubmittedAmount)
        allowedAmt = String.Format(strFormat, m_AllowedAmount)
        deductAmt = String.Format(strFormat, m_DeductibleAmount)
        coinsAmt = String.Format(strFormat, m_CoInsuranceAmount)
        paidBene = String.Format(strFormat, m_PaidBeneAmount)
        interest = String.Format(strFormat, m_InterestAmount)
        reasonCodeAmt = String.Format(strFormat, m_ReasonCodeAmount)
        offsetAmt = String.Format(strFormat, m_OffsetAmount)
        paidAmt = String.Format(strFormat, m_PaidProviderAmount)
        netPayAmt = String.Format(strFormat, m_NetPayAmount)
        ' The check amount is read straight from r rather than from a field, so GetSummary has no
        ' effect on it.
        checkAmt = String.Format(strFormat, r.CheckAmount)
        strProductVersion = gstrProductVersion

        ' The heading joins two global version strings around the fixed report title.
        strLine = "EasyPrint        " & strProductVersion & "         PROVIDER PAYMENT SUMMARY REPORT                VER: " & gstrLoadedVersion ' print heading
        PrintSumm.Add(strLine)

        PrintSumm.Add(" ") ' print blank line

        strLine = "PROVIDER NAME         : " & provName
        PrintSumm.Add(strLine)

        ' A Nothing string compares equal to "" in Visual Basic, so a missing NPI also falls to
        ' the provider number line; only one of the two identifiers is printed.
        If provNPI <> "" Then
            strLine = "NPI #                 : " & provNPI
            PrintSumm.Add(strLine)
        Else
            strLine = "PROVIDER #            : " & provNum
            PrintSumm.Add(strLine)
        End If

        strLine = "CHECK DATE            : " & FormatANSIDate(checkDate)
        PrintSumm.Add(strLine)

        strLine = "CHECK/EFT TRACE #     : " & traceNumber
        PrintSumm.Add(strLine)

        PrintSumm.Add(" ") ' print blank line

        strLine = "TOTAL CLAIMS          : " & totalClaim
        PrintSumm.Add(strLine)

        PrintSumm.Add(" ") ' print blank line
        PrintSumm.Add(" ") ' print blank line

        ' Labels end at a fixed column and PadLeft(12) right-aligns the amount after them.
        ' Example: "1234.50" is 7 characters, so five spaces come first. A formatted amount longer
        ' than 12 characters is not cut and extends past the column.
        strLine = "                     BILLED AMOUNT                       : " & billedAmt.PadLeft(12)
        PrintSumm.Add(strLine)

        strLine = "                     TOTAL REASON CODE ADJUSTMENT AMOUNT : " & reasonCodeAmt.PadLeft(12)
        PrintSumm.Add(strLine)

        strLine = "                     TOTAL ALLOWED AMOUNT                : " & allowedAmt.PadLeft(12)
        PrintSumm.Add(strLine)

        PrintSumm.Add(" ") ' print blank line

        strLine = "                     TOTAL COINSURANCE AMOUNT            : " & coinsAmt.PadLeft(12)
        PrintSumm.Add(strLine)

        strLine = "                     TOTAL DEDUCTIBLE AMOUNT             : " & deductAmt.PadLeft(12)
        PrintSumm.Add(strLine)

        PrintSumm.Add(" ") ' print blank line

        strLine = "                     TOTAL PAID TO PROVIDER              : " & paidAmt.PadLeft(12)
        PrintSumm.Add(strLine)

        ' The interest text is built first, but the blank line is added before it, so the blank
        ' separates it from the paid-to-provider line.
        strLine = "                     TOTAL INTEREST AMOUNT               : " & interest.PadLeft(12)
        PrintSumm.Add(" ") ' print blank line
        PrintSumm.Add(strLine)

        strLine = "                     TOTAL CHECK/EFT AMOUNT              : " & checkAmt.PadLeft(12)
        PrintSumm.Add(strLine)

        PrintSumm.Add(" ") ' print blank line

        ' The column header depends only on set 1 having entries; rows from sets 2 to 6 print
        ' whether or not the header did.
        If m_ProvADJCD1.Count > 0 Then
            strLine = "PLB ADJ DETAILS:   REASON    FCN/OTHER IDENTIFIER                                        AMOUNT"
            PrintSumm.Add(strLine)
            strLine = "                   ------    --------------------------------------------------    ------------"
            PrintSumm.Add(strLine)
        End If

        ' Each row is 19 spaces, the reason padded to 6, 4 spaces, the identifier padded to 50, 4
        ' spaces and the amount right-aligned in 12, matching the header and dash columns above.
        ' Items at index i must exist in ProvADJAmt1 and ProvADJFCN1, or the Collection indexer
        ' throws.
        For i = 1 To m_ProvADJCD1.Count
            provADJCD1 = CStr(m_ProvADJCD1(i))
            provADJAmt1 = CStr(m_ProvADJAmt1(i))
            strFCN1 = CStr(m_ProvADJFCN1(i))

            ' Val reads the leading number of the amount text with "." as the decimal mark and
            ' yields 0 when none is found. So "125.5" prints as 125.50, "12.3x" as 12.30 and "abc"
            ' as 0.00. CDec makes it a Decimal before formatting.
            strLine = Space(19) & provADJCD1.PadRight(6) _
                    & Space(4) & strFCN1.PadRight(50) _
                    & Space(4) & String.Format("{0:#######0.00}", CDec(Val(provADJAmt1))).PadLeft(12)
            PrintSumm.Add(strLine)
        Next

        ' Sets 2 to 6 repeat the set 1 row layout, each reading its own three collections; an
        ' empty set adds no lines.
        For i = 1 To m_ProvADJCD2.Count
            provADJCD2 = CStr(m_ProvADJCD2(i))
            provADJAmt2 = CStr(m_ProvADJAmt2(i))
            strFCN2 = CStr(m_ProvADJFCN2(i))

            strLine = Space(19) & provADJCD2.PadRight(6) _
                    & Space(4) & strFCN2.PadRight(50) _
                    & Space(4) & String.Format("{0:#######0.00}", CDec(Val(provADJAmt2))).PadLeft(12)
            PrintSumm.Add(strLine)
        Next

        For i = 1 To m_ProvADJCD3.Count
            provADJCD3 = CStr(m_ProvADJCD3(i))
            provADJAmt3 = CStr(m_ProvADJAmt3(i))
            strFCN3 = CStr(m_ProvADJFCN3(i))

            strLine = Space(19) & provADJCD3.PadRight(6) _
                    & Space(4) & strFCN3.PadRight(50) _
                    & Space(4) & String.Format("{0:#######0.00}", CDec(Val(provADJAmt3))).PadLeft(12)
            PrintSumm.Add(strLine)
        Next

        For i = 1 To m_ProvADJCD4.Count
            provADJCD4 = CStr(m_ProvADJCD4(i))
            provADJAmt4 = CStr(m_ProvADJAmt4(i))
            strFCN4 = CStr(m_ProvADJFCN4(i))

            strLine = Space(19) & provADJCD4.PadRight(6) _
                    & Space(4) & strFCN4.PadRight(50) _
                    & Space(4) & String.Format("{0:#######0.00}", CDec(Val(provADJAmt4))).PadLeft(12)
            PrintSumm.Add(strLine)
        Next

        For i = 1 To m_ProvADJCD5.Count
            provADJCD5 = CStr(m_ProvADJCD5(i))
            provADJAmt5 = CStr(m_ProvADJAmt5(i))
            strFCN5 = CStr(m_ProvADJFCN5(i))

            strLine = Space(19) & provADJCD5.PadRight(6) _
                    & Space(4) & strFCN5.PadRight(50) _
                    & Space(4) & String.Format("{0:#######0.00}", CDec(Val(provADJAmt5))).PadLeft(12)
            PrintSumm.Add(strLine)
        Next

        For i = 1 To m_ProvADJCD6.Count
            provADJCD6 = CStr(m_ProvADJCD6(i))
            provADJAmt6 = CStr(m_ProvADJAmt6(i))
            strFCN6 = CStr(m_ProvADJFCN6(i))

            strLine = Space(19) & provADJCD6.PadRight(6) _
                    & Space(4) & strFCN6.PadRight(50) _
                    & Space(4) & String.Format("{0:#######0.00}", CDec(Val(provADJAmt6))).PadLeft(12)
            PrintSumm.Add(strLine)
        Next

        Exit Function
    End Function

    ''' <summary>
    ''' Gives each of the 18 adjustment collections an empty instance, so Count and the properties
    ''' work on a fresh object; GetSummary later replaces all of them with r's collections.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        m_ProvADJCD1 = New Collection
        m_ProvADJCD2 = New Collection
        m_ProvADJCD3 = New Collection
        m_ProvADJCD4 = New Collection
        m_ProvADJCD5 = New Collection
        m_ProvADJCD6 = New Collection

        m_ProvADJFCN1 = New Collection
        m_ProvADJFCN2 = New Collection
        m_ProvADJFCN3 = New Collection
        m_ProvADJFCN4 = New Collection
        m_ProvADJFCN5 = New Collection
        m_ProvADJFCN6 = New Collection

        m_ProvADJAmt1 = New Collection
        m_ProvADJAmt2 = New Collection
        m_ProvADJAmt3 = New Collection
        m_ProvADJAmt4 = New Collection
        m_ProvADJAmt5 = New Collection
        m_ProvADJAmt6 = New Collection

    End Sub

    ''' <summary>
    ''' Runs the initializer so the collections exist from construction onward.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Drops this object's references to the 18 adjustment collections; afterwards the ProvADJ
    ''' properties return Nothing until GetSummary assigns them again.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        m_ProvADJCD1 = Nothing
        m_ProvADJCD2 = Nothing
        m_ProvADJCD3 = Nothing
        m_ProvADJCD4 = Nothing
        m_ProvADJCD5 = Nothing
        m_ProvADJCD6 = Nothing

        m_ProvADJFCN1 = Nothing
        m_ProvADJFCN2 = Nothing
        m_ProvADJFCN3 = Nothing
        m_ProvADJFCN4 = Nothing
        m_ProvADJFCN5 = Nothing
        m_ProvADJFCN6 = Nothing

        m_ProvADJAmt1 = Nothing
        m_ProvADJAmt2 = Nothing
        m_ProvADJAmt3 = Nothing
        m_ProvADJAmt4 = Nothing
        m_ProvADJAmt5 = Nothing
        m_ProvADJAmt6 = Nothing

    End Sub

End Class
