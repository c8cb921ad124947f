' Holds one remit file's header line as plain strings and moves it between a text stream and
' properties. ReadHeaderRecord takes exactly one line from the caller's reader and splits it on
' "*" into sixteen fields. WriteHeaderRecord emits the same sixteen fields in the same order, so a
' written header reads back into the same properties. Callers read the header first and keep using
' the same reader for the lines after it. They set RemitFileName themselves, because the file name
' is not part of the record.
Imports System.IO

Public Class ImportHeader
  ''' <summary>
  ''' Every header value is kept as the raw text found between delimiters; nothing is validated or
  ''' converted here, so a non-numeric amount or malformed date only surfaces when a caller converts
  ''' it.
  ''' </summary>
  Private m_CheckAmount As String
  Private m_CheckNumber As String
  Private m_CheckType As String
  Private m_InterchangeCtrlNbr As String
  Private m_InterchangeDate As String
  Private m_InterchangeTime As String
  Private m_PayerID As String
  Private m_PayerName As String
  Private m_SenderID As String
  Private m_TransSetCtrlNbr As String
  Private m_UsageIndicator As String
  Private m_Version As String
  Private m_ClaimCount As String

  Private m_RemitFileName As String
  Private m_CarrierNumber As String
  Private m_CheckDate As String
  Private m_PayeeName As String
  Private m_PayeeID As String
  Private m_TransID As String

  ''' <summary>
  ''' Returns False instead of throwing when the line cannot be mapped: fewer than sixteen
  ''' "*"-separated fields makes an index past the array end fail, and the catch turns that into
  ''' False. Fields after the sixteenth are ignored. The reader has advanced one line either way,
  ''' and fields assigned before the failing index keep their new values.
  ''' </summary>
  Public Function ReadHeaderRecord(ByRef sr As StreamReader) As Boolean
    Const del As String = "*"
    Dim ln As String
    Dim fld() As String
    Try
      ln = sr.ReadLine
      fld = Split(ln, del)
      m_CheckAmount = fld(0)
      m_CheckNumber = fld(1)
      m_CheckType = fld(2)
      m_InterchangeCtrlNbr = fld(3)
      m_InterchangeDate = fld(4)
      m_PayerID = fld(5)
      m_PayerName = fld(6)
      ' The payee pair sits at positions 7 and 8, between payer and sender, unlike the declaration
      ' order; WriteHeaderRecord uses the same positions.
      m_PayeeID = fld(7)
      m_PayeeName = fld(8)
      m_SenderID = fld(9)
      m_TransSetCtrlNbr = fld(10)
      m_UsageIndicator = fld(11)
      m_Version = fld(12)
      m_ClaimCount = fld(13)
      m_CarrierNumber = fld(14)
      m_CheckDate = fld(15)
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Writes fields 0 to 15 joined by "*" and ends the line with CRLF. For the round trip to hold,
  ''' no value may contain "*", since it would split into an extra field when read back. Errors go
  ''' to a message box and are not rethrown, so the caller carries on with no indication.
  ''' </summary>
  Public Sub WriteHeaderRecord(ByRef sw As StreamWriter)
    Const del As String = "*"
    Try
      sw.Write(m_CheckAmount & del)
      sw.Write(m_CheckNumber & del)
      sw.Write(m_CheckType & del)
      sw.Write(m_InterchangeCtrlNbr & del)
      sw.Write(m_InterchangeDate & del)
      sw.Write(m_PayerID & del)
      sw.Write(m_PayerName & del)
      sw.Write(m_PayeeID & del)
      sw.Write(m_PayeeName & del)
      sw.Write(m_SenderID & del)
      sw.Write(m_TransSetCtrlNbr & del)
      sw.Write(m_UsageIndicator & del)
      sw.Write(m_Version & del)
      sw.Write(m_ClaimCount & del)
      sw.Write(m_CarrierNumber & del)
      sw.Write(m_CheckDate & vbCrLf)
    Catch ex As Exception
      MsgBox("Error encountered while attempting to write remit header record: " & vbCrLf & _
      "Location : {ImportHeader.WriteHeaderRecord}" & vbCrLf & _
      ex.Message)
    End Try

  End Sub

#Region " Class Members "
  Public Property CheckDate() As String
    Get
      Return m_CheckDate
    End Get
    Set(ByVal Value As String)
      m_CheckDate = Value
    End Set
  End Property

  Public Property CarrierNumber() As String
    Get
      Return m_CarrierNumber
    End Get
    Set(ByVal Value As String)
      m_CarrierNumber = Value
    End Set
  End Property

  Public Property ClaimCount() As String
    Get
      Return m_ClaimCount
    End Get
    Set(ByVal Value As String)
      m_ClaimCount = Value
    End Set
  End Property

  Public Property Version() As String
    Get
      Return m_Version
    End Get
    Set(ByVal Value As String)
      m_Version = Value
    End Set
  End Property

  Public Property UsageIndicator() As String
    Get
      Return m_UsageIndicator
    End Get
    Set(ByVal Value As String)
      m_UsageIndicator = Value
    End Set
  End Property

  Public Property TransSetCtrlNbr() As String
    Get
      Return m_TransSetCtrlNbr
    End Get
    Set(ByVal Value As String)
      m_TransSetCtrlNbr = Value
    End Set
  End Property

  Public Property SenderID() As String
    Get
      Return m_SenderID
    End Get
    Set(ByVal Value As String)
      m_SenderID = Value
    End Set
  End Property

  Public Property PayerName() As String
    Get
      Return m_PayerName
    End Get
    Set(ByVal Value As String)
      m_PayerName = Value
    End Set
  End Property

  Public Property PayerID() As String
    Get
      Return m_PayerID
    End Get
    Set(ByVal Value As String)
      m_PayerID = Value
    End Set
  End Property

  Public Property InterchangeDate() As String
    Get
      Return m_InterchangeDate
    End Get
    Set(ByVal Value As String)
      m_InterchangeDate = Value
    End Set
  End Property

  Public Property InterchangeCtrlNbr() As String
    Get
      Return m_InterchangeCtrlNbr
    End Get
    Set(ByVal Value As String)
      m_InterchangeCtrlNbr = Value
    End Set
  End Property

  Public Property CheckType() As String
    Get
      Return m_CheckType
    End Get
    Set(ByVal Value As String)
      m_CheckType = Value
    End Set
  End Property

  Public Property CheckNumber() As String
    Get
      Return m_CheckNumber
    End Get
    Set(ByVal Value As String)
      m_CheckNumber = Value
    End Set
  End Property

  Public Property CheckAmount() As String
    Get
      Return m_CheckAmount
    End Get
    Set(ByVal Value As String)
      m_CheckAmount = Value
    End Set
  End Property

  Public Property PayeeID() As String
    Get
      Return m_PayeeID
    End Get
    Set(ByVal Value As String)
      m_PayeeID = Value
    End Set
  End Property

  Public Property PayeeName() As String
    Get
      Return m_PayeeName
    End Get
    Set(ByVal Value As String)
      m_PayeeName = Value
    End Set
  End Property

  ''' <summary>
  ''' Set by the caller from the file the header came from; neither ReadHeaderRecord nor
  ''' WriteHeaderRecord touches it.
  ''' </summary>
  Public Property RemitFileName() As String
    Get
      Return m_RemitFileName
    End Get
    Set(ByVal Value As String)
      m_RemitFileName = Value
    End Set
  End Property

  Public Property TransID() As String
    Get
      Return m_TransID
    End Get
    Set(ByVal Value As String)
      m_TransID = Value
    End Set
  End Property


#End Region

End Class
