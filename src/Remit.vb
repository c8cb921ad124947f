''' <summary>
''' Holds one batch's header, contact, total and adjustment values in private fields behind plain
''' read/write properties, with no computation or validation of its own. The constructor runs
''' Class_Initialize_Renamed, which gives each of the 19 Collection fields a fresh empty Collection,
''' so every collection getter returns an object on a new instance. Scalars keep their language
''' defaults until a caller sets them: Nothing for strings, and zero for the Decimal and Int32
''' fields. Class_Terminate_Renamed sets the same 19 fields back to Nothing, after which the
''' collection getters return Nothing until a setter assigns a new Collection.
''' </summary>
Friend Class Remit
    ''' <summary>
    ''' Carrier name, address, city, state, zip and telephone are kept as raw strings, with no
    ''' trimming, length check or format check anywhere in this class, so whatever the caller
    ''' assigns is what the matching getter returns.
    ''' </summary>
    Private mvarCarrierName As String
    Private mvarCarrierAddr1 As String
    Private mvarCarrierAddr2 As String
    Private mvarCarrierCity As String
    Private mvarCarrierState As String
    Private mvarCarrierZip As String
    Private mvarCarrierTelephone As String
    ''' <summary>
    ''' The provider address fields mirror the carrier block field for field, and ProviderNumber and
    ''' NPI are stored separately from it; nothing links the two identifiers or requires either one
    ''' to be set.
    ''' </summary>
    Private mvarProviderName As String
    Private mvarProviderAddr1 As String
    Private mvarProviderAddr2 As String
    Private mvarProviderCity As String
    Private mvarProviderState As String
    Private mvarProviderZip As String
    Private mvarProviderNumber As String
    Private mvarNPI As String
    ''' <summary>
    ''' CheckDate is kept as a String, not a Date, so no parsing or culture conversion happens here
    ''' and the text comes back exactly as assigned; comparing or sorting check dates is left to
    ''' callers.
    ''' </summary>
    Private mvarCheckDate As String
    Private mvarTraceNumber As String
    ''' <summary>
    ''' The payer block splits into a business contact and a technical contact, each with a name,
    ''' email, telephone and a separate extension string; telephone and extension are never joined
    ''' here.
    ''' </summary>
    Private mvarPayerURL As String
    Private mvarPayerBusName As String
    Private mvarPayerBusEmail As String
    Private mvarPayerBusTelephone As String
    Private mvarPayerBusExt As String
    Private mvarPayerTechName As String
    Private mvarPayerTechEmail As String
    Private mvarPayerTechTelephone As String
    Private mvarPayerTechExt As String
    ''' <summary>
    ''' Declared as Int32 while the TotalClaims property is typed Integer; in Visual Basic these are
    ''' the same type, so no conversion happens between field and property.
    ''' </summary>
    Private mvarTotalClaims As Int32
    ''' <summary>
    ''' The Total amounts are Decimal, so currency sums keep exact cents; each starts at 0 and
    ''' changes only through its setter, and this class never accumulates it from the Claim or
    ''' adjustment collections.
    ''' </summary>
    Private mvarTotalBilledAmount As Decimal
    Private mvarTotalAllowedAmount As Decimal
    Private mvarTotalDeductAmount As Decimal
    Private mvarTotalCoInsuranceAmount As Decimal
    Private mvarTotalReasonCodeAmount As Decimal
    Private mvarTotalProviderPaidAmount As Decimal
    Private mvarTotalProviderAdjAmount As Decimal
    Private mvarTotalInterestAmount As Decimal
    ''' <summary>
    ''' CheckAmount is stored apart from the totals and is not derived from TotalProviderPaidAmount
    ''' or any other field, so keeping them consistent is up to whoever fills the object.
    ''' </summary>
    Private mvarCheckAmount As Decimal
    ''' <summary>
    ''' Reason codes, IDs and amounts each come in six numbered collections. Nothing here keeps
    ''' collections with the same number the same length, so if a second item is added to
    ''' ProvAdjReasonCd1 but not to ProvAdjAmount1, index 2 points at unrelated entries across them.
    ''' </summary>
    Private mvarProvAdjReasonCd1 As Collection
    Private mvarProvAdjReasonCd2 As Collection
    Private mvarProvAdjReasonCd3 As Collection
    Private mvarProvAdjReasonCd4 As Collection
    Private mvarProvAdjReasonCd5 As Collection
    Private mvarProvAdjReasonCd6 As Collection
    ''' <summary>
    ''' Visual Basic Collection indexing is 1-based, so the first ID added is read back with
    ''' Item(1), not Item(0).
    ''' </summary>
    Private mvarProvAdjID1 As Collection
    Private mvarProvAdjID2 As Collection
    Private mvarProvAdjID3 As Collection
    Private mvarProvAdjID4 As Collection
    Private mvarProvAdjID5 As Collection
    Private mvarProvAdjID6 As Collection
    ''' <summary>
    ''' Amount collections hold untyped Object items, so an amount added as a String or Double keeps
    ''' that type; summing them needs a conversion by the caller, and none of them feeds the Decimal
    ''' totals.
    ''' </summary>
    Private mvarProvAdjAmount1 As Collection
    Private mvarProvAdjAmount2 As Collection
    Private mvarProvAdjAmount3 As Collection
    Private mvarProvAdjAmount4 As Collection
    Private mvarProvAdjAmount5 As Collection
    Private mvarProvAdjAmount6 As Collection
    ''' <summary>
    ''' Claim is also a Collection of Object; after three claims are added, TotalClaims still reads
    ''' 0 unless a caller also sets it to 3.
    ''' </summary>
    Private mvarClaim As Collection

    ''' <summary>
    ''' The setter stores the caller's own Collection reference, so later Add or Remove calls on
    ''' either side show through the other. Assigning Nothing replaces the empty Collection made in
    ''' the constructor, and a later Claim.Add would then throw NullReferenceException.
    ''' </summary>
    Public Property Claim As Collection
        Get
            ' The getter returns by assigning to the property name, the older Visual Basic style,
            ' and hands out the live Collection rather than a snapshot.
            Claim = mvarClaim
        End Get
        Set(ByVal value As Collection)
            mvarClaim = value
        End Set
    End Property

    ''' <summary>
    ''' The six amount properties run from slot 6 down to slot 1 but are identical pass-throughs
    ''' that share references the same way Claim does.
    ''' </summary>
    Public Property ProvAdjAmount6 As Collection
        Get
            ProvAdjAmount6 = mvarProvAdjAmount6

        End Get
        Set(value As Collection)
            mvarProvAdjAmount6 = value
        End Set
    End Property

    Public Property ProvAdjAmount5 As Collection
        Get
            ProvAdjAmount5 = mvarProvAdjAmount5

        End Get
        Set(value As Collection)
            mvarProvAdjAmount5 = value
        End Set
    End Property

    Public Property ProvAdjAmount4 As Collection
        Get
            ProvAdjAmount4 = mvarProvAdjAmount4

        End Get
        Set(value As Collection)
            mvarProvAdjAmount4 = value
        End Set
    End Property

    Public Property ProvAdjAmount3 As Collection
        Get
            ProvAdjAmount3 = mvarProvAdjAmount3

        End Get
        Set(value As Collection)
            mvarProvAdjAmount3 = value
        End Set
    End Property

    Public Property ProvAdjAmount2 As Collection
        Get
            ProvAdjAmount2 = mvarProvAdjAmount2

        End Get
        Set(value As Collection)
            mvarProvAdjAmount2 = value
        End Set
    End Property

    Public Property ProvAdjAmount1 As Collection
        Get
            ProvAdjAmount1 = mvarProvAdjAmount1

        End Get
        Set(value As Collection)
            mvarProvAdjAmount1 = value
        End Set
    End Property

    ''' <summary>
    ''' The ID properties follow the same pattern; each getter returns the collection created in the
    ''' constructor unless a setter has replaced it.
    ''' </summary>
    Public Property ProvAdjID6 As Collection
        Get
            ProvAdjID6 = mvarProvAdjID6

        End Get
        Set(value As Collection)
            mvarProvAdjID6 = value
        End Set
    End Property

    Public Property ProvAdjID5 As Collection
        Get
            ProvAdjID5 = mvarProvAdjID5

        End Get
        Set(value As Collection)
            mvarProvAdjID5 = value
        End Set
    End Property

    Public Property ProvAdjID4 As Collection
        Get
            ProvAdjID4 = mvarProvAdjID4
        End Get
        Set(value As Collection)
            mvarProvAdjID4 = value
        End Set
    End Property

    Public Property ProvAdjID3 As Collection
        Get
            ProvAdjID3 = mvarProvAdjID3
        End Get
        Set(value As Collection)
            mvarProvAdjID3 = value
        End Set
    End Property

    Public Property ProvAdjID2 As Collection
        Get
            ProvAdjID2 = mvarProvAdjID2
        End Get
        Set(value As Collection)
            mvarProvAdjID2 = value
        End Set
    End Property

    Public Property ProvAdjID1 As Collection
        Get
            ProvAdjID1 = mvarProvAdjID1
        End Get
        Set(value As Collection)
            mvarProvAdjID1 = value
        End Set
    End Property

    ''' <summary>
    ''' The reason code properties follow the same pattern; a code is stored as whatever Object the
    ''' caller adds, with no lookup or validation.
    ''' </summary>
    Public Property ProvAdjReasonCd6 As Collection
        Get
            ProvAdjReasonCd6 = mvarProvAdjReasonCd6
        End Get
        Set(value As Collection)
            mvarProvAdjReasonCd6 = value
        End Set
    End Property

    Public Property ProvAdjReasonCd5 As Collection
        Get
            ProvAdjReasonCd5 = mvarProvAdjReasonCd5
        End Get
        Set(value As Collection)
            mvarProvAdjReasonCd5 = value
        End Set
    End Property

    Public Property ProvAdjReasonCd4 As Collection
        Get
            ProvAdjReasonCd4 = mvarProvAdjReasonCd4
        End Get
        Set(value As Collection)
            mvarProvAdjReasonCd4 = value
        End Set
    End Property

    Public Property ProvAdjReasonCd3 As Collection
        Get
            ProvAdjReasonCd3 = mvarProvAdjReasonCd3
        End Get
        Set(value As Collection)
            mvarProvAdjReasonCd3 = value
        End Set
    End Property

    Public Property ProvAdjReasonCd2 As Collection
        Get
            ProvAdjReasonCd2 = mvarProvAdjReasonCd2
        End Get
        Set(value As Collection)
            mvarProvAdjReasonCd2 = value
        End Set
    End Property

    Public Property ProvAdjReasonCd1 As Collection
        Get
            ProvAdjReasonCd1 = mvarProvAdjReasonCd1
        End Get
        Set(value As Collection)
            mvarProvAdjReasonCd1 = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal setters accept negative values and any scale with no rounding, so 12.345 is read
    ''' back as 12.345 rather than 12.35.
    ''' </summary>
    Public Property CheckAmount As Decimal
        Get
            CheckAmount = mvarCheckAmount
        End Get
        Set(value As Decimal)
            mvarCheckAmount = value
        End Set
    End Property

    Public Property TotalProviderAdjAmount As Decimal
        Get
            TotalProviderAdjAmount = mvarTotalProviderAdjAmount
        End Get
        Set(value As Decimal)
            mvarTotalProviderAdjAmount = value
        End Set
    End Property

    Public Property TotalInterestAmount As Decimal
        Get
            TotalInterestAmount = mvarTotalInterestAmount
        End Get
        Set(value As Decimal)
            mvarTotalInterestAmount = value
        End Set
    End Property

    Public Property TotalProviderPaidAmount As Decimal
        Get
            TotalProviderPaidAmount = mvarTotalProviderPaidAmount
        End Get
        Set(value As Decimal)
            mvarTotalProviderPaidAmount = value
        End Set
    End Property

    Public Property TotalReasonCodeAmount As Decimal
        Get
            TotalReasonCodeAmount = mvarTotalReasonCodeAmount
        End Get
        Set(value As Decimal)
            mvarTotalReasonCodeAmount = value
        End Set
    End Property

    Public Property TotalCoInsuranceAmount As Decimal
        Get
            TotalCoInsuranceAmount = mvarTotalCoInsuranceAmount
        End Get
        Set(value As Decimal)
            mvarTotalCoInsuranceAmount = value
        End Set
    End Property

    Public Property TotalDeductAmount As Decimal
        Get
            TotalDeductAmount = mvarTotalDeductAmount
        End Get
        Set(value As Decimal)
            mvarTotalDeductAmount = value
        End Set
    End Property

    Public Property TotalAllowedAmount As Decimal
        Get
            TotalAllowedAmount = mvarTotalAllowedAmount
        End Get
        Set(value As Decimal)
            mvarTotalAllowedAmount = value
        End Set
    End Property

    Public Property TotalBilledAmount As Decimal
        Get
            TotalBilledAmount = mvarTotalBilledAmount
        End Get
        Set(value As Decimal)
            mvarTotalBilledAmount = value
        End Set
    End Property

    ''' <summary>
    ''' Any Integer is accepted, including zero and negative values; nothing here checks it.
    ''' </summary>
    Public Property TotalClaims As Integer
        Get
            TotalClaims = mvarTotalClaims
        End Get
        Set(value As Integer)
            mvarTotalClaims = value
        End Set
    End Property

    ''' <summary>
    ''' TraceNumber stays a String, so leading zeros survive: "000123" is returned exactly, where a
    ''' numeric type would reduce it to 123.
    ''' </summary>
    Public Property TraceNumber As String
        Get
            TraceNumber = mvarTraceNumber
        End Get
        Set(value As String)
            mvarTraceNumber = value
        End Set
    End Property

    Public Property CheckDate As String
        Get
            CheckDate = mvarCheckDate
        End Get
        Set(value As String)
            mvarCheckDate = value
        End Set
    End Property

    Public Property ProviderNumber As String
        Get
            ProviderNumber = mvarProviderNumber
        End Get
        Set(value As String)
            mvarProviderNumber = value
        End Set
    End Property

    Public Property NPI As String
        Get
            NPI = mvarNPI
        End Get
        Set(value As String)
            mvarNPI = value
        End Set
    End Property

    Public Property ProviderZip As String
        Get
            ProviderZip = mvarProviderZip
        End Get
        Set(value As String)
            mvarProviderZip = value
        End Set
    End Property

    Public Property ProviderState As String
        Get
            ProviderState = mvarProviderState
        End Get
        Set(value As String)
            mvarProviderState = value
        End Set
    End Property

    Public Property ProviderCity As String
        Get
            ProviderCity = mvarProviderCity
        End Get
        Set(value As String)
            mvarProviderCity = value
        End Set
    End Property

    Public Property ProviderAddr2 As String
        Get
            ProviderAddr2 = mvarProviderAddr2
        End Get
        Set(value As String)
            mvarProviderAddr2 = value
        End Set
    End Property

    Public Property ProviderAddr1 As String
        Get
            ProviderAddr1 = mvarProviderAddr1
        End Get
        Set(value As String)
            mvarProviderAddr1 = value
        End Set
    End Property

    Public Property ProviderName As String
        Get
            ProviderName = mvarProviderName
        End Get
        Set(value As String)
            mvarProviderName = value
        End Set
    End Property

    Public Property CarrierTelephone As String
        Get
            CarrierTelephone = mvarCarrierTelephone
        End Get
        Set(value As String)
            mvarCarrierTelephone = value
        End Set
    End Property

    Public Property CarrierZip As String
        Get
            CarrierZip = mvarCarrierZip
        End Get
        Set(value As String)
            mvarCarrierZip = value
        End Set
    End Property

    Public Property CarrierState As String
        Get
            CarrierState = mvarCarrierState
        End Get
        Set(value As String)
            mvarCarrierState = value
        End Set
    End Property

    Public Property CarrierCity As String
        Get
            CarrierCity = mvarCarrierCity
        End Get
        Set(value As String)
            mvarCarrierCity = value
        End Set
    End Property

    Public Property CarrierAddr2 As String
        Get
            CarrierAddr2 = mvarCarrierAddr2
        End Get
        Set(value As String)
            mvarCarrierAddr2 = value
        End Set
    End Property

    Public Property CarrierAddr1 As String
        Get
            CarrierAddr1 = mvarCarrierAddr1
        End Get
        Set(value As String)
            mvarCarrierAddr1 = value
        End Set
    End Property

    Public Property CarrierName As String
        Get
            CarrierName = mvarCarrierName
        End Get
        Set(value As String)
            mvarCarrierName = value
        End Set
    End Property

    ''' <summary>
    ''' PayerURL is stored as text only; it is not parsed into a Uri, so any string is accepted and
    ''' nothing is fetched from it.
    ''' </summary>
    Public Property PayerURL As String
        Get
            PayerURL = mvarPayerURL
        End Get
        Set(value As String)
            mvarPayerURL = value
        End Set
    End Property

    Public Property PayerBusName As String
        Get
            PayerBusName = mvarPayerBusName
        End Get
        Set(value As String)
            mvarPayerBusName = value
        End Set
    End Property

    Public Property PayerBusEmail As String
        Get
            PayerBusEmail = mvarPayerBusEmail
        End Get
        Set(value As String)
            mvarPayerBusEmail = value
        End Set
    End Property

    Public Property PayerBusTelephone As String
        Get
            PayerBusTelephone = mvarPayerBusTelephone
        End Get
        Set(value As String)
            mvarPayerBusTelephone = value
        End Set
    End Property

    Public Property PayerBusExt As String
        Get
            PayerBusExt = mvarPayerBusExt
        End Get
        Set(value As String)
            mvarPayerBusExt = value
        End Set
    End Property

    Public Property PayerTechName As String
        Get
            PayerTechName = mvarPayerTechName
        End Get
        Set(value As String)
            mvarPayerTechName = value
        End Set
    End Property

    Public Property PayerTechEmail As String
        Get
            PayerTechEmail = mvarPayerTechEmail
        End Get
        Set(value As String)
            mvarPayerTechEmail = value
        End Set
    End Property

    Public Property PayerTechTelephone As String
        Get
            PayerTechTelephone = mvarPayerTechTelephone
        End Get
        Set(value As String)
            mvarPayerTechTelephone = value
        End Set
    End Property

    Public Property PayerTechExt As String
        Get
            PayerTechExt = mvarPayerTechExt
        End Get
        Set(value As String)
            mvarPayerTechExt = value
        End Set
    End Property

    ''' <summary>
    ''' Runs once per instance from New. Because every collection is created up front, callers can
    ''' call Add on any collection property right away without a null check.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarProvAdjReasonCd1 = New Collection
        mvarProvAdjReasonCd2 = New Collection
        mvarProvAdjReasonCd3 = New Collection
        mvarProvAdjReasonCd4 = New Collection
        mvarProvAdjReasonCd5 = New Collection
        mvarProvAdjReasonCd6 = New Collection
        mvarProvAdjID1 = New Collection
        mvarProvAdjID2 = New Collection
        mvarProvAdjID3 = New Collection
        mvarProvAdjID4 = New Collection
        mvarProvAdjID5 = New Collection
        mvarProvAdjID6 = New Collection
        mvarProvAdjAmount1 = New Collection
        mvarProvAdjAmount2 = New Collection
        mvarProvAdjAmount3 = New Collection
        mvarProvAdjAmount4 = New Collection
        mvarProvAdjAmount5 = New Collection
        mvarProvAdjAmount6 = New Collection
        ' Claim is created after the eighteen adjustment collections, for 19 in all; a new
        ' Collection field needs a matching line here and in Class_Terminate_Renamed to keep the
        ' two lists in step.
        mvarClaim = New Collection
    End Sub

    ''' <summary>
    ''' MyBase.New runs first and then the initializer, so the collections exist before the
    ''' constructor returns and before any property can be read.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Without this call every collection field would stay Nothing, and the first Add through
        ' any collection property would throw.
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Drops the same 19 collection references by setting each to Nothing; scalar fields are left
    ''' as they are, so totals and strings still read back their last values afterwards.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        mvarProvAdjReasonCd1 = Nothing
        mvarProvAdjReasonCd2 = Nothing
        mvarProvAdjReasonCd3 = Nothing
        mvarProvAdjReasonCd4 = Nothing
        mvarProvAdjReasonCd5 = Nothing
        mvarProvAdjReasonCd6 = Nothing
        mvarProvAdjID1 = Nothing
        mvarProvAdjID2 = Nothing
        mvarProvAdjID3 = Nothing
        mvarProvAdjID4 = Nothing
        mvarProvAdjID5 = Nothing
        mvarProvAdjID6 = Nothing
        mvarProvAdjAmount1 = Nothing
        mvarProvAdjAmount2 = Nothing
        mvarProvAdjAmount3 = Nothing
        mvarProvAdjAmount4 = Nothing
        mvarProvAdjAmount5 = Nothing
        mvarProvAdjAmount6 = Nothing
        ' Once this has run, Claim and every ProvAdj getter return Nothing, so code still holding
        ' the object must assign a new collection before adding items.
        mvarClaim = Nothing
    End Sub
End Class
