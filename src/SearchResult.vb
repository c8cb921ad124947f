''' <summary>
''' Holds one search hit as a flat record with no behaviour of its own: each property reads and
''' writes its own private field with no validation or conversion. Amounts, dates and codes are all
''' stored as text, and only ClaimIndex and CollectionIndex are Integer. Because nothing is parsed,
''' callers must convert the values themselves, and any string, including Nothing or an empty
''' string, is accepted as is.
''' </summary>
Class SearchResult
    Private mvarMID As String
    Private mvarCCN As String
    Private mvarBeneName As String
    ''' <summary>
    ''' The FromDate/ToDate pair and the ClaimFromDate/ClaimToDate pair are stored independently as
    ''' strings. Nothing here checks that a From value precedes its To value or that either is a
    ''' valid date.
    ''' </summary>
    Private mvarFromDate As String
    Private mvarToDate As String
    Private mvarClaimFromDate As String
    Private mvarClaimToDate As String
    Private mvarPerformingProvider As String
    Private mvarHCPCS As String
    Private mvarPOS As String
    Private mvarReasonCode As String
    Private mvarLineNumber As String
    ''' <summary>
    ''' Both indices are Integer and start at 0 on a new instance, so a 0 read back cannot be told
    ''' apart from one that was never assigned.
    ''' </summary>
    Private mvarClaimIndex As Integer
    Private mvarCollectionIndex As Integer
    Private mvarPCN As String
    ''' <summary>
    ''' Monetary values kept as strings keep whatever formatting the caller supplied. Sorting or
    ''' summing them needs an explicit numeric conversion first, and an empty or non-numeric string
    ''' fails that conversion.
    ''' </summary>
    Private mvarSubmittedAmt As String
    Private mvarPaidAmount As String
    ''' <summary>
    ''' ReasonCDs and ReasonAmt are plain strings separate from the single ReasonCode field. This
    ''' class keeps no link between a code and its amount.
    ''' </summary>
    Private mvarReasonCDs As String
    Private mvarReasonAmt As String
    Private mvarRenderingProvID As String
    ''' <summary>
    ''' This field is exposed under the property name Criteria, not SearchCriteria.
    ''' </summary>
    Private mvarSearchCriteria As String
    Private mvarAllowedAmount As String
    Private mvarDeductibleAmount As String
    Private mvarCOINSAmount As String
    ''' <summary>
    ''' GrpCd, CARC and CARCAmt are three independent strings, and setting one never changes the
    ''' others.
    ''' </summary>
    Private mvarGrpCd As String
    Private mvarCARC As String
    Private mvarCARCAmt As String
    Private mvarProcessedAs As String

    Public Property ReasonAmt() As String
        Get
            ' The getter returns its value by assigning to the property's own name, the older VB
            ' form of Return. The same pattern is used by every getter in this class.
            ReasonAmt = mvarReasonAmt
        End Get
        Set(ByVal value As String)
            mvarReasonAmt = value
        End Set
    End Property

    Public Property ReasonCDs() As String
        Get
            ReasonCDs = mvarReasonCDs
        End Get
        Set(ByVal value As String)
            mvarReasonCDs = value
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


    Public Property SubmittedAmt() As String
        Get
            SubmittedAmt = mvarSubmittedAmt
        End Get
        Set(ByVal value As String)
            mvarSubmittedAmt = value
        End Set
    End Property

    Public Property PCN() As String
        Get
            PCN = mvarPCN
        End Get
        Set(ByVal value As String)
            mvarPCN = value
        End Set
    End Property

    ''' <summary>
    ''' Plain integer storage with no range check, so negative or out-of-range values are kept as
    ''' given.
    ''' </summary>
    Public Property ClaimIndex() As Integer
        Get
            ClaimIndex = mvarClaimIndex
        End Get
        Set(ByVal value As Integer)
            mvarClaimIndex = value
        End Set
    End Property


    Public Property CollectionIndex() As Integer
        Get
            CollectionIndex = mvarCollectionIndex
        End Get
        Set(ByVal value As Integer)
            mvarCollectionIndex = value
        End Set
    End Property


    Public Property LineNumber() As String
        Get
            LineNumber = mvarLineNumber
        End Get
        Set(ByVal value As String)
            mvarLineNumber = value
        End Set
    End Property

    Public Property ReasonCode() As String
        Get
            ReasonCode = mvarReasonCode
        End Get
        Set(ByVal value As String)
            mvarReasonCode = value
        End Set
    End Property


    Public Property HCPCS() As String
        Get
            HCPCS = mvarHCPCS
        End Get
        Set(ByVal value As String)
            mvarHCPCS = value
        End Set
    End Property
    Public Property POS() As String
        Get
            POS = mvarPOS
        End Get
        Set(ByVal value As String)
            mvarPOS = value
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

    Public Property ToDate() As String
        Get
            ToDate = mvarToDate
        End Get
        Set(ByVal value As String)
            mvarToDate = value
        End Set
    End Property

    Public Property ClaimToDate() As String
        Get
            ClaimToDate = mvarClaimToDate
        End Get
        Set(ByVal value As String)
            mvarClaimToDate = value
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


    Public Property ClaimFromDate() As String
        Get
            ClaimFromDate = mvarClaimFromDate
        End Get
        Set(ByVal value As String)
            mvarClaimFromDate = value
        End Set
    End Property

    Public Property BeneName() As String
        Get
            BeneName = mvarBeneName
        End Get
        Set(ByVal value As String)
            mvarBeneName = value
        End Set
    End Property


    Public Property CCN() As String
        Get
            CCN = mvarCCN
        End Get
        Set(ByVal value As String)
            mvarCCN = value
        End Set
    End Property

    Public Property MID() As String
        Get
            MID = mvarMID
        End Get
        Set(ByVal value As String)
            mvarMID = value
        End Set
    End Property

    Public Property RenderingProvID() As String
        Get
            RenderingProvID = mvarRenderingProvID
        End Get
        Set(ByVal value As String)
            mvarRenderingProvID = value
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

    Public Property DeductibleAmount() As String
        Get
            DeductibleAmount = mvarDeductibleAmount
        End Get
        Set(ByVal value As String)
            mvarDeductibleAmount = value
        End Set
    End Property


    Public Property COINSAmount() As String
        Get
            COINSAmount = mvarCOINSAmount
        End Get
        Set(ByVal value As String)
            mvarCOINSAmount = value
        End Set
    End Property

    Public Property GrpCd() As String
        Get
            GrpCd = mvarGrpCd
        End Get
        Set(ByVal value As String)
            mvarGrpCd = value
        End Set
    End Property

    Public Property CARC() As String
        Get
            CARC = mvarCARC
        End Get
        Set(ByVal value As String)
            mvarCARC = value
        End Set
    End Property

    Public Property CARCAmt() As String
        Get
            CARCAmt = mvarCARCAmt
        End Get
        Set(ByVal value As String)
            mvarCARCAmt = value
        End Set
    End Property


    Public Property ProcessedAs() As String
        Get
            ProcessedAs = mvarProcessedAs
        End Get
        Set(ByVal value As String)
            mvarProcessedAs = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes mvarSearchCriteria, so search code and display code both reach that field
    ''' through this name.
    ''' </summary>
    Public Property Criteria() As String
        Get
            Criteria = mvarSearchCriteria
        End Get
        Set(ByVal value As String)
            mvarSearchCriteria = value
        End Set
    End Property

End Class
