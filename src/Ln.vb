''' <summary>
''' Holds one service line's values in string, Decimal and Collection fields behind plain get/set
''' properties, and renders them as a labelled, fixed-width text block through DumpFields. Callers
''' fill the fields through the properties, then call DumpFields with the line's number and the
''' claim-level provider values, which are printed only when the line itself carries no provider.
''' The Collection properties hand out the field's own instance, so items a caller adds through a
''' getter are exactly what DumpFields later reads. The group rows printed at the end come from
''' three collections that are matched by position, so they must be filled in step.
''' </summary>
Class Ln
    Private mvarPerformingProvider As String ' local copy
    Private mvarLControlNumber As String ' local copy
    Private mvarHCPI1 As String ' local copy
    Private mvarHCPI2 As String ' local copy
    Private mvarHCPI3 As String ' local copy
    Private mvarHCPI4 As String ' local copy
    Private mvarHCPI5 As String ' local copy
    Private mvarNPI As String   'local copy
    Private mvarFromDate As String ' local copy
    Private mvarToDate As String ' local copy
    Private mvarPlaceOfService As String ' local copy
    Private mvarNumberOfServices As String ' local copy
    Private mvarOrigNumberOfServices As String ' local copy
    Private mvarProcedureQual As String ' local copy
    Private mvarProcedureCode As String ' local copy
    Private mvarNDC As String ' local copy
    Private mvarProcedureMod1 As String ' local copy
    Private mvarProcedureMod2 As String ' local copy
    Private mvarProcedureMod3 As String ' local copy
    Private mvarProcedureMod4 As String ' local copy
    ''' <summary>
    ''' Decimal fields start at zero, so an unset amount prints as 0 rather than blank, unlike the
    ''' string fields, which start as Nothing and print as nothing.
    ''' </summary>
    Private mvarBilledAmount As Decimal ' local copy
    Private mvarAllowedAmount As Decimal ' local copy
    Private mvarDownCdProcedure As String ' local copy
    Private mvarDownCdMod1 As String ' local copy
    Private mvarDownCdMod2 As String ' local copy
    Private mvarDownCdMod3 As String ' local copy
    Private mvarDownCdMod4 As String ' local copy
    ''' <summary>
    ''' Each Collection is created with the object, so its getter returns a usable instance from the
    ''' start until a setter replaces it.
    ''' </summary>
    Private mvarRemarkCode As New Collection ' local copy
    Private mvarDeductibleAmount As New Collection ' local copy
    Private mvarCoInsuranceAmount As New Collection ' local copy
    Private mvarPaidAmount As Decimal 'local copy
    Private mvarGroupCode As New Collection
    Private mvarGroupReason As New Collection
    ''' <summary>
    ''' Read by DumpFields by position alongside GroupNReason: the nth amount belongs to the nth
    ''' group entry.
    ''' </summary>
    Private mvarGroupReasonAmount As New Collection
    Private mvarGroupReasonQty As New Collection ' local copy
    Private mvarLateFilingAmount As New Collection ' local copy
    Private mvarReportType As String
    ''' <summary>
    ''' Its entries are the labels DumpFields iterates; each must be a String, since the loop
    ''' variable is typed String.
    ''' </summary>
    Private mvarGroupNReason As New Collection
    Private mvarTotalCoInsuranceAmount As New Collection
    Public Property LateFilingAmount() As Collection
        Get
            ' Returns the same Collection object the field holds, not a copy, so Add calls on the
            ' result change this line's state.
            LateFilingAmount = mvarLateFilingAmount
        End Get
        Set(ByVal Value As Collection)
            ' Replaces the whole collection; items held in the previous instance are no longer
            ' reachable through this line.
            mvarLateFilingAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' Must hold at least as many items as GroupNReason, because DumpFields indexes it with each
    ''' group's position.
    ''' </summary>
    Public Property GroupReasonAmount() As Collection
        Get
            GroupReasonAmount = mvarGroupReasonAmount
        End Get
        Set(ByVal Value As Collection)
            mvarGroupReasonAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' Same positional rule as GroupReasonAmount; DumpFields formats each item with three decimals.
    ''' </summary>
    Public Property GroupReasonQty() As Collection
        Get
            GroupReasonQty = mvarGroupReasonQty
        End Get
        Set(ByVal Value As Collection)
            mvarGroupReasonQty = Value
        End Set
    End Property
    Public Property GroupReason() As Collection
        Get
            GroupReason = mvarGroupReason
        End Get
        Set(ByVal Value As Collection)
            mvarGroupReason = Value
        End Set
    End Property
    Public Property GroupCode() As Collection
        Get
            GroupCode = mvarGroupCode
        End Get
        Set(ByVal Value As Collection)
            mvarGroupCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Drives the group loop in DumpFields: one output row per entry, in insertion order.
    ''' </summary>
    Public Property GroupNReason As Collection
        Get
            GroupNReason = mvarGroupNReason
        End Get
        Set(ByVal Value As Collection)
            mvarGroupNReason = Value
        End Set
    End Property
    Public Property PaidAmount() As Decimal
        Get
            PaidAmount = mvarPaidAmount
        End Get
        Set(ByVal Value As Decimal)
            mvarPaidAmount = Value
        End Set
    End Property
    Public Property CoInsuranceAmount() As Collection
        Get
            CoInsuranceAmount = mvarCoInsuranceAmount
        End Get
        Set(ByVal Value As Collection)
            mvarCoInsuranceAmount = Value
        End Set
    End Property
    Public Property TotalCoInsuranceAmount() As Collection
        Get
            TotalCoInsuranceAmount = mvarTotalCoInsuranceAmount
        End Get
        Set(ByVal Value As Collection)
            mvarTotalCoInsuranceAmount = Value
        End Set
    End Property
    Public Property DeductibleAmount() As Collection
        Get
            DeductibleAmount = mvarDeductibleAmount
        End Get
        Set(ByVal Value As Collection)
            mvarDeductibleAmount = Value
        End Set
    End Property
    Public Property RemarkCode() As Collection
        Get
            RemarkCode = mvarRemarkCode
        End Get
        Set(ByVal Value As Collection)
            mvarRemarkCode = Value
        End Set
    End Property
    Public Property DownCdMod4() As String
        Get
            DownCdMod4 = mvarDownCdMod4
        End Get
        Set(ByVal Value As String)
            mvarDownCdMod4 = Value
        End Set
    End Property
    Public Property DownCdMod3() As String
        Get
            DownCdMod3 = mvarDownCdMod3
        End Get
        Set(ByVal Value As String)
            mvarDownCdMod3 = Value
        End Set
    End Property
    Public Property DownCdMod2() As String
        Get
            DownCdMod2 = mvarDownCdMod2
        End Get
        Set(ByVal Value As String)
            mvarDownCdMod2 = Value
        End Set
    End Property
    Public Property DownCdMod1() As String
        Get
            DownCdMod1 = mvarDownCdMod1
        End Get
        Set(ByVal Value As String)
            mvarDownCdMod1 = Value
        End Set
    End Property
    Public Property DownCdProcedure() As String
        Get
            DownCdProcedure = mvarDownCdProcedure
        End Get
        Set(ByVal Value As String)
            mvarDownCdProcedure = Value
        End Set
    End Property
    Public Property AllowedAmount() As Decimal
        Get
            AllowedAmount = mvarAllowedAmount
        End Get
        Set(ByVal Value As Decimal)
            mvarAllowedAmount = Value
        End Set
    End Property
    Public Property BilledAmount() As Decimal
        Get
            BilledAmount = mvarBilledAmount
        End Get
        Set(ByVal Value As Decimal)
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
    Public Property ProcedureQual() As String
        Get
            ProcedureQual = mvarProcedureQual
        End Get
        Set(ByVal Value As String)
            mvarProcedureQual = Value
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
    Public Property NDC() As String
        Get
            NDC = mvarNDC
        End Get
        Set(ByVal Value As String)
            mvarNDC = Value
        End Set
    End Property
    Public Property NumberOfServices() As String
        Get
            NumberOfServices = mvarNumberOfServices
        End Get
        Set(ByVal Value As String)
            mvarNumberOfServices = Value
        End Set
    End Property
    Public Property OrigNumberOfServices() As String
        Get
            OrigNumberOfServices = mvarOrigNumberOfServices
        End Get
        Set(ByVal Value As String)
            mvarOrigNumberOfServices = Value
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
    ''' <summary>
    ''' Second choice for the rendering provider in DumpFields, used only when NPI is empty.
    ''' </summary>
    Public Property PerformingProvider() As String
        Get
            PerformingProvider = mvarPerformingProvider
        End Get
        Set(ByVal Value As String)
            mvarPerformingProvider = Value
        End Set
    End Property
    Public Property LControlNumber() As String
        Get
            LControlNumber = mvarLControlNumber
        End Get
        Set(ByVal Value As String)
            mvarLControlNumber = Value
        End Set
    End Property
    Public Property HCPI1() As String
        Get
            HCPI1 = mvarHCPI1
        End Get
        Set(ByVal Value As String)
            mvarHCPI1 = Value
        End Set
    End Property
    Public Property HCPI2() As String
        Get
            HCPI2 = mvarHCPI2
        End Get
        Set(ByVal Value As String)
            mvarHCPI2 = Value
        End Set
    End Property
    Public Property HCPI3() As String
        Get
            HCPI3 = mvarHCPI3
        End Get
        Set(ByVal Value As String)
            mvarHCPI3 = Value
        End Set
    End Property
    Public Property HCPI4() As String
        Get
            HCPI4 = mvarHCPI4
        End Get
        Set(ByVal Value As String)
            mvarHCPI4 = Value
        End Set
    End Property
    Public Property HCPI5() As String
        Get
            HCPI5 = mvarHCPI5
        End Get
        Set(ByVal Value As String)
            mvarHCPI5 = Value
        End Set
    End Property
    ''' <summary>
    ''' First choice for the rendering provider in DumpFields; any non-empty value wins over every
    ''' fallback.
    ''' </summary>
    Public Property NPI() As String
        Get
            NPI = mvarNPI
        End Get
        Set(ByVal Value As String)
            mvarNPI = Value
        End Set
    End Property
    Public Property ReportType() As String
        Get
            ReportType = mvarReportType
        End Get
        Set(ByVal Value As String)
            mvarReportType = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds and returns the text block for this line; lineNum is printed in the header only, and
    ''' ClaimNPI and ClaimLegacyProv matter only when both line-level provider fields are empty.
    ''' </summary>
    Public Function DumpFields(ByVal lineNum As Integer, ByVal ClaimLegacyProv As String, ByVal ClaimNPI As String) As String
        Dim DumpLine As String = String.Empty
        Dim nl As String
        Dim c As Integer
        Dim strThisGroup As String
        Dim strRenderingProvider As String
        strRenderingProvider = String.Empty
        ' A VB string comparison treats Nothing like an empty string, so each test passes only for
        ' a non-empty value. The first non-empty source wins: with NPI empty, PerformingProvider
        ' empty and ClaimNPI set, the claim NPI is printed even if ClaimLegacyProv is also set.
        If mvarNPI > "" Then
            strRenderingProvider = mvarNPI
        ElseIf mvarPerformingProvider > "" Then
            strRenderingProvider = mvarPerformingProvider
        ElseIf ClaimNPI > "" Then
            strRenderingProvider = ClaimNPI
        ElseIf ClaimLegacyProv > "" Then
            strRenderingProvider = ClaimLegacyProv
        ElseIf r.NPI > "" Then
            strRenderingProvider = r.NPI
        ElseIf r.ProviderNumber > "" Then
            strRenderingProvider = r.ProviderNumber
        End If
        nl = vbNewLine
        ' The block begins with a newline, so blocks from several lines concatenated together stay
        ' visually separated.
        DumpLine = DumpLine & nl & "                           Service Line # " & lineNum & nl
        ' Each label is padded to the same width so the colons line up in a fixed-width font.
        DumpLine = DumpLine & "Rendering Provider                 : " & strRenderingProvider & nl
        DumpLine = DumpLine & "From Date                          : " & mvarFromDate & nl
        DumpLine = DumpLine & "To Date                            : " & mvarToDate & nl
        DumpLine = DumpLine & "Place of Service                   : " & mvarPlaceOfService & nl
        DumpLine = DumpLine & "Number of Services                 : " & mvarNumberOfServices & nl
        DumpLine = DumpLine & "Original Number of Services        : " & mvarOrigNumberOfServices & nl
        DumpLine = DumpLine & "Procedure Code                     : " & mvarProcedureCode & nl
        DumpLine = DumpLine & "Procedure Mod 1                    : " & mvarProcedureMod1 & nl
        DumpLine = DumpLine & "Procedure Mod 2                    : " & mvarProcedureMod2 & nl
        DumpLine = DumpLine & "Procedure Mod 3                    : " & mvarProcedureMod3 & nl
        DumpLine = DumpLine & "Procedure Mod 4                    : " & mvarProcedureMod4 & nl
        ' Concatenating a Decimal uses its default string form, so 12.5 prints as 12.5 with no
        ' fixed decimals, unlike the group amounts below, which are formatted.
        DumpLine = DumpLine & "Billed Amount                      : " & mvarBilledAmount & nl
        DumpLine = DumpLine & "Allowed Amount                     : " & mvarAllowedAmount & nl
        DumpLine = DumpLine & "Down Coded Procedure               : " & mvarDownCdProcedure & nl
        DumpLine = DumpLine & "Down Coded Mod 1                   : " & mvarDownCdMod1 & nl
        DumpLine = DumpLine & "Down Coded Mod 2                   : " & mvarDownCdMod2 & nl
        DumpLine = DumpLine & "Down Coded Mod 3                   : " & mvarDownCdMod3 & nl
        DumpLine = DumpLine & "Down Coded Mod 4                   : " & mvarDownCdMod4 & nl
        DumpLine = DumpLine & "Paid Amount                        : " & mvarPaidAmount & nl
        ' The heading is printed even when GroupNReason is empty, in which case no rows follow it.
        DumpLine = DumpLine & "Group & Reason codes, amts, qtys   : " & nl
        For Each strThisGroup In mvarGroupNReason
            ' Collection indexes start at 1, so c is incremented before use; the first group reads
            ' Item(1) of the amount and quantity collections.
            c = c + 1
            ' PadRight(6) widens short labels but never truncates, so a longer label shifts its
            ' row. The amount format suppresses leading zeros: 12.5 gives "12.50" and 0.5 gives
            ' ".50", then each is left-padded to 11 characters. A quantity of 2 gives "2.000",
            ' padded the same way.
            DumpLine = DumpLine & "                                   : " & strThisGroup.PadRight(6) & "= " & String.Format("{0:########.00}", mvarGroupReasonAmount.Item(c)).PadLeft(11) & "  " & String.Format("{0:#######.000}", mvarGroupReasonQty.Item(c)).PadLeft(11) & nl
        Next
        Return DumpLine
    End Function
End Class
