Imports System.Xml

''' <summary>
''' What a job test runs in: a fresh home folder (the programs keep their registry in ~/.mono/registry and the
''' Outlook stand-in its store in ~/TeamKBOutlookStore) and a SharePoint stand-in on a free port whose data is a
''' copy of stubs/SharePoint/sample (the site sites/kb with the empty list KB).
''' Usage: Using s As New Sandbox() : Dim output = s.Run("TeamKBAdmin", "4", "TeamKB.Tests.AdminTests.Categories")
''' runs the program's Main with that command line in a child process, the scenario answering its dialogs.
''' </summary>
Public Class Sandbox
    Implements IDisposable

    Public ReadOnly Home As String = Path.Combine(Path.GetTempPath(), "teamkb-test-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly SharePoint As SharePointStandIn.Server

    Public Sub New()
        Dim data As String = Path.Combine(Home, "sharepoint")
        CopyFolder(Path.Combine(RepoRoot(), "stubs", "SharePoint", "sample"), data)
        SharePoint = New SharePointStandIn.Server(0, data)
        SharePoint.Start()
    End Sub

    ''' <summary>The sample site's URL, without an end slash.</summary>
    Public ReadOnly Property SiteUrl As String
        Get
            Return SharePoint.BaseUrl & "sites/kb"
        End Get
    End Property

    ''' <summary>
    ''' Runs the program (assembly name) with the command line under this home; the scenario sees the site in
    ''' TEAMKB_TEST_SITE. Returns what the driver printed; fails the test when the run does not end in time.
    ''' </summary>
    Public Function Run(ByVal program As String, ByVal command As String, ByVal scenario As String, Optional ByVal seconds As Integer = 120) As String
        Dim psi As New ProcessStartInfo("mono", """" & GetType(Sandbox).Assembly.Location & """ " & command)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("HOME") = Home
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("TEAMKB_TEST_PROGRAM") = program
        psi.EnvironmentVariables("TEAMKB_TEST_SCENARIO") = scenario
        psi.EnvironmentVariables("TEAMKB_TEST_SITE") = SiteUrl
        Using p As Process = Process.Start(psi)
            Dim err As Threading.Tasks.Task(Of String) = p.StandardError.ReadToEndAsync()
            Dim out As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(seconds * 1000) Then
                p.Kill()
                Throw New TimeoutException(program & " " & command & " did not end:" & vbLf & out.Result & err.Result)
            End If
            Return out.Result & err.Result
        End Using
    End Function

    ''' <summary>A value the child programs wrote to their registry (section "" is the root key).</summary>
    Public Function RegistryValue(ByVal section As String, ByVal name As String) As String
        Dim dir As String = Path.Combine(Home, ".mono", "registry", "CurrentUser", "software", "teamkbhelper")
        If section <> "" Then dir = Path.Combine(dir, section.ToLowerInvariant())
        Dim file As String = Path.Combine(dir, "values.xml")
        If Not IO.File.Exists(file) Then Return Nothing
        Dim doc As New XmlDocument()
        doc.Load(file)
        Dim node As XmlNode = doc.SelectSingleNode("/values/value[@name='" & name & "']")
        Return If(node Is Nothing, Nothing, node.InnerText)
    End Function

    ''' <summary>The list.xml of a list of the sample site, as the stand-in keeps it.</summary>
    Public Function ListXml(ByVal title As String) As XmlDocument
        Dim doc As New XmlDocument()
        doc.Load(Path.Combine(SharePoint.DataFolder, "sites", "kb", "Lists", title, "list.xml"))
        Return doc
    End Function

    ''' <summary>
    ''' An empty TeamKBSettings list in the sample site of a stand-in's data folder, created that many days ago: the
    ''' trial runs from its creation.
    ''' </summary>
    Public Shared Sub WriteSettingsList(ByVal dataFolder As String, ByVal daysAgo As Integer)
        Dim created As String = Date.UtcNow.AddDays(-daysAgo).ToString("yyyyMMdd HH:mm:ss")
        Dim dir As String = Path.Combine(dataFolder, "sites", "kb", "Lists", "TeamKBSettings")
        Directory.CreateDirectory(dir)
        IO.File.WriteAllText(Path.Combine(dir, "list.xml"), "<List ID=""{" & Guid.NewGuid().ToString() & "}"" Title=""TeamKBSettings"" Description="""" ServerTemplate=""100"" Created=""" & created & """ Modified=""" & created & """ NextID=""1""><Fields><Field Name=""Title"" StaticName=""Title"" DisplayName=""Title"" Type=""Text"" /></Fields><Items /></List>")
    End Sub

    Public Shared Function RepoRoot() As String
        Dim dir As String = Path.GetDirectoryName(GetType(Sandbox).Assembly.Location)
        While Not IO.File.Exists(Path.Combine(dir, "TeamKB.slnx"))
            dir = Path.GetDirectoryName(dir)
        End While
        Return dir
    End Function

    Private Shared Sub CopyFolder(ByVal source As String, ByVal target As String)
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(source)
            IO.File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        For Each d As String In Directory.GetDirectories(source)
            CopyFolder(d, Path.Combine(target, Path.GetFileName(d)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SharePoint.Stop()
        Try
            Directory.Delete(Home, True)
        Catch
        End Try
    End Sub
End Class
