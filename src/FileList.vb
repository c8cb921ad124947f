' Collects the names of files in a folder that end in the chosen extension and appends each one to
' a collection the caller supplies. Extension must be set before GetList is called. The path must
' already end with a separator, because it is joined directly to the wildcard pattern.
Imports Microsoft.VisualBasic
Public Class FileList
   Private m_Extension As String
   Public Sub New()

   End Sub
   Public Sub GetList(ByRef fileList As Collection, _
                     ByVal path As String)
      Try
         ' Dir keeps its own search state: this call with a pattern starts the search, and each
         ' later Dir() with no argument returns the next match until it returns an empty string.
         ' On error, names already added stay in the list.
         Dim fileName As String = Dir(path & "*" & m_Extension, FileAttribute.Normal)
         Do While fileName <> ""
            fileList.Add(fileName)
            fileName = Dir()  ' Get next file name.
         Loop
      Catch ex As Exception
         MsgBox("Encountered an error retreiving filelist in folder " & path & vbCrLf & _
                "Location: {FileList:GetList}" & vbCrLf & _
                "Message : " & ex.Message)
      End Try
   End Sub
   Property Extension() As String
      Get
         Return Me.m_Extension
      End Get
      Set(ByVal Value As String)
         Me.m_Extension = Value
      End Set
   End Property

End Class
