''' <summary>
''' Holds the metadata for one field: its segment ID, field ID, index and description. FieldParse
''' fetches these from gcolFieldData by key and checks Description for "COMPOSITE*". The index is
''' kept as an integer although the property exposes it as a string, so any value assigned must
''' convert to a number.
''' </summary>
Public Class FieldData
   Private m_SegID As String
   Private m_FieldID As String
   Private m_FieldIDX As Integer
   Private m_Description As String
   Property Description() As String
      Get
         Return m_Description
      End Get
      Set(ByVal Value As String)
         m_Description = Value
      End Set
   End Property
   Property FieldIDX() As String
      Get
         Return m_FieldIDX
      End Get
      Set(ByVal Value As String)
         m_FieldIDX = Value
      End Set
   End Property
   Property FieldID() As String
      Get
         Return m_FieldID
      End Get
      Set(ByVal Value As String)
         m_FieldID = Value
      End Set
   End Property
   Property SegID() As String
      Get
         Return m_SegID
      End Get
      Set(ByVal Value As String)
         m_SegID = Value
      End Set
   End Property

End Class
