''' <summary>
''' Builds the fixed-width text lines of a remittance advice, one claim per call, and returns them
''' as a Collection of strings. ShowDetail writes the payer and provider heading block only on the
''' first call for an instance. It then writes the chosen claim's column headers, its patient line,
''' two or more rows per service line, and the claim totals and extra claim-level rows.
''' BuildDetailLine2 supplies each service line's second row. Both routines record remark, group,
''' reason and scenario codes in the shared gcolDetailCodes collection under distinct keys, and the
''' formatted values pass through the class fields, many of which the properties expose.
''' </summary>
Friend Class ClaimDetail

#Region "Constants/Variables"

    ''' <summary>
    ''' Every field starts as a single space. New then replaces the header and label fields with
    ''' their fixed text, and ShowDetail overwrites the data fields as it formats each claim and
    ''' service line.
    ''' </summary>
    Private mvarHeader1 As String = " "
    Private mvarHeader2 As String = " "
    Private mvarUnderScore As String = " "
    Private mvarHdr_NAME As String = " "
    Private mvarHdr_MID As String = " "
    Private mvarHdr_ACNT As String = " "
    Private mvarHdr_ICN As String = " "
    Private mvarHdr_ASG As String = " "
    Private mvarHdr_MOA As String = " "
    Private mvarHdr_PT_RESP As String = " "
    Private mvarHdr_CARC_TOTAL As String = " "
    Private mvarHdr_CLAIM_TOTALS As String = " "
    Private mvarHdr_INTEREST As String = " "
    Private mvarHdr_ADJ_TO_TOTALS_PREV_PD As String = " "
    Private mvarHdr_LATE_FILING_CHARGE As String = " "
    Private mvarHdr_NET As String = " "
    Private mvarHdr_REM As String = " "
    Private mvarPatientLastName As String = " "
    Private mvarPatientFirstName As String = " "
    Private mvarClaimControlNumber As String = " "
    Private mvarASG As String = " "
    Private mvarRemarkCode1 As String = " "
    Private mvarRemarkCode2 As String = " "
    Private mvarRemarkCode3 As String = " "
    Private mvarRemarkCode4 As String = " "
    Private mvarRemarkCode5 As String = " "
    Private mvarLControlNumber As String = " "
    Private mvarHCPI1 As String = " "
    Private mvarHCPI2 As String = " "
    Private mvarHCPI3 As String = " "
    Private mvarHCPI4 As String = " "
    Private mvarHCPI5 As String = " "

    Private mvarGroupReasonCode As String = " "
    Private mvarPerformingProvider As String = " "
    Private mvarFromDate As String = " "
    Private mvarToDate As String = " "
    Private mvarPlaceOfService As String = " "
    Private mvarNDC As String = " "
    Private mvarProcedureCode As String = " "
    Private mvarProcedureMod1 As String = " "
    Private mvarProcedureMod2 As String = " "
    Private mvarProcedureMod3 As String = " "
    Private mvarProcedureMod4 As String = " "
    ''' <summary>
    ''' Holds the procedure code and its four two-column modifiers as one 14-column slot. It is used
    ''' instead of the NDC when the line's procedure qualifier is not N4.
    ''' </summary>
    Private mvarProcMod As String = " "
    Private mvarBilledAmount As String = " "
    Private mvarAllowedAmount As String = " "
    Private mvarDeductibleAmount As String = " "
    Private mvarCoInsuranceAmount As String = " "
    Private mvarReasonCodeAmount As String = " "
    Private mvarReasonCodeQty As String = " "
    Private mvarCOREBusScenario As String = " "
    Private mvarPaidAmount As String = " "

    'Footer
    Private mvarPatientMID As String = " "
    ''' <summary>
    ''' Padded to 12 to match the MID column, and printed only when the claim carries a corrected
    ''' MID.
    ''' </summary>
    Private mvarCorrectedMID As String = " "
    Private mvarPatientControlNumber As String = " "
    Private mvarTotalAdjInterestAmount As String = " "
    Private mvarPatientResponsibility As String = " "
    Private mvarTotalBilledAmount As String = " "
    Private mvarTotalAllowedAmount As String = " "
    Private mvarTotalDeductAmount As String = " "
    Private mvarTotalCoInsuranceAmount As String = " "
    Private mvarTotalGroupCDAmount As String = " "
    Private mvarTotalProviderPaidAmount As String = " "
    Private mvarRemarkCode As String = " "
    ''' <summary>
    ''' Holds the patient name as "Last, First", cut or padded to 22 columns plus one separator
    ''' space. It has no property and is set only by ShowDetail.
    ''' </summary>
    Private mvarFormattedName As String = " "
    Private mvarTotalAdjLateFilingAmt As String = " "
    Private mvarNetAmount As String = " "
    Private mvarOtherClaimIdQual As String = " "
    Private mvarOtherClaimIdInfo As String = " "
#End Region

