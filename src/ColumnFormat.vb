''' <summary>
''' Describes one output column and the hook that turns each cell value into display text.
''' ColumnInformation holds the column's field name, width, header text, System.Drawing fonts and
''' StringAlignment settings, and GetString is its single piece of logic. GetString fills a
''' FormatColumnEventArgs with a default conversion, raises FormatColumn so subscribers can rewrite
''' the text, then returns whatever text the args hold afterwards.
''' </summary>
Public Class FormatColumnEventArgs : Inherits EventArgs
    Dim m_OriginalValue As Object
    Dim m_StringValue As String

    Public Property OriginalValue() As Object
        Get
            Return Me.m_OriginalValue
        End Get
        Set(ByVal Value As Object)
            Me.m_OriginalValue = Value
        End Set
    End Property

    Public Property StringValue() As String
        Get
            Return Me.m_StringValue
        End Get
        Set(ByVal Value As String)
            Me.m_StringValue = Value
        End Set
    End Property


End Class

Public Class ColumnInformation
    Private m_Field As String
    Private m_Width As Single
    Private m_HeaderText As String
    Private m_HeaderFont As Font
    Private m_DetailFont As Font
    Private m_Alignment As StringAlignment
    Private m_HdrAlignment As StringAlignment
    ''' <summary>
    ''' The args are passed ByRef, so a handler may either edit StringValue or swap in a new args
    ''' object, and GetString reads from whichever object e refers to after the event.
    ''' </summary>
    Public Event FormatColumn(ByVal sender As Object, ByRef e As FormatColumnEventArgs)

    ''' <summary>
    ''' Declared As Object, but the result is always taken from e.StringValue. With no FormatColumn
    ''' subscriber, RaiseEvent does nothing and the default text from the branch below is returned
    ''' unchanged.
    ''' </summary>
    Public Function GetString(ByVal Value As Object) As Object
        Dim e As New FormatColumnEventArgs
        e.OriginalValue = Value
        ' Database nulls are kept out of CStr, which would not give readable text for
        ' DBNull.Value. Instead they become the literal "<NULL>". A value with no string
        ' conversion makes CStr throw InvalidCastException before any handler runs.
        If Not IsDBNull(Value) Then
            e.StringValue = CStr(Value)
        Else
            e.StringValue = "<NULL>"
        End If
        ' Handlers see both OriginalValue and the default StringValue, so a handler can format
        ' from the raw value (for example a number or a date) rather than re-parsing the text.
        RaiseEvent FormatColumn(Me, e)
        Return e.StringValue
    End Function

    ''' <summary>
    ''' Header text, both fonts and HdrAlignment are not set here. The fonts stay Nothing and
    ''' HdrAlignment stays StringAlignment.Near, its zero value, until their setters are called.
    ''' </summary>
    Public Sub New(ByVal Field As String, ByVal Width As Single, ByVal Alignment As StringAlignment)
        Me.m_Field = Field
        Me.m_Width = Width
        Me.m_Alignment = Alignment
    End Sub
    Public Property Field() As String
        Get
            Return Me.m_Field
        End Get
        Set(ByVal Value As String)
            Me.m_Field = Value
        End Set
    End Property
    Public Property Width() As Single
        Get
            Return Me.m_Width
        End Get
        Set(ByVal Value As Single)
            Me.m_Width = Value
        End Set
    End Property

    Public Property Alignment() As StringAlignment
        Get
            Return Me.m_Alignment
        End Get
        Set(ByVal Value As StringAlignment)
            Me.m_Alignment = Value
        End Set
    End Property

    Public Property HdrAlignment() As StringAlignment
        Get
            Return Me.m_HdrAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            Me.m_HdrAlignment = Value
        End Set
    End Property
    Public Property HeaderFont() As Font
        Get
            Return Me.m_HeaderFont
        End Get
        Set(ByVal Value As Font)
            Me.m_HeaderFont = Value
        End Set
    End Property
    Public Property HeaderText() As String
        Get
            Return Me.m_HeaderText
        End Get
        Set(ByVal Value As String)
            Me.m_HeaderText = Value
        End Set
    End Property
    Public Property DetailFont() As Font
        Get
            Return Me.m_DetailFont
        End Get
        Set(ByVal Value As Font)
            Me.m_DetailFont = Value
        End Set
    End Property

End Class
