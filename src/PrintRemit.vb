' Builds a paged, fixed-width text remittance report from the fields of r and prints it in
' landscape through a PrintDocument. RemitPrintDetail writes every row into a Collection. It uses
' AddLineToReport and MonitorClaimBreak to count rows against MAX_LINES, and PageBreak to insert a
' "NEWPAGE" marker and repeat the page headers when a page fills. These three routines share
' BreakClaim, LinesToPrint, LinesPrinted, LinesToPrintBeforeBreak, Pagenum and CheckDateStr, so
' they work only in the order RemitPrintDetail calls them. PreparePrintDocument wires
' PrintRemitPage to the PrintPage event, and each page event rebuilds the row list and draws from
' a static position until it meets a marker or fills the page.
Imports System.Drawing.Printing

''' <summary>
''' Holds the column labels and the formatted values of the row being built; the mvar fields are
''' rewritten for each claim and service line, so after a run they hold the last values formatted.
''' </summary>
Class PrintRemit
    ''' <summary>
    ''' Label and header fields start as a single space and get their real text from
    ''' Class_Initialize_Renamed, which the constructor calls; the exact width of each label sets
    ''' the column positions of the rows beneath it.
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
    Private mvarHdr_Total As String = " "
    Private mvarHdr_Of As String = " "
    Private mvarHdr_Billed As String = " "
    Private mvarHdr_Allowed As String = " "
    Private mvarHdr_Deduct As String = " "
    Private mvarHdr_Coins As String = " "
    Private mvarHdr_RcTotal As String = " "
    Private mvarHdr_ProvPd As String = " "
    Private mvarHdr_Prov As String = " "
    Private mvarHdr_Check As String = " "
    Private mvarHdr_Claim As String = " "
    Private mvarHdr_Amt As String = " "
    Private mvarHdr_RcAmt As String = " "
    Private mvarHdr_AdjAmt As String = " "
    ''' <summary>
    ''' Working fields for one claim or one service line; RemitPrintDetail overwrites them while
    ''' formatting each row, and the matching properties read back whatever was formatted last.
    ''' </summary>
    Private mvarPatientLastName As String = " "
    Private mvarPatientFirstName As String = " "
    Private mvarClaimControlNumber As String = " "
    Private mvarASG As String = " "
    Private mvarRemarkCode1 As String = " "
    Private mvarRemarkCode2 As String = " "
    Private mvarRemarkCode3 As String = " "
    Private mvarRemarkCode4 As String = " "
    Private mvarRemarkCode5 As String = " "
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
    Private mvarProcMod As String = " "
    Private mvarBilledAmount As String = " "
    Private mvarAllowedAmount As String = " "
    Private mvarDeductibleAmount As String = " "
    Private mvarCoInsuranceAmount As String = " "
    Private mvarReasonCodeAmount As String = " "
    Private mvarReasonCodeQty As String = " "
    Private mvarCOREBusScenario As String = " "
    Private mvarPaidAmount As String = " "
    Private mvarPatientMID As String = " "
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
    Private mvarFormattedName As String = " "
    Private mvarTotalAdjLateFilingAmt As String = " "
    Private mvarRemitTotBilledAmt As String = " "
    Private mvarRemitTotAllowedAmt As String = " "
    Private mvarRemitTotDeductAmt As String = " "
    Private mvarRemitTotCoinsAmt As String = " "
    Private mvarRemitTotRcAmt As String = " "
    Private mvarRemitTotProvPdAmt As String = " "
    Private mvarRemitTotProvAdjAmt As String = " "
    Private mvarRemitTotCheckAmt As String = " "
    ''' <summary>
    ''' Kept as a string so the totals row can pad it with PadLeft; the ClaimCount property converts
    ''' it to and from Integer implicitly.
    ''' </summary>
    Private mvarClaimCount As String = " "
    Private mvarNetAmount As String = " "
    Private mvarOtherClaimIdQual As String = " "
    Private mvarOtherClaimIdInfo As String = " "
    Public Glossary As New Microsoft.VisualBasic.Collection
    Private LineCount As Integer
    Private CurrentRecord As Integer = 0
    Private n As Single
    Private counter As Single = 1
    ''' <summary>
    ''' Page number shown in the headers; RemitPrintDetail sets it to 1 and PageBreak increments it
    ''' before writing each new page header.
    ''' </summary>
    Private Pagenum As Single = 1
    ''' <summary>
    ''' Row budget per page. MonitorClaimBreak compares the current row count plus the predicted
    ''' rows against it, and AddLineToReport uses it to size the next chunk of a claim that is being
    ''' split across pages.
    ''' </summary>
    Private MAX_LINES As Integer = 84
    ''' <summary>
    ''' True only while a claim larger than a page is being split; AddLineToReport counts down rows
    ''' only in that mode, and PageBreak then adds the separator and "...Continued" rows at the top
    ''' of the new page.
    ''' </summary>
    Private BreakClaim As Boolean = False
    ''' <summary>
    ''' Filled from the check date while the first page header is written and reused by PageBreak
    ''' for every later page header; that assignment comes before the first MonitorClaimBreak call
    ''' that can start a new page.
    ''' </summary>
    Private CheckDateStr As String = ""
    ''' <summary>
    ''' Cleared when a claim starts and set once all of its rows have been written.
    ''' </summary>
    Private ThisClaimComplete As Boolean = False
    ''' <summary>
    ''' Split-claim bookkeeping: LinesToPrint is the predicted row count of the current claim,
    ''' LinesPrinted counts rows added since splitting began, and LinesToPrintBeforeBreak counts
    ''' down the rows left before the next forced page break.
    ''' </summary>
    Private LinesToPrint, LinesPrinted, LinesToPrintBeforeBreak As Integer

#Region "Properties"
    ''' <summary>
    ''' Every property in this region is a plain get/set over its mvar field, and RemitPrintDetail
    ''' mostly assigns the fields directly rather than going through them. ClaimCount is typed
    ''' Integer while its field is a String, so both directions rely on implicit conversion.
    ''' </summary>
    Public Property ClaimCount() As Integer
        Get
            ClaimCount = mvarClaimCount
        End Get
        Set(ByVal Value As Integer)
            mvarClaimCount = Value
        End Set
    End Property

    Public Property TotalAdjLateFilingAmt() As String
        Get
            TotalAdjLateFilingAmt = mvarTotalAdjLateFilingAmt
        End Get
        Set(ByVal Value As String)
            mvarTotalAdjLateFilingAmt = Value
        End Set
    End Property

    Public Property RemarkCode() As String
        Get
            RemarkCode = mvarRemarkCode
        End Get
        Set(ByVal Value As String)
            mvarRemarkCode = Value
        End Set
    End Property

    Public Property TotalProviderPaidAmount() As String
        Get
            TotalProviderPaidAmount = mvarTotalProviderPaidAmount
        End Get
        Set(ByVal Value As String)
            mvarTotalProviderPaidAmount = Value
        End Set
    End Property

    Public Property TotalGroupCDAmount() As String
        Get
            TotalGroupCDAmount = mvarTotalGroupCDAmount
        End Get
        Set(ByVal Value As String)
            mvarTotalGroupCDAmount = Value
        End Set
    End Property

    Public Property TotalCoInsuranceAmount() As String
        Get
            TotalCoInsuranceAmount = mvarTotalCoInsuranceAmount
        End Get
        Set(ByVal Value As String)
            mvarTotalCoInsuranceAmount = Value
        End Set
    End Property

    Public Property TotalDeductAmount() As String
        Get
            TotalDeductAmount = mvarTotalDeductAmount
        End Get
        Set(ByVal Value As String)
            mvarTotalDeductAmount = Value
        End Set
    End Property

    Public Property TotalAllowedAmount() As String
        Get
            TotalAllowedAmount = mvarTotalAllowedAmount
        End Get
        Set(ByVal Value As String)
            mvarTotalAllowedAmount = Value
        End Set
    End Property

    Public Property TotalBilledAmount() As String
        Get
            TotalBilledAmount = mvarTotalBilledAmount
        End Get
        Set(ByVal Value As String)
            mvarTotalBilledAmount = Value
        End Set
    End Property

    Public Property RemitTotBilledAmt() As String
        Get
            RemitTotBilledAmt = mvarRemitTotBilledAmt
        End Get
        Set(ByVal Value As String)
            mvarRemitTotBilledAmt = Value
        End Set
    End Property

    Public Property RemitTotCheckAmt() As String
        Get
            RemitTotCheckAmt = mvarRemitTotCheckAmt
        End Get
        Set(ByVal Value As String)
            mvarRemitTotCheckAmt = Value
        End Set
    End Property

    Public Property RemitTotAllowedAmt() As String
        Get
            RemitTotAllowedAmt = mvarRemitTotAllowedAmt
        End Get
        Set(ByVal Value As String)
            mvarRemitTotAllowedAmt = Value
        End Set
    End Property

    Public Property RemitTotDeductAmt() As String
        Get
            RemitTotDeductAmt = mvarRemitTotDeductAmt
        End Get
        Set(ByVal Value As String)
            mvarRemitTotDeductAmt = Value
        End Set
    End Property

    Public Property RemitTotCoinsAmt() As String
        Get
            RemitTotCoinsAmt = mvarRemitTotCoinsAmt
        End Get
        Set(ByVal Value As String)
            mvarRemitTotCoinsAmt = Value
        End Set
    End Property

    Public Property RemitTotRcAmt() As String
        Get
            RemitTotRcAmt = mvarRemitTotRcAmt
        End Get
        Set(ByVal Value As String)
            mvarRemitTotRcAmt = Value
        End Set
    End Property

    Public Property RemitTotProvPdAmt() As String
        Get
            RemitTotProvPdAmt = mvarRemitTotProvPdAmt
        End Get
        Set(ByVal Value As String)
            mvarRemitTotProvPdAmt = Value
        End Set
    End Property

    Public Property RemitTotProvAdjAmt() As String
        Get
            RemitTotProvAdjAmt = mvarRemitTotProvAdjAmt
        End Get
        Set(ByVal Value As String)
            mvarRemitTotProvAdjAmt = Value
        End Set
    End Property

    Public Property PatientResponsibility() As String
        Get
            PatientResponsibility = mvarPatientResponsibility
        End Get
        Set(ByVal Value As String)
            mvarPatientResponsibility = Value
        End Set
    End Property

    Public Property TotalAdjInterestAmount() As String
        Get
            TotalAdjInterestAmount = mvarTotalAdjInterestAmount
        End Get
        Set(ByVal Value As String)
            mvarTotalAdjInterestAmount = Value
        End Set
    End Property

    Public Property PatientControlNumber() As String
        Get
            PatientControlNumber = mvarPatientControlNumber
        End Get
        Set(ByVal Value As String)
            mvarPatientControlNumber = Value
        End Set
    End Property

    Public Property PatientMID() As String
        Get
            PatientMID = mvarPatientMID
        End Get
        Set(ByVal Value As String)
            mvarPatientMID = Value
        End Set
    End Property

    Public Property CorrectedMID() As String
        Get
            CorrectedMID = mvarCorrectedMID
        End Get
        Set(ByVal Value As String)
            mvarCorrectedMID = Value
        End Set
    End Property

    Public Property PaidAmount() As String
        Get
            PaidAmount = mvarPaidAmount
        End Get
        Set(ByVal Value As String)
            mvarPaidAmount = Value
        End Set
    End Property

    Public Property ReasonCodeAmount() As String
        Get
            ReasonCodeAmount = mvarReasonCodeAmount
        End Get
        Set(ByVal Value As String)
            mvarReasonCodeAmount = Value
        End Set
    End Property

    Public Property ReasonCodeQty() As String
        Get
            ReasonCodeQty = mvarReasonCodeQty
        End Get
        Set(ByVal Value As String)
            mvarReasonCodeQty = Value
        End Set
    End Property

    Public Property COREBusScenario() As String
        Get
            COREBusScenario = mvarCOREBusScenario
        End Get
        Set(ByVal Value As String)
            mvarCOREBusScenario = Value
        End Set
    End Property

    Public Property CoInsuranceAmount() As String
        Get
            CoInsuranceAmount = mvarCoInsuranceAmount
        End Get
        Set(ByVal Value As String)
            mvarCoInsuranceAmount = Value
        End Set
    End Property

    Public Property DeductibleAmount() As String
        Get
            DeductibleAmount = mvarDeductibleAmount
        End Get
        Set(ByVal Value As String)
            mvarDeductibleAmount = Value
        End Set
    End Property

    Public Property AllowedAmount() As String
        Get
            AllowedAmount = mvarAllowedAmount
        End Get
        Set(ByVal Value As String)
            mvarAllowedAmount = Value
        End Set
    End Property

    Public Property BilledAmount() As String
        Get
            BilledAmount = mvarBilledAmount
        End Get
        Set(ByVal Value As String)
            mvarBilledAmount = Value
        End Set
    End Property

    Public Property ProcedureMod4() As String
        Get
            ProcedureMod4 = mvarProcedureMod4
        End Get
        Set(ByVal Value As String)
            mvarProcedureMod4 = Value
        End Set
    End Property

    Public Property ProcedureMod3() As String
        Get
            ProcedureMod3 = mvarProcedureMod3
        End Get
        Set(ByVal Value As String)
            mvarProcedureMod3 = Value
        End Set
    End Property

    Public Property ProcedureMod2() As String
        Get
            ProcedureMod2 = mvarProcedureMod2
        End Get
        Set(ByVal Value As String)
            mvarProcedureMod2 = Value
        End Set
    End Property

    Public Property ProcedureMod1() As String
        Get
            ProcedureMod1 = mvarProcedureMod1
        End Get
        Set(ByVal Value As String)
            mvarProcedureMod1 = Value
        End Set
    End Property

    Public Property NDC() As String
        Get
            NDC = mvarNDC
        End Get
        Set(ByVal Value As String)
            mvarNDC = Value
        End Set
    End Property

    Public Property ProcedureCode() As String
        Get
            ProcedureCode = mvarProcedureCode
        End Get
        Set(ByVal Value As String)
            mvarProcedureCode = Value
        End Set
    End Property

    Public Property PlaceOfService() As String
        Get
            PlaceOfService = mvarPlaceOfService
        End Get
        Set(ByVal Value As String)
            mvarPlaceOfService = Value
        End Set
    End Property

    Public Property ToDate() As String
        Get
            ToDate = mvarToDate
        End Get
        Set(ByVal Value As String)
            mvarToDate = Value
        End Set
    End Property

    Public Property FromDate() As String
        Get
            FromDate = mvarFromDate
        End Get
        Set(ByVal Value As String)
            mvarFromDate = Value
        End Set
    End Property

    Public Property PerformingProvider() As String
        Get
            PerformingProvider = mvarPerformingProvider
        End Get
        Set(ByVal Value As String)
            mvarPerformingProvider = Value
        End Set
    End Property

    Public Property GroupReasonCode() As String
        Get
            GroupReasonCode = mvarGroupReasonCode
        End Get
        Set(ByVal Value As String)
            mvarGroupReasonCode = Value
        End Set
    End Property

    Public Property RemarkCode5() As String
        Get
            RemarkCode5 = mvarRemarkCode5
        End Get
        Set(ByVal Value As String)
            mvarRemarkCode5 = Value
        End Set
    End Property

    Public Property RemarkCode4() As String
        Get
            RemarkCode4 = mvarRemarkCode4
        End Get
        Set(ByVal Value As String)
            mvarRemarkCode4 = Value
        End Set
    End Property

    Public Property RemarkCode3() As String
        Get
            RemarkCode3 = mvarRemarkCode3
        End Get
        Set(ByVal Value As String)
            mvarRemarkCode3 = Value
        End Set
    End Property

    Public Property RemarkCode2() As String
        Get
            RemarkCode2 = mvarRemarkCode2
        End Get
        Set(ByVal Value As String)
            mvarRemarkCode2 = Value
        End Set
    End Property

    Public Property RemarkCode1() As String
        Get
            RemarkCode1 = mvarRemarkCode1
        End Get
        Set(ByVal Value As String)
            mvarRemarkCode1 = Value
        End Set
    End Property

    Public Property ASG() As String
        Get
            ASG = mvarASG
        End Get
        Set(ByVal Value As String)
            mvarASG = Value
        End Set
    End Property

    Public Property ClaimControlNumber() As String
        Get
            ClaimControlNumber = mvarClaimControlNumber
        End Get
        Set(ByVal Value As String)
            mvarClaimControlNumber = Value
        End Set
    End Property

    Public Property PatientFirstName() As String
        Get
            PatientFirstName = mvarPatientFirstName
        End Get
        Set(ByVal Value As String)
            mvarPatientFirstName = Value
        End Set
    End Property

    Public Property PatientLastName() As String
        Get
            PatientLastName = mvarPatientLastName
        End Get
        Set(ByVal Value As String)
            mvarPatientLastName = Value
        End Set
    End Property

    ' Header
    Public Property Hdr_REM() As String
        Get
            Hdr_REM = mvarHdr_REM
        End Get
        Set(ByVal Value As String)
            mvarHdr_REM = Value
        End Set
    End Property

    Public Property Hdr_NET() As String
        Get
            Hdr_NET = mvarHdr_NET
        End Get
        Set(ByVal Value As String)
            mvarHdr_NET = Value
        End Set
    End Property

    Public Property Hdr_LATE_FILING_CHARGE() As String
        Get
            Hdr_LATE_FILING_CHARGE = mvarHdr_LATE_FILING_CHARGE
        End Get
        Set(ByVal Value As String)
            mvarHdr_LATE_FILING_CHARGE = Value
        End Set
    End Property

    Public Property Hdr_ADJ_TO_TOTALS_PREV_PD() As String
        Get
            Hdr_ADJ_TO_TOTALS_PREV_PD = mvarHdr_ADJ_TO_TOTALS_PREV_PD
        End Get
        Set(ByVal Value As String)
            mvarHdr_ADJ_TO_TOTALS_PREV_PD = Value
        End Set
    End Property

    Public Property Hdr_INTEREST() As String
        Get
            Hdr_INTEREST = mvarHdr_INTEREST
        End Get
        Set(ByVal Value As String)
            mvarHdr_INTEREST = Value
        End Set
    End Property

    Public Property Hdr_CARC_TOTAL() As String
        Get
            Hdr_CARC_TOTAL = mvarHdr_CARC_TOTAL
        End Get
        Set(ByVal Value As String)
            mvarHdr_CARC_TOTAL = Value
        End Set
    End Property

    Public Property Hdr_CLAIM_TOTALS() As String
        Get
            Hdr_CLAIM_TOTALS = mvarHdr_CLAIM_TOTALS
        End Get
        Set(ByVal Value As String)
            mvarHdr_CLAIM_TOTALS = Value
        End Set
    End Property

    Public Property Hdr_PT_RESP() As String
        Get
            Hdr_PT_RESP = mvarHdr_PT_RESP
        End Get
        Set(ByVal Value As String)
            mvarHdr_PT_RESP = Value
        End Set
    End Property

    Public Property Hdr_MOA() As String
        Get
            Hdr_MOA = mvarHdr_MOA
        End Get
        Set(ByVal Value As String)
            mvarHdr_MOA = Value
        End Set
    End Property

    Public Property Hdr_ASG() As String
        Get
            Hdr_ASG = mvarHdr_ASG
        End Get
        Set(ByVal Value As String)
            mvarHdr_ASG = Value
        End Set
    End Property

    Public Property Hdr_ICN() As String
        Get
            Hdr_ICN = mvarHdr_ICN
        End Get
        Set(ByVal Value As String)
            mvarHdr_ICN = Value
        End Set
    End Property

    Public Property Hdr_ACNT() As String
        Get
            Hdr_ACNT = mvarHdr_ACNT
        End Get
        Set(ByVal Value As String)
            mvarHdr_ACNT = Value
        End Set
    End Property

    Public Property Hdr_MID() As String
        Get
            Hdr_MID = mvarHdr_MID
        End Get
        Set(ByVal Value As String)
            mvarHdr_MID = Value
        End Set
    End Property

    Public Property Hdr_NAME() As String
        Get
            Hdr_NAME = mvarHdr_NAME
        End Get
        Set(ByVal Value As String)
            mvarHdr_NAME = Value
        End Set
    End Property

    ''' <summary>
    ''' Separator row written above each claim, before the remittance totals, and at the top of a
    ''' page that continues a split claim.
    ''' </summary>
    Public Property UnderScore() As String
        Get
            UnderScore = mvarUnderScore
        End Get
        Set(ByVal Value As String)
            mvarUnderScore = Value
        End Set
    End Property

    ''' <summary>
    ''' Header1 and Header2 are written under the first page's check row and again by PageBreak on
    ''' each claim page; their column titles sit over the detail rows built in RemitPrintDetail and
    ''' BuildDetailLine2.
    ''' </summary>
    Public Property Header1() As String
        Get
            Header1 = mvarHeader1
        End Get
        Set(ByVal Value As String)
            mvarHeader1 = Value
        End Set
    End Property

    Public Property Header2() As String
        Get
            Header2 = mvarHeader2
        End Get
        Set(ByVal Value As String)
            mvarHeader2 = Value
        End Set
    End Property

    Public Property Hdr_Total() As String
        Get
            Hdr_Total = mvarHdr_Total
        End Get
        Set(ByVal Value As String)
            mvarHdr_Total = Value
        End Set
    End Property

    Public Property Hdr_Of() As String
        Get
            Hdr_Of = mvarHdr_Of
        End Get
        Set(ByVal Value As String)
            mvarHdr_Of = Value
        End Set
    End Property

    Public Property Hdr_Billed() As String
        Get
            Hdr_Billed = mvarHdr_Billed
        End Get
        Set(ByVal Value As String)
            mvarHdr_Billed = Value
        End Set
    End Property

    Public Property Hdr_Allowed() As String
        Get
            Hdr_Allowed = mvarHdr_Allowed
        End Get
        Set(ByVal Value As String)
            mvarHdr_Allowed = Value
        End Set
    End Property

    Public Property Hdr_Deduct() As String
        Get
            Hdr_Deduct = mvarHdr_Deduct
        End Get
        Set(ByVal Value As String)
            mvarHdr_Deduct = Value
        End Set
    End Property

    Public Property Hdr_Coins() As String
        Get
            Hdr_Coins = mvarHdr_Coins
        End Get
        Set(ByVal Value As String)
            mvarHdr_Coins = Value
        End Set
    End Property

    Public Property Hdr_RcTotal() As String
        Get
            Hdr_RcTotal = mvarHdr_RcTotal
        End Get
        Set(ByVal Value As String)
            mvarHdr_RcTotal = Value
        End Set
    End Property

    Public Property Hdr_ProvPd() As String
        Get
            Hdr_ProvPd = mvarHdr_ProvPd
        End Get
        Set(ByVal Value As String)
            mvarHdr_ProvPd = Value
        End Set
    End Property

    Public Property Hdr_Prov() As String
        Get
            Hdr_Prov = mvarHdr_Prov
        End Get
        Set(ByVal Value As String)
            mvarHdr_Prov = Value
        End Set
    End Property

    Public Property Hdr_Check() As String
        Get
            Hdr_Check = mvarHdr_Check
        End Get
        Set(ByVal Value As String)
            mvarHdr_Check = Value
        End Set
    End Property

    Public Property Hdr_Claim() As String
        Get
            Hdr_Claim = mvarHdr_Claim
        End Get
        Set(ByVal Value As String)
            mvarHdr_Claim = Value
        End Set
    End Property

    Public Property Hdr_Amt() As String
        Get
            Hdr_Amt = mvarHdr_Amt
        End Get
        Set(ByVal Value As String)
            mvarHdr_Amt = Value
        End Set
    End Property

    Public Property Hdr_RcAmt() As String
        Get
            Hdr_RcAmt = mvarHdr_RcAmt
        End Get
        Set(ByVal Value As String)
            mvarHdr_RcAmt = Value
        End Set
    End Property

    Public Property Hdr_AdjAmt() As String
        Get
            Hdr_AdjAmt = mvarHdr_AdjAmt
        End Get
        Set(ByVal Value As String)
            mvarHdr_AdjAmt = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Gives every label the text and padding the row builders depend on. For example, Hdr_Total
    ''' plus Hdr_Of is 15 characters, the same as Hdr_Claim and as the claim count padded to 15 in
    ''' the totals row. Changing a label's width shifts every column after it.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Header1 = "REND-PROV  SERV-DATE  POS PD-PROC/MODS        PD-NOS      BILLED     ALLOWED      DEDUCT       COINS       PROV-PD"
        Header2 = "RARC                                         SUB-NOS    SUB-PROC        GRP/CARC     CARC-AMT      ADJ-QTY  BS"
        UnderScore = "___________________________________________________________________________________________________________________"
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
        Hdr_Total = "TOTALS:"
        Hdr_Of = "    # OF"
        Hdr_Billed = "       BILLED"
        Hdr_Allowed = "     ALLOWED"
        Hdr_Deduct = "      DEDUCT"
        Hdr_Coins = "       COINS"
        Hdr_RcTotal = "        TOTAL"
        Hdr_ProvPd = "     PROV-PD"
        Hdr_Prov = "        PROV"
        Hdr_Check = "        CHECK"
        Hdr_Claim = "         CLAIMS"
        Hdr_Amt = "AMT"
        Hdr_RcAmt = "     CARC-AMT"
        Hdr_AdjAmt = "     ADJ-AMT"
    End Sub

    ''' <summary>
    ''' Runs the initializer so the labels hold their real text before RemitPrintDetail or PageBreak
    ''' reads them.
    ''' </summary>
    Public Sub New()
        ' Initialize
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Produces the whole report as a Collection of strings, one printed row each, with "NEWPAGE"
    ''' items marking page starts. It writes the first-page header, then for each claim predicts its
    ''' row count and lets MonitorClaimBreak start a new page or split the claim. It then writes the
    ''' claim, service-line, total and identifier rows, followed by the remittance totals, the PLB
    ''' adjustment table and the glossary. Sub_Ln_Counter is passed by reference to every helper and
    ''' holds the row count of the current page.
    ''' </summary>
    Public Function RemitPrintDetail() As Collection
        ' With On Error Resume Next, a statement that raises an error is skipped and execution
        ' continues with the next one. Malformed data therefore yields missing or partly built
        ' rows instead of an exception, and the collection is still returned.
        On Error Resume Next

        Dim carstr, prvstr As String
        Dim HasMoreRemarks, HasCorrectedMID As Boolean
        Dim t As String
        Dim TransactionRecord As Short
        Dim LineIndex, AdjIndex, AmountIndex, k As Short
        Dim Adj2Code, Adj3Code, Adj2Amount, Adj3Amount, Adj2Qty, Adj3Qty, HcpiText As String
        Dim Adj2Scenario, Adj3Scenario, CntlLine As String
        Dim LineCounter As Integer

        Dim rptln As New Collection
        Dim RsnLst As New Collection
        Dim Sub_Ln_Counter As Integer = 0
        Dim BlankRowCount As Integer
        Dim CorrectedMIDBlock, RemarksBlock As String
        Dim temp() As String
        Dim i As Integer
        Dim ClmScenario, ClmGrpRsn, ClmRsnAmt, GrpNRsn, OtherQual As String
        Dim IdInfo, IdQual As Object
        Dim OtherIdCount As Integer

        ' PrintRemitPage calls this function again for every page, so the page number has to
        ' restart at 1 each time for the rebuilt rows to match the rows already printed.
        Pagenum = 1

        ' City, state and ZIP are joined with a comma after the city and a space before the ZIP,
        ' for the carrier and provider address rows.
        carstr = r.CarrierCity & ", " & r.CarrierState & " " & r.CarrierZip
        prvstr = r.ProviderCity & ", " & r.ProviderState & " " & r.ProviderZip

        ' Each title row is a 60-character left part followed by the title word right-aligned in
        ' 62 columns, so the word ends at column 122.
        t = Left(r.CarrierName.PadRight(60), 60) & "MEDICARE".PadLeft(62)
        rptln.Add(t)
        Sub_Ln_Counter = Sub_Ln_Counter + 1

        ' Carrier address rows are cut to 55 characters and the title word is right-aligned in 67
        ' columns, so it also ends at column 122.
        t = Left(r.CarrierAddr1.PadRight(55), 55) & "REMITTANCE".PadLeft(67)
        rptln.Add(t)
        Sub_Ln_Counter = Sub_Ln_Counter + 1

        ' The third title word goes on the second carrier address row when one exists, and the
        ' city row then stands alone; otherwise it goes on the city row, so the three title words
        ' always sit on consecutive rows.
        If r.CarrierAddr2 > "" Then
            t = Left(r.CarrierAddr2.PadRight(55), 55) & "ADVICE".PadLeft(67)
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 1

            t = Left(carstr, 55)
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 1
        Else
            t = Left(carstr.PadRight(55), 55) & "ADVICE".PadLeft(67)
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 1
        End If
        'Blank
        If gstrLoadedVersion = "004010X091A1" Then
            t = ""
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 12
        ElseIf gstrLoadedVersion = "005010X221A1" Then
            t = ""
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 1

            ' The URL row is written only for lengths 1 to 50; otherwise two blank rows take its
            ' place, so this block is two rows in every case.
            If Len(r.PayerURL) > 0 And Len(r.PayerURL) < 51 Then
                t = "PAYER'S WEB SITE: " & r.PayerURL
                rptln.Add(t)
                t = ""
                rptln.Add(t)
                Sub_Ln_Counter = Sub_Ln_Counter + 2
            Else
                t = ""
                rptln.Add(t)
                rptln.Add(t)
                Sub_Ln_Counter = Sub_Ln_Counter + 2
            End If

            ' Payer business contact
            If r.PayerBusName = Nothing And r.PayerBusEmail = Nothing And r.PayerBusTelephone = Nothing Then
                BlankRowCount = 4
            Else
                BlankRowCount = 0

                t = "PAYER BUSINESS CONTACT INFORMATION:"
                rptln.Add(t)
                Sub_Ln_Counter = Sub_Ln_Counter + 1

                If r.PayerBusName <> Nothing Then
                    t = r.PayerBusName
                    rptln.Add(t)
                    Sub_Ln_Counter = Sub_Ln_Counter + 1
                Else
                    BlankRowCount = BlankRowCount + 1
                End If

                If r.PayerBusEmail <> Nothing Then
                    t = r.PayerBusEmail
                    rptln.Add(t)
                    Sub_Ln_Counter = Sub_Ln_Counter + 1
                Else
                    BlankRowCount = BlankRowCount + 1
                End If

                ' The telephone is shown only when it is exactly 10 characters, split 3-3-4 into
                ' "(AAA)BBB-CCCC" with an optional extension; any other length counts as missing
                ' and adds a blank row instead.
                If Len(r.PayerBusTelephone) = 10 Then
                    t = "(" & Left(r.PayerBusTelephone, 3) & ")" & Mid(r.PayerBusTelephone, 4, 3) & "-" & Right(r.PayerBusTelephone, 4)
                    If Len(r.PayerBusExt) > 0 Then t = t & " ext. " & r.PayerBusExt
                    rptln.Add(t)
                    Sub_Ln_Counter = Sub_Ln_Counter + 1
                Else
                    BlankRowCount = BlankRowCount + 1
                End If
            End If
            ' One more blank row separates the block from what follows; the loop then writes
            ' BlankRowCount blank rows and counts each one.
            t = ""
            BlankRowCount = BlankRowCount + 1
            While BlankRowCount <> 0
                rptln.Add(t)
                Sub_Ln_Counter = Sub_Ln_Counter + 1
                BlankRowCount = BlankRowCount - 1
            End While

            ' Payer technical contact
            If r.PayerTechName = Nothing And r.PayerTechEmail = Nothing And r.PayerTechTelephone = Nothing Then
                BlankRowCount = 4
            Else
                BlankRowCount = 0
                t = "PAYER TECHNICAL CONTACT INFORMATION:"
                rptln.Add(t)
                Sub_Ln_Counter = Sub_Ln_Counter + 1

                If r.PayerTechName <> Nothing Then
                    t = r.PayerTechName
                    rptln.Add(t)
                    Sub_Ln_Counter = Sub_Ln_Counter + 1
                Else
                    BlankRowCount = BlankRowCount + 1
                End If

                If r.PayerTechEmail <> Nothing Then
                    t = r.PayerTechEmail
                    rptln.Add(t)
                    Sub_Ln_Counter = Sub_Ln_Counter + 1
                Else
                    BlankRowCount = BlankRowCount + 1
                End If

                If Len(r.PayerTechTelephone) = 10 Then
                    t = "(" & Left(r.PayerTechTelephone, 3) & ")" & Mid(r.PayerTechTelephone, 4, 3) & "-" & Right(r.PayerTechTelephone, 4)
                    If Len(r.PayerTechExt) > 0 Then t = t & " ext. " & r.PayerTechExt
                    rptln.Add(t)
                    Sub_Ln_Counter = Sub_Ln_Counter + 1
                Else
                    BlankRowCount = BlankRowCount + 1
                End If
            End If

            t = ""
            BlankRowCount = BlankRowCount + 1
            While BlankRowCount <> 0
                rptln.Add(t)
                Sub_Ln_Counter = Sub_Ln_Counter + 1
                BlankRowCount = BlankRowCount - 1
            End While
        End If

        'provider
        If r.NPI > "" Then
            t = Left(r.ProviderName.PadRight(60), 60) & Space(20) & "NPI #:" & Space(11) & Left(r.NPI, 17)
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 1
        Else
            t = Left(r.ProviderName.PadRight(60), 60) & Space(20) & "PROVIDER #:" & Space(6) & Left(r.ProviderNumber, 17)
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 1
        End If
        ' The check date is read as an 8-character year-month-day string and rearranged to
        ' month/day/year; the result is kept in CheckDateStr for the continuation page headers.
        CheckDateStr = Mid(r.CheckDate, 5, 2) & "/" & Mid(r.CheckDate, 7, 2) & "/" & Left(r.CheckDate, 4)
        t = Left(r.ProviderAddr1.PadRight(60), 60) & Space(20) & "DATE:" & Space(12) & CheckDateStr
        rptln.Add(t)
        Sub_Ln_Counter = Sub_Ln_Counter + 1

        ' Like the title words, the page number lands on the second provider address row when
        ' there is one, else on the city row. "DATE:" with 12 spaces and "PAGE #:" with 10 are
        ' both 17 characters, so the date and page number align.
        If r.ProviderAddr2 > "" Then
            t = Left(r.ProviderAddr2.PadRight(60), 60) & Space(20) & "PAGE #:" & Space(10) & Pagenum.ToString
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 1

            t = Left(prvstr.PadRight(60), 60)
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 1
        Else
            t = Left(prvstr.PadRight(60), 60) & Space(20) & "PAGE #:" & Space(10) & Pagenum.ToString
            rptln.Add(t)
            Sub_Ln_Counter = Sub_Ln_Counter + 1
        End If
        t = ""
        rptln.Add(t)
        Sub_Ln_Counter = Sub_Ln_Counter + 1

        ' Check or EFT trace number row, the last row before the column headings.
        t = "CHECK/EFT #:" & Space(5) & r.TraceNumber
        rptln.Add(t)
        Sub_Ln_Counter = Sub_Ln_Counter + 1

        ' These heading items begin with vbNewLine, so their text is drawn one line below the
        ' row's position while the counter still counts each as a single row; the single-space
        ' item that follows separates the headings from the first claim.
        rptln.Add(vbNewLine & Header1)
        rptln.Add(vbNewLine & Header2)
        rptln.Add(" ")
        Sub_Ln_Counter = Sub_Ln_Counter + 3

        ' r.Claim is read as a 1-based Collection; each item is cast to Claim, and everything
        ' inside the With block reads from that claim.
        For TransactionRecord = 1 To r.Claim.Count
            Dim clm As Claim
            clm = DirectCast(r.Claim(TransactionRecord), Claim)
            With clm
                ' The row prediction starts at 3 and adds one for each optional row the claim will
                ' print: forwarding, crossover ID, corrected payer name and ID, a third remark
                ' code, and each other claim identifier.
                LineCounter = 3

                HasMoreRemarks = False
                HasCorrectedMID = False
                ThisClaimComplete = False
                If .ForwardedTo <> Nothing Then
                    LineCounter = LineCounter + 1
                End If

                If .COBCrossoverID <> Nothing Then
                    LineCounter = LineCounter + 1
                End If

                If .CorrectedPriorityPayerName <> Nothing Then
                    LineCounter = LineCounter + 1
                End If

                If .CorrectedPriorityPayerID <> Nothing Then
                    LineCounter = LineCounter + 1
                End If

                If .RemarkCode3 <> "" Then LineCounter = LineCounter + 1

                If .OtherClaimIdInfo.Count > 0 Then
                    LineCounter = LineCounter + .OtherClaimIdInfo.Count
                End If

                ' Extra rows per service line beyond the two counted below. A line with 3 or more
                ' GroupNReason entries adds that count minus 1. Otherwise a line with both HCPI1
                ' and LControlNumber adds 2, a line with only one of them adds 1, and a line with
                ' exactly 2 GroupNReason entries and neither adds 1.
                For c = 1 To clm.ClaimLine.Count
                    Dim line As Ln = DirectCast(clm.ClaimLine(c), Ln)
                    If line.GroupNReason.Count >= 3 Then
                        LineCounter = LineCounter + line.GroupNReason.Count - 1
                    ElseIf line.HCPI1 <> Nothing And line.LControlNumber <> Nothing Then
                        LineCounter = LineCounter + 2
                    ElseIf (line.HCPI1 = Nothing And line.LControlNumber <> Nothing) Or (line.HCPI1 <> Nothing And line.LControlNumber = Nothing) Then
                        LineCounter = LineCounter + 1
                    ElseIf line.GroupNReason.Count = 2 And line.HCPI1 = Nothing And line.LControlNumber = Nothing Then
                        LineCounter = LineCounter + 1
                    End If
                Next

                ' Two rows per service line plus the extras. Example: a claim with a forwarding
                ' name and two lines, one with 3 GroupNReason entries and one with none, gives
                ' LineCounter 3 + 1 + 2 = 6 and LinesToPrint 2 * 2 + 6 = 10.
                LinesToPrint = (clm.ClaimLine.Count * 2) + LineCounter
                LinesPrinted = 0

                ' Passing "***" adds no row. The call only decides whether the predicted rows fit
                ' on this page, need a fresh page, or must be split across pages as they are
                ' added.
                MonitorClaimBreak(Sub_Ln_Counter, rptln, LinesToPrint, "***")
                ' The separator goes through AddLineToReport so it already counts toward a split
                ' claim's page budget.
                AddLineToReport(Sub_Ln_Counter, UnderScore, rptln)

                ' Name row: "Last, First" cut or padded to 22, then MID 12, account 20 and ICN 14,
                ' each followed by one space, then the 3-character ASG and two remark codes.
                ' Appending "" turns a Nothing value into an empty string before padding.
                t = Trim(clm.PatientLastName) & ", " & Trim(clm.PatientFirstName)
                mvarFormattedName = Left(t.PadRight(22), 22) & " "
                mvarPatientMID = Left((.PatientMID & "").PadRight(12), 12) & " "
                mvarPatientControlNumber = Left((.PatientControlNumber & "").PadRight(20), 20) & " "
                mvarClaimControlNumber = Left((.ClaimControlNumber & "").PadRight(14), 14) & " "
                mvarASG = (.ASG & "").PadRight(3)
                mvarRemarkCode1 = ""
                mvarRemarkCode2 = ""

                ' Padded to 6 but not cut, so a longer code pushes the second code to the right.
                mvarRemarkCode1 = .RemarkCode1.PadRight(6)
                mvarRemarkCode2 = .RemarkCode2.PadRight(6)

                t = Hdr_NAME & mvarFormattedName & Hdr_MID & mvarPatientMID & Hdr_ACNT & mvarPatientControlNumber & Hdr_ICN & mvarClaimControlNumber & Hdr_ASG & mvarASG & Hdr_MOA & mvarRemarkCode1 & mvarRemarkCode2

                AddLineToReport(Sub_Ln_Counter, t, rptln)
                t = ""

                ' CorrectedMIDBlock is always 44 wide, either 28 spaces + "MID:" + 12 characters or
                ' 44 spaces. That keeps the remark codes at the same column on both branches.
                If .CorrectedMID <> "" Then
                    HasCorrectedMID = True
                    mvarCorrectedMID = Left(.CorrectedMID.PadRight(12), 12)
                    CorrectedMIDBlock = Space(28) & Hdr_MID & mvarCorrectedMID
                Else
                    HasCorrectedMID = False
                    CorrectedMIDBlock = Space(44)
                End If

                ' Remark codes 3 to 5 are cut or padded to 6 each, 18 characters in all, and
                ' right-aligned in a 69-character block. Placed after the 44-character
                ' CorrectedMIDBlock, the codes end at column 113.
                If .RemarkCode3 <> "" Then
                    HasMoreRemarks = True
                    mvarRemarkCode3 = ""
                    mvarRemarkCode4 = ""
                    mvarRemarkCode5 = ""
                    mvarRemarkCode3 = Left(.RemarkCode3.PadRight(6), 6)
                    mvarRemarkCode4 = Left(.RemarkCode4.PadRight(6), 6)
                    mvarRemarkCode5 = Left(.RemarkCode5.PadRight(6), 6)
                    RemarksBlock = mvarRemarkCode3 & mvarRemarkCode4 & mvarRemarkCode5
                    RemarksBlock = Left(RemarksBlock.PadLeft(69), 69)
                Else
                    RemarksBlock = ""
                End If

                ' This extra row is written only when the claim has a corrected MID or a third
                ' remark code.
                If HasCorrectedMID Or HasMoreRemarks Then
                    t = CorrectedMIDBlock & RemarksBlock
                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                    t = ""
                End If

                ' Each service line produces a detail row, an optional second row from
                ' BuildDetailLine2, then rows for its control number, HCPI codes and any further
                ' adjustments.
                For LineIndex = 1 To clm.ClaimLine.Count
                    Dim line As Ln
                    line = DirectCast(clm.ClaimLine(LineIndex), Ln)
                    With line
                        ' The rendering provider falls back from the line's NPI to its performing
                        ' provider, then to the claim's NPI and performing provider, then to r.NPI
                        ' and finally r.ProviderNumber; the first non-empty value is cut or padded
                        ' to 10 characters.
                        If .NPI <> "" Then
                            mvarPerformingProvider = .NPI
                        ElseIf .PerformingProvider <> "" Then
                            mvarPerformingProvider = .PerformingProvider
                        ElseIf clm.NPI <> "" Then
                            mvarPerformingProvider = clm.NPI
                        ElseIf clm.PerformingProvider <> "" Then
                            mvarPerformingProvider = clm.PerformingProvider
                        ElseIf r.NPI <> "" Then
                            mvarPerformingProvider = r.NPI
                        Else
                            mvarPerformingProvider = r.ProviderNumber
                        End If

                        mvarPerformingProvider = Left(mvarPerformingProvider.PadRight(10), 10)
                        ' RsnLst is rebuilt for each line and holds, in order, positions into the
                        ' line's GroupCode list for the adjustments to print. PR or CR entries
                        ' with reason "1" or "2" are left out. Example: groups PR, CO, PR with
                        ' reasons 1, 45, 3 give positions 2 and 3.
                        RsnLst = New Microsoft.VisualBasic.Collection()

                        If .GroupCode.Count > 0 Then
                            For AdjIndex = 1 To .GroupCode.Count
                                If .GroupCode(AdjIndex) = "PR" Or .GroupCode(AdjIndex) = "CR" Then
                                    If .GroupReason(AdjIndex) <> "1" And .GroupReason(AdjIndex) <> "2" Then
                                        RsnLst.Add(AdjIndex)
                                    End If
                                Else
                                    RsnLst.Add(AdjIndex)
                                End If
                            Next
                        End If

                        ' Dates come from the line when it has a FromDate, else from the claim.
                        ' From an 8-character year-month-day value, the start becomes month and
                        ' day (4 characters) and the end becomes month, day and two-digit year (6
                        ' characters).
                        If .FromDate <> "" Then
                            mvarFromDate = Mid(.FromDate, 5, 2) & Right(.FromDate, 2)
                            mvarToDate = Mid(.ToDate, 5, 2) & Right(.ToDate, 2) & Mid(.ToDate, 3, 2)
                        Else
                            mvarFromDate = Mid(clm.FromDate, 5, 2) & Right(clm.FromDate, 2)
                            mvarToDate = Mid(clm.ToDate, 5, 2) & Right(clm.ToDate, 2) & Mid(clm.ToDate, 3, 2)
                        End If

                        ' Padding after slicing keeps the date columns at 4 and 6 characters even
                        ' when a date is empty.
                        mvarFromDate = Left(mvarFromDate.PadRight(4), 4)
                        mvarToDate = Left(mvarToDate.PadRight(6), 6)

                        mvarPlaceOfService = Left((.PlaceOfService & "").PadRight(2), 2)
                        ' FormatNumber gives three decimals without digit grouping. The following
                        ' String.Format receives a String, which ignores the numeric pattern, so
                        ' the text is unchanged. Example: 1 becomes "1.000", then padded left to
                        ' 11.
                        Dim NumSvcStr As String
                        NumSvcStr = FormatNumber(.NumberOfServices, 3, , , TriState.False)
                        NumSvcStr = String.Format("{0:######0.000}", NumSvcStr)
                        NumSvcStr = NumSvcStr.PadLeft(11)
                        ' "N4" lines show the NDC in the 14-character procedure column. Other
                        ' lines show up to 5 characters of procedure code followed by four
                        ' 2-character modifier slots. Example: code A1234 with first modifier XY
                        ' gives "A1234XY" plus three blank slots, 13 characters, padded to 14.
                        If .ProcedureQual = "N4" Then
                            mvarNDC = String.Format("{0:##############}", .NDC)
                            mvarNDC = mvarNDC.PadRight(14)
                        Else
                            mvarProcedureCode = Trim(Left(.ProcedureCode, 5))
                            mvarProcedureMod1 = String.Format("{0:##}", .ProcedureMod1)
                            mvarProcedureMod1 = mvarProcedureMod1.PadRight(2)
                            mvarProcedureMod2 = String.Format("{0:##}", .ProcedureMod2)
                            mvarProcedureMod2 = mvarProcedureMod2.PadRight(2)
                            mvarProcedureMod3 = String.Format("{0:##}", .ProcedureMod3)
                            mvarProcedureMod3 = mvarProcedureMod3.PadRight(2)
                            mvarProcedureMod4 = String.Format("{0:##}", .ProcedureMod4)
                            mvarProcedureMod4 = mvarProcedureMod4.PadRight(2)
                            mvarProcMod = mvarProcedureCode & mvarProcedureMod1 & mvarProcedureMod2 & mvarProcedureMod3 & mvarProcedureMod4
                            mvarProcMod = String.Format(mvarProcMod.PadRight(14))
                        End If

                        ' Billed and allowed are right-aligned in 11 characters; for a numeric
                        ' value the pattern gives at least one integer digit and exactly two
                        ' decimals.
                        mvarBilledAmount = String.Format("{0:#######0.00}", .BilledAmount)
                        mvarBilledAmount = mvarBilledAmount.PadLeft(11)
                        Me.TotalBilledAmount = Me.TotalBilledAmount + Val(mvarBilledAmount)

                        mvarAllowedAmount = String.Format("{0:#######0.00}", .AllowedAmount)
                        mvarAllowedAmount = mvarAllowedAmount.PadLeft(11)
                        Me.TotalAllowedAmount = Me.TotalAllowedAmount + Val(mvarAllowedAmount)

                        ' A line can carry several deductible amounts; Val reads each string's
                        ' leading number and the sum is shown, so "10.00" and "5.50" print as
                        ' 15.50. Coinsurance below is summed the same way.
                        Dim DeductAmount As Decimal = 0.0
                        For AmountIndex = 1 To .DeductibleAmount.Count
                            DeductAmount = DeductAmount + Val(.DeductibleAmount(AmountIndex))
                        Next
                        mvarDeductibleAmount = String.Format("{0:#######0.00}", DeductAmount)
                        mvarDeductibleAmount = mvarDeductibleAmount.PadLeft(11)

                        Dim CoinsAmount As Decimal = 0.0
                        For AmountIndex = 1 To .CoInsuranceAmount.Count
                            CoinsAmount = CoinsAmount + Val(.CoInsuranceAmount(AmountIndex))
                        Next
                        mvarCoInsuranceAmount = String.Format("{0:#######0.00}", CoinsAmount)
                        mvarCoInsuranceAmount = mvarCoInsuranceAmount.PadLeft(11)

                        ' The paid amount is 12 wide and preceded by two spaces, which places it
                        ' under the PROV-PD heading.
                        mvarPaidAmount = String.Format("{0:#######0.00}", .PaidAmount)
                        mvarPaidAmount = mvarPaidAmount.PadLeft(12)

                        ' Detail row order: provider 10, from 4, to 6, place of service 2,
                        ' procedure or NDC 14, units 11, then billed, allowed, deductible and
                        ' coinsurance at 11 each and paid at 12, separated by single spaces.
                        ' Billed therefore starts at column 54.
                        If .ProcedureQual = "N4" Then
                            t = mvarPerformingProvider & " " & mvarFromDate & " " & mvarToDate & " " & mvarPlaceOfService & " " & mvarNDC & " " & NumSvcStr & " " & mvarBilledAmount & " " & mvarAllowedAmount & " " & mvarDeductibleAmount & " " & mvarCoInsuranceAmount & "  " & mvarPaidAmount
                        Else
                            t = mvarPerformingProvider & " " & mvarFromDate & " " & mvarToDate & " " & mvarPlaceOfService & " " & mvarProcMod & " " & NumSvcStr & " " & mvarBilledAmount & " " & mvarAllowedAmount & " " & mvarDeductibleAmount & " " & mvarCoInsuranceAmount & "  " & mvarPaidAmount
                        End If
                        AddLineToReport(Sub_Ln_Counter, t, rptln)
                        t = ""

                        ' The second row carries the line's remark codes, OrigNumberOfServices,
                        ' the submitted procedure and the first adjustment in RsnLst; an empty
                        ' result means nothing to show, and no row is added.
                        t = BuildDetailLine2(RsnLst, line, NumSvcStr)

                        If t > "" Then
                            AddLineToReport(Sub_Ln_Counter, t, rptln)
                            t = ""
                        End If

                        ' Second and third adjustment of the line
                        CntlLine = ""
                        HcpiText = ""
                        Adj2Code = ""
                        Adj3Code = ""
                        Adj2Amount = ""
                        Adj3Amount = ""
                        Adj2Qty = ""
                        Adj3Qty = ""
                        Adj2Scenario = ""
                        Adj3Scenario = ""
                        ' Adjustments at positions 2 and 3 of RsnLst are each formatted as an
                        ' 8-character group-reason code, a 12-character amount, a 12-character
                        ' quantity and a scenario. A non-empty scenario is added once to
                        ' gcolDetailCodes under its value plus "s" and zero-padded to two digits,
                        ' so "5" prints as "05".
                        If RsnLst.Count > 1 Then
                            mvarGroupReasonCode = .GroupCode(RsnLst(2)) & "-" & .GroupReason(RsnLst(2))
                            mvarGroupReasonCode = Left(mvarGroupReasonCode.PadRight(8), 8)
                            Adj2Code = mvarGroupReasonCode
                            mvarReasonCodeAmount = String.Format("{0:#######0.00}", .GroupReasonAmount(RsnLst(2))).PadLeft(12)
                            Adj2Amount = mvarReasonCodeAmount
                            mvarReasonCodeQty = String.Format("{0:######0.000}", .GroupReasonQty(RsnLst(2)))
                            mvarReasonCodeQty = FormatNumber(mvarReasonCodeQty, 3, , , TriState.False)
                            Adj2Qty = mvarReasonCodeQty.PadLeft(12)
                            mvarCOREBusScenario = Codes.GetBusinessScenario(.GroupReason(RsnLst(2)), "Scenario")
                            If mvarCOREBusScenario <> "" Then
                                If Not gcolDetailCodes.Contains(mvarCOREBusScenario & "s") Then
                                    gcolDetailCodes.Add(mvarCOREBusScenario & "s", mvarCOREBusScenario & "s")
                                End If
                                Adj2Scenario = mvarCOREBusScenario.PadLeft(2, "0"c)
                            End If

                            If RsnLst.Count > 2 Then
                                mvarGroupReasonCode = .GroupCode(RsnLst(3)) & "-" & .GroupReason(RsnLst(3))
                                mvarGroupReasonCode = Left(mvarGroupReasonCode.PadRight(8), 8)
                                Adj3Code = mvarGroupReasonCode
                                mvarReasonCodeAmount = String.Format("{0:#######0.00}", .GroupReasonAmount(RsnLst(3))).PadLeft(12)
                                Adj3Amount = mvarReasonCodeAmount
                                mvarReasonCodeQty = String.Format("{0:######0.000}", .GroupReasonQty(RsnLst(3)))
                                mvarReasonCodeQty = FormatNumber(mvarReasonCodeQty, 3, , , TriState.False)
                                Adj3Qty = mvarReasonCodeQty.PadLeft(12)
                                mvarCOREBusScenario = Codes.GetBusinessScenario(.GroupReason(RsnLst(3)), "Scenario")
                                If mvarCOREBusScenario <> "" Then
                                    If Not gcolDetailCodes.Contains(mvarCOREBusScenario & "s") Then
                                        gcolDetailCodes.Add(mvarCOREBusScenario & "s", mvarCOREBusScenario & "s")
                                    End If
                                    Adj3Scenario = mvarCOREBusScenario.PadLeft(2, "0"c)
                                End If
                            End If
                        End If

                        ' Control-number and HCPI text are padded to 72 so an adjustment appended
                        ' to them starts at column 73. That is the same column as rows that begin
                        ' with Space(72) and as the adjustment in BuildDetailLine2.
                        If .LControlNumber <> Nothing Then
                            CntlLine = "CNTL #: " & .LControlNumber
                            CntlLine = CntlLine.PadRight(72)
                            t = CntlLine
                        End If

                        If .HCPI1 <> Nothing Then
                            HcpiText = "HCPI: " & .HCPI1
                            If .HCPI2 <> Nothing Then
                                HcpiText = HcpiText & "  " & .HCPI2
                            End If
                            If .HCPI3 <> Nothing Then
                                HcpiText = HcpiText & "  " & .HCPI3
                            End If
                            If .HCPI4 <> Nothing Then
                                HcpiText = HcpiText & "  " & .HCPI4
                            End If
                            If .HCPI5 <> Nothing Then
                                HcpiText = HcpiText & "  " & .HCPI5
                            End If
                            HcpiText = HcpiText.PadRight(72)
                        End If

                        ' Rows are merged to save space. A control number shares its row with the
                        ' second adjustment, and the HCPI text then shares a row with the third.
                        ' Without a control number, the HCPI text (or 72 spaces) carries the
                        ' second adjustment and the third gets its own row. Without any
                        ' adjustment, the control number and HCPI text each take a row. Empty
                        ' strings equal Nothing here, so "" means absent.
                        If CntlLine = Nothing And HcpiText = Nothing And Adj2Code = Nothing Then
                            t = ""
                        Else
                            If CntlLine = Nothing And Adj2Code = Nothing Then
                                If HcpiText <> Nothing Then
                                    t = HcpiText
                                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                                End If
                            End If

                            If CntlLine <> Nothing And Adj2Code = Nothing Then
                                t = CntlLine
                                AddLineToReport(Sub_Ln_Counter, t, rptln)
                                If HcpiText <> Nothing Then
                                    t = HcpiText
                                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                                End If
                            End If

                            If CntlLine <> Nothing And Adj2Code <> Nothing Then
                                t = CntlLine & Adj2Code & " " & Adj2Amount & " " & Adj2Qty & "  " & Adj2Scenario
                                AddLineToReport(Sub_Ln_Counter, t, rptln)
                                If HcpiText = Nothing And Adj3Code = Nothing Then
                                    t = ""
                                ElseIf HcpiText <> Nothing And Adj3Code = Nothing Then
                                    t = HcpiText
                                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                                ElseIf HcpiText = Nothing And Adj3Code <> Nothing Then
                                    t = Space(72) & Adj3Code & " " & Adj3Amount & " " & Adj3Qty & "  " & Adj3Scenario
                                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                                ElseIf HcpiText <> Nothing And Adj3Code <> Nothing Then
                                    t = HcpiText & Adj3Code & " " & Adj3Amount & " " & Adj3Qty & "  " & Adj3Scenario
                                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                                End If
                            End If

                            If CntlLine = Nothing And Adj2Code <> Nothing Then
                                If HcpiText = Nothing Then
                                    t = Space(72) & Adj2Code & " " & Adj2Amount & " " & Adj2Qty & "  " & Adj2Scenario
                                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                                ElseIf HcpiText <> Nothing Then
                                    t = HcpiText & Adj2Code & " " & Adj2Amount & " " & Adj2Qty & "  " & Adj2Scenario
                                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                                End If
                                If Adj3Code <> Nothing Then
                                    t = Space(72) & Adj3Code & " " & Adj3Amount & " " & Adj3Qty & "  " & Adj3Scenario
                                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                                End If
                            End If
                        End If

                        ' Remaining adjustments of the line
                        If RsnLst.Count > 3 Then
                            For AdjIndex = 4 To RsnLst.Count
                                mvarReasonCodeAmount = String.Format("{0:#######0.00}", .GroupReasonAmount(RsnLst(AdjIndex))).PadLeft(12)
                                mvarGroupReasonCode = .GroupCode(RsnLst(AdjIndex)) & "-" & .GroupReason(RsnLst(AdjIndex))
                                mvarGroupReasonCode = Left(mvarGroupReasonCode.PadRight(8), 8)
                                mvarReasonCodeQty = String.Format("{0:######0.000}", .GroupReasonQty(RsnLst(AdjIndex)))
                                mvarReasonCodeQty = FormatNumber(mvarReasonCodeQty, 3, , , TriState.False)
                                mvarReasonCodeQty = mvarReasonCodeQty.PadLeft(12)
                                mvarCOREBusScenario = Codes.GetBusinessScenario(.GroupReason(RsnLst(AdjIndex)), "Scenario")
                                If mvarCOREBusScenario <> "" Then
                                    If Not gcolDetailCodes.Contains(mvarCOREBusScenario & "s") Then
                                        gcolDetailCodes.Add(mvarCOREBusScenario & "s", mvarCOREBusScenario & "s")
                                    End If
                                    mvarCOREBusScenario = mvarCOREBusScenario.PadLeft(2, "0"c)
                                End If
                                t = Space(72) & mvarGroupReasonCode & " " & mvarReasonCodeAmount & " " & mvarReasonCodeQty & "  " & mvarCOREBusScenario
                                AddLineToReport(Sub_Ln_Counter, t, rptln)
                            Next
                        End If

                    End With
                Next

                ' Claim totals
                mvarPatientResponsibility = String.Format("{0:#######0.00}", .PatientResponsibility).PadLeft(11)
                ' Claim totals row: "PT RESP " 8, amount 11, 3 spaces, "CARC " 5, amount 11, 2
                ' spaces and "CLAIM TOTALS " 13 add up to 53 characters. Billed therefore starts
                ' at column 54, exactly under the billed column of the detail rows, and the other
                ' totals follow with the same widths.
                mvarTotalGroupCDAmount = String.Format("{0:#######0.00}", .TotalGroupCDAmount).PadLeft(11)
                mvarTotalBilledAmount = String.Format("{0:#######0.00}", .TotalBilledAmount).PadLeft(11)
                mvarTotalAllowedAmount = String.Format("{0:#######0.00}", .TotalAllowedAmount).PadLeft(11)
                mvarTotalDeductAmount = String.Format("{0:#######0.00}", .TotalDeductAmount).PadLeft(11)
                mvarTotalCoInsuranceAmount = String.Format("{0:#######0.00}", .TotalCoInsuranceAmount).PadLeft(11)
                mvarTotalProviderPaidAmount = String.Format("{0:#######0.00}", .TotalProviderPaidAmount).PadLeft(12)
                t = Hdr_PT_RESP & mvarPatientResponsibility & Space(3) & Hdr_CARC_TOTAL & mvarTotalGroupCDAmount & Space(2) & Hdr_CLAIM_TOTALS & mvarTotalBilledAmount & " " & mvarTotalAllowedAmount & " " & mvarTotalDeductAmount & " " & mvarTotalCoInsuranceAmount & "  " & mvarTotalProviderPaidAmount
                AddLineToReport(Sub_Ln_Counter, t, rptln)
                t = ""

                ' Second totals row: the previous-paid label is followed by 11 blank columns, then
                ' interest, late filing charge and net amount, each 11 wide after its label.
                mvarTotalAdjInterestAmount = String.Format("{0:#######0.00}", clm.TotalAdjInterestAmount).PadLeft(11)
                mvarTotalAdjLateFilingAmt = String.Format("{0:#######0.00}", clm.TotalAdjLateFilingAmount).PadLeft(11)
                mvarTotalProviderPaidAmount = String.Format("{0:#######0.00}", .TotalProviderPaidAmount).PadLeft(11)
                mvarNetAmount = String.Format("{0:#######0.00}", .TotalNetAmount).PadLeft(11)
                t = Hdr_ADJ_TO_TOTALS_PREV_PD & Space(11) & Hdr_INTEREST & mvarTotalAdjInterestAmount & Hdr_LATE_FILING_CHARGE & mvarTotalAdjLateFilingAmt & Hdr_NET & mvarNetAmount
                AddLineToReport(Sub_Ln_Counter, t, rptln)
                t = ""

                ' Claim level adjustments
                Dim GrpCnt As Integer = 0
                ' Claim-level adjustments. The loop walks clm.GroupNReason and uses its running
                ' count to read GroupReasonAmount and GroupReason at the same position, so the
                ' three lists are read as parallel. Each row starts at column 73 with the code
                ' padded to 8, the amount in 12, and 15 blank columns where line rows show a
                ' quantity.
                For Each GrpNRsn In clm.GroupNReason
                    GrpCnt = GrpCnt + 1
                    ClmGrpRsn = CStr(.GroupNReason(GrpCnt)).PadRight(8)
                    ClmRsnAmt = String.Format("{0:#######0.00}", .GroupReasonAmount(GrpCnt)).PadLeft(12)
                    ClmScenario = Codes.GetBusinessScenario(.GroupReason(GrpCnt), "Scenario")
                    If ClmScenario <> "" Then
                        If Not gcolDetailCodes.Contains(ClmScenario & "s") Then
                            gcolDetailCodes.Add(ClmScenario & "s", ClmScenario & "s")
                        End If
                        ClmScenario = ClmScenario.PadLeft(2, "0"c)
                    End If
                    t = Space(72) & ClmGrpRsn & " " & ClmRsnAmt & Space(15) & ClmScenario
                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                Next

                ' Each label here is 34 characters wide, so continuation rows are indented 34
                ' spaces to start their values in the same column; the crossover ID row is written
                ' only for the 005010X221A1 layout.
                If .ForwardedTo <> Nothing Then
                    t = "CLAIM INFORMATION FORWARDED TO:   " & .ForwardedTo
                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                    If gstrLoadedVersion = "005010X221A1" Then
                        t = Space(34) & .COBCrossoverID
                        AddLineToReport(Sub_Ln_Counter, t, rptln)
                    End If
                    t = ""
                End If

                ' Corrected priority payer rows are written only for the 005010X221A1 layout and
                ' only when a name is present; the ID goes on the next row.
                If gstrLoadedVersion = "005010X221A1" Then
                    If .CorrectedPriorityPayerName <> Nothing Then
                        t = "CORRECTED PRIORITY PAYER INFO :   " & .CorrectedPriorityPayerName
                        AddLineToReport(Sub_Ln_Counter, t, rptln)
                        t = Space(34) & .CorrectedPriorityPayerID
                        AddLineToReport(Sub_Ln_Counter, t, rptln)
                        t = ""
                    End If
                End If

                ' Other claim related identifiers
                OtherIdCount = 0
                Dim OtherIdNum As Integer = 0
                For Each OtherQual In clm.OtherClaimIdQual
                    OtherIdNum = OtherIdNum + 1
                    IdQual = .OtherClaimIdQual(OtherIdNum)
                    IdInfo = .OtherClaimIdInfo(OtherIdNum)
                    If OtherIdNum = 1 Then
                        t = "OTHER CLAIM REL IDENTIFICATION:   (" & IdQual & ") " & IdInfo
                    Else
                        t = Space(34) & "(" & IdQual & ") " & IdInfo
                    End If
                    OtherIdCount = OtherIdCount + 1
                    AddLineToReport(Sub_Ln_Counter, t, rptln)
                Next

                ThisClaimComplete = True
            End With
        Next

        ' Remittance totals are taken from r's own totals, not summed from the claim rows above;
        ' the CARC column is 12 wide and the others 11.
        mvarRemitTotBilledAmt = String.Format("{0:#######0.00}", r.TotalBilledAmount)
        mvarRemitTotBilledAmt = mvarRemitTotBilledAmt.PadLeft(11)
        mvarRemitTotAllowedAmt = String.Format("{0:#######0.00}", r.TotalAllowedAmount)
        mvarRemitTotAllowedAmt = mvarRemitTotAllowedAmt.PadLeft(11)
        mvarRemitTotDeductAmt = String.Format("{0:#######0.00}", r.TotalDeductAmount)
        mvarRemitTotDeductAmt = mvarRemitTotDeductAmt.PadLeft(11)
        mvarRemitTotCoinsAmt = String.Format("{0:#######0.00}", r.TotalCoInsuranceAmount)
        mvarRemitTotCoinsAmt = mvarRemitTotCoinsAmt.PadLeft(11)
        mvarRemitTotRcAmt = String.Format("{0:#######0.00}", r.TotalReasonCodeAmount)
        mvarRemitTotRcAmt = mvarRemitTotRcAmt.PadLeft(12)
        mvarRemitTotProvPdAmt = String.Format("{0:#######0.00}", r.TotalProviderPaidAmount)
        mvarRemitTotProvPdAmt = mvarRemitTotProvPdAmt.PadLeft(11)
        mvarRemitTotProvAdjAmt = String.Format("{0:#######0.00}", r.TotalProviderAdjAmount)
        mvarRemitTotProvAdjAmt = mvarRemitTotProvAdjAmt.PadLeft(11)
        mvarRemitTotCheckAmt = String.Format("{0:#######0.00}", r.CheckAmount)
        mvarRemitTotCheckAmt = mvarRemitTotCheckAmt.PadLeft(11)
        ' The Integer count is stored in the string field so it can be padded to 15 in the totals
        ' row.
        mvarClaimCount = r.Claim.Count

        ' Adds the separator row and checks that one more row fits; when it does not, a new page
        ' with the claim column headings starts.
        MonitorClaimBreak(Sub_Ln_Counter, rptln, 1, UnderScore)

        ' Reserves the three totals rows without adding any. If they do not fit, the new page gets
        ' the glossary continuation heading instead of claim headings because DoClaimHeader is
        ' False.
        MonitorClaimBreak(Sub_Ln_Counter, rptln, 3, "***", False, False)
        ' Label widths match the value row: "TOTALS:" plus "    # OF" is 15 characters, matching
        ' the claim count padded to 15, and each later label has the same width as the value
        ' padded beneath it (13, 12, 12, 12, 13, 12, 12, 13).
        t = Hdr_Total & Hdr_Of & Hdr_Billed & Hdr_Allowed & Hdr_Deduct & Hdr_Coins & Hdr_RcTotal & Hdr_ProvPd & Hdr_Prov & Hdr_Check
        AddLineToReport(Sub_Ln_Counter, t, rptln)
        t = Hdr_Claim & Hdr_Amt.PadLeft(13) & Hdr_Amt.PadLeft(12) & Hdr_Amt.PadLeft(12) & Hdr_Amt.PadLeft(12) & Hdr_RcAmt & Hdr_Amt.PadLeft(12) & Hdr_AdjAmt & Hdr_Amt.PadLeft(13)
        AddLineToReport(Sub_Ln_Counter, t, rptln)
        t = mvarClaimCount.PadLeft(15) & mvarRemitTotBilledAmt.PadLeft(13) & mvarRemitTotAllowedAmt.PadLeft(12) & mvarRemitTotDeductAmt.PadLeft(12) & mvarRemitTotCoinsAmt.PadLeft(12) & mvarRemitTotRcAmt.PadLeft(13) & mvarRemitTotProvPdAmt.PadLeft(12) & mvarRemitTotProvAdjAmt.PadLeft(12) & mvarRemitTotCheckAmt.PadLeft(13)
        AddLineToReport(Sub_Ln_Counter, t, rptln)
        Dim TotalReasonCodes As Integer
        TotalReasonCodes = r.ProvAdjReasonCd1.Count + r.ProvAdjReasonCd2.Count + r.ProvAdjReasonCd3.Count + r.ProvAdjReasonCd4.Count + r.ProvAdjReasonCd5.Count + r.ProvAdjReasonCd6.Count
        t = ""
        ' MonitorClaimBreak adds any text except "***", so this call writes a blank row and then
        ' checks room for one more.
        MonitorClaimBreak(Sub_Ln_Counter, rptln, 1, t)

        ' The PLB table, including the second to sixth code lists, is written only when the first
        ' reason-code list has entries.
        If r.ProvAdjReasonCd1.Count > 0 Then
            t = ""
            MonitorClaimBreak(Sub_Ln_Counter, rptln, 1, t)
            ' Heading columns match the rows from GetPLBCodes: 19 leading characters, reason 6, 4
            ' spaces, identifier 50, 4 spaces, amount 12.
            t = "PLB ADJ DETAILS:   REASON    FCN/OTHER IDENTIFIER                                        AMOUNT"
            MonitorClaimBreak(Sub_Ln_Counter, rptln, 1, t)
            t = "                   ------    --------------------------------------------------    ------------"
            MonitorClaimBreak(Sub_Ln_Counter, rptln, 1, t)
            GetPLBCodes(r.ProvAdjReasonCd1, r.ProvAdjID1, r.ProvAdjAmount1, Sub_Ln_Counter, rptln)
            GetPLBCodes(r.ProvAdjReasonCd2, r.ProvAdjID2, r.ProvAdjAmount2, Sub_Ln_Counter, rptln)
            GetPLBCodes(r.ProvAdjReasonCd3, r.ProvAdjID3, r.ProvAdjAmount3, Sub_Ln_Counter, rptln)
            GetPLBCodes(r.ProvAdjReasonCd4, r.ProvAdjID4, r.ProvAdjAmount4, Sub_Ln_Counter, rptln)
            GetPLBCodes(r.ProvAdjReasonCd5, r.ProvAdjID5, r.ProvAdjAmount5, Sub_Ln_Counter, rptln)
            GetPLBCodes(r.ProvAdjReasonCd6, r.ProvAdjID6, r.ProvAdjAmount6, Sub_Ln_Counter, rptln)
        End If

        t = ""
        MonitorClaimBreak(Sub_Ln_Counter, rptln, 1, t)
        t = "GLOSSARY : GROUP, REASON, MOA, REMARK AND REASON CODES, CORE BUSINESS SCENARIOS"
        ' The glossary title and every glossary row use DoClaimHeader False, so a page break
        ' inside the glossary repeats the glossary title marked "(cont.)" instead of the claim
        ' headings.
        MonitorClaimBreak(Sub_Ln_Counter, rptln, 1, t, False, False)
        Dim GlossaryCode, Message As String
        Dim LC, RN As Integer
        Dim GlossaryRows As Collection
        Dim MsgLine As String = String.Empty
        ' One glossary entry per item of gcolCodes, with text from Codes.GetCodeVerbage. The code
        ' is cleaned by removing every lowercase "c" and "p" and turning every lowercase "s" into
        ' " (BS)", so an item "5s" is shown as "5 (BS)".
        For k = 1 To gcolCodes.Count
            GlossaryCode = gcolCodes.Item(k)
            Message = Codes.GetCodeVerbage(GlossaryCode, "Message")
            GlossaryCode = Replace(GlossaryCode, "c", "")
            GlossaryCode = Replace(GlossaryCode, "p", "")
            GlossaryCode = Replace(GlossaryCode, "s", " (BS)")
            ' Line breaks are removed and the message is split on single spaces so it can be
            ' word-wrapped.
            Message = Replace(Message, vbNewLine, "")
            temp = Split(Message, " ")
            LC = temp.GetUpperBound(0)
            GlossaryRows = New Collection
            Dim lineChrCount As Integer = 0
            ' Greedy wrap at 100 characters, counting one trailing space per word. When a word
            ' would pass 100, the row is saved, the count reset, and i stepped back so that word
            ' starts the next row. Example: with 4-letter words at 5 characters each, 20 words
            ' fill a row exactly and the 21st starts the second row.
            For i = 0 To LC
                lineChrCount = lineChrCount + Len(temp(i)) + 1
                If lineChrCount > 100 Then
                    i = i - 1
                    GlossaryRows.Add(MsgLine)
                    lineChrCount = 0
                    MsgLine = ""
                Else
                    MsgLine = MsgLine & temp(i) & " "
                End If
            Next

            ' Flushes the last partial row; MsgLine is cleared so the next entry starts empty.
            If MsgLine <> "" Then
                GlossaryRows.Add(MsgLine)
                MsgLine = ""
            End If

            ' The first row shows the code padded to 6 plus 4 spaces, and continuation rows use 10
            ' spaces so the text stays in one column; every row goes through MonitorClaimBreak
            ' with glossary headings.
            For RN = 1 To GlossaryRows.Count
                If RN = 1 Then
                    GlossaryCode = GlossaryCode.PadRight(6) & "    " & GlossaryRows.Item(RN)
                    MonitorClaimBreak(Sub_Ln_Counter, rptln, 1, GlossaryCode, False, False)
                Else
                    GlossaryCode = "".PadRight(6) & "    " & GlossaryRows.Item(RN)
                    MonitorClaimBreak(Sub_Ln_Counter, rptln, 1, GlossaryCode, False, False)
                End If
            Next
            GlossaryRows = Nothing
        Next
        Return rptln

    End Function

    ''' <summary>
    ''' Claim rows pass through here so that a claim being split over pages gets its breaks at the
    ''' right row; outside split mode it only appends the row and counts it.
    ''' </summary>
    Private Sub AddLineToReport(ByRef LnCounter As Integer, ByVal s As String, ByRef rptln As Collection)
        ' Add the line normally to the report, and start keeping track of the line count in case we reach
        ' an overflow situation
        rptln.Add(s)
        LnCounter = LnCounter + 1

        ' Example: a 100-row claim that begins with 60 rows on the page starts with a countdown of
        ' 84 - 60 - 1 = 23. After 22 rows it reaches 1, the break runs, and PageBreak leaves 8
        ' header rows. Then 100 - 22 = 78 rows remain, more than 84 - 8 = 76, so the next
        ' countdown is 84 - 1 - 8 = 75.
        If BreakClaim Then

            LinesPrinted = LinesPrinted + 1
            LinesToPrintBeforeBreak = LinesToPrintBeforeBreak - 1

            ' If reach bottom of page...do the page break now.
            If LinesToPrintBeforeBreak = 1 Then
                ' The "Continued..." row sits at column 101 and is counted before PageBreak resets
                ' the counter for the new page.
                rptln.Add(Space(100) & "Continued...")
                LnCounter = LnCounter + 1
                PageBreak(LnCounter, rptln, True)
                ' Subtract the Lines we have already printed

                LinesToPrint = LinesToPrint - LinesPrinted
                If LinesToPrint > MAX_LINES - LnCounter Then
                    ' Set up looking for the next page break now
                    LinesToPrintBeforeBreak = (MAX_LINES - 1 - LnCounter)
                Else
                    ' We reached the end of the claim, no need to look for page breaks anymore
                    BreakClaim = False
                    LinesToPrintBeforeBreak = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Decides before rows are written whether they fit. Within MAX_LINES nothing happens. If they
    ''' don't fit but the prediction is under a page, a new page starts at once; otherwise split
    ''' mode is set and AddLineToReport breaks the rows over pages. Any text except "***" is first
    ''' added and counted. Example: at row 80, a prediction of 10 starts a new page; at row 60, a
    ''' prediction of 100 starts split mode with a countdown of 23.
    ''' </summary>
    Private Sub MonitorClaimBreak(ByRef LnCounter As Integer, ByRef rptln As Collection, ByVal PredictedLineCountToBeAdded As Integer, ByVal NewLineToBeAdded As String, Optional ByVal DoContinued As Boolean = False, Optional ByVal DoClaimHeader As Boolean = True)

        If NewLineToBeAdded <> "***" Then
            rptln.Add(NewLineToBeAdded)
            LnCounter = LnCounter + 1
        End If

        If LnCounter + PredictedLineCountToBeAdded <= MAX_LINES Then
            BreakClaim = False
            ' No worries, do nothing.
        ElseIf LnCounter + PredictedLineCountToBeAdded > MAX_LINES Then
            ' There is not enough room on this page for all the lines.
            If PredictedLineCountToBeAdded < MAX_LINES Then

                BreakClaim = False
                ' The lines fit on one page, so start a new page before adding them.
                PageBreak(LnCounter, rptln, DoClaimHeader)

                Exit Sub
            Else
                ' The lines do not fit on one page; break them across pages as they are added.
                BreakClaim = True
                LinesPrinted = 0
                LinesToPrintBeforeBreak = (MAX_LINES - LnCounter - 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Starts a new page in the row list. The "NEWPAGE" item is a marker that PrintRemitPage
    ''' consumes and never draws. The counter restarts at 0 and counts the rows added here.
    ''' </summary>
    Private Sub PageBreak(ByRef lCounter As Integer, ByRef reportLine As Microsoft.VisualBasic.Collection, ByVal DoClaimHeader As Boolean)
        ' This routine is called when a break is desired to start a new page:
        ' it adds the page marker and the page headers.
        Dim lnOut As String = ""

        ' The "NEWPAGE" item is not counted; the counter covers only rows drawn on the new page.
        ' Those are 4 fixed rows, then either 2 claim headings (plus 2 more while a claim is
        ' split) or a blank and the glossary continuation title.
        lCounter = 0  ' Start a new page

        lnOut = "NEWPAGE"
        reportLine.Add(lnOut)

        ' Continuation headers are more compact than the first page's: the title word is
        ' right-aligned in 60 columns, the identifier and provider name share a row, and the check
        ' number, date and page number share the next.
        lnOut = Left(r.CarrierName.PadRight(60), 60) & "MEDICARE".PadLeft(60)
        reportLine.Add(lnOut)
        lCounter = lCounter + 1
        If r.NPI > "" Then
            ' "NPI #:" with 6 spaces and "PROVIDER  #:" are both 12 characters, so the identifier
            ' starts in the same column on both branches.
            lnOut = "NPI #:" & Space(6) & Left(r.NPI.PadRight(11), 11) & Space(33) & Left(r.ProviderName.PadRight(53), 53) & " REMITTANCE"
        Else
            lnOut = "PROVIDER  #:" & Left(r.ProviderNumber.PadRight(11), 11) & Space(33) & Left(r.ProviderName.PadRight(53), 53) & " REMITTANCE"
        End If
        reportLine.Add(lnOut)
        lCounter = lCounter + 1
        ' Incremented before it is written, so the first continuation page shows 2.
        Pagenum = Pagenum + 1
        lnOut = "CHECK/EFT #:" & Left(r.TraceNumber.PadRight(50), 50) & CheckDateStr.PadRight(12) & "          PAGE #" & Pagenum.ToString.PadRight(4) & "ADVICE".PadLeft(26)
        reportLine.Add(lnOut)
        lCounter = lCounter + 1
        lnOut = ""
        reportLine.Add(lnOut)
        lCounter = lCounter + 1
        If DoClaimHeader = True Then

            reportLine.Add(Header1)
            reportLine.Add(Header2)

            lCounter = lCounter + 2

            ' Only a claim in split mode gets the separator and the "...Continued" row, answering
            ' the "Continued..." row that closed the previous page.
            If BreakClaim = True Then
                reportLine.Add(UnderScore)
                lnOut = "...Continued"
                reportLine.Add(lnOut)
                lCounter = lCounter + 2
            End If

        Else
            lnOut = ""
            reportLine.Add(lnOut)

            lnOut = "GLOSSARY : GROUP, REASON, MOA, REMARK AND REASON CODES, CORE BUSINESS SCENARIOS  (cont.)"
            reportLine.Add(lnOut)
            lCounter = lCounter + 2
        End If

    End Sub

    ''' <summary>
    ''' Builds the optional second row of a service line from the line and from the first entry of
    ''' groupcodes, which holds positions into the line's adjustment lists. Its columns are remarks
    ''' 33, 8 spaces, units 11, 4 spaces, submitted procedure 11 and 5 spaces, so the adjustment
    ''' starts at column 73. It returns an empty string when remarks, differing units, submitted
    ''' procedure and adjustment are all empty.
    ''' </summary>
    Private Function BuildDetailLine2(ByVal groupcodes As Collection, ByVal l As Ln, ByVal SvcCnt As String) As String
        With l
            Dim ServiceCount As String
            Dim retLine As String
            Dim rmks As String = String.Empty

            Dim RefCount As Integer

            Dim remarks As String

            RefCount = 0
            remarks = ""
            ' At most five remark codes are shown, each followed by a space. Each is also added to
            ' gcolDetailCodes keyed by itself, and the Try absorbs the error a Visual Basic
            ' Collection raises on a duplicate key, so repeats across lines are recorded once.
            If .RemarkCode.Count > 0 Then
                For Each tmp As String In .RemarkCode
                    RefCount = RefCount + 1
                    If RefCount > 5 Then
                        Exit For
                    End If
                    Try
                        gcolDetailCodes.Add(tmp, tmp)
                    Catch ex As Exception

                    End Try
                    rmks &= tmp & " "
                Next
                remarks = rmks
            End If

            ' The original count is shown only when it is present and differs from SvcCnt.
            If .OrigNumberOfServices > "" AndAlso FormatNumber(.OrigNumberOfServices, 3, , , TriState.False) <> Trim(SvcCnt) Then
                ' Example: SvcCnt "      1.000" with an OrigNumberOfServices of 2 gives "2.000"
                ' right-aligned in 11, while a value of 1 matches SvcCnt after trimming and leaves
                ' the column empty.
                ServiceCount = FormatNumber(.OrigNumberOfServices, 3, , , TriState.False)
                ServiceCount = String.Format("{0:######0.000}", ServiceCount)
                ServiceCount = ServiceCount.PadLeft(11)
            Else
                ServiceCount = ""
            End If

            Dim proccode As String
            ' The submitted procedure is cut to 11 characters; a missing value leaves its column
            ' blank.
            If .DownCdProcedure = Nothing Then
                proccode = ""
            Else
                proccode = Left(.DownCdProcedure, 11)
            End If
            Dim GroupReasonCode As String = ""
            mvarReasonCodeAmount = ""
            mvarReasonCodeQty = ""
            mvarCOREBusScenario = ""

            ' Only the first listed adjustment appears on this row, and RemitPrintDetail writes
            ' the second and later ones on following rows. A missing quantity prints as 12 spaces
            ' so the scenario column keeps its place.
            If groupcodes.Count > 0 Then
                GroupReasonCode = .GroupCode(groupcodes(1)) & "-" & .GroupReason(groupcodes(1))

                mvarReasonCodeAmount = String.Format("{0:#######0.00}", .GroupReasonAmount(groupcodes(1)))
                mvarReasonCodeAmount = mvarReasonCodeAmount.PadLeft(12)

                If Not .GroupReasonQty(groupcodes(1)) = Nothing Then
                    mvarReasonCodeQty = String.Format("{0:######0.000}", .GroupReasonQty(groupcodes(1)))
                    mvarReasonCodeQty = FormatNumber(mvarReasonCodeQty, 3, , , TriState.False)
                Else
                    mvarReasonCodeQty = "            "
                End If

                ' A non-empty scenario is recorded once in gcolDetailCodes under its value plus
                ' "s" and zero-padded to two characters; an error while recording it is shown in a
                ' message box instead of stopping the row.
                mvarCOREBusScenario = String.Format("{0:00}", Codes.GetBusinessScenario(.GroupReason(groupcodes(1)), "Scenario"))
                If mvarCOREBusScenario <> "" Then
                    Try
                        If gcolDetailCodes.Contains(mvarCOREBusScenario & "s") = False Then gcolDetailCodes.Add(mvarCOREBusScenario & "s", mvarCOREBusScenario & "s")
                        mvarCOREBusScenario = mvarCOREBusScenario.PadLeft(2, "0"c)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                End If
            Else
                GroupReasonCode = ""
                mvarReasonCodeAmount = ""
                mvarReasonCodeQty = ""
                mvarCOREBusScenario = ""
            End If

            If ServiceCount = "" And proccode = "" And GroupReasonCode = "" And remarks = "" Then
                Return ""
            Else
                retLine = remarks.PadRight(33) & "        " & ServiceCount.PadLeft(11) & "    " & proccode.PadRight(11) & "     " & GroupReasonCode.PadRight(8) & " " & mvarReasonCodeAmount.PadLeft(12) & " " & mvarReasonCodeQty.PadLeft(12) & "  " & mvarCOREBusScenario
                Return retLine
            End If
        End With
    End Function

    ''' <summary>
    ''' Writes one row per entry of RsnCodes, reading RefID and Amount at the same position, so the
    ''' three collections are read as parallel lists. Each row goes through MonitorClaimBreak with a
    ''' prediction of 1, so a full page starts a new one carrying the claim headings.
    ''' </summary>
    Private Sub GetPLBCodes(ByVal RsnCodes As Collection, ByVal RefID As Collection, ByVal Amount As Collection, ByRef Line_Counter As Integer, ByRef RptLine As Collection)
        ' Printing PLB Adjustments for each Provider
        Dim cnt As Integer = 0
        Dim line As String

        For Each line In RsnCodes
            cnt = cnt + 1
            ' The amount is converted with CDec and given two decimals, right-aligned in 12 under
            ' the AMOUNT heading; the identifier is padded to 50 and the reason to 6.
            line = Space(19) & RsnCodes(cnt).ToString.PadRight(6) & Space(4) & RefID(cnt).ToString.PadRight(50) & Space(4) & String.Format("{0:#######0.00}", CDec(Amount(cnt))).PadLeft(12)
            MonitorClaimBreak(Line_Counter, RptLine, 1, line)
        Next

    End Sub

    ''' <summary>
    ''' Example with a boundary 1000 wide: column 1 gives 700 and column 2 gives 700 + 200 = 900,
    ''' while column 0 returns Boundary.X. The pct array has three entries, so ColNum runs from 0 to
    ''' 3.
    ''' </summary>
    Private Function GetColX(ByVal ColNum As Integer, ByVal Boundary As Rectangle) As Single
        ' PURPOSE: Given a column number, returns the x coordinate where the column starts,
        ' using fixed column width percentages of the boundary width.

        Dim x As Single
        Dim n As Integer
        Dim pct() As Integer = {70, 20, 10}

        If ColNum = 0 Then
            GetColX = Boundary.X
        Else
            For n = 0 To ColNum - 1
                x = x + pct(n) / 100 * Boundary.Width
            Next
            GetColX = x
        End If

    End Function

    ''' <summary>
    ''' Creates a document whose PrintPage handler is PrintRemitPage and sets landscape on the
    ''' printer's default page settings; PrintRemitReport prints it and then disposes it.
    ''' </summary>
    Public Function PreparePrintDocument() As PrintDocument
        Dim pDoc As PrintDocument = New PrintDocument
        AddHandler pDoc.PrintPage, New PrintPageEventHandler(AddressOf PrintRemitPage)
        pDoc.DocumentName = "EasyPrint - Electronic Remittance"
        pDoc.PrinterSettings.DefaultPageSettings.Landscape = True
        Return pDoc
    End Function

    ''' <summary>
    ''' Print raises PrintPage once per page until the handler reports no more pages, then the
    ''' document is disposed.
    ''' </summary>
    Public Sub PrintRemitReport()

        Dim pDoc As PrintDocument = PreparePrintDocument()

        pDoc.Print()
        pDoc.Dispose()

    End Sub

    ''' <summary>
    ''' Page handler. Each call rebuilds the full row list with RemitPrintDetail and draws from the
    ''' static 1-based position n, which survives between calls. Drawing stops at the page's row
    ''' limit or at a "NEWPAGE" marker, which is consumed without being drawn. When the list is
    ''' exhausted, n returns to 0 so the next print job starts at the first row.
    ''' </summary>
    Public Sub PrintRemitPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)

        ' Static, so it keeps its value between page events; zero means no page of the current job
        ' has been drawn yet.
        Static n As Single


        Dim yPos As Single = 0
        Dim LinesPerPage As Integer
        Dim pageLineCount As Integer = 0
        Dim myPrintLine As String
        Dim Lines As Microsoft.VisualBasic.Collection
        ' The page size comes from a new PageSettings object, so the default printer's paper size
        ' and the 50-unit margins set here decide the row limit, not the page settings passed with
        ' the event.
        Dim pageSize As New System.Drawing.Printing.PageSettings
        Dim printFont As New Font("Courier New", 7, FontStyle.Bold)
        Dim topOfPage, leftMargin As Integer
        Dim strNewPage As String
        Dim availableWidth, availableHeight As Integer

        pageSize.Margins = New Margins(50, 50, 50, 50)

        strNewPage = "NEWPAGE"

        availableHeight = (pageSize.PaperSize.Height - (pageSize.Margins.Top + pageSize.Margins.Bottom))
        availableWidth = (pageSize.PaperSize.Width - (pageSize.Margins.Left + pageSize.Margins.Right))
        leftMargin = pageSize.Margins.Left
        topOfPage = pageSize.Margins.Top
        ' The usable height is enlarged by 500 before the row limit is computed.
        availableHeight += 500

        Lines = RemitPrintDetail()

        ' Rows per page are the height divided by the font height, rounded by CInt; for example, a
        ' height of 1500 and a font height of 12 allow 125 rows. Each row's vertical position uses
        ' GetHeight for the page's Graphics.
        LinesPerPage = CInt(availableHeight / printFont.Height)
        If n = 0 Then
            n = 1
        End If

        While pageLineCount < LinesPerPage
            If n > Lines.Count Then
                Exit While
            End If
            ' Print each line of the report.
            myPrintLine = Lines.Item(n)
            ' A marker ends the page, and n moves past it so the next page begins with the first
            ' continuation header row.
            If Left(myPrintLine, Len(strNewPage)) = strNewPage Then
                n += 1 'go to the next line
                Exit While 'done with this page
            Else
                yPos = topOfPage + (pageLineCount * printFont.GetHeight(e.Graphics))
                e.Graphics.DrawString(Lines.Item(n), printFont, System.Drawing.Brushes.Black, leftMargin, yPos)
                pageLineCount = pageLineCount + 1
                n += 1 ' increment to the next line
            End If
        End While

        ' HasMorePages stays True while rows remain, so Print calls this handler again for the
        ' next page.
        If n > Lines.Count Then
            e.HasMorePages = False
            n = 0
        Else
            e.HasMorePages = True
        End If
        ' The font is created and disposed on every page event.
        printFont.Dispose()

    End Sub

End Class
