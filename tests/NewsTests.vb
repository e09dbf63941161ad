Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Web.Services.Protocols
Imports System.Windows.Forms
Imports DALVOTEC.Web.Sito.Services.Gateway
Imports Xunit

''' <summary>
''' Starts the stand-in of Software.asmx at the tests' webServiceRoot, on a data file of its own:
''' two current news, one expired and one without a title.
''' </summary>
Public Class SoftwareServiceFixture
    Implements IDisposable

    ''' <summary>
    ''' GetTempFileName creates the file empty; Save overwrites it and Dispose deletes it.
    ''' </summary>
    Private ReadOnly dataFile As String = Path.GetTempFileName()
    Private ReadOnly service As Stubs.SoftwareService
    ''' <summary>
    ''' This private shared field of ConfigurationManager holds the active configuration system,
    ''' which is read and replaced through reflection.
    ''' </summary>
    Private ReadOnly configSystem As FieldInfo = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static)
    Private ReadOnly webConfigSystem As Object

    Public Sub New()
        ' Mono's first SOAP proxy puts System.Web's configuration system in place, which in xunit's
        ' AppDomain (no entry assembly) no longer reads this assembly's appSettings: the client one
        ' goes back while these tests run.
        Call New Gateway().Source.ToString()
        ' Kept so that Dispose can put back the system the proxy installed.
        webConfigSystem = configSystem.GetValue(Nothing)
        ' The True argument lets Activator use the type's nonpublic constructor.
        configSystem.SetValue(Nothing, Activator.CreateInstance(GetType(ConfigurationManager).Assembly.GetType("System.Configuration.ClientConfigurationSystem"), True))
        ' The program name is lowercase here, while the version test asks for it in uppercase. The
        ' fourth news is current and titled.
        Dim data = <software>
                       <program name="dorsaza" version="5.1.0.0">
                           <news><Titolo>Nuova versione</Titolo><Contenuto>Etichette migliorate</Contenuto><Link>https://example.org/nuova</Link><Scadenza>2099-12-31</Scadenza></news>
                           <news><Titolo>Offerta scaduta</Titolo><Link>https://example.org/offerta</Link><Scadenza>2010-01-31</Scadenza></news>
                           <news><Contenuto>Senza titolo</Contenuto><Scadenza>2099-12-31</Scadenza></news>
                           <news><Titolo>Assistenza</Titolo><Link>https://example.org/assistenza</Link><Scadenza>2099-06-30</Scadenza><Importanza>High</Importanza></news>
                       </program>
                   </software>
        data.Save(dataFile)
        ' webServiceRoot is read only after the client configuration system is back, so the value
        ' comes from this assembly's appSettings.
        service = New Stubs.SoftwareService(ConfigurationManager.AppSettings("webServiceRoot"), dataFile)
        service.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Puts the saved system back before stopping the service and removing its data file.
        configSystem.SetValue(Nothing, webConfigSystem)
        service.Stop()
        File.Delete(dataFile)
    End Sub
End Class

''' <summary>
''' xunit builds one fixture before this class's first test and disposes it after the last, so every
''' test shares one running service and data file.
''' </summary>
Public Class NewsTests
    Implements IClassFixture(Of SoftwareServiceFixture)

    <Fact>
    Public Sub Gateway_Version_IsTheServiceVersionOfTheProgram()
        ' Asked in uppercase against a lowercase name in the data, so the lookup ignores case.
        Assert.Equal("5.1.0.0", New Gateway().get_SoftwareVersion("DORSAZA"))
    End Sub

    <Fact>
    Public Sub Gateway_News_ComeBackAsInfos()
        Dim news = New Gateway().get_SoftwareNews("dorsaza")
        ' All four news come back in file order, including the expired and untitled ones. A
        ' missing Titolo reads as an empty string.
        Assert.Equal({"Nuova versione", "Offerta scaduta", "", "Assistenza"}, news.Select(Function(n) n.Titolo))
        Assert.Equal(#12/31/2099#, news(0).Scadenza)
        Assert.Equal(DALVOTEC.Web.Sito.BusinessLayer.Enums.NewsSeverity.High, news(3).Importanza)
    End Sub

    <Fact>
    Public Sub Gateway_Ping_IsTrueWhileTheServiceAnswers()
        Assert.True(New Gateway().Ping())
    End Sub

    <Fact>
    Public Sub Gateway_LicenceLookUp_IsRefused()
        ' The lookup fails on the service side and reaches the client as a SoapException whose
        ' message carries the service's text.
        Dim refusal = Assert.Throws(Of SoapException)(Sub() Call New Gateway().get_EL("dorsaza", "ABCD-1234"))
        Assert.Contains("Licenza non riconosciuta", refusal.Message)
    End Sub

    <Fact>
    Public Sub SdkWeb_GetNews_ReturnsTheServiceNews()
        Dim news = New DALVOTEC.DORSAZA.SDK.Net.Web().Get_News()
        Assert.Equal("Nuova versione", news(0).Titolo)
        Assert.Equal(4, news.Count)
    End Sub

    ''' <summary>
    ''' Only the two current news with a title count; the first one pops up (the next only after 2
    ''' minutes), and a click on it hands its link to the desktop's opener, here a script that notes it.
    ''' </summary>
    <Fact>
    Public Sub Notifier_DoJob_ShowsTheCurrentNewsAndAClickOpensItsLink()
        Dim bin = NewFolder()
        Dim opened = Path.Combine(bin, "opened.txt")
        ' The shell script is named like the desktop opener and writes its first argument to
        ' opened.txt.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & opened & """" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Dim path0 = Environment.GetEnvironmentVariable("PATH")
        ' Puts the folder first on PATH so the script is found before any system opener; Finally
        ' restores the old value.
        Environment.SetEnvironmentVariable("PATH", bin & IO.Path.PathSeparator & path0)
        Try
            Dim messages As New List(Of String)
            Dim business As New DALVOTEC.DORSAZA.Notifier.Business()
            AddHandler business.Message, AddressOf messages.Add
            business.doJob()
            Assert.Equal({"Trovate 2news"}, messages)
            ' Only forms with a title count, so windows without text are not taken for popups.
            Dim popups = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text IsNot Nothing AndAlso f.Text.Length > 0).ToList()
            Dim popup = popups.Single(Function(f) f.Text = "Nuova versione")
            Assert.DoesNotContain(popups, Function(f) f.Text = "Offerta scaduta" OrElse f.Text = "Assistenza")

            ' The protected click handler is called directly, since the test has no real mouse
            ' input.
            CallHidden(popup, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 40, 50, 0))
            ' Polls up to 50 times at 100 ms, about 5 seconds, because the opener runs as a
            ' separate process.
            For i = 1 To 50
                If File.Exists(opened) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal("https://example.org/nuova", File.ReadAllText(opened).Trim())
            Assert.True(popup.IsDisposed)
        Finally
            Environment.SetEnvironmentVariable("PATH", path0)
            Directory.Delete(bin, True)
        End Try
    End Sub
End Class