#Region "Public Fields"

    ''' <summary>
    ''' Each property here is a plain get/set over the matching field. ShowDetail writes the fields
    ''' directly, so reading a property after a call gives the value left by the last claim, or the
    ''' last service line, that was formatted.
    ''' </summary>
    Public Property TotalAdjLateFilingAmt() As String
        Get
            TotalAdjLateFilingAmt = mvarTotalAdjLateFilingAmt
        End Get
        Set(ByVal value As String)
            mvarTotalAdjLateFilingAmt = value
        End Set
    End Property
    Public Property RemarkCode() As String
        Get
            RemarkCode = mvarRemarkCode
        End Get
        Set(ByVal value As String)
            mvarRemarkCode = value
        End Set
    End Property
    Public Property TotalProviderPaidAmount() As String
        Get
            TotalProviderPaidAmount = mvarTotalProviderPaidAmount
        End Get
        Set(ByVal value As String)
            mvarTotalProviderPaidAmount = value
        End Set
    End Property
    Public Property TotalGroupCDAmount() As String
        Get
            TotalGroupCDAmount = mvarTotalGroupCDAmount
        End Get
        Set(ByVal value As String)
            mvarTotalGroupCDAmount = value
        End Set
    End Property
    Public Property TotalCoInsuranceAmount() As String
        Get
            TotalCoInsuranceAmount = mvarTotalCoInsuranceAmount
        End Get
        Set(ByVal value As String)
            mvarTotalCoInsuranceAmount = value
        End Set
    End Property
    Public Property TotalDeductAmount() As String
        Get
            TotalDeductAmount = mvarTotalDeductAmount
        End Get
        Set(ByVal value As String)
            mvarTotalDeductAmount = value
        End Set
    End Property
    Public Property TotalAllowedAmount() As String
        Get
            TotalAllowedAmount = mvarTotalAllowedAmount
        End Get
        Set(ByVal value As String)
            mvarTotalAllowedAmount = value
        End Set
    End Property
    Public Property TotalBilledAmount() As String
        Get
            TotalBilledAmount = mvarTotalBilledAmount
        End Get
        Set(ByVal value As String)
            mvarTotalBilledAmount = value
        End Set
    End Property
    Public Property PatientResponsibility() As String
        Get
            PatientResponsibility = mvarPatientResponsibility
        End Get
        Set(ByVal value As String)
            mvarPatientResponsibility = value
        End Set
    End Property
    Public Property TotalAdjInterestAmount() As String
        Get
            TotalAdjInterestAmount = mvarTotalAdjInterestAmount
        End Get
        Set(ByVal value As String)
            mvarTotalAdjInterestAmount = value
        End Set
    End Property
    Public Property PatientControlNumber() As String
        Get
            PatientControlNumber = mvarPatientControlNumber
        End Get
        Set(ByVal value As String)
            mvarPatientControlNumber = value
        End Set
    End Property
    Public Property PatientMID() As String
        Get
            PatientMID = mvarPatientMID
        End Get
        Set(ByVal value As String)
            mvarPatientMID = value
        End Set
    End Property
    Public Property CorrectedMID() As String
        Get
            CorrectedMID = mvarCorrectedMID
        End Get
        Set(ByVal value As String)
            mvarCorrectedMID = value
        End Set
    End Property
    Public Property PaidAmount() As String
        Get
            PaidAmount = mvarPaidAmount
        End Get
        Set(ByVal value As String)
            mvarPaidAmount = value
        End Set
    End Property
    Public Property ReasonCodeAmount() As String
        Get
            ReasonCodeAmount = mvarReasonCodeAmount
        End Get
        Set(ByVal value As String)
            mvarReasonCodeAmount = value
        End Set
    End Property
    Public Property ReasonCodeQty() As String
        Get
            ReasonCodeQty = mvarReasonCodeQty
        End Get
        Set(ByVal value As String)
            mvarReasonCodeQty = value
        End Set
    End Property
    Public Property COREBusScenario() As String
        Get
            COREBusScenario = mvarCOREBusScenario
        End Get
        Set(ByVal value As String)
            mvarCOREBusScenario = value
        End Set
    End Property
    Public Property CoInsuranceAmount() As String
        Get
            CoInsuranceAmount = mvarCoInsuranceAmount
        End Get
        Set(ByVal value As String)
            mvarCoInsuranceAmount = value
        End Set
    End Property
    Public Property DeductibleAmount() As String
        Get
            DeductibleAmount = mvarDeductibleAmount
        End Get
        Set(ByVal value As String)
            mvarDeductibleAmount = value
        End Set
    End Property
    Public Property AllowedAmount() As String
        Get
            AllowedAmount = mvarAllowedAmount
        End Get
        Set(ByVal value As String)
            mvarAllowedAmount = value
        End Set
    End Property
    Public Property BilledAmount() As String
        Get
            BilledAmount = mvarBilledAmount
        End Get
        Set(ByVal value As String)
            mvarBilledAmount = value
        End Set
    End Property
    Public Property ProcedureMod4() As String
        Get
            ProcedureMod4 = mvarProcedureMod4
        End Get
        Set(ByVal value As String)
            mvarProcedureMod4 = value
        End Set
    End Property
    Public Property ProcedureMod3() As String
        Get
            ProcedureMod3 = mvarProcedureMod3
        End Get
        Set(ByVal value As String)
            mvarProcedureMod3 = value
        End Set
    End Property
    Public Property ProcedureMod2() As String
        Get
            ProcedureMod2 = mvarProcedureMod2
        End Get
        Set(ByVal value As String)
            mvarProcedureMod2 = value
        End Set
    End Property
    Public Property ProcedureMod1() As String
        Get
            ProcedureMod1 = mvarProcedureMod1
        End Get
        Set(ByVal value As String)
            mvarProcedureMod1 = value
        End Set
    End Property
    Public Property ProcedureCode() As String
        Get
            ProcedureCode = mvarProcedureCode
        End Get
        Set(ByVal value As String)
            mvarProcedureCode = value
        End Set
    End Property
    Public Property PlaceOfService() As String
        Get
            PlaceOfService = mvarPlaceOfService
        End Get
        Set(ByVal value As String)
            mvarPlaceOfService = value
        End Set
    End Property
    Public Property ToDate() As String
        Get
            ToDate = mvarToDate
        End Get
        Set(ByVal value As String)
            mvarToDate = value
        End Set
    End Property
    Public Property FromDate() As String
        Get
            FromDate = mvarFromDate
        End Get
        Set(ByVal value As String)
            mvarFromDate = value
        End Set
    End Property
    Public Property PerformingProvider() As String
        Get
            PerformingProvider = mvarPerformingProvider
        End Get
        Set(ByVal value As String)
            mvarPerformingProvider = value
        End Set
    End Property
    Public Property LControlNumber() As String
        Get
            LControlNumber = mvarLControlNumber
        End Get
        Set(ByVal value As String)
            mvarLControlNumber = value
        End Set
    End Property
    Public Property HCPI1() As String
        Get
            HCPI1 = mvarHCPI1
        End Get
        Set(ByVal value As String)
            mvarHCPI1 = value
        End Set
    End Property
    Public Property HCPI2() As String
        Get
            HCPI2 = mvarHCPI2
        End Get
        Set(ByVal value As String)
            mvarHCPI2 = value
        End Set
    End Property
    Public Property HCPI3() As String
        Get
            HCPI3 = mvarHCPI3
        End Get
        Set(ByVal value As String)
            mvarHCPI3 = value
        End Set
    End Property
    Public Property HCPI4() As String
        Get
            HCPI4 = mvarHCPI4
        End Get
        Set(ByVal value As String)
            mvarHCPI4 = value
        End Set
    End Property
    Public Property HCPI5() As String
        Get
            HCPI5 = mvarHCPI5
        End Get
        Set(ByVal value As String)
            mvarHCPI5 = value
        End Set
    End Property
    Public Property GroupReasonCode() As String
        Get
            GroupReasonCode = mvarGroupReasonCode
        End Get
        Set(ByVal value As String)
            mvarGroupReasonCode = value
        End Set
    End Property

    Public Property RemarkCode5() As String
        Get
            RemarkCode5 = mvarRemarkCode5
        End Get
        Set(ByVal value As String)
            mvarRemarkCode5 = value
        End Set
    End Property

    Public Property RemarkCode4() As String
        Get
            RemarkCode4 = mvarRemarkCode4
        End Get
        Set(ByVal value As String)
            mvarRemarkCode4 = value
        End Set
    End Property

    Public Property RemarkCode3() As String
        Get
            RemarkCode3 = mvarRemarkCode3
        End Get
        Set(ByVal value As String)
            mvarRemarkCode3 = value
        End Set
    End Property

    Public Property RemarkCode2() As String
        Get
            RemarkCode2 = mvarRemarkCode2
        End Get
        Set(ByVal value As String)
            mvarRemarkCode2 = value
        End Set
    End Property

    Public Property RemarkCode1() As String
        Get
            RemarkCode1 = mvarRemarkCode1
        End Get
        Set(ByVal value As String)
            mvarRemarkCode1 = value
        End Set
    End Property

    Public Property ASG() As String
        Get
            ASG = mvarASG
        End Get
        Set(ByVal value As String)
            mvarASG = value
        End Set
    End Property

    Public Property ClaimControlNumber() As String
        Get
            ClaimControlNumber = mvarClaimControlNumber
        End Get
        Set(ByVal value As String)
            mvarClaimControlNumber = value
        End Set
    End Property

    Public Property PatientFirstName() As String
        Get
            PatientFirstName = mvarPatientFirstName
        End Get
        Set(ByVal value As String)
            mvarPatientFirstName = value
        End Set
    End Property

    Public Property PatientLastName() As String
        Get
            PatientLastName = mvarPatientLastName
        End Get
        Set(ByVal value As String)
            mvarPatientLastName = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other Hdr_ labels, this one gets no text from the initializer, so it keeps its
    ''' single-space default.
    ''' </summary>
    Public Property Hdr_REM() As String
        Get
            Hdr_REM = mvarHdr_REM
        End Get
        Set(ByVal value As String)
            mvarHdr_REM = value
        End Set
    End Property

    Public Property Hdr_NET() As String
        Get
            Hdr_NET = mvarHdr_NET
        End Get
        Set(ByVal value As String)
            mvarHdr_NET = value
        End Set
    End Property

    Public Property Hdr_LATE_FILING_CHARGE() As String
        Get
            Hdr_LATE_FILING_CHARGE = mvarHdr_LATE_FILING_CHARGE
        End Get
        Set(ByVal value As String)
            mvarHdr_LATE_FILING_CHARGE = value
        End Set
    End Property

    Public Property Hdr_ADJ_TO_TOTALS_PREV_PD() As String
        Get
            Hdr_ADJ_TO_TOTALS_PREV_PD = mvarHdr_ADJ_TO_TOTALS_PREV_PD
        End Get
        Set(ByVal value As String)
            mvarHdr_ADJ_TO_TOTALS_PREV_PD = value
        End Set
    End Property

    Public Property Hdr_INTEREST() As String
        Get
            Hdr_INTEREST = mvarHdr_INTEREST
        End Get
        Set(ByVal value As String)
            mvarHdr_INTEREST = value
        End Set
    End Property

    Public Property Hdr_CLAIM_TOTALS() As String
        Get
            Hdr_CLAIM_TOTALS = mvarHdr_CLAIM_TOTALS
        End Get
        Set(ByVal value As String)
            mvarHdr_CLAIM_TOTALS = value
        End Set
    End Property

    Public Property Hdr_CARC_TOTAL() As String
        Get
            Hdr_CARC_TOTAL = mvarHdr_CARC_TOTAL
        End Get
        Set(ByVal value As String)
            mvarHdr_CARC_TOTAL = value
        End Set
    End Property

    Public Property Hdr_PT_RESP() As String
        Get
            Hdr_PT_RESP = mvarHdr_PT_RESP
        End Get
        Set(ByVal value As String)
            mvarHdr_PT_RESP = value
        End Set
    End Property

    Public Property Hdr_MOA() As String
        Get
            Hdr_MOA = mvarHdr_MOA
        End Get
        Set(ByVal value As String)
            mvarHdr_MOA = value
        End Set
    End Property

    Public Property Hdr_ASG() As String
        Get
            Hdr_ASG = mvarHdr_ASG
        End Get
        Set(ByVal value As String)
            mvarHdr_ASG = value
        End Set
    End Property

    Public Property Hdr_ICN() As String
        Get
            Hdr_ICN = mvarHdr_ICN
        End Get
        Set(ByVal value As String)
            mvarHdr_ICN = value
        End Set
    End Property

    Public Property Hdr_ACNT() As String
        Get
            Hdr_ACNT = mvarHdr_ACNT
        End Get
        Set(ByVal value As String)
            mvarHdr_ACNT = value
        End Set
    End Property

    Public Property Hdr_MID() As String
        Get
            Hdr_MID = mvarHdr_MID
        End Get
        Set(ByVal value As String)
            mvarHdr_MID = value
        End Set
    End Property

    Public Property Hdr_NAME() As String
        Get
            Hdr_NAME = mvarHdr_NAME
        End Get
        Set(ByVal value As String)
            mvarHdr_NAME = value
        End Set
    End Property

    Public Property UnderScore() As String
        Get
            UnderScore = mvarUnderScore
        End Get
        Set(ByVal value As String)
            mvarUnderScore = value
        End Set
    End Property

    ''' <summary>
    ''' Header1 and Header2 are the two title rows printed above every claim's service lines. Each
    ''' service line's main row follows Header1's order of fields, and its second row follows
    ''' Header2's.
    ''' </summary>
    Public Property Header1() As String
        Get
            Header1 = mvarHeader1
        End Get
        Set(ByVal value As String)
            mvarHeader1 = value
        End Set
    End Property

    Public Property Header2() As String
        Get
            Header2 = mvarHeader2
        End Get
        Set(ByVal value As String)
            mvarHeader2 = value
        End Set
    End Property

