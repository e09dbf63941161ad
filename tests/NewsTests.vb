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

    Private ReadOnly dataFile As String = Path.GetTempFileName()
    Private ReadOnly service As Stubs.SoftwareService
    Private ReadOnly configSystem As FieldInfo = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static)
    Private ReadOnly webConfigSystem As Object

    Public Sub New()
        Dim data = <software>
                       <program name="dorsaza" version="5.1.0.0">
                           <news><Titolo>Nuova versione</Titolo><Contenuto>Etichette migliorate</Contenuto><Link>https://example.org/nuova</Link><Scadenza>2099-12-31</Scadenza></news>
                           <news><Titolo>Offerta scaduta</Titolo><Link>https://example.org/offerta</Link><Scadenza>2010-01-31</Scadenza></news>
                           <news><Contenuto>Senza titolo</Contenuto><Scadenza>2099-12-31</Scadenza></news>
                           <news><Titolo>Assistenza</Titolo><Link>https://example.org/assistenza</Link><Scadenza>2099-06-30</Scadenza><Importanza>High</Importanza></news>
                       </program>
                   </software>
        data.Save(dataFile)
        service = New Stubs.SoftwareService(ConfigurationManager.AppSettings("webServiceRoot"), dataFile)
        service.Start()
        ' Mono's first SOAP proxy puts System.Web's configuration system in place, which in xunit's
        ' AppDomain (no entry assembly) no longer reads this assembly's appSettings: the client one
        ' goes back while these tests run.
        Call New Gateway().Source.ToString()
        webConfigSystem = configSystem.GetValue(Nothing)
        configSystem.SetValue(Nothing, Activator.CreateInstance(GetType(ConfigurationManager).Assembly.GetType("System.Configuration.ClientConfigurationSystem"), True))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        configSystem.SetValue(Nothing, webConfigSystem)
        service.Stop()
        File.Delete(dataFile)
    End Sub
End Class

Public Class NewsTests
    Implements IClassFixture(Of SoftwareServiceFixture)

    <Fact>
    Public Sub Gateway_Version_IsTheServiceVersionOfTheProgram()
        Assert.Equal("5.1.0.0", New Gateway().get_SoftwareVersion("DORSAZA"))
    End Sub

    <Fact>
    Public Sub Gateway_News_ComeBackAsInfos()
        Dim news = New Gateway().get_SoftwareNews("dorsaza")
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
        Dim refusal = Assert.Throws(Of SoapException)(Sub() Call New Gateway().get_EL("dorsaza", "ABCD-1234"))
        Assert.Contains("Licenza non riconosciuta", refusal.Message)
    End Sub
End Class
