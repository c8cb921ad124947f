''' <summary>
''' Properties only store what the caller sets: no parsing, totals or checks are done here.
''' DumpFields is the only method that reads the fields back, and it turns them into one text
''' section of the report.
''' </summary>
Class Claim

    '-- This InPrint object holds a single claim lineset
    '-- A lineset is all of the claim-level, service-level, and remark records
    '-- in a patient match

    '-- If a summary record for a lineset needs a new info added using this object
    '-- then the object needs to have a new property where the field is parsed and
    '-- the summary record needs to updated.

    '-- The object must include a "DumpFields" method to direct the writing of the
    '-- lineset to EasyRemit.

    Private mvarAssigned As String 'ASG or CID or EXP
    ''' <summary>
    ''' String fields are Nothing until assigned. DumpFields prints them as empty text.
    ''' </summary>
    Private mvarPatientLastName As String 'NM1
    Private mvarPatientFirstName As String 'NM1
    Private mvarPatientMiddleName As String 'NM1
    Private mvarPatientMID As String 'NM1
    Private mvarPatientControlNumber As String 'CLP01
    Private mvarClaimControlNumber As String 'CLP07
    Private mvarASG As String 'SVC
    Private mvarRemarkCode1 As String 'MIA - 5, MOA3-1, LQ-2
    Private mvarRemarkCode2 As String 'MIA - 17, MOA3-2
    Private mvarRemarkCode3 As String 'MIA - 18, MOA3-3
    Private mvarRemarkCode4 As String
    Private mvarRemarkCode5 As String
    Private mvarPerformingProvider As String
    Private mvarLControlNumber As String
    Private mvarHCPI1 As String
    Private mvarHCPI2 As String
    Private mvarHCPI3 As String
    Private mvarHCPI4 As String
    Private mvarHCPI5 As String

    Private mvarNPI As String

    Private mvarFromDate As String
    Private mvarToDate As String
    ''' <summary>
    ''' These two are created by their declarations, so they exist before the constructor body runs.
    ''' The constructor does not create them again.
    ''' </summary>
    Private mvarDeductibleAmount As New Collection
    Private mvarCoInsuranceAmount As New Collection

    Private mvarGroupCode As Collection
    Private mvarGroupReason As Collection
    Private mvarGroupReasonAmount As Collection

    ''' <summary>
    ''' Despite the Sum notes, none of these totals is computed in this class. DumpFields prints
    ''' whatever the caller assigned, and a Decimal never set stays 0.
    ''' </summary>
    Private mvarPatientResponsibility As Decimal       'Sum CAS*PR
    Private mvarTotalBilledAmount As Decimal         'Sum SVC-2
    Private mvarTotalAllowedAmount As Decimal        'Sum SVC-3
    Private mvarTotalDeductAmount As Decimal         'Sum CAS*PR/2 and SVC-5 if SVC01="I"
    Private mvarTotalCoInsuranceAmount As Decimal    'Sum CAS*PR/3 and SVC-5 if SVC01*"A"
    Private mvarTotalGroupCDAmount As Decimal        'MOA08 and Sum SVC-3
    Private mvarTotalProviderPaidAmount As Decimal   'Sum CAS*PR/18 and Sum SVC-4
    Private mvarTotalAdjInterestAmount As Decimal    'Sum CAS*OA/22  and Sum CAS*OA/33
    Private mvarTotalAdjLateFilingAmount As Decimal  'Sum CAS*OA/23
    Private mvarTotalNetAmount As Decimal            'Sum NM1
    Private mvarForwardedTo As String
    Private mvarCOBCrossoverID As String
    Private mvarCorrectedPriorityPayerName As String
    Private mvarCorrectedPriorityPayerID As String
    Private mvarCorrectedMID As String

    Private mvarClaimStatusCD As String  'CLP02
    ''' <summary>
    ''' Items are Ln objects. DumpFields enumerates them in insertion order and numbers them from 1.
    ''' </summary>
    Private mvarClaimLine As Collection 'of Ln objects
    ''' <summary>
    ''' GroupNReason supplies the code text printed in the group and reason list. Its items line up
    ''' by position with GroupReasonAmount.
    ''' </summary>
    Private mvarGroupNReason As Collection
    Private mvarOtherClaimIdQual As Collection
    Private mvarOtherClaimIdInfo As Collection

    ''' <summary>
    ''' Get returns the stored Collection itself and Set keeps the reference it is given. Items a
    ''' caller adds through either one are what DumpFields prints. Setting it to Nothing makes
    ''' DumpFields throw.
    ''' </summary>
    Public Property ClaimLine() As Collection
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.ClaimLine
            ClaimLine = mvarClaimLine
        End Get
        Set(ByVal Value As Collection)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: Set X.ClaimLine = Value
            mvarClaimLine = Value
        End Set
    End Property

    Public Property ForwardedTo() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.ForwardedTo
            ForwardedTo = mvarForwardedTo
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.ForwardedTo = 5
            mvarForwardedTo = Value
        End Set
    End Property

    Public Property COBCrossoverID() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.COBCrossoverID
            COBCrossoverID = mvarCOBCrossoverID
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.COBCrossoverID = 5
            mvarCOBCrossoverID = Value
        End Set
    End Property

    Public Property CorrectedPriorityPayerName() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.CorrectedPriorityPayerName
            CorrectedPriorityPayerName = mvarCorrectedPriorityPayerName
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.CorrectedPriorityPayerName = 5
            mvarCorrectedPriorityPayerName = Value
        End Set
    End Property

    Public Property CorrectedPriorityPayerID() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.CorrectedPriorityPayerID
            CorrectedPriorityPayerID = mvarCorrectedPriorityPayerID
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.CorrectedPriorityPayerID = 5
            mvarCorrectedPriorityPayerID = Value
        End Set
    End Property

    Public Property TotalNetAmount() As Decimal
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.TotalNetAmount
            TotalNetAmount = mvarTotalNetAmount
        End Get
        Set(ByVal Value As Decimal)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.TotalNetAmount = 5
            mvarTotalNetAmount = Value
        End Set
    End Property

    Public Property TotalAdjLateFilingAmount() As Decimal
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.TotalAdjLateFilingAmount
            TotalAdjLateFilingAmount = mvarTotalAdjLateFilingAmount
        End Get
        Set(ByVal Value As Decimal)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.TotalAdjLateFilingAmount = 5
            mvarTotalAdjLateFilingAmount = Value
        End Set
    End Property

    Public Property TotalAdjInterestAmount() As Decimal
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.TotalAdjInterestAmount
            TotalAdjInterestAmount = mvarTotalAdjInterestAmount
        End Get
        Set(ByVal Value As Decimal)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.TotalAdjInterestAmount = 5
            mvarTotalAdjInterestAmount = Value
        End Set
    End Property

    Public Property TotalProviderPaidAmount() As Decimal
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.TotalProviderPaidAmount
            TotalProviderPaidAmount = mvarTotalProviderPaidAmount
        End Get
        Set(ByVal Value As Decimal)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.TotalProviderPaidAmount = 5
            mvarTotalProviderPaidAmount = Value
        End Set
    End Property

    Public Property TotalGroupCDAmount() As Decimal
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.TotalGroupCDAmount
            TotalGroupCDAmount = mvarTotalGroupCDAmount
        End Get
        Set(ByVal Value As Decimal)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.TotalGroupCDAmount = 5
            mvarTotalGroupCDAmount = Value
        End Set
    End Property

    Public Property TotalCoInsuranceAmount() As Decimal
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.TotalCoInsuranceAmount
            TotalCoInsuranceAmount = mvarTotalCoInsuranceAmount
        End Get
        Set(ByVal Value As Decimal)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.TotalCoInsuranceAmount = 5
            mvarTotalCoInsuranceAmount = Value
        End Set
    End Property

    Public Property TotalDeductAmount() As Decimal
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.TotalDeductAmount
            TotalDeductAmount = mvarTotalDeductAmount
        End Get
        Set(ByVal Value As Decimal)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.TotalDeductAmount = 5
            mvarTotalDeductAmount = Value
        End Set
    End Property

    Public Property TotalAllowedAmount() As Decimal
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.TotalAllowedAmount
            TotalAllowedAmount = mvarTotalAllowedAmount
        End Get
        Set(ByVal Value As Decimal)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.TotalAllowedAmount = 5
            mvarTotalAllowedAmount = Value
        End Set
    End Property

    Public Property TotalBilledAmount() As Decimal
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.TotalBilledAmount
            TotalBilledAmount = mvarTotalBilledAmount
        End Get
        Set(ByVal Value As Decimal)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.TotalBilledAmount = 5
            mvarTotalBilledAmount = Value
        End Set
    End Property

    Public Property PatientResponsibility() As Decimal

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.PatientResponsibility
            PatientResponsibility = mvarPatientResponsibility
        End Get
        Set(ByVal Value As Decimal)

            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.PatientResponsibility = 5
            mvarPatientResponsibility = Value
        End Set
    End Property

    ''' <summary>
    ''' Item i is the amount printed next to item i of GroupNReason. Adding to one collection
    ''' without the other shifts every later pair.
    ''' </summary>
    Public Property GroupReasonAmount() As Collection
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.GroupReasonAmount
            GroupReasonAmount = mvarGroupReasonAmount
        End Get
        Set(ByVal Value As Collection)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.GroupReasonAmount = 5
            mvarGroupReasonAmount = Value
        End Set
    End Property

    Public Property GroupCode() As Collection

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.GroupCode
            GroupCode = mvarGroupCode
        End Get
        Set(ByVal Value As Collection)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.GroupCode = 5
            mvarGroupCode = Value
        End Set
    End Property

    Public Property GroupReason() As Collection
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.GroupReason
            GroupReason = mvarGroupReason
        End Get
        Set(ByVal Value As Collection)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.GroupReason = 5
            mvarGroupReason = Value
        End Set
    End Property

    ''' <summary>
    ''' Each item must be a String, because DumpFields loops over it with a String variable.
    ''' </summary>
    Public Property GroupNReason() As Collection
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.GroupNReason
            GroupNReason = mvarGroupNReason
        End Get
        Set(ByVal Value As Collection)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.GroupNReason = 5
            mvarGroupNReason = Value
        End Set
    End Property

    Public Property CoInsuranceAmount() As Collection

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.CoInsuranceAmount
            CoInsuranceAmount = mvarCoInsuranceAmount
        End Get
        Set(ByVal Value As Collection)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.CoInsuranceAmount = 5
            mvarCoInsuranceAmount = Value
        End Set
    End Property

    Public Property DeductibleAmount() As Collection

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.DeductibleAmount
            DeductibleAmount = mvarDeductibleAmount
        End Get
        Set(ByVal Value As Collection)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.DeductibleAmount = 5
            mvarDeductibleAmount = Value
        End Set
    End Property

    Public Property OtherClaimIdQual() As Collection
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.OtherClaimIdQual
            OtherClaimIdQual = mvarOtherClaimIdQual
        End Get
        Set(ByVal Value As Collection)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.OtherClaimIdQual = 5
            mvarOtherClaimIdQual = Value
        End Set
    End Property

    Public Property OtherClaimIdInfo() As Collection
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.OtherClaimIdInfo
            OtherClaimIdInfo = mvarOtherClaimIdInfo
        End Get
        Set(ByVal Value As Collection)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.OtherClaimIdInfo = 5
            mvarOtherClaimIdInfo = Value
        End Set
    End Property

    Public Property ToDate() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.ToDate
            ToDate = mvarToDate
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.ToDate = 5
            mvarToDate = Value
        End Set
    End Property

    Public Property FromDate() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.FromDate
            FromDate = mvarFromDate
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.FromDate = 5
            mvarFromDate = Value
        End Set
    End Property

    Public Property PerformingProvider() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.PerformingProvider
            PerformingProvider = mvarPerformingProvider
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.PerformingProvider = 5
            mvarPerformingProvider = Value
        End Set
    End Property

    Public Property LControlNumber() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.LControlNumber
            LControlNumber = mvarLControlNumber
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.LControlNumber = 5
            mvarLControlNumber = Value
        End Set
    End Property

    Public Property HCPI1() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.HCPI1
            HCPI1 = mvarHCPI1
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.HCPI1 = 5
            mvarHCPI1 = Value
        End Set
    End Property

    Public Property HCPI2() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.HCPI2
            HCPI2 = mvarHCPI2
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.HCPI2 = 5
            mvarHCPI2 = Value
        End Set
    End Property

    Public Property HCPI3() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.HCPI3
            HCPI3 = mvarHCPI3
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.HCPI3 = 5
            mvarHCPI3 = Value
        End Set
    End Property

    Public Property HCPI4() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.HCPI4
            HCPI4 = mvarHCPI4
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.HCPI4 = 5
            mvarHCPI4 = Value
        End Set
    End Property

    Public Property HCPI5() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.HCPI5
            HCPI5 = mvarHCPI5
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.HCPI5 = 5
            mvarHCPI5 = Value
        End Set
    End Property

    Public Property NPI() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.NPI
            NPI = mvarNPI
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.NPI = 5
            mvarNPI = Value
        End Set
    End Property

    Public Property RemarkCode5() As String

        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.RemarkCode5
            RemarkCode5 = mvarRemarkCode5
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.RemarkCode5 = 5
            mvarRemarkCode5 = Value
        End Set
    End Property

    Public Property RemarkCode4() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.RemarkCode4
            RemarkCode4 = mvarRemarkCode4
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.RemarkCode4 = 5
            mvarRemarkCode4 = Value
        End Set
    End Property

    Public Property RemarkCode3() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.RemarkCode3
            RemarkCode3 = mvarRemarkCode3
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.RemarkCode3 = 5
            mvarRemarkCode3 = Value
        End Set
    End Property

    Public Property RemarkCode2() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.RemarkCode2
            RemarkCode2 = mvarRemarkCode2
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.RemarkCode2 = 5
            mvarRemarkCode2 = Value
        End Set
    End Property

    Public Property RemarkCode1() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.RemarkCode1
            RemarkCode1 = mvarRemarkCode1
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.RemarkCode1 = 5
            mvarRemarkCode1 = Value
        End Set
    End Property

    Public Property ASG() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.ASG
            ASG = mvarASG
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.ASG = 5
            mvarASG = Value
        End Set
    End Property

    Public Property ClaimControlNumber() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.ClaimControlNumber
            ClaimControlNumber = mvarClaimControlNumber
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.ClaimControlNumber = 5
            mvarClaimControlNumber = Value
        End Set
    End Property

    Public Property PatientControlNumber() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.PatientControlNumber
            PatientControlNumber = mvarPatientControlNumber
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.PatientControlNumber = 5
            mvarPatientControlNumber = Value
        End Set
    End Property

    Public Property PatientMID() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.PatientMID
            PatientMID = mvarPatientMID
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.PatientMID = 5
            mvarPatientMID = Value
        End Set
    End Property

    Public Property CorrectedMID() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.CorrectedMID
            CorrectedMID = mvarCorrectedMID
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.CorrectedMID = 5
            mvarCorrectedMID = Value
        End Set
    End Property

    Public Property PatientMiddleName() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.PatientMiddleName
            PatientMiddleName = mvarPatientMiddleName
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.PatientMiddleName = 5
            mvarPatientMiddleName = Value
        End Set
    End Property

    Public Property PatientFirstName() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.PatientFirstName
            PatientFirstName = mvarPatientFirstName
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.PatientFirstName = 5
            mvarPatientFirstName = Value
        End Set
    End Property

    Public Property PatientLastName() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.PatientLastName
            PatientLastName = mvarPatientLastName
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.PatientLastName = 5
            mvarPatientLastName = Value
        End Set
    End Property

    Public Property Assigned() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.Assigned
            Assigned = mvarAssigned
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.Assigned = 5
            mvarAssigned = Value
        End Set
    End Property

    Public Property ClaimStatusCD() As String
        Get
            'used when retrieving value of a property, on the right side of an assignment.
            'Syntax: Debug.Print X.ClaimStatusCD
            ClaimStatusCD = mvarClaimStatusCD
        End Get
        Set(ByVal Value As String)
            'used when assigning a value to the property, on the left side of an assignment.
            'Syntax: X.ClaimStatusCD = 5
            mvarClaimStatusCD = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the whole report section for this claim and returns it as text; nothing is written
    ''' here. Order of output: two line breaks, the header with the ICN, the claim fields, the group
    ''' and reason amounts, then each service line's own DumpFields text. New claim fields appear in
    ''' the report only if a line is added here.
    ''' </summary>
    Public Function DumpFields() As String

        '-- This function will over-lay a claim lineset
        '-- If info is added to a claim which it's not capturing, then
        '-- this function should be changed to also dump the new field(s)
        '-- to this claim lineset.


        Dim intGroupIndx As Integer
        Dim strThisGroup As String
        Dim objLine As Ln
        Dim intClaimLine As Integer

        ' A fixed carriage return and line feed pair, so every line of the report ends the same
        ' way whatever the caller's default is.
        Dim strCRLF As String = vbCrLf

        ' The two leading line breaks leave a blank line between this claim and whatever the
        ' caller wrote before it.
        DumpFields = strCRLF & strCRLF
        DumpFields = DumpFields & "------------------------------------------------------------------------------" & strCRLF
        DumpFields = DumpFields & "                                CLAIM " & strCRLF
        ' The ICN is the claim control number, printed in the header so each claim section can be
        ' found by it.
        DumpFields = DumpFields & "                        ICN: " & mvarClaimControlNumber & strCRLF
        DumpFields = DumpFields & "------------------------------------------------------------------------------" & strCRLF

        ' String fields that were never set are Nothing. & treats Nothing as an empty string, so
        ' the label prints with nothing after it rather than failing. The middle name is not part
        ' of this line.
        DumpFields = DumpFields & "Patient Name                       : " & mvarPatientFirstName & " " & mvarPatientLastName & strCRLF
        DumpFields = DumpFields & "Assigned                           : " & mvarASG & strCRLF
        DumpFields = DumpFields & "Submitted Medicare ID Number       : " & mvarPatientMID & strCRLF
        DumpFields = DumpFields & "Corrected Medicare ID Number       : " & mvarCorrectedMID & strCRLF
        DumpFields = DumpFields & "ACCNT #                            : " & mvarPatientControlNumber & strCRLF
        DumpFields = DumpFields & "Claim Remark Code 1                : " & mvarRemarkCode1 & strCRLF
        DumpFields = DumpFields & "Claim Remark Code 2                : " & mvarRemarkCode2 & strCRLF
        DumpFields = DumpFields & "Claim Remark Code 3                : " & mvarRemarkCode3 & strCRLF
        DumpFields = DumpFields & "Claim Remark Code 4                : " & mvarRemarkCode4 & strCRLF
        DumpFields = DumpFields & "Claim Remark Code 5                : " & mvarRemarkCode5 & strCRLF
        DumpFields = DumpFields & "Claim Level From Date              : " & mvarFromDate & strCRLF
        DumpFields = DumpFields & "Claim Level To Date                : " & mvarToDate & strCRLF
        ' A Decimal joined with & is converted using the current culture. The decimal separator
        ' therefore follows the machine settings. Scale is kept as stored: 12.5 prints "12.5",
        ' 12.50 prints "12.50", and a total that was never set prints "0".
        DumpFields = DumpFields & "Patient Responsibility Amount      : " & mvarPatientResponsibility & strCRLF
        DumpFields = DumpFields & "Total Billed Amount                : " & mvarTotalBilledAmount & strCRLF
        DumpFields = DumpFields & "Total Allowed Amount               : " & mvarTotalAllowedAmount & strCRLF
        DumpFields = DumpFields & "Total Deductible Amount            : " & mvarTotalDeductAmount & strCRLF
        DumpFields = DumpFields & "Total Co-Insurance Amount          : " & mvarTotalCoInsuranceAmount & strCRLF
        DumpFields = DumpFields & "Total Group Code Amount            : " & mvarTotalGroupCDAmount & strCRLF
        DumpFields = DumpFields & "Total Provider Paid Amount         : " & mvarTotalProviderPaidAmount & strCRLF
        DumpFields = DumpFields & "Total Interest Amount              : " & mvarTotalAdjInterestAmount & strCRLF
        DumpFields = DumpFields & "Total Late Filing Amount           : " & mvarTotalAdjLateFilingAmount & strCRLF
        DumpFields = DumpFields & "Net Amount                         : " & mvarTotalNetAmount & strCRLF
        DumpFields = DumpFields & "Forwarded To                       : " & mvarForwardedTo & strCRLF
        DumpFields = DumpFields & "Claim Status                       : " & mvarClaimStatusCD & strCRLF

        DumpFields = DumpFields & "Group & Reason codes & amounts     : " & strCRLF

        ' Each item is cast to String for the loop, so a non-string item throws. A Nothing
        ' collection throws here, not a blank section.
        For Each strThisGroup In mvarGroupNReason
            intGroupIndx = intGroupIndx + 1
            ' The index is 1-based to match Collection.Item, and it is raised before use, so the
            ' first code pairs with item 1. GroupReasonAmount must hold at least as many items as
            ' GroupNReason, or Item throws partway through the report. Amount i is always printed
            ' against code i, so both must be filled in the same order. With "{0:####.00}", 12.5
            ' becomes "12.50", 0.5 becomes ".50" because the leading zero is optional, and -3
            ' becomes "-3.00". PadLeft(8) right-aligns the amount but never cuts a longer one.
            ' PadRight(6) turns "CO45" into "CO45  ". An amount stored as a String is not
            ' IFormattable, so it is printed as stored, without the two-decimal format.
            DumpFields = DumpFields & "                           : " & strThisGroup.PadRight(6) & "= " & (String.Format("{0:####.00}", mvarGroupReasonAmount.Item(intGroupIndx))).PadLeft(8) & strCRLF
        Next

        ' Items must be Ln objects, or the cast in the loop throws. If ClaimLine was set to
        ' Nothing, this loop throws before any line is written.
        For Each objLine In ClaimLine
            intClaimLine = intClaimLine + 1
            ' The line number restarts at 1 for every claim, so service lines are numbered within
            ' their claim only. Each Ln adds its own text after the claim block, in the order the
            ' lines were added to ClaimLine.
            DumpFields = DumpFields & objLine.DumpFields(intClaimLine, mvarPerformingProvider, mvarNPI)
        Next

    End Function

    ''' <summary>
    ''' The group, reason, claim line and other-claim-id collections are created here.
    ''' DeductibleAmount and CoInsuranceAmount are created at their declarations, before this body
    ''' runs. Every Collection property therefore starts empty, not Nothing, and stays so unless a
    ''' setter assigns Nothing.
    ''' </summary>
    Sub New()
        'Instance constructor.
        mvarGroupReason = New Collection
        mvarGroupNReason = New Collection
        mvarGroupCode = New Collection
        mvarGroupReasonAmount = New Collection
        mvarClaimLine = New Collection
        mvarOtherClaimIdQual = New Collection
        mvarOtherClaimIdInfo = New Collection
    End Sub

    Protected Overrides Sub Finalize()
        'Destructor, called just before instance is destroyed.

        MyBase.Finalize()
    End Sub

End Class