#End Region

#Region "Private Routines"

    ''' <summary>
    ''' Loads the column titles, the underline rule and the short labels that start each field of
    ''' the patient and totals rows. The leading and trailing spaces inside labels such as the
    ''' INTEREST, LATE FILING CHARGE and NET ones are part of the layout: they space the footer
    ''' values apart, so trimming them would shift those columns.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        Header1 = "REND-PROV  SERV-DATE  POS PD-PROC/MODS        PD-NOS      BILLED     ALLOWED      DEDUCT       COINS       PROV-PD"
        Header2 = "RARC                                         SUB-NOS    SUB-PROC        GRP/CARC     CARC-AMT      ADJ-QTY  BS"

        UnderScore = "____________________________________________________________________________________________________________________"

        Hdr_NAME = "NAME:"
        Hdr_MID = "MID:"
        Hdr_ACNT = "ACNT:"
        Hdr_ICN = "ICN:"
        Hdr_ASG = "ASG:"
        Hdr_MOA = "MOA:"
        Hdr_PT_RESP = "PT RESP "
        Hdr_CARC_TOTAL = "CARC "
        Hdr_CLAIM_TOTALS = "CLAIM TOTALS "
        Hdr_ADJ_TO_TOTALS_PREV_PD = "ADJ TO TOTALS: PREV PD "
        Hdr_INTEREST = "     INTEREST "
        Hdr_LATE_FILING_CHARGE = "    LATE FILING CHARGE "
        Hdr_NET = "      NET "

    End Sub
    ''' <summary>
    ''' Runs the initializer so that every instance has its labels in place before ShowDetail
    ''' concatenates them into lines.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Call Class_Initialize_Renamed()
    End Sub

#End Region

