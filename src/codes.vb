' Reads and writes INI-file entries through the Windows private-profile functions and looks up
' code text in Codes.ini under gstrResourcePath, where each code is a section and Scenario or
' Message is a key. ProfileGetItem is the shared reader: it fills a fixed buffer, cuts it to the
' count returned and turns <BR> tags into line breaks. GetUNC asks the network layer for a path's
' universal name and returns the input path unchanged on any nonzero status.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports System.Runtime.InteropServices


Module Codes
   Private Const UNIVERSAL_NAME_INFO_LEVEL As Integer = &H1
   Private Const REMOTE_NAME_INFO_LEVEL As Integer = &H2
   Private Const UNIVERSAL_NAME_BUFFER_SIZE As Integer = 1000

   Private Const NO_ERROR As Integer = 0

   Private Structure UNIVERSAL_NAME_INFO
      Dim lpUniversalName As Long
      Dim buf As Byte()
   End Structure

   Public Sub ProfileSaveItem(ByVal lpSectionName As String, ByVal lpKeyName As String, ByVal lpValue As String, ByVal inifile As String)
      WritePrivateProfileString(lpSectionName, lpKeyName, lpValue, inifile)
   End Sub

   Public Function ProfileGetItem(ByVal lpSectionName As String, ByVal lpKeyName As String, ByVal Defaultvalue As String, ByVal inifile As String) As String
      Dim ins As Integer, outs As Integer
      Dim tstr As String

      ' The 30720-character buffer caps the value length, and a longer value comes back cut to
      ' what fits.
      tstr = Space(30720)
      ins = Len(tstr)
      outs = GetPrivateProfileString(lpSectionName, lpKeyName, Defaultvalue, tstr, ins, inifile)
      ' The buffer is always trimmed to the count, so a missing or empty key yields an empty string.
      tstr = Left$(tstr, outs)
      If outs > 0 Then
         ' Together the four Replace calls cover every letter-case mix of the tag, so "a<Br>b"
         ' becomes "a", a CRLF, then "b".
         tstr = Replace(tstr, "<BR>", vbCrLf)
         tstr = Replace(tstr, "<br>", vbCrLf)
         tstr = Replace(tstr, "<Br>", vbCrLf)
         tstr = Replace(tstr, "<bR>", vbCrLf)

      End If
      Return tstr
   End Function
   Public Function ProfileGetSection(ByVal sectionName As String, ByVal inifile As String) As String
      Dim ins As Integer
      Dim tstr As String
      Dim outs As Long
      tstr = Space(30720)
      ins = Len(tstr)
      ' The section comes back as key=value entries separated by null characters. When any were
      ' copied, the whole buffer is returned, space padding included.
      outs = GetPrivateProfileSection(sectionName, tstr, ins, inifile)
      If outs > 0 Then
         Return tstr
      End If
         Return ""
   End Function

   Public Function GetBusinessScenario(ByVal code As String, Optional ByVal sectkey As String = "Scenario") As String
      Dim mypath As String = gstrResourcePath & "Codes.ini"
      Dim defaultvalue As String
      Dim scenario As String = ""

      ' The default is empty, so a code with no scenario returns "".
      defaultvalue = ""
      scenario = ProfileGetItem(code, sectkey, defaultvalue, mypath)

      Return scenario
   End Function
   Public Function GetCodeVerbage(ByVal code As String, Optional ByVal sectkey As String = "Message") As String
      Dim mypath As String = gstrResourcePath & "Codes.ini"
      Dim defaultvalue As String
      Dim Message As String
      defaultvalue = "ANSI message missing from Easy Print. Refer to website http://www.wpc-edi.com/codes for verbiage."
      ' Unlike GetBusinessScenario, a missing message falls back to a fixed notice rather than an
      ' empty string.
      Message = ProfileGetItem(code, sectkey, defaultvalue, mypath)
      Return Message
   End Function
   Public Function GetCodeSection(ByVal code As String) As String
      Dim mypath As String = gstrResourcePath & "Codes.ini"
      Dim result As String

      result = ProfileGetSection(code, mypath)

      Return result

   End Function
   Public Function GetUNC(ByVal p As String) As String

      Dim lpBufSize As Integer = UNIVERSAL_NAME_BUFFER_SIZE
      Dim result As Integer
      Dim lpBuf As String = String.Empty

      ' Level 1 asks for the universal-name form. Only a zero (NO_ERROR) result returns the
      ' buffer.
      result = WNetGetUniversalName(p, UNIVERSAL_NAME_INFO_LEVEL, lpBuf, lpBufSize)

      If result = 0 Then
         Return lpBuf
      Else
         Return p
      End If
   End Function
End Module
