Imports System.IO
Imports System.Collections.Generic

''' <summary>
''' Stand-in for the Windows DLL functions that codes.vb used to declare: the profile (.ini)
''' functions of kernel32 and WNetGetUniversalName of mpr, which can't be loaded off Windows. The
''' profile functions read and write the .ini file they are given; section and key names match
''' without regard to case. The returned-string buffer comes back filled, and the count returned
''' leaves out the closing null character.
''' </summary>
Module ProfileApi
    Private Const ERROR_NOT_CONNECTED As Integer = 2250

    Public Function GetPrivateProfileString(ByVal lpSectionName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim strValue As String = Nothing
        Dim entries As List(Of String) = ReadSection(lpFileName, lpSectionName)
        If entries IsNot Nothing Then
            For Each strEntry As String In entries
                Dim intPos As Integer = InStr(strEntry, "=")
                If intPos > 0 AndAlso String.Equals(Trim(Left(strEntry, intPos - 1)), lpKeyName, StringComparison.OrdinalIgnoreCase) Then
                    strValue = Trim(Mid(strEntry, intPos + 1))
                    Exit For
                End If
            Next
        End If
        If strValue Is Nothing Then strValue = RTrim(lpDefault & "")
        Return FillBuffer(lpReturnedString, strValue, nSize)
    End Function

    ''' <summary>
    ''' The section's entries as key=value, each ended by a null character.
    ''' </summary>
    Public Function GetPrivateProfileSection(ByVal lpAppName As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Long
        Dim entries As List(Of String) = ReadSection(lpFileName, lpAppName)
        Dim strValue As String = ""
        If entries IsNot Nothing Then
            For Each strEntry As String In entries
                If InStr(strEntry, "=") > 0 Then strValue &= strEntry & vbNullChar
            Next
        End If
        Return FillBuffer(lpReturnedString, strValue, nSize - 1)
    End Function

    ''' <summary>
    ''' Sets the key in the section, adding the section or the file when they are missing.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal lpSectionName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long
        Dim lines As New List(Of String)
        If File.Exists(lpFileName) Then lines.AddRange(File.ReadAllLines(lpFileName))
        Dim intSection As Integer = lines.FindIndex(Function(l) IsSection(l, lpSectionName))
        If intSection < 0 Then
            lines.Add("[" & lpSectionName & "]")
            intSection = lines.Count - 1
        End If
        Dim intLine As Integer = intSection + 1
        Do While intLine < lines.Count AndAlso Not Trim(lines(intLine)).StartsWith("[")
            Dim intPos As Integer = InStr(lines(intLine), "=")
            If intPos > 0 AndAlso String.Equals(Trim(Left(lines(intLine), intPos - 1)), lpKeyName, StringComparison.OrdinalIgnoreCase) Then
                lines(intLine) = lpKeyName & "=" & lpString
                File.WriteAllLines(lpFileName, lines)
                Return 1
            End If
            intLine += 1
        Loop
        lines.Insert(intLine, lpKeyName & "=" & lpString)
        File.WriteAllLines(lpFileName, lines)
        Return 1
    End Function

    ''' <summary>
    ''' Answers that no path is on a network drive, so GetUNC hands the path back unchanged.
    ''' </summary>
    Public Function WNetGetUniversalName(ByVal lpLocalPath As String, ByVal dwInfoLevel As Integer, ByRef lpBuffer As String, ByRef lpBufferSize As Integer) As Integer
        Return ERROR_NOT_CONNECTED
    End Function

    Private Function IsSection(ByVal strLine As String, ByVal strName As String) As Boolean
        strLine = Trim(strLine)
        Return strLine.StartsWith("[") AndAlso strLine.EndsWith("]") AndAlso String.Equals(Trim(Mid(strLine, 2, Len(strLine) - 2)), strName, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The non-blank, non-comment lines of a section, or Nothing when the file or section is missing.
    ''' </summary>
    Private Function ReadSection(ByVal strFile As String, ByVal strName As String) As List(Of String)
        If Not File.Exists(strFile) Then Return Nothing
        Dim entries As List(Of String) = Nothing
        For Each strLine As String In File.ReadAllLines(strFile)
            strLine = Trim(strLine)
            If strLine.StartsWith("[") Then
                If entries IsNot Nothing Then Exit For
                If IsSection(strLine, strName) Then entries = New List(Of String)
            ElseIf entries IsNot Nothing AndAlso strLine <> "" AndAlso Not strLine.StartsWith(";") Then
                entries.Add(strLine)
            End If
        Next
        Return entries
    End Function

    ''' <summary>
    ''' Copies at most intMax characters into the caller's buffer, followed by a null character.
    ''' </summary>
    Private Function FillBuffer(ByRef lpBuffer As String, ByVal strValue As String, ByVal intMax As Integer) As Integer
        If Len(strValue) > intMax - 1 Then strValue = Left(strValue, intMax - 1)
        lpBuffer = strValue & vbNullChar & Mid(lpBuffer & "", Len(strValue) + 2)
        Return Len(strValue)
    End Function
End Module