#Region "Public Routines"

    ''' <summary>
    ''' Returns the printable lines for r.Claim(ClaimIDX); the index is only read, even though it is
    ''' passed ByRef. The order is: the heading block (first call only), the column titles, the
    ''' patient line, an optional corrected-MID/remark line, then for each service line a main row,
    ''' an optional second row and adjustment rows, then two totals rows, the claim-level
    ''' adjustments, and the forwarding, corrected-payer and other-ID lines.
    ''' </summary>
    Public Function ShowDetail(ByRef ClaimIDX As Integer) As Microsoft.VisualBasic.Collection

        ' Static in an instance method keeps one flag per ClaimDetail object. The heading
        ' therefore appears only in the first result from each instance, and a new instance prints
        ' it again.
        Static boolHeaderDone As Boolean = False

        Dim DetailLines As New Microsoft.VisualBasic.Collection
        Dim cnt As Integer
        Dim y As Short
        Dim ii As Short
        Dim Adjamount As Decimal
        Dim GrpCD As String
        Dim grpAmount As String
        Dim grpScenario As String
        Dim grpIdx As Integer
        Dim Claim As Claim
        Dim ProviderLn As Ln
        Dim GroupCodes As Microsoft.VisualBasic.Collection
        Dim DetailLine As String
        Dim IdQual As Object
        Dim IdInfo As Object
        Dim intIdx As Integer
        Dim grpnon As String
        Dim strService As String
        ' Running sums for the totals row. As ordinary locals they restart at zero on every call.
        ' Only billed and allowed are printed from these; the other totals are taken from the
        ' claim's own fields.
        Dim TotalBilled As Decimal
        Dim TotalAllowed As Decimal
        Dim TotalDeductible As Decimal
        Dim TotalPaid As Decimal
        Dim cnt1 As Short
        Dim CorrectedMIDLine As String
        Dim ProviderCityLine As String
        Dim CarrierCityLine As String
        Dim FormattedDate As String
        Dim RemarkLine As String
        Dim corrected As Boolean = False
        Dim codecnt As Integer
        Dim otherclaimelement As String
        Dim Other As Boolean = False

        ' With this in force, a statement that raises an error is skipped and execution goes on
        ' with the next one. The unguarded gcolDetailCodes.Add calls rely on it: adding a key that
        ' is already present fails and is passed over, so each code is kept once. It also means a
        ' failing format or lookup leaves the earlier value of a variable or field in place rather
        ' than stopping the output.
        On Error Resume Next

        If boolHeaderDone = False Then

            ' City lines read "City, ST Zip". The carrier line is later cut to 55 columns and the
            ' provider line to 60.
            CarrierCityLine = r.CarrierCity & ", " & r.CarrierState & " " & r.CarrierZip
            ProviderCityLine = r.ProviderCity & ", " & r.ProviderState & " " & r.ProviderZip
            ' CheckDate is read as CCYYMMDD: characters 5-6 are the month, 7-8 the day and 1-4 the
            ' year, giving MM/DD/CCYY. A shorter value gives only the parts it holds.
            FormattedDate = Mid(r.CheckDate, 5, 2) & "/" & Mid(r.CheckDate, 7, 2) & "/" & Microsoft.VisualBasic.Left(r.CheckDate, 4)

            'Build the Member Remittance
            DetailLine = Microsoft.VisualBasic.Left(r.CarrierName.PadRight(60), 60) & "MEDICARE".PadLeft(54)
            ' The carrier block always takes four lines, and the titled ones are 114 columns wide
            ' (60+54 or 55+59). They are the name with MEDICARE, the first address with
            ' REMITTANCE, and then ADVICE on the second address or, when there is none, on the
            ' city line, so the three titles stay on consecutive rows.
            DetailLines.Add(DetailLine)
            DetailLine = Microsoft.VisualBasic.Left(r.CarrierAddr1.PadRight(55), 55) & "REMITTANCE".PadLeft(59)
            DetailLines.Add(DetailLine)

            ' The > "" string comparison is true for any non-empty value. Without a second
            ' address, the city line moves up and a blank line keeps the block at four lines.
            If r.CarrierAddr2 > "" Then
                DetailLine = Microsoft.VisualBasic.Left(r.CarrierAddr2.PadRight(55), 55) & "ADVICE".PadLeft(59)
                DetailLines.Add(DetailLine)
                DetailLine = Microsoft.VisualBasic.Left(CarrierCityLine, 55)
                DetailLines.Add(DetailLine)
            Else
                DetailLine = Microsoft.VisualBasic.Left(CarrierCityLine.PadRight(55), 55) & "ADVICE".PadLeft(59)
                DetailLines.Add(DetailLine)
                DetailLine = ""
                DetailLines.Add(DetailLine)
            End If

            DetailLine = r.CarrierTelephone
            DetailLines.Add(DetailLine)

            'Handle the ALR & BU (Payer Info) Segment
            'New for 5010
            'Payer's Website (PER05 -Option 1)
            If gstrLoadedVersion = "005010X221A1" Then
                ' A URL of 1 to 50 characters gets its own line followed by a blank line. An empty
                ' or longer one prints two blank lines, so this part always adds exactly two
                ' lines.
                If Len(r.PayerURL) > 0 And Len(r.PayerURL) < 51 Then
                    DetailLine = "PAYER'S WEB SITE: " & r.PayerURL
                    DetailLines.Add(DetailLine)
                    DetailLine = ""
                    DetailLines.Add(DetailLine)
                Else
                    DetailLine = ""
                    DetailLines.Add(DetailLine)
                    DetailLines.Add(DetailLine)
                End If

                'Payer's Business Contact Info
                If r.PayerBusName = Nothing And r.PayerBusEmail = Nothing And r.PayerBusTelephone = Nothing Then
                    ' cnt counts the lines not printed in this block. When all three contact items
                    ' are absent, it is set to 4 so the heading line is covered as well as the
                    ' three detail lines.
                    cnt = 4
                Else
                    cnt = 0
                    DetailLine = "PAYER BUSINESS CONTACT INFORMATION:"
                    DetailLines.Add(DetailLine)


                    'Payer's Business Name (PER02 & 03)
                    If r.PayerBusName <> Nothing Then
                        DetailLine = r.PayerBusName
                        DetailLines.Add(DetailLine)
                    Else
                        cnt = cnt + 1
                    End If

                    'Payer's Business Email Address (PER06)
                    If r.PayerBusEmail <> Nothing Then
                        DetailLine = r.PayerBusEmail
                        DetailLines.Add(DetailLine)
                    Else
                        cnt = cnt + 1
                    End If

                    'Payer's Business Telephone Number (PER04)
                    Select Case Len(r.PayerBusTelephone)
                        ' Only a 10-digit number is printed, with an extension when one is
                        ' present; 1234567890 becomes (123)456-7890. Any other length counts as
                        ' absent and adds one to cnt.
                        Case Is = 10
                            DetailLine = "(" & Microsoft.VisualBasic.Left(r.PayerBusTelephone, 3) & ")" & Mid(r.PayerBusTelephone, 4, 3) & "-" & Microsoft.VisualBasic.Right(r.PayerBusTelephone, 4)
                            If Len(r.PayerBusExt) > 0 Then
                                DetailLine = DetailLine & " ext. " & r.PayerBusExt
                            End If
                            DetailLines.Add(DetailLine)
                        Case Else
                            cnt = cnt + 1
                    End Select
                End If

                'Add Blank Lines if Lines Missing from Payer's Business Info
                DetailLine = ""
                ' The extra one gives a trailing separator, so the contact block always fills five
                ' lines. With name and phone present and email absent, the lines are heading,
                ' name, phone and then 1+1 = 2 blank lines. With everything absent, they are 4+1 =
                ' 5 blank lines.
                cnt = cnt + 1
                ' While on an Integer runs as long as it is nonzero. cnt is at least one here and
                ' drops by one each pass, so the loop ends at zero.
                While cnt
                    DetailLines.Add(DetailLine)
                    cnt = cnt - 1
                End While

                'Payer's Technical Contact Info
                If r.PayerTechName = Nothing And r.PayerTechEmail = Nothing And r.PayerTechTelephone = Nothing Then
                    ' Same fixed five-line layout as the business contact block, applied to the
                    ' technical contact fields.
                    cnt = 4
                Else
                    cnt = 0
                    DetailLine = "PAYER TECHNICAL CONTACT INFORMATION:"
                    DetailLines.Add(DetailLine)


                    'Payer's Technical Name (PER02 & 03)
                    If r.PayerTechName <> Nothing Then
                        DetailLine = r.PayerTechName
                        DetailLines.Add(DetailLine)
                    Else
                        cnt = cnt + 1
                    End If

                    'Payer's Technical Email Address (PER06)
                    If r.PayerTechEmail <> Nothing Then
                        DetailLine = r.PayerTechEmail
                        DetailLines.Add(DetailLine)
                    Else
                        cnt = cnt + 1
                    End If

                    'Payer's Technical Telephone Number (PER04)
                    Select Case Len(r.PayerTechTelephone)
                        Case Is = 10
                            DetailLine = "(" & Microsoft.VisualBasic.Left(r.PayerTechTelephone, 3) & ")" & Mid(r.PayerTechTelephone, 4, 3) & "-" & Microsoft.VisualBasic.Right(r.PayerTechTelephone, 4)
                            If Len(r.PayerTechExt) > 0 Then
                                DetailLine = DetailLine & " ext. " & r.PayerTechExt
                            End If
                            DetailLines.Add(DetailLine)
                        Case Else
                            cnt = cnt + 1
                    End Select
                End If

                'Add Blank Lines if Lines Missing from Payer's Technical Info
                DetailLine = ""
                cnt = cnt + 1
                While cnt
                    DetailLines.Add(DetailLine)
                    cnt = cnt - 1
                End While
            End If

            'Print the name, address, provider's number
            If r.NPI > "" Then
                ' The NPI is shown when present, otherwise the provider number, each cut to 17
                ' characters. Every right-hand label is padded to 17 (6+11, 11+6, and below 5+12
                ' and 7+10) after an 80-column left part (60 for the name plus 20 spaces), so NPI
                ' or provider number, date and page values all start at column 97.
                DetailLine = Microsoft.VisualBasic.Left(r.ProviderName.PadRight(60), 60) & Microsoft.VisualBasic.Space(20) & "NPI #:" & Microsoft.VisualBasic.Space(11) & Microsoft.VisualBasic.Left(r.NPI, 17)
                DetailLines.Add(DetailLine)
            Else
                DetailLine = Microsoft.VisualBasic.Left(r.ProviderName.PadRight(60), 60) & Microsoft.VisualBasic.Space(20) & "PROVIDER #:" & Microsoft.VisualBasic.Space(6) & Microsoft.VisualBasic.Left(r.ProviderNumber, 17)
                DetailLines.Add(DetailLine)
            End If

            DetailLine = Microsoft.VisualBasic.Left(r.ProviderAddr1.PadRight(60), 60) & Microsoft.VisualBasic.Space(20) & "DATE:" & Microsoft.VisualBasic.Space(12) & FormattedDate
            DetailLines.Add(DetailLine)

            ' As with the carrier block, when there is no second address PAGE # moves to the city
            ' line and a blank line follows, so the block has the same height either way. The page
            ' number is always 1.
            If r.ProviderAddr2 > "" Then
                DetailLine = Microsoft.VisualBasic.Left(r.ProviderAddr2.PadRight(60), 60) & Microsoft.VisualBasic.Space(20) & "PAGE #:" & "          " & "1"
                DetailLines.Add(DetailLine)
                DetailLine = Microsoft.VisualBasic.Left(ProviderCityLine, 60)
                DetailLines.Add(DetailLine)
            Else
                DetailLine = Microsoft.VisualBasic.Left(ProviderCityLine.PadRight(60), 60) & Microsoft.VisualBasic.Space(20) & "PAGE #:" & "          " & "1"
                DetailLines.Add(DetailLine)
                DetailLine = ""
                DetailLines.Add(DetailLine)
            End If

            DetailLine = ""
            DetailLines.Add(DetailLine)
            DetailLine = "CHECK/EFT #:" & Microsoft.VisualBasic.Space(5) & r.TraceNumber
            DetailLines.Add(DetailLine)
            ' Once this flag is set, later calls on this instance skip straight to the claim
            ' block.
            boolHeaderDone = True
        End If

        'Begin the Job
        Claim = r.Claim(ClaimIDX)
        With Claim
            ' Reset on each call. Together they decide whether the optional corrected-MID/remark
            ' line is written.
            corrected = False
            Other = False

            ' The leading vbCrLf puts a blank line before each claim's column titles within the
            ' same collection entry.
            DetailLine = vbCrLf & Header1
            DetailLines.Add(DetailLine)
            DetailLine = Header2
            DetailLines.Add(DetailLine)
            DetailLine = UnderScore
            DetailLines.Add(DetailLine)

            'NAME:
            DetailLine = Trim(.PatientLastName) & ", " & Trim(.PatientFirstName)
            ' Each patient field is cut or padded to a fixed width and followed by one space: name
            ' 22, MID 12, account 20 and ICN 14; ASG is 3 with no space. Appending "" to a claim
            ' value turns Nothing into an empty string, so the PadRight call has a string to work
            ' on.
            mvarFormattedName = Microsoft.VisualBasic.Left(DetailLine.PadRight(22), 22) & " "

            'MID:
            mvarPatientMID = Microsoft.VisualBasic.Left((Claim.PatientMID & "").PadRight(12), 12) & " "

            'ACNT:
            mvarPatientControlNumber = Microsoft.VisualBasic.Left((Claim.PatientControlNumber & "").PadRight(20), 20) & " "

            'ICN:
            mvarClaimControlNumber = Microsoft.VisualBasic.Left((Claim.ClaimControlNumber & "").PadRight(14), 14) & " "

            'ASG:
            mvarASG = Microsoft.VisualBasic.Left((Claim.ASG & "").PadRight(3), 3)

            'MOA:
            'First Remark Code and Description
            'Second Remark Code and Description
            mvarRemarkCode1 = ""
            mvarRemarkCode2 = ""
            ' The first two remark codes go on the patient line at six columns each. Codes three
            ' to five are printed on the following line.
            mvarRemarkCode1 = Microsoft.VisualBasic.Left(Claim.RemarkCode1.PadRight(6), 6)
            mvarRemarkCode2 = Microsoft.VisualBasic.Left(Claim.RemarkCode2.PadRight(6), 6)

            ' Each non-empty remark code is stored in gcolDetailCodes with itself as the key. A
            ' repeated key raises an error that On Error Resume Next skips, so the collection
            ' holds one entry per code.
            If Claim.RemarkCode1 <> "" Then
                gcolDetailCodes.Add(Claim.RemarkCode1, Claim.RemarkCode1)
            End If
            If Claim.RemarkCode2 <> "" Then
                gcolDetailCodes.Add(Claim.RemarkCode2, Claim.RemarkCode2)
            End If
            If Claim.RemarkCode3 <> "" Then
                gcolDetailCodes.Add(Claim.RemarkCode3, Claim.RemarkCode3)
            End If
            If Claim.RemarkCode4 <> "" Then
                gcolDetailCodes.Add(Claim.RemarkCode4, Claim.RemarkCode4)
            End If
            If Claim.RemarkCode5 <> "" Then
                gcolDetailCodes.Add(Claim.RemarkCode5, Claim.RemarkCode5)
            End If

            'NAME:, MID:, ACNT:, ICN:, ASG:, MOA:, mvarRemarkCode1, mvarRemarkCode2
            DetailLine = Hdr_NAME & mvarFormattedName & Hdr_MID & mvarPatientMID & _
                     Hdr_ACNT & mvarPatientControlNumber & _
                     Hdr_ICN & mvarClaimControlNumber & Hdr_ASG & mvarASG & _
                     Hdr_MOA & mvarRemarkCode1 & mvarRemarkCode2
            DetailLines.Add(DetailLine)

            'Add the Corrected MID Line
            DetailLine = ""

            ' "NAME:" plus the 23-column name field makes 28 columns, so "MID:" on this line sits
            ' directly under the patient line's MID label. Both branches give a 44-column prefix
            ' (28+4+12, or 44 spaces), so the remark codes that follow start at the same column
            ' either way.
            If Claim.CorrectedMID <> "" Then
                corrected = True
                mvarCorrectedMID = Microsoft.VisualBasic.Left(Claim.CorrectedMID.PadRight(12), 12)
                CorrectedMIDLine = Microsoft.VisualBasic.Space(28) & Hdr_MID & mvarCorrectedMID
            Else
                corrected = False
                CorrectedMIDLine = Microsoft.VisualBasic.Space(44)
            End If

            'Add the Adjustment Line
            If Claim.RemarkCode3 <> "" Then
                ' Remark codes three to five take six columns each, 18 in all. They are
                ' right-aligned in a 69-column field after the 44-column prefix, so they end at
                ' column 113.
                Other = True
                mvarRemarkCode3 = ""
                mvarRemarkCode4 = ""
                mvarRemarkCode5 = ""

                'RARC's
                mvarRemarkCode3 = Microsoft.VisualBasic.Left(Claim.RemarkCode3.PadRight(6), 6)
                mvarRemarkCode4 = Microsoft.VisualBasic.Left(Claim.RemarkCode4.PadRight(6), 6)
                mvarRemarkCode5 = Microsoft.VisualBasic.Left(Claim.RemarkCode5.PadRight(6), 6)
                RemarkLine = "" & mvarRemarkCode3 & mvarRemarkCode4 & mvarRemarkCode5
                RemarkLine = Microsoft.VisualBasic.Left(RemarkLine.PadLeft(69), 69)
            Else
                RemarkLine = ""
            End If

            'Either Case relocate the data, this ensures the data is ready
            If corrected = True Or Other = True Then
                ' Written only when there is something to show: a corrected MID, remark codes
                ' three to five, or both.
                DetailLine = CorrectedMIDLine & RemarkLine
                DetailLines.Add(DetailLine)
                DetailLine = ""
            End If

            ' Each service line produces a main row, an optional second row from BuildDetailLine2,
            ' and zero or more adjustment rows.
            For cnt1 = 1 To .ClaimLine.Count

                ProviderLn = .ClaimLine(cnt1)
                With ProviderLn

                    '***************************************************************************
                    '*  ACE-87   Defect 252                                                    *
                    '*20091207                                                                 *
                    '*Modified hierarchy of Performing Provider assignments to incorporate NPI *
                    '*  in lieu of the Provider Pin in the 835 which is not always available   *
                    '*  Provider PIN would normally populate PerformingProvider              *
                    '***************************************************************************
                    If .NPI <> "" Then
                        ' The first non-empty value wins, in this order: line NPI, line performing
                        ' provider, claim NPI, claim performing provider, remittance NPI, and
                        ' finally the remittance provider number.
                        mvarPerformingProvider = .NPI
                    Else
                        If .PerformingProvider <> "" Then
                            mvarPerformingProvider = .PerformingProvider
                        Else
                            If Claim.NPI <> "" Then
                                mvarPerformingProvider = Claim.NPI
                            Else
                                If Claim.PerformingProvider <> "" Then
                                    mvarPerformingProvider = Claim.PerformingProvider
                                Else
                                    If r.NPI <> "" Then mvarPerformingProvider = r.NPI Else mvarPerformingProvider = r.ProviderNumber
                                End If
                            End If
                        End If
                    End If

                    'ensure that it is not longer than 10 char's following the above assignment
                    mvarPerformingProvider = Microsoft.VisualBasic.Left(mvarPerformingProvider.PadRight(10), 10)
                    '***************************************************************************
                    '*  END   ACE-87   Defect 252                                             *
                    '***************************************************************************

                    groupcodes = New Collection
                    ' groupcodes holds the positions, not the codes, of the adjustments to print.
                    ' PR or CR adjustments with reason 1 or 2 are left out, and every other group
                    ' code is kept. For example, codes CO, PR, PR with reasons 45, 1, 3 give
                    ' positions 1 and 3. The first kept position goes on the second row, the
                    ' second and third on the rows after it, and each one after that on its own
                    ' row.
                    If .GroupCode.Count > 0 Then
                        For ii = 1 To .GroupCode.Count
                            If .GroupCode(ii) = "PR" Or .GroupCode(ii) = "CR" Then
                                If .GroupReason(ii) <> "1" And .GroupReason(ii) <> "2" Then
                                    groupcodes.Add(ii)
                                End If
                            Else
                                groupcodes.Add(ii)
                            End If
                        Next
                    End If
                    intIdx = 0
                    If .GroupCode.Count > 0 Then
                        ' Applies the same filter as above. Each kept group code is recorded with
                        ' a "c" suffix and its reason code without a suffix, so the two kinds of
                        ' key cannot collide. Repeats are passed over through Resume Next.
                        For intIdx = 1 To .GroupCode.Count
                            If .GroupCode(intIdx) = "PR" Or .GroupCode(intIdx) = "CR" Then
                                If .GroupReason(intIdx) <> "1" And .GroupReason(intIdx) <> "2" Then
                                    gcolDetailCodes.Add(.GroupCode(intIdx) & "c", .GroupCode(intIdx) & "c")
                                    gcolDetailCodes.Add(.GroupReason(intIdx), CStr(.GroupReason(intIdx)))
                                End If
                            Else
                                gcolDetailCodes.Add(.GroupCode(intIdx) & "c", .GroupCode(intIdx) & "c")
                                gcolDetailCodes.Add(.GroupReason(intIdx), CStr(.GroupReason(intIdx)))
                            End If
                        Next
                    End If

                    'dateservproc 1
                    If .FromDate <> "" Then
                        ' Dates are read as CCYYMMDD: the from date becomes MMDD and the to date
                        ' MMDDYY. The line's dates are used when the line has a from date,
                        ' otherwise the claim's. The Left/PadRight pair below fixes them at 4 and
                        ' 6 columns even when the source is short or empty.
                        mvarFromDate = Mid(.FromDate, 5, 2) & Microsoft.VisualBasic.Right(.FromDate, 2)
                        mvarToDate = Mid(.ToDate, 5, 2) & Microsoft.VisualBasic.Right(.ToDate, 2) & Mid(.ToDate, 3, 2)
                    Else
                        mvarFromDate = Mid(Claim.FromDate, 5, 2) & Microsoft.VisualBasic.Right(Claim.FromDate, 2)
                        mvarToDate = Mid(Claim.ToDate, 5, 2) & Microsoft.VisualBasic.Right(Claim.ToDate, 2) & Mid(Claim.ToDate, 3, 2)
                    End If
                    mvarFromDate = Microsoft.VisualBasic.Left(mvarFromDate.PadRight(4), 4)
                    mvarToDate = Microsoft.VisualBasic.Left(mvarToDate.PadRight(6), 6)

                    ' Place of service is cut or padded to two columns; appending "" turns Nothing
                    ' into an empty string first.
                    mvarPlaceOfService = Microsoft.VisualBasic.Left((.PlaceOfService & "").PadRight(2), 2)

                    ' FormatNumber gives three decimals with no digit grouping, and PadLeft(11)
                    ' right-aligns the result, so 2 becomes "2.000" after six spaces. The same
                    ' text goes to BuildDetailLine2, which compares it with the original count.
                    strService = FormatNumber(.NumberOfServices, 3, , , TriState.False)
                    strService = String.Format("{0:######0.000}", strService).PadLeft(11)

                    'dateservproc 2 = service date, proc code & mods
                    If .ProcedureQual = "N4" Then
                        ' N4 lines show the NDC in the 14-column procedure slot in place of the
                        ' code and modifiers.
                        mvarNDC = String.Format("{0:##############}", .NDC).PadRight(14)
                    Else
                        ' Up to five characters of the code are followed by four modifiers, each
                        ' right-aligned in two columns, so an empty modifier still takes two
                        ' spaces. A five-character code with no modifiers gives the code plus
                        ' eight spaces, which is then padded to 14.
                        mvarProcedureCode = Microsoft.VisualBasic.Trim(Microsoft.VisualBasic.Left(.ProcedureCode, 5))
                        mvarProcedureMod1 = String.Format("{0:##}", .ProcedureMod1).PadLeft(2)
                        mvarProcedureMod2 = String.Format("{0:##}", .ProcedureMod2).PadLeft(2)
                        mvarProcedureMod3 = String.Format("{0:##}", .ProcedureMod3).PadLeft(2)
                        mvarProcedureMod4 = String.Format("{0:##}", .ProcedureMod4).PadLeft(2)
                        mvarProcMod = mvarProcedureCode & mvarProcedureMod1 & mvarProcedureMod2 & mvarProcedureMod3 & mvarProcedureMod4
                        mvarProcMod = String.Format(mvarProcMod.PadRight(14))
                    End If

                    'dateservproc 4
                    mvarBilledAmount = String.Format("{0:#######0.00}", .BilledAmount).PadLeft(11)
                    TotalBilled = TotalBilled + Val(mvarBilledAmount)

                    'dateservproc 5
                    mvarAllowedAmount = String.Format("{0:#######0.00}", .AllowedAmount).PadLeft(11)
                    TotalAllowed = TotalAllowed + Val(mvarAllowedAmount)

                    'dateservproc 6
                    Adjamount = 0
                    ' A line may carry several deductible entries, and they are summed: 10.00 and
                    ' 5.50 print as 15.50. The deductible sum also feeds a running total, while
                    ' the coinsurance below is summed for the line only.
                    For ii = 1 To .DeductibleAmount.Count
                        Adjamount = Adjamount + Val(.DeductibleAmount(ii))
                    Next ii
                    mvarDeductibleAmount = String.Format("{0:#######0.00}", Adjamount).PadLeft(11)
                    TotalDeductible = TotalDeductible + Adjamount

                    'dateservproc 7
                    Adjamount = 0
                    For ii = 1 To .CoInsuranceAmount.Count
                        Adjamount = Adjamount + Val(.CoInsuranceAmount(ii))
                    Next ii
                    mvarCoInsuranceAmount = String.Format("{0:#######0.00}", Adjamount).PadLeft(11)

                    'dateservproc 8
                    mvarPaidAmount = Microsoft.VisualBasic.Left(String.Format("{0:#######0.00}", .PaidAmount).PadLeft(12), 12)
                    TotalPaid = TotalPaid + Val(mvarPaidAmount)

                    'Compile The First Claim Line
                    If .ProcedureQual = "N4" Then
                        'Changed 6/7/2011 to accomodate the wider NDC numbers.
                        DetailLine = mvarPerformingProvider & " " & mvarFromDate & " " & mvarToDate & " " & mvarPlaceOfService & " " & _
                                 mvarNDC & " " & strService & " " & mvarBilledAmount & " " & mvarAllowedAmount & " " & _
                                 mvarDeductibleAmount & " " & mvarCoInsuranceAmount & "  " & mvarPaidAmount
                    Else
                        ' Both variants use the same columns and differ only in the 14-column
                        ' procedure slot. The widths are provider 10, from 4, to 6, place of
                        ' service 2, procedure 14, units 11 and four amounts of 11, each separated
                        ' by a space, then two spaces and the 12-column paid amount.
                        DetailLine = mvarPerformingProvider & " " & mvarFromDate & " " & mvarToDate & " " & mvarPlaceOfService & " " & _
                                 mvarProcMod & " " & strService & " " & mvarBilledAmount & " " & mvarAllowedAmount & " " & _
                                 mvarDeductibleAmount & " " & mvarCoInsuranceAmount & "  " & mvarPaidAmount
                    End If
                    DetailLines.Add(DetailLine)
                    DetailLine = ""

                    'Second line
                    DetailLine = BuildDetailLine2(groupcodes, ProviderLn, strService)
                    If DetailLine > "" Then
                        DetailLines.Add(DetailLine)
                        DetailLine = ""
                    End If

                    ' Declared inside the loop with initializers, so every service line starts
                    ' with these empty and nothing carries over from the previous line.
                    Dim Adj2Code As String = ""
                    Dim Adj3Code As String = ""
                    Dim cntl As String = ""
                    Dim Adj2Scenario As String = ""
                    Dim Adj3Scenario As String = ""
                    Dim hcpi As String = ""
                    Dim Adj2Amount As String = ""
                    Dim Adj3Amount As String = ""
                    Dim Adj2Qty As String = ""
                    Dim Adj3Qty As String = ""

                    ' Formats the second and third kept adjustments: group and reason joined by a
                    ' hyphen in 8 columns, amount in 12, quantity to three decimals right-aligned
                    ' in 12, and the scenario zero-padded to two characters when present. The
                    ' first kept adjustment is printed by BuildDetailLine2, not here.
                    If groupcodes.Count > 1 Then

                        mvarGroupReasonCode = .GroupCode(groupcodes(2)) & "-" & .GroupReason(groupcodes(2))
                        mvarGroupReasonCode = Microsoft.VisualBasic.Left(mvarGroupReasonCode.PadRight(8), 8)
                        Adj2Code = mvarGroupReasonCode

                        mvarReasonCodeAmount = String.Format("{0:#######0.00}", .GroupReasonAmount(CInt(groupcodes(2)))).PadLeft(12)
                        Adj2Amount = mvarReasonCodeAmount
                        mvarReasonCodeQty = String.Format("{0:######0.000}", .GroupReasonQty(CInt(groupcodes(2))))
                        mvarReasonCodeQty = FormatNumber(mvarReasonCodeQty, 3, , , TriState.False)
                        Adj2Qty = mvarReasonCodeQty.PadLeft(12)

                        ' A non-empty scenario is also recorded in gcolDetailCodes with an "s"
                        ' suffix. The Contains check adds it only once.
                        mvarCOREBusScenario = Codes.GetBusinessScenario(.GroupReason(groupcodes(2)), "Scenario")
                        If mvarCOREBusScenario <> "" Then
                            'Insert first instance and sort for special cases
                            If gcolDetailCodes.Contains(mvarCOREBusScenario & "s") = False Then
                                gcolDetailCodes.Add(mvarCOREBusScenario & "s", mvarCOREBusScenario & "s")
                            End If
                            Adj2Scenario = mvarCOREBusScenario.PadLeft(2, "0")
                        End If

                        If groupcodes.Count > 2 Then
                            mvarGroupReasonCode = .GroupCode(groupcodes(3)) & "-" & .GroupReason(groupcodes(3))
                            mvarGroupReasonCode = Microsoft.VisualBasic.Left(mvarGroupReasonCode.PadRight(8), 8)
                            Adj3Code = mvarGroupReasonCode

                            mvarReasonCodeAmount = String.Format("{0:#######0.00}", .GroupReasonAmount(CInt(groupcodes(3)))).PadLeft(12)
                            Adj3Amount = mvarReasonCodeAmount
                            mvarReasonCodeQty = String.Format("{0:######0.000}", .GroupReasonQty(CInt(groupcodes(3))))
                            mvarReasonCodeQty = FormatNumber(mvarReasonCodeQty, 3, , , TriState.False)
                            Adj3Qty = mvarReasonCodeQty.PadLeft(12)

                            mvarCOREBusScenario = Codes.GetBusinessScenario(.GroupReason(groupcodes(3)), "Scenario")
                            If mvarCOREBusScenario <> "" Then
                                'Insert first instance and sort for special cases
                                If gcolDetailCodes.Contains(mvarCOREBusScenario & "s") = False Then
                                    gcolDetailCodes.Add(mvarCOREBusScenario & "s", mvarCOREBusScenario & "s")
                                End If
                                Adj3Scenario = mvarCOREBusScenario.PadLeft(2, "0")
                            End If
                        End If

                    End If

                    ' The control-number and HCPI texts are padded to 72 columns, so an adjustment
                    ' appended to either starts at column 72, where the Space(72) rows and the
                    ' second row place theirs.
                    If .LControlNumber <> Nothing Then
                        cntl = "CNTL #: " & .LControlNumber
                        cntl = cntl.PadRight(72)
                    End If

                    ' HCPI values are listed only when the first one is present, with later ones
                    ' joined by two spaces. An empty later value is skipped without leaving a gap.
                    If .HCPI1 <> Nothing Then
                        hcpi = "HCPI: " & .HCPI1
                        If .HCPI2 <> Nothing Then
                            hcpi = hcpi & "  " & .HCPI2
                        End If
                        If .HCPI3 <> Nothing Then
                            hcpi = hcpi & "  " & .HCPI3
                        End If
                        If .HCPI4 <> Nothing Then
                            hcpi = hcpi & "  " & .HCPI4
                        End If
                        If .HCPI5 <> Nothing Then
                            hcpi = hcpi & "  " & .HCPI5
                        End If
                        hcpi = hcpi.PadRight(72)
                    End If

                    ' In VB, comparing a String to Nothing with = or <> treats Nothing as "", so
                    ' unset and empty both count as absent. Adj3Code is set only when Adj2Code is,
                    ' so no branch has to handle Adj3Code without Adj2Code.
                    If cntl = Nothing And hcpi = Nothing And Adj2Code = Nothing Then
                        DetailLine = ""
                    Else
                        ' With no control number and no adjustments, only the HCPI row is written,
                        ' if there is one.
                        If cntl = Nothing And Adj2Code = Nothing Then
                            If hcpi <> Nothing Then
                                DetailLine = hcpi
                                DetailLines.Add(DetailLine)
                            End If
                        End If

                        ' With a control number and no adjustments, the control row is written,
                        ' followed by the HCPI row when present.
                        If cntl <> Nothing And Adj2Code = Nothing Then
                            DetailLine = cntl
                            DetailLines.Add(DetailLine)

                            If hcpi <> Nothing Then
                                DetailLine = hcpi
                                DetailLines.Add(DetailLine)
                            End If
                        End If

                        ' With both a control number and adjustments, the second adjustment goes
                        ' on the control row. The third shares the HCPI row when both exist,
                        ' otherwise each takes its own row. For example, control number, HCPI and
                        ' three kept adjustments give CNTL plus the second adjustment, then HCPI
                        ' plus the third.
                        If cntl <> Nothing And Adj2Code <> Nothing Then
                            DetailLine = cntl & Adj2Code & " " & Adj2Amount & " " & Adj2Qty & "  " & Adj2Scenario
                            DetailLines.Add(DetailLine)

                            'Try to place the HCPI first.
                            If hcpi = Nothing And Adj3Code = Nothing Then
                                DetailLine = ""
                            ElseIf hcpi <> Nothing And Adj3Code = Nothing Then
                                DetailLine = hcpi
                                DetailLines.Add(DetailLine)
                            ElseIf hcpi = Nothing And Adj3Code <> Nothing Then
                                DetailLine = Microsoft.VisualBasic.Space(72) & Adj3Code & " " & Adj3Amount & " " & Adj3Qty & "  " & Adj3Scenario
                                DetailLines.Add(DetailLine)
                            ElseIf hcpi <> Nothing And Adj3Code <> Nothing Then
                                DetailLine = hcpi & Adj3Code & " " & Adj3Amount & " " & Adj3Qty & "  " & Adj3Scenario
                                DetailLines.Add(DetailLine)
                            End If

                        End If

                        ' With adjustments and no control number, the HCPI row, or 72 blank
                        ' columns, carries the second adjustment, and the third gets its own row
                        ' indented by 72.
                        If cntl = Nothing And Adj2Code <> Nothing Then
                            If hcpi = Nothing Then
                                DetailLine = Microsoft.VisualBasic.Space(72) & Adj2Code & " " & Adj2Amount & " " & Adj2Qty & "  " & Adj2Scenario
                                DetailLines.Add(DetailLine)
                            ElseIf hcpi <> Nothing Then
                                DetailLine = hcpi & Adj2Code & " " & Adj2Amount & " " & Adj2Qty & "  " & Adj2Scenario
                                DetailLines.Add(DetailLine)
                            End If

                            If Adj3Code <> Nothing Then
                                DetailLine = Microsoft.VisualBasic.Space(72) & Adj3Code & " " & Adj3Amount & " " & Adj3Qty & "  " & Adj3Scenario
                                DetailLines.Add(DetailLine)
                            End If
                        End If
                    End If

                    'Up to 4 across now.
                    If groupcodes.Count > 3 Then
                        For y = 4 To groupcodes.Count
                            mvarReasonCodeAmount = String.Format("{0:#######0.00}", .GroupReasonAmount(groupcodes(y))).PadLeft(12)
                            mvarGroupReasonCode = .GroupCode(groupcodes(y)) & "-" & .GroupReason(groupcodes(y))
                            mvarGroupReasonCode = Microsoft.VisualBasic.Left(mvarGroupReasonCode.PadRight(8), 8)
                            mvarReasonCodeQty = String.Format("{0:######0.000}", .GroupReasonQty(groupcodes(y)))
                            mvarReasonCodeQty = FormatNumber(mvarReasonCodeQty, 3, , , TriState.False)
                            mvarReasonCodeQty = mvarReasonCodeQty.PadLeft(12)

                            mvarCOREBusScenario = Codes.GetBusinessScenario(.GroupReason(groupcodes(y)), "Scenario")
                            If mvarCOREBusScenario <> "" Then
                                'Insert first instance and sort for special cases
                                If gcolDetailCodes.Contains(mvarCOREBusScenario & "s") = False Then
                                    gcolDetailCodes.Add(mvarCOREBusScenario & "s", mvarCOREBusScenario & "s")
                                End If
                                mvarCOREBusScenario = mvarCOREBusScenario.PadLeft(2, "0")
                            End If
                            DetailLines.Add(Microsoft.VisualBasic.Space(72) & mvarGroupReasonCode & " " & mvarReasonCodeAmount & " " & mvarReasonCodeQty & "  " & mvarCOREBusScenario)
                        Next
                    End If
                End With
            Next
            '*****************************************************************************
            '*  ACE-49  Defect 212                                                       *
            '*20091106 -added placement of Claim Level Corrected COB Details to output *
            '*****************************************************************************
            mvarPatientResponsibility = String.Format("{0:#######0.00}", .PatientResponsibility).PadLeft(11)
            mvarTotalGroupCDAmount = String.Format("{0:#######0.00}", .TotalGroupCDAmount).PadLeft(11)
            mvarTotalBilledAmount = String.Format("{0:#######0.00}", TotalBilled).PadLeft(11)
            mvarTotalAllowedAmount = String.Format("{0:#######0.00}", TotalAllowed).PadLeft(11)
            mvarTotalDeductAmount = String.Format("{0:#######0.00}", .TotalDeductAmount).PadLeft(11)
            mvarTotalCoInsuranceAmount = String.Format("{0:#######0.00}", .TotalCoInsuranceAmount).PadLeft(11)
            mvarTotalProviderPaidAmount = String.Format("{0:#######0.00}", .TotalProviderPaidAmount).PadLeft(12)

            DetailLine = Hdr_PT_RESP & mvarPatientResponsibility & Microsoft.VisualBasic.Space(3) & Hdr_CARC_TOTAL & _
                     mvarTotalGroupCDAmount & Microsoft.VisualBasic.Space(2) & Hdr_CLAIM_TOTALS & mvarTotalBilledAmount & " " & _
                     mvarTotalAllowedAmount & " " & mvarTotalDeductAmount & " " & mvarTotalCoInsuranceAmount & "  " & mvarTotalProviderPaidAmount

            DetailLines.Add(DetailLine)
            DetailLine = ""
            ' Second footer row: interest, late filing charge and net from the claim, each 11 wide
            ' after its label. The 11 spaces after the prior-paid label leave that value blank.
            mvarTotalAdjInterestAmount = String.Format("{0:#######0.00}", Claim.TotalAdjInterestAmount).PadLeft(11)

            mvarTotalAdjLateFilingAmt = String.Format("{0:#######0.00}", Claim.TotalAdjLateFilingAmount).PadLeft(11)

            mvarTotalProviderPaidAmount = String.Format("{0:#######0.00}", .TotalProviderPaidAmount).PadLeft(11)

            mvarNetAmount = String.Format("{0:#######0.00}", .TotalNetAmount).PadLeft(11)

            DetailLine = Hdr_ADJ_TO_TOTALS_PREV_PD & Microsoft.VisualBasic.Space(11) & Hdr_INTEREST & mvarTotalAdjInterestAmount & _
                     Hdr_LATE_FILING_CHARGE & mvarTotalAdjLateFilingAmt & _
                     Hdr_NET & mvarNetAmount

            DetailLines.Add(DetailLine)
            DetailLine = ""

            ' Prints the claim-level adjustments, one row each starting at column 72. grpIdx
            ' starts at zero on every call and steps through GroupNReason, GroupCode, GroupReason
            ' and GroupReasonAmount by position, so those collections must line up. The 15 spaces
            ' take the place of the space, 12-column quantity and two spaces used in line rows,
            ' which keeps the scenario in the same column.
            For Each grpnon In Claim.GroupNReason
                grpIdx = grpIdx + 1
                GrpCD = .GroupNReason(grpIdx)
                GrpCD = GrpCD.PadRight(8)

                ' These adds check Contains first, so duplicates are avoided here without relying
                ' on the skipped error.
                If gcolDetailCodes.Contains(.GroupCode(grpIdx) & "c") = False Then
                    gcolDetailCodes.Add(.GroupCode(grpIdx) & "c", .GroupCode(grpIdx) & "c")
                End If

                If gcolDetailCodes.Contains(CStr(.GroupReason(grpIdx))) = False Then
                    gcolDetailCodes.Add(.GroupReason(grpIdx), CStr(.GroupReason(grpIdx)))
                End If

                grpAmount = String.Format("{0:#######0.00}", .GroupReasonAmount(grpIdx))
                grpAmount = grpAmount.PadLeft(12)

                grpScenario = Codes.GetBusinessScenario(.GroupReason(grpIdx), "Scenario")
                If grpScenario <> "" Then
                    'Insert first instance and sort for special cases
                    If gcolDetailCodes.Contains(grpScenario & "s") = False Then
                        gcolDetailCodes.Add(grpScenario & "s", grpScenario & "s")
                    End If
                    grpScenario = grpScenario.PadLeft(2, "0")
                End If

                DetailLine = Microsoft.VisualBasic.Space(72) & GrpCD & " " & grpAmount & Microsoft.VisualBasic.Space(15) & grpScenario
                DetailLines.Add(DetailLine)
            Next
            ' The label is 34 characters wide, and follow-on lines here and below are indented by
            ' 34 so their values line up under it. The crossover ID line is added only when the
            ' loaded version string matches.
            If .ForwardedTo <> Nothing Then
                DetailLine = "CLAIM INFORMATION FORWARDED TO:   " & .ForwardedTo
                DetailLines.Add(DetailLine)
                If gstrLoadedVersion = "005010X221A1" Then
                    DetailLine = Microsoft.VisualBasic.Space(34) & .COBCrossoverID
                    DetailLines.Add(DetailLine)
                End If
                DetailLine = ""
            End If

            'Handle the NM1 Segment with "PRP" Qualifier
            'New for 5010
            'Corrected Priority Payer Name (NM103-All, NM108-09)
            'Corrected Priority Payer ID (NM109)
            If gstrLoadedVersion = "005010X221A1" Then
                ' Printed only for that version and only when a corrected priority payer name
                ' exists: the name with the label, then the ID on the next line.
                If .CorrectedPriorityPayerName <> Nothing Then
                    DetailLine = "CORRECTED PRIORITY PAYER INFO :   " & .CorrectedPriorityPayerName
                    DetailLines.Add(DetailLine)
                    DetailLine = Microsoft.VisualBasic.Space(34) & .CorrectedPriorityPayerID
                    DetailLines.Add(DetailLine)
                    DetailLine = ""
                End If
            End If

            'Other Claim Related Identification Loop (NM1-Qualifier 74 to 82)
            codecnt = 0
            ' For Each only drives the count. codecnt indexes OtherClaimIdQual and
            ' OtherClaimIdInfo together, so each qualifier is paired with the info at the same
            ' position. The first pair carries the label and the rest are indented by 34, each
            ' shown as "(qualifier) info".
            For Each otherclaimelement In .OtherClaimIdQual
                codecnt = codecnt + 1
                IdQual = .OtherClaimIdQual(codecnt)
                IdInfo = .OtherClaimIdInfo(codecnt)

                If codecnt = 1 Then
                    DetailLine = "OTHER CLAIM REL IDENTIFICATION:   " & "(" & IdQual & ") " & IdInfo
                Else
                    DetailLine = Microsoft.VisualBasic.Space(34) & "(" & IdQual & ") " & IdInfo
                End If
                DetailLines.Add(DetailLine)
            Next

        End With
        ' The heading, when written, and all of the claim's lines come back in one collection, in
        ' the order they were added.
        ShowDetail = DetailLines

    End Function

    ''' <summary>
    ''' Builds one service line's second row from its remark codes, its original service count, its
    ''' down-coded procedure and the first kept adjustment in groupcodes. The columns are remarks
    ''' 33, then 8 spaces, count 11, 4 spaces, procedure 11 and 5 spaces, so the adjustment starts
    ''' at column 72 like the other adjustment rows. Returns an empty string when all four parts are
    ''' empty. It also sets the reason amount, quantity and scenario fields.
    ''' </summary>
    Private Function BuildDetailLine2(ByVal groupcodes As Microsoft.VisualBasic.Collection, ByVal l As Ln, ByVal SvcCnt As String) As String

        'This Function loads the REM codes and the 2nd instance of Group Code,
        'CARC Code, and Adjustment and Service Units

        Dim tmpStr As String
        Dim rmks As String
        Dim ServiceCount As String
        Dim proccode As String
        Dim firstgroup As String
        Dim ctr As Integer
        Dim code As String

        rmks = String.Empty
        With l
            ctr = 0
            tmpStr = ""
            ' Only the first five remark codes are used; at the sixth the loop jumps out. Each
            ' code is added to gcolDetailCodes, where the Catch passes over a duplicate key, and
            ' is appended to the text with a trailing space.
            If .RemarkCode.Count > 0 Then
                For Each code In .RemarkCode
                    ctr = ctr + 1
                    'Add the REM codes for later use in the summary.
                    If ctr > 5 Then
                        GoTo skipback
                    End If

                    Try
                        gcolDetailCodes.Add(CStr(code), code)

                    Catch ex As Exception

                    End Try

                    rmks = rmks & code & " "
                Next
