''' <summary>
''' Loads, saves and checks the five working folders (resource, import, archive, export and native
''' 835) that the program shares through the gstr path variables. GetPathInfo reads them from
''' PathInfo.ep in the startup folder and falls back to subfolders of the startup folder. It then
''' copies the results into the private fields that the properties and Get functions return.
''' WritePathInfo fills any blank shared path with its default and writes all five back to
''' PathInfo.ep, in the same line order that GetPathInfo reads. InvalidPaths probes each shared
''' folder by writing and deleting a test file, and tells the user which folder failed.
''' </summary>
Public Class Persist

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Setting this or any other path property changes only the private field. GetPathInfo
    ''' overwrites the fields from the shared variables, and WritePathInfo saves the shared
    ''' variables, not the fields.
    ''' </summary>
    Public Property ImportPath() As String
        Get
            Return m_ImportPath
        End Get
        Set(ByVal value As String)
            m_ImportPath = value
        End Set
    End Property
    Private m_ImportPath As String

    Public Property ArchivePath() As String
        Get
            Return m_ArchivePath
        End Get
        Set(ByVal value As String)
            m_ArchivePath = value
        End Set
    End Property
    Private m_ArchivePath As String

    Public Property ResourcePath() As String
        Get
            Return m_ResourcePath
        End Get
        Set(ByVal value As String)
            m_ResourcePath = value
        End Set
    End Property

    Private m_ResourcePath As String

    Public Property ExportPath() As String
        Get
            Return m_ExportPath
        End Get
        Set(ByVal value As String)
            m_ExportPath = value
        End Set
    End Property

    Private m_ExportPath As String

    Public Property ERAPath() As String
        Get
            Return m_ERAPath
        End Get
        Set(ByVal value As String)
            m_ERAPath = value
        End Set
    End Property

    Private m_ERAPath As String


    ''' <summary>
    ''' Line order in PathInfo.ep is fixed: resource, import data, archive, export, then 835. If the
    ''' file has fewer lines, ReadLine gives Nothing for the rest, and the Directory.Exists checks
    ''' below then replace those with defaults.
    ''' </summary>
    Public Function GetPathInfo() As String

        Try
            Dim objStreamReader As System.IO.StreamReader
            objStreamReader = System.IO.File.OpenText(Application.StartupPath & "\PathInfo.ep")
            gstrResourcePath = objStreamReader.ReadLine
            gstrDataPath = objStreamReader.ReadLine
            gstrArchivePath = objStreamReader.ReadLine
            gstrExportPath = objStreamReader.ReadLine
            gstrERAPath = objStreamReader.ReadLine
            objStreamReader.Close()
        Catch e As Exception
            ' Any failure opening or reading the file resets all five paths to startup-folder
            ' defaults. These are passed through GetUNC only if the checks below find they do not
            ' exist.
            gstrResourcePath = Application.StartupPath & "\Resource\"
            gstrDataPath = Application.StartupPath & "\Import\"
            gstrArchivePath = Application.StartupPath & "\Archive\"
            gstrExportPath = Application.StartupPath & "\ReportExport\"
            gstrERAPath = Application.StartupPath & "\Native835\"
        End Try

        ' Each path that is not an existing folder is replaced by its startup-folder default
        ' passed through GetUNC. For example, a saved import path on a removed drive becomes
        ' GetUNC of StartupPath & "\Import\". Paths that do exist are kept exactly as read.
        If Not System.IO.Directory.Exists(gstrResourcePath) Then
            gstrResourcePath = Application.StartupPath & "\Resource\"
            gstrResourcePath = GetUNC(gstrResourcePath)
        End If

        If Not System.IO.Directory.Exists(gstrDataPath) Then
            gstrDataPath = Application.StartupPath & "\Import\"
            gstrDataPath = GetUNC(gstrDataPath)
        End If

        If Not System.IO.Directory.Exists(gstrArchivePath) Then
            gstrArchivePath = Application.StartupPath & "\Archive\"
            gstrArchivePath = GetUNC(gstrArchivePath)
        End If

        If Not System.IO.Directory.Exists(gstrExportPath) Then
            gstrExportPath = Application.StartupPath & "\ReportExport\"
            gstrExportPath = GetUNC(gstrExportPath)
        End If

        If Not System.IO.Directory.Exists(gstrERAPath) Then
            gstrERAPath = Application.StartupPath & "\Native835\"
            gstrERAPath = GetUNC(gstrERAPath)
        End If

        'Update class variables
        m_ResourcePath = gstrResourcePath
        ' The fields are refreshed only here, so the properties and Get functions return Nothing
        ' until GetPathInfo has run, unless a value was set through a property.
        m_ImportPath = gstrDataPath
        m_ArchivePath = gstrArchivePath
        m_ExportPath = gstrExportPath
        m_ERAPath = gstrERAPath

    End Function


    Public Function WritePathInfo() As Object

        ' Comparing with "" is also True for Nothing, so unset shared paths get their defaults
        ' too.
        If gstrResourcePath = "" Then
            gstrResourcePath = Application.StartupPath & "\Resource\"
        End If
        If gstrDataPath = "" Then
            gstrDataPath = Application.StartupPath & "\Import\"
        End If
        If gstrArchivePath = "" Then
            gstrArchivePath = Application.StartupPath & "\Archive\"
        End If
        If gstrExportPath = "" Then
            gstrExportPath = Application.StartupPath & "\ReportExport\"
        End If
        If gstrERAPath = "" Then
            gstrERAPath = Application.StartupPath & "\Native835\"
        End If

        ' All five paths go through GetUNC before saving, including ones the user supplied, and
        ' the shared variables keep the converted values.
        gstrDataPath = GetUNC(gstrDataPath)
        gstrResourcePath = GetUNC(gstrResourcePath)
        gstrArchivePath = GetUNC(gstrArchivePath)
        gstrExportPath = GetUNC(gstrExportPath)
        gstrERAPath = GetUNC(gstrERAPath)

        Try
            Dim objStreamWriter As System.IO.StreamWriter
            ' CreateText replaces any existing PathInfo.ep. The lines must stay in the order
            ' GetPathInfo reads them.
            objStreamWriter = System.IO.File.CreateText(System.Windows.Forms.Application.StartupPath & "\PathInfo.ep")
            objStreamWriter.WriteLine(gstrResourcePath)
            objStreamWriter.WriteLine(gstrDataPath)
            objStreamWriter.WriteLine(gstrArchivePath)
            objStreamWriter.WriteLine(gstrExportPath)
            objStreamWriter.WriteLine(gstrERAPath)
            objStreamWriter.Close()
        Catch e As Exception
            ' A failed save is only reported in a message box; the exception is not passed to the
            ' caller.
            MsgBox("Encountered an error saving resource paths." & vbCrLf & "Location : {Persist.WritePathInfo}" & vbCrLf & e.Message)
        End Try

    End Function

    ''' <summary>
    ''' Checks the folders in the order import, archive, export, resource, 835 and returns True at
    ''' the first one that fails, so later folders are not tested. If all five succeed, the function
    ''' ends without a Return and yields False.
    ''' </summary>
    Public Function InvalidPaths() As Boolean
        Dim e As String = "Your login ID does not have the required permissions to access the specified folder." & vbCrLf & vbCrLf & "Access denied :"
        Dim n As String = "Could not find the specified folder." & vbCrLf & vbCrLf & "Invalid folder :"

        Dim objWrite As System.IO.StreamWriter
        ' Write permission is tested by creating, closing and deleting a real file, since an
        ' existing folder may still refuse writes.
        Try
            objWrite = New System.IO.StreamWriter(gstrDataPath & "\access.test")
            objWrite.Close()
            System.IO.File.Delete(gstrDataPath & "\access.test")
        Catch ex As Exception
            ' The cause is read from the exception text. A message containing "denied" gets the
            ' permission text, and "Could not find" gets the missing-folder text. Any other
            ' failure shows no message but still returns True. For example, a missing import
            ' folder shows n followed by gstrDataPath, labelled IMPORT FILES.
            If InStr(ex.Message, "denied", CompareMethod.Text) > 0 Then NoAccess(e & gstrDataPath, "IMPORT FILES")
            If InStr(ex.Message, "Could not find", CompareMethod.Text) > 0 Then NoAccess(n & gstrDataPath, "IMPORT FILES")
            Return True
        End Try
        Try
            objWrite = New System.IO.StreamWriter(gstrArchivePath & "\access.test")
            objWrite.Close()
            System.IO.File.Delete(gstrArchivePath & "\access.test")
        Catch ex As Exception
            If InStr(ex.Message, "denied", CompareMethod.Text) > 0 Then NoAccess(e & gstrArchivePath, "ARCHIVE FILES")
            If InStr(ex.Message, "Could not find", CompareMethod.Text) > 0 Then NoAccess(n & gstrArchivePath, "ARCHIVE FILES")
            Return True
        End Try
        Try
            objWrite = New System.IO.StreamWriter(gstrExportPath & "\access.test")
            objWrite.Close()
            System.IO.File.Delete(gstrExportPath & "\access.test")
        Catch ex As Exception
            If InStr(ex.Message, "denied", CompareMethod.Text) > 0 Then NoAccess(e & gstrExportPath, "EXPORT FILES")
            If InStr(ex.Message, "Could not find", CompareMethod.Text) > 0 Then NoAccess(n & gstrExportPath, "EXPORT FILES")
            Return True
        End Try
        Try
            objWrite = New System.IO.StreamWriter(gstrResourcePath & "\access.test")
            objWrite.Close()
            System.IO.File.Delete(gstrResourcePath & "\access.test")
        Catch ex As Exception
            If InStr(ex.Message, "denied", CompareMethod.Text) > 0 Then NoAccess(e & gstrResourcePath, "Resource")
            If InStr(ex.Message, "Could not find", CompareMethod.Text) > 0 Then NoAccess(n & gstrResourcePath, "RESOURCE FILES")
            Return True
        End Try
        Try
            objWrite = New System.IO.StreamWriter(gstrERAPath & "\access.test")
            objWrite.Close()
            System.IO.File.Delete(gstrERAPath & "\access.test")
        Catch ex As Exception
            If InStr(ex.Message, "denied", CompareMethod.Text) > 0 Then NoAccess(e & gstrERAPath, "Native 835")
            If InStr(ex.Message, "Could not find", CompareMethod.Text) > 0 Then NoAccess(n & gstrERAPath, "Native 835")
            Return True
        End Try

    End Function

    ''' <summary>
    ''' The folder label tells the user which entry to correct on the dialog that follows.
    ''' </summary>
    Private Sub NoAccess(ByVal errMSG As String, ByVal folder As String)
        MsgBox("Encountered an error retrieving resource paths. " & vbCrLf & vbCrLf & _
               "Message : " & errMSG & vbCrLf & vbCrLf & _
               " Enter a valid path for the " & folder & " entry on the following dialog and click SAVE.")
    End Sub
    ''' <summary>
    ''' These return the same fields as the matching properties, so they carry the same GetPathInfo
    ''' dependency.
    ''' </summary>
    Public Function GetResourcePath() As String
        Return m_ResourcePath
    End Function
    Public Function GetImportPath() As String
        Return m_ImportPath
    End Function
    Public Function GetArchivePath() As String
        Return m_ArchivePath
    End Function
    Public Function GetExportPath() As String
        Return m_ExportPath
    End Function
    Public Function GetERAPath() As String
        Return m_ERAPath
    End Function
End Class
