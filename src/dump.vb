''' <summary>
''' Builds one text window from the checked rows of a list view: each checked item's Tag selects a
''' claim from r, and that claim's DumpFields text is appended to TextBox1. For a single row the
''' title shows the patient name and control number; otherwise it shows gstrImportName.
''' </summary>
Module dump
   Public Sub ShowRemitFields(ByRef claimCount As Integer, ByRef lvw As ListView)
      Dim c As Claim
      Dim x As Message = New Message
      System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
      Dim Line As String
      For j As Integer = 1 To lvw.CheckedItems.Count
         c = r.Claim(lvw.CheckedItems(j - 1).Tag)
         Line = c.DumpFields()
         x.TextBox1.Text &= Line
      Next
      System.Windows.Forms.Cursor.Current = Cursors.Default
      If lvw.CheckedItems.Count = 1 Then
         c = r.Claim(lvw.CheckedItems(0).Tag)

         x.Text = c.PatientFirstName & " " & c.PatientLastName & " - I C N :" & c.ClaimControlNumber
      Else
         x.Text = gstrImportName
      End If

      x.Show()
   End Sub
End Module 'dump