skipback:
                tmpStr = rmks
            End If

            ' The comparison is on formatted text: SvcCnt is trimmed and the original count is
            ' formatted the same way. So with SvcCnt showing 2.000, an original of 2 prints
            ' nothing and an original of 3 prints 3.000.
            ServiceCount = ""
            ' The original count is shown only when it is non-empty and differs from SvcCnt,
            ' right-aligned in 11 like the main count.
            If .OrigNumberOfServices > "" AndAlso FormatNumber(.OrigNumberOfServices, 3, , , TriState.False) <> Trim(SvcCnt) Then
                'Load original number of services after the line item.
                ServiceCount = FormatNumber(.OrigNumberOfServices, 3, , , TriState.False)
                ServiceCount = String.Format("{0:######0.000}", ServiceCount).PadLeft(11)
            End If

            'get the down code procedure
            proccode = ""
            ' The down-coded procedure is cut to 11 columns; when absent, that column is blank.
            If .DownCdProcedure = Nothing Then
                proccode = ""
            Else
                proccode = Microsoft.VisualBasic.Left(.DownCdProcedure, 11)
            End If

            ' Cleared first so that a line with no kept adjustment does not show the previous
            ' line's amount, quantity or scenario.
            firstgroup = ""
            mvarReasonCodeAmount = ""
            mvarReasonCodeQty = ""
            mvarCOREBusScenario = ""
            If groupcodes.Count > 0 Then
                firstgroup = .GroupCode(groupcodes(1)) & "-" & .GroupReason(groupcodes(1))
                ' The first kept adjustment uses the same format as the others: group and reason
                ' joined by a hyphen, and the amount right-aligned in 12.
                mvarReasonCodeAmount = String.Format("{0:#######0.00}", .GroupReasonAmount(CInt(groupcodes(1)))).PadLeft(12)

                ' A missing quantity becomes 12 spaces, so the scenario column keeps its place.
                If Not .GroupReasonQty(groupcodes(1)) = Nothing Then
                    mvarReasonCodeQty = String.Format("{0:######0.000}", .GroupReasonQty(groupcodes(1)))
                    mvarReasonCodeQty = FormatNumber(mvarReasonCodeQty, 3, , , TriState.False)
                Else
                    mvarReasonCodeQty = "            "
                End If

                ' A non-empty scenario is recorded once in gcolDetailCodes with an "s" suffix and
                ' printed with a leading zero when it is one character.
                mvarCOREBusScenario = String.Format("{0:00}", Codes.GetBusinessScenario(.GroupReason(groupcodes(1)), "Scenario"))
                If mvarCOREBusScenario <> "" Then
                    'Insert first instance and sort for special cases
                    If gcolDetailCodes.Contains(mvarCOREBusScenario & "s") = False Then
                        gcolDetailCodes.Add(mvarCOREBusScenario & "s", mvarCOREBusScenario & "s")
                    End If
                    mvarCOREBusScenario = mvarCOREBusScenario.PadLeft(2, "0")
                End If
            Else
                firstgroup = ""
                mvarReasonCodeAmount = ""
                mvarReasonCodeQty = ""
                mvarCOREBusScenario = ""
            End If

            ' When remarks, original count, down code and first adjustment are all empty, the row
            ' would hold nothing, so the caller gets an empty string and adds no row.
            If ServiceCount = "" And proccode = "" And firstgroup = "" And rmks = "" Then
                Return ""
            End If

            ' Five remark codes of up to five characters, each with its trailing space, take at
            ' most 30 columns, which fits inside the 33 reserved before the service-count column.
            tmpStr = rmks.PadRight(33) & "        " & ServiceCount.PadLeft(11) & "    " & proccode.PadRight(11) & "     " & firstgroup.PadRight(8) & " " & mvarReasonCodeAmount.PadLeft(12) & " " & mvarReasonCodeQty.PadLeft(12) & "  " & mvarCOREBusScenario

        End With

        BuildDetailLine2 = tmpStr

    End Function

#End Region

End Class
