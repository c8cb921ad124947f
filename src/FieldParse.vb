''' <summary>
''' Splits one delimited segment string into keyed field values and component values. ParseSegment
''' can first strip a six-character loop ID, then takes delimiters from fixed defaults or from
''' globals and scans the text one character at a time. The first token becomes SegmentID, and each
''' later token goes into Fields under the segment name plus a four-digit position. If gcolFieldData
''' describes that key as "COMPOSITE*", the token is also split into CompFields, keyed by two-digit
''' position and part. A failed lookup is ignored. With LoopPresent False, "CLP*A&gt;B~" yields
''' CLP0001="A&gt;B", CLP0101="A", CLP0102="B". Text after the final delimiter is dropped.
''' </summary>
Public Class FieldParse
   Private m_SegmentID As String
   Private m_Fields As New Collection
   Private m_CompFields As New Collection
   Private m_LoopID As String
   Private m_FieldID As String
   Private m_CompFieldID As String
   Property FieldID() As String
      Get
         Return Me.m_FieldID
      End Get
      Set(ByVal Value As String)
         Me.m_FieldID = Value
      End Set
   End Property
   Property CompFieldID() As String
      Get
         Return Me.m_CompFieldID
      End Get
      Set(ByVal Value As String)
         Me.m_CompFieldID = Value
      End Set
   End Property
   Property LoopID() As String
      Get
         Return Me.m_LoopID
      End Get
      Set(ByVal Value As String)
         Me.m_LoopID = Value
      End Set
   End Property
   Property Fields() As Collection
      Get
         Return Me.m_Fields
      End Get
      Set(ByVal Value As Collection)
         Me.m_Fields = Value
      End Set
   End Property
   Property CompFields() As Collection
      Get
         Return Me.m_CompFields
      End Get
      Set(ByVal Value As Collection)
         Me.m_CompFields = Value
      End Set
   End Property

   Property SegmentID() As String
      Get
         Return Me.m_SegmentID
      End Get
      Set(ByVal Value As String)
         Me.m_SegmentID = Value
      End Set
   End Property
   Public Sub ParseSegment(ByVal SegmentData As String, Optional ByVal LoopPresent As Boolean = True, Optional ByVal dataMode As Boolean = False)
      Dim achar As String
      Dim bchar As String
      Dim compDelim As String
      Dim i As Integer
      Dim j As Integer
      Dim fieldDelim As String
      Dim segDelim As String
      Dim compPart As String = String.Empty
      Dim element As String = String.Empty
      Dim j2 As String
      Dim i2 As String
      Dim slen As Integer
      Dim segmentName As String = String.Empty
   
      If LoopPresent = True Then
         Me.m_LoopID = Trim(Left(SegmentData, 6))
         SegmentData = Mid(SegmentData, 7, Len(SegmentData) - 6)
      End If


      If gbDefaultDelims Then
         fieldDelim = "*"
         segDelim = "~"
         compDelim = ">"
      Else
         fieldDelim = gstrFieldDelim
         segDelim = gstrSegDelim
         compDelim = gstrCompDelim
      End If
      slen = Len(SegmentData)
      j = 0
      For i = 1 To slen

         achar = Mid$(SegmentData, i, 1)
         If achar = fieldDelim Or achar = segDelim Or achar = Chr(30) Then
            j = j + 1
            If j = 1 Then
               segmentName = element
            Else
               Try
                  Dim cPoint As String = segmentName & String.Format("{0:0000}", j - 1)
                  Dim fd As FieldData = CType(gcolFieldData.Item(cPoint), FieldData)
                  If fd.Description = "COMPOSITE*" Then
                     Dim l As Integer
                     Dim k As Integer
                     l = 0
                     For k = 1 To Len(element)
                        bchar = Mid(element, k, 1)
                        If bchar = compDelim Then
                           'increment the composite counter
                           l = l + 1
                           'key it
                           'make the array index
                           j2 = j - 1
                           j2 = j2.PadLeft(2, "0"c)
                           i2 = l
                           i2 = i2.PadLeft(2, "0"c)
                           Me.m_CompFieldID = segmentName & j2 & i2
                           Me.m_CompFields.Add(compPart, Me.m_CompFieldID)
                           compPart = ""
                        Else
                           compPart = compPart & bchar
                        End If
                     Next k
                     l = l + 1
                     Me.m_CompFieldID = segmentName & String.Format("{0:00}", j - 1) & String.Format("{0:00}", l)
                     Me.m_CompFields.Add(compPart, Me.m_CompFieldID)
                     compPart = ""
                  End If
               Catch ex As Exception
               End Try
               Me.m_FieldID = segmentName & String.Format("{0:0000}", j - 1)
               Me.m_Fields.Add(element, Me.m_FieldID)
            End If
            element = ""
         Else
            element = element & achar
         End If
      Next i
      Me.m_SegmentID = segmentName
   End Sub

End Class
