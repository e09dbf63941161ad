' Drives the DF_ECR_Net facade through its public calls and checks both return values and the
' events it raises. The constructor subscribes to all eight facade events, and each handler passes
' the event's name and value to Saw, which appends them to Seen as one "Event value" string. Each
' test then calls the facade and compares Seen with the exact ordered list of strings it expects.
' The Item helper builds the bill lines the receipt tests need.
Imports System.Globalization
Imports DALVOTEC.Business
Imports Xunit

''' <summary>
''' 004's DF_ECR_Net driving the DF_ECR stand-in (stubs/DF_ECR), which CreateObject finds beside
''' the tests; every event the facade re-raises is noted as "Event value".
''' </summary>
Public Class EcrTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with its own facade and an
    ''' empty Seen.
    ''' </summary>
    Private ReadOnly ECR As New DF_ECR_Net
    Private ReadOnly Seen As New List(Of String)

    ''' <summary>
    ''' Each handler ignores its first two arguments and keeps only the event's value.
    ''' </summary>
    Public Sub New()
        AddHandler ECR.CurrentBill, Sub(s, t, ID) Saw("CurrentBill", ID)
        AddHandler ECR.Printing, Sub(s, t, Line) Saw("Printing", Line)
        AddHandler ECR.GrandTotal, Sub(s, t, Money) Saw("GrandTotal", Money)
        AddHandler ECR.Change, Sub(s, t, Money) Saw("Change", Money)
        AddHandler ECR.Errors, Sub(s, t, Text) Saw("Errors", Text)
        AddHandler ECR.Message, Sub(s, t, Text) Saw("Message", Text)
        AddHandler ECR.SetUp, Sub(s, t, Text) Saw("SetUp", Text)
        AddHandler ECR.LicenseMessage, Sub(s, t, Text) Saw("LicenseMessage", Text)
    End Sub

    Private Sub Saw(ByVal Name As String, ByVal Value As Object)
        ' The invariant culture keeps decimals as "14.27" whatever the machine's culture, so the
        ' expected strings hold anywhere; a zero change reads "0".
        Seen.Add(Name & " " & Convert.ToString(Value, CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>
    ''' Price becomes SubTotal and is treated as the unit price. Discount is a percentage, so 5
    ''' means 5% off.
    ''' </summary>
    Private Shared Function Item(ByVal Code As String, ByVal Text As String, ByVal Quantity As Long, ByVal Price As Decimal,
                                 Optional ByVal Discount As Single = 0) As DF_ECR_Net.Item
        Return New DF_ECR_Net.Item With {.ItemCode = Code, .Quantity = Quantity, .SubTotal = Price, .Discount = Discount,
                                         .Description = New DF_ECR_Net.Descriptions With {.Description_1 = Text}}
    End Function

    ''' <summary>The register works in cents: a bill paid exactly is taken, halves round away from zero.</summary>
    <Fact>
    Public Sub Print_Bill_PrintsTheReceiptWithTotalAndChange()
        Dim Bill As New DF_ECR_Net.Bill
        Bill.Items.Add(Item("C3", "Sale", 1, 0.1D))
        Bill.Items.Add(Item("D4", "Pepe", 1, 0.2D))
        ' 2 x 7.35 = 14.70, and 5% off is 14.70 - 0.735 = 13.965, which rounds to 13.97. The total
        ' is 0.10 + 0.20 + 13.97 = 14.27, so a payment of 14.27 leaves a change of 0.
        Bill.Items.Add(Item("A1", "Penne", 2, 7.35D, 5))
        Bill.BillPayment.Payed = 14.27D
        Bill.BillPayment.PaymentType = "CONTANTI"

        Assert.True(ECR.Print_Bill(Bill))
        Assert.Equal({"CurrentBill 1", "Printing C3 Sale", "Printing   1 x 0.10  IVA 21%  0.10", "Printing D4 Pepe",
                      "Printing   1 x 0.20  IVA 21%  0.20", "Printing A1 Penne", "Printing   2 x 7.35  sconto 5%  IVA 21%  13.97",
                      "Printing TOTALE 14.27", "Printing CONTANTI 14.27", "Printing RESTO 0.00", "GrandTotal 14.27", "Change 0"}, Seen)
    End Sub

    <Fact>
    Public Sub Print_Bill_ReportsAnEmptyOrUnpaidBill()
        Dim Unpaid As New DF_ECR_Net.Bill
        Unpaid.Items.Add(Item("A1", "Penne", 2, 1.5D))

        ' Neither bill reaches printing; each call only raises Errors, in call order, and
        ' Print_Bill returns False.
        Assert.False(ECR.Print_Bill(New DF_ECR_Net.Bill))
        Assert.False(ECR.Print_Bill(Unpaid))
        ' The unpaid bill totals 2 x 1.50 = 3.00 against a payment of 0.00.
        Assert.Equal({"Errors Scontrino vuoto: nessun articolo da stampare", "Errors Pagamento mancante: pagato 0.00 su 3.00"}, Seen)
    End Sub

    <Fact>
    Public Sub DrawerDisplayResetAndClose_ReachTheRegister()
        ECR.Open_Drawer()
        ECR.Open_Drawer(DF_ECR_Net.Drawers.Drawer3)
        ECR.ShowMessage(DF_ECR_Net.WhichDisplay.Both, "Benvenuti")
        ECR.ECR_Reset()
        ECR.ECR_Reset(False)
        ECR.ECR_Close()

        Assert.Equal({"Message Drawer1 aperto", "Message Drawer3 aperto", "Message Display Both: Benvenuti",
                      "Message Reset della cassa", "Message COM1 chiusa"}, Seen)
    End Sub

    <Fact>
    Public Sub SetUp_IsPassedToTheDriver_AndTheRegisterIsRead()
        Dim SetUp = ECR.get_ECRSetup()
        Assert.Equal(DF_ECR_Net.ECRModel.OLIVETTI_Crf_Logic, SetUp.ECRModel)
        SetUp.ECRModel = DF_ECR_Net.ECRModel.SAREMA_Extra_XonXoff
        SetUp.COM.Port = DF_ECR_Net.COMPort.COM3
        SetUp.ECRDetails.XonXoff.Tenders.Tender1 = "CONTANTI"
        SetUp.ECRDetails.RCH_Onda.Tenders.Tender2 = "BANCOMAT"
        SetUp.ECRDetails.RCH_Onda.PLU.PLU1 = 10
        SetUp.ECRDetails.DataProcess.PLU.PLU2 = 5
        SetUp.ECRDetails.DataProcess.pathFpConnector = "C:\FpConnector"
        ' set_ECRSetup raises SetUp exactly once, and reading the set-up back raises nothing, so
        ' Seen ends with a single entry.
        ECR.set_ECRSetup(SetUp)

        Dim Back = ECR.get_ECRSetup()
        Assert.Equal(DF_ECR_Net.COMPort.COM3, Back.COM.Port)
        Assert.Equal("CONTANTI", Back.ECRDetails.XonXoff.Tenders.Tender1)
        Assert.Equal("BANCOMAT", Back.ECRDetails.RCH_Onda.Tenders.Tender2)
        Assert.Equal(10, Back.ECRDetails.RCH_Onda.PLU.PLU1)
        Assert.Equal(5, Back.ECRDetails.DataProcess.PLU.PLU2)
        Assert.Equal("C:\FpConnector", Back.ECRDetails.DataProcess.pathFpConnector)
        Assert.Equal({"SetUp SAREMA_Extra_XonXoff su COM3 9600 bps, 8 bit dati, parità 3, 1 bit di stop"}, Seen)
        Assert.Equal("SAREMA_Extra_XonXoff: 9600 bps, 8 bit dati, nessuna parità, 1 bit di stop, handshake XON/XOFF", ECR.ECR_SetUpSuggested)
        Assert.Equal("SIM-600 1.0", ECR.ECR_Firmware)
        Assert.Equal("99SIM00600", ECR.ECR_SerialNumber)
        Assert.Equal("DF_ECR stand-in 1.0.0.0", ECR.Version)
    End Sub

    <Fact>
    Public Sub ECRModels_ListEveryModelWithImageAndSuggestedSetUp()
        Dim Models = ECR.ECRModels

        ' ECRModels must have one entry for each ECRModel value, with no gaps or duplicates.
        Assert.Equal([Enum].GetValues(GetType(DF_ECR_Net.ECRModel)).Length, Models.Count)
        Assert.All(Models, Sub(Model) Assert.NotNull(Model.Image))
        Dim Chicago = Models.Single(Function(Model) Model.Key = DF_ECR_Net.ECRModel.TREi_Chicago)
        Assert.Equal("TREi_Chicago", Chicago.Model)
        Assert.Equal("TREi_Chicago: 9600 bps, 8 bit dati, nessuna parità, 1 bit di stop", Chicago.SetUpSuggested)
        ' Listing the models leaves the current set-up's model unchanged.
        Assert.Equal(DF_ECR_Net.ECRModel.OLIVETTI_Crf_Logic, ECR.get_ECRSetup().ECRModel)
    End Sub

    <Fact>
    Public Sub Register_RefusesTheSerial()
        ' A refused serial makes register return False and raise LicenseMessage with the serial in
        ' its text.
        Assert.False(ECR.register("ABCD-1234"))
        Assert.Equal({"LicenseMessage Seriale non valido: ABCD-1234"}, Seen)
    End Sub

End Class
