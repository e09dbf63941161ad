Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports DORSAZA.WebSite
Imports Xunit

''' <summary>A copy of examples/WebSite, hosted in-process by Mono's System.Web (SiteHost).</summary>
Public Class WebSiteFixture
    Implements IDisposable
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "DorsazaWebSite" & Now.Ticks)
    Public ReadOnly Host As SiteHost

    Public Sub New()
        ' CodeBase is a URI, so LocalPath turns it into a file path. The example site is then
        ' found by climbing three directories from the test assembly's folder.
        Dim tests As String = Path.GetDirectoryName(New Uri(GetType(WebSiteFixture).Assembly.CodeBase).LocalPath)
        Dim source As String = Path.GetFullPath(Path.Combine(tests, "..", "..", "..", "examples", "WebSite"))
        For Each file As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            ' Strips the source folder plus one separator, e.g. source "/r/examples/WebSite" and
            ' file "/r/examples/WebSite/bin/a.dll" give "bin/a.dll".
            Dim relative As String = file.Substring(source.Length + 1)
            If relative.StartsWith("obj") Then Continue For
            ' File.Copy does not create missing directories, so each file's parent directory is
            ' made first.
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Folder, relative)))
            ' Copying without overwrite throws if the target exists. Folder is new for each
            ' fixture because of its tick suffix, so no target exists yet.
            IO.File.Copy(file, Path.Combine(Folder, relative))
        Next
        ' The SDK reads dorsaza.config beside its assembly (the site's bin/; web.config turns shadow copies off).
        File.WriteAllText(Path.Combine(Folder, "bin", "dorsaza.config"), TestDb.ConnectionString())
        ' The host is created only after the config file is written, so the site finds the
        ' connection string from its first request.
        Host = SiteHost.Create(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Removes the whole copy, including the files the tests rewrote in it.
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>011, the web edition's business layer, through the example site: one session per test.</summary>
Public Class WebEditionTests
    Implements IClassFixture(Of WebSiteFixture)

    Private ReadOnly site As WebSiteFixture
    ''' <summary>
    ''' Holds only the "name=value" part of the last Set-Cookie. Each test gets a fresh class
    ''' instance, so each test starts with no cookie and gets its own session.
    ''' </summary>
    Private cookie As String

    Public Sub New(site As WebSiteFixture)
        Me.site = site
    End Sub

    ''' <summary>
    ''' Sends a GET when there is no form and a POST with a UTF-8 urlencoded body when there is one,
    ''' passing the session cookie back. Cookie attributes are dropped, so "ASP.NET_SessionId=abc;
    ''' path=/; HttpOnly" is stored as "ASP.NET_SessionId=abc".
    ''' </summary>
    Private Function Ask(pathAndQuery As String, Optional form As String = Nothing) As Reply
        Dim headers As New List(Of String)
        If cookie IsNot Nothing Then headers.Add("Cookie: " & cookie)
        If form IsNot Nothing Then headers.Add("Content-Type: application/x-www-form-urlencoded")
        Dim reply As Reply = site.Host.Process(If(form Is Nothing, "GET", "POST"), pathAndQuery, headers.ToArray(), If(form Is Nothing, Nothing, Encoding.UTF8.GetBytes(form)))
        If reply.Header("Set-Cookie") IsNot Nothing Then cookie = reply.Header("Set-Cookie").Split(";"c)(0)
        Return reply
    End Function

    Private Function Result(pathAndQuery As String) As String
        Dim reply As Reply = Ask(pathAndQuery)
        Assert.Equal(200, reply.Status)
        ' The lazy match stops at the first closing div. If there is no result div,
        ' Groups(1).Value is the empty string rather than an error.
        Return Regex.Match(reply.Text, "<div id=""result"">(.*?)</div>").Groups(1).Value
    End Function

    ''' <summary>A new file in its place: 006's XML keeps the old one open, shared for reading only.</summary>
    Private Shared Sub Replace(file As String, text As String)
        ' The text goes into a side file, and the held file is deleted and replaced by a move.
        ' Nothing has to open the held file for writing.
        IO.File.WriteAllText(file & ".new", text)
        IO.File.Delete(file)
        IO.File.Move(file & ".new", file)
    End Sub

    <Fact>
    Public Sub AddressById_IsCachedUntilReset()
        Dim urlsXml As String = Path.Combine(site.Folder, "App_Data", "urls.xml")
        Dim original As String = File.ReadAllText(urlsXml)
        Try
            Assert.Equal("~/Default.aspx?job=version", Result("/Default.aspx?job=url&id=versions"))
            Replace(urlsXml, original.Replace("job=version", "job=setting"))
            ' The address is still the old one after the file changed, because it is served from
            ' the cache until the reset below.
            Assert.Equal("~/Default.aspx?job=version", Result("/Default.aspx?job=url&id=versions"))
            Result("/Default.aspx?job=reset")
            ' The id is given in capitals here, so the lookup is expected to ignore case.
            Assert.Equal("~/Default.aspx?job=setting", Result("/Default.aspx?job=url&id=VERSIONS"))
        Finally
            ' The original file is restored and then reset. Without the reset, the cache would
            ' keep the "job=setting" address for later tests.
            Replace(urlsXml, original)
            Result("/Default.aspx?job=reset")
        End Try
    End Sub

    <Fact>
    Public Sub RedirectById()
        Dim reply As Reply = Ask("/Default.aspx?job=go&id=versions")
        Assert.Equal(302, reply.Status)
        ' The "~/" of the stored address comes back resolved against the site root as "/".
        Assert.Equal("/Default.aspx?job=version", reply.Header("Location"))
    End Sub

    <Fact>
    Public Sub PageThatThrows_GoesToTheErrorPage()
        Dim reply As Reply = Ask("/Default.aspx?job=fail")
        Assert.Equal(302, reply.Status)
        Assert.Equal("/Default.aspx?job=error", reply.Header("Location"))
        ' The error page is read in the same session, through the cookie Ask kept, so it still
        ' knows why the page failed.
        Assert.Equal("The example page failed on purpose", Result(reply.Header("Location")))
    End Sub

    <Fact>
    Public Sub Language_SetReadPrefix_AndRedirectAddress()
        Assert.Equal("English en", Result("/Default.aspx?job=language&set=Neutral"))
        ' No language is set in this request, so "English en" can only come from the session.
        Assert.Equal("English en", Result("/Default.aspx?job=language"))
        ' The address comes back unchanged, with no language prefix added, both before and after
        ' the switch to Italiano.
        Assert.Equal("~/x.aspx", Result("/Default.aspx?job=drive&where=~/x.aspx"))
        Assert.Equal("Italiano it", Result("/Default.aspx?job=language&set=Italiano"))
        ' A plain page request in the same session shows the prefix of the language just set.
        Assert.Contains("<span id=""prefix"">it</span>", Ask("/Default.aspx").Text)
        Assert.Equal("~/x.aspx", Result("/Default.aspx?job=drive&where=~/x.aspx"))
    End Sub

    <Fact>
    Public Sub LogIn_KnownUser_WrongPasswordGoesToLogInFailed()
        ' Recreates the user row so the test does not depend on earlier runs. @p0 and @p1 take the
        ' following arguments in order.
        Query("DELETE FROM Sicurezza WHERE Utente = @p0; INSERT INTO Sicurezza (Utente, Password, Abilitato) VALUES (@p0, @p1, 1)", "web_tester", "Segreta.1")
        Dim reply As Reply = Ask("/Default.aspx", "job=login&user=web_tester&password=Segreta.1")
        Assert.Equal(200, reply.Status)
        Assert.Contains("Welcome web_tester", reply.Text)
        ' A known user with a wrong password gets a redirect, not a page with status 200.
        reply = Ask("/Default.aspx", "job=login&user=web_tester&password=wrong")
        Assert.Equal(302, reply.Status)
        Assert.Equal("/webForms/LogIn/LogInFailed.aspx", reply.Header("Location"))
    End Sub

    <Fact>
    Public Sub LogIn_PasswordWithTheSeparatorCharacter()
        Query("DELETE FROM Sicurezza WHERE Utente = @p0; INSERT INTO Sicurezza (Utente, Password, Abilitato) VALUES (@p0, @p1, 1)", "web_euro", "Costo€5")
        ' EscapeDataString percent-encodes the euro sign as its UTF-8 bytes, so the body Ask
        ' encodes stays plain ASCII.
        Dim reply As Reply = Ask("/Default.aspx", "job=login&user=web_euro&password=" & Uri.EscapeDataString("Costo€5"))
        Assert.Equal(200, reply.Status)
        Assert.Contains("Welcome web_euro", reply.Text)
    End Sub

    <Fact>
    Public Sub AppSettingsValue()
        Assert.Equal("DORSAZA web edition (example)", Result("/Default.aspx?job=setting&key=siteName"))
    End Sub

    <Fact>
    Public Sub Versions_OfTheWebEditionAndOfTheSdk()
        ' The expected text is the two assembly versions joined by one space.
        Dim expected As String = GetType(DALVOTEC.DORSAZA.WebEdition.BusinessLayer.urls).Assembly.GetName().Version.ToString() & " " &
            GetType(DALVOTEC.DORSAZA.SDK.Net.Sicurezza).Assembly.GetName().Version.ToString()
        Assert.Equal(expected, Result("/Default.aspx?job=version"))
    End Sub

    <Fact>
    Public Sub PhysicalPath_EndsWithOneSeparator()
        ' GetFullPath normalises the temp folder, and the site's path must add exactly one
        ' trailing separator to it.
        Assert.Equal(Path.GetFullPath(site.Folder) & Path.DirectorySeparatorChar, Result("/Default.aspx?job=path"))
    End Sub

End Class
