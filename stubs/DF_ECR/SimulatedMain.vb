' Stand-in for the DF_ECR ActiveX driver (class DF_ECR.Main of DF_ECR.dll) and the fiscal cash
' register it drives over a serial port: a plain simulated printer that prints a receipt line by
' line, totals it and gives the change, reporting through the driver's events.
Imports System.Globalization
Imports System.Runtime.InteropServices

<ProgId("DF_ECR.Main")>
Public Class SimulatedMain
    Implements Main

    Private Const Source As String = "DF_ECR"
    Private SetUpNow As ECRSetUp
    Private BillNumber As Integer

    Public Event Errors As __Main_ErrorsEventHandler Implements __Main_Event.Errors
    Public Event Printing As __Main_PrintingEventHandler Implements __Main_Event.Printing
    Public Event LicenseMessage As __Main_LicenseMessageEventHandler Implements __Main_Event.LicenseMessage
    Public Event Message As __Main_MessageEventHandler Implements __Main_Event.Message
    Public Event GrandTotal As __Main_GrandTotalEventHandler Implements __Main_Event.GrandTotal
    Public Event Change As __Main_ChangeEventHandler Implements __Main_Event.Change
    Public Event SetUp As __Main_SetUpEventHandler Implements __Main_Event.SetUp
    Public Event Logs As __Main_LogsEventHandler Implements __Main_Event.Logs
    Public Event CurrentBill As __Main_CurrentBillEventHandler Implements __Main_Event.CurrentBill

    Public Property Simulate As Boolean = True Implements _Main.Simulate
    Public Property Log As Boolean Implements _Main.Log
    Public Property LogAllInOne As Boolean Implements _Main.LogAllInOne
    Public Property SuppressNAMessages As Boolean Implements _Main.SuppressNAMessages

    Public Sub New()
        ' COM1, 9600 bps, no parity (3), 8 data bits, 1 stop bit.
        SetUpNow.ECRModel = ECRModel.OLIVETTI_Crf_Logic
        SetUpNow.COM.Port = 1 : SetUpNow.COM.Speed = 9600 : SetUpNow.COM.Parity = 3
        SetUpNow.COM.DataBits = 8 : SetUpNow.COM.StopBits = 1
    End Sub

    Private Shared ReadOnly Property Time As String
        Get
            Return Date.Now.ToString("dd/MM/yyyy HH:mm:ss")
        End Get
    End Property

    ' What the register does, as a Message (and a Logs line when logging is on).
    Private Sub Tell(ByVal Text As String)
        RaiseEvent Message(Source, Time, Text)
        If Log Then RaiseEvent Logs(Source, Time, Text)
    End Sub

    Public ReadOnly Property ECRSetup As ECRSetUp Implements _Main.ECRSetup
        Get
            Return SetUpNow
        End Get
    End Property

    Public Sub set_ECR_Setup(ByRef ECRInfo As ECRSetUp) Implements _Main.set_ECR_Setup
        SetUpNow = ECRInfo
        RaiseEvent SetUp(Source, Time, Describe(ECRInfo))
    End Sub

    Public Sub Fire_ExtendedSetUp(ByRef SetUpToExtend As ECRSetUp) Implements _Main.Fire_ExtendedSetUp
        RaiseEvent SetUp(Source, Time, Describe(SetUpToExtend))
    End Sub

    Private Function Describe(ByVal Info As ECRSetUp) As String
        With Info.COM
            Return String.Format(CultureInfo.InvariantCulture, "{0} su COM{1} {2} bps, {3} bit dati, parità {4}, {5} bit di stop",
                                 get_ECRDescription(Info.ECRModel), .Port, .Speed, .DataBits, .Parity, .StopBits)
        End With
    End Function

    Public ReadOnly Property Version As String Implements _Main.Version
        Get
            Return "DF_ECR stand-in " & GetType(SimulatedMain).Assembly.GetName.Version.ToString
        End Get
    End Property

    Public ReadOnly Property ECR_Firmware As String Implements _Main.ECR_Firmware
        Get
            Return "SIM-" & CInt(SetUpNow.ECRModel) & " 1.0"
        End Get
    End Property

    Public ReadOnly Property ECR_SerialNumber As String Implements _Main.ECR_SerialNumber
        Get
            Return "99SIM" & CInt(SetUpNow.ECRModel).ToString("00000")
        End Get
    End Property

    ''' <summary>
    ''' The line settings to set on the register itself for the current model: 9600 bps, 8 data
    ''' bits, no parity, 1 stop bit, with XON/XOFF handshake for the XonXoff models.
    ''' </summary>
    Public ReadOnly Property ECR_SetUpSuggested As String Implements _Main.ECR_SetUpSuggested
        Get
            Dim Model = get_ECRDescription(SetUpNow.ECRModel)
            Return Model & ": 9600 bps, 8 bit dati, nessuna parità, 1 bit di stop" &
                If(Model.Contains("XonXoff"), ", handshake XON/XOFF", "")
        End Get
    End Property

    Public Function get_ECRDescription(ByVal ECR As ECRModel) As String Implements _Main.get_ECRDescription
        Return If([Enum].GetName(GetType(ECRModel), ECR), "ECR " & CInt(ECR))
    End Function

    Public Function get_ECRModels() As VBA.Collection Implements _Main.get_ECRModels
        Dim Models As New SimulatedCollection
        For Each Model As Object In [Enum].GetValues(GetType(ECRModel))
            Models.Add(Model)
        Next
        Return Models
    End Function

    ' The driver's own model pictures are not part of the stand-in.
    Public Function get_Picture(ByVal ECR As ECRModel) As stdole.StdPicture Implements _Main.get_Picture
        Return Nothing
    End Function

    Public ReadOnly Property NewBill As Bill Implements _Main.NewBill
        Get
            Dim Value As Bill
            Value.Items = New SimulatedCollection
            Return Value
        End Get
    End Property

    ''' <summary>
    ''' Prints a receipt: per item its code and descriptions, then quantity x unit price (SubTotal),
    ''' the discount in percent, the VAT rate and the line amount, in cents rounded half away from
    ''' zero; then the total, the payment and the change. A bill without items, or paid less than
    ''' its total, is refused with an error.
    ''' </summary>
    Public Function Print_Bill(ByRef Bill_ToPrint As Bill) As Boolean Implements _Main.Print_Bill
        Dim Lines As New List(Of String)
        Dim Total As Decimal
        If Bill_ToPrint.Items Is Nothing OrElse Bill_ToPrint.Items.Count() = 0 Then
            RaiseEvent Errors(Source, Time, "Scontrino vuoto: nessun articolo da stampare")
            Return False
        End If
        For Each Item As item In Bill_ToPrint.Items
            Dim Amount = Math.Round(Item.Quantity * CDec(Item.SubTotal) * (1 - CDec(Item.Discount) / 100), 2, MidpointRounding.AwayFromZero)
            Total += Amount
            Lines.Add(String.Join(" ", Item.ItemCode, Item.description.Description_1, Item.description.Description_2).Trim)
            Dim Discount = If(Item.Discount <> 0, "  sconto " & Item.Discount.ToString(CultureInfo.InvariantCulture) & "%", "")
            Lines.Add(String.Format(CultureInfo.InvariantCulture, "  {0} x {1:0.00}{2}  IVA {3}%  {4:0.00}",
                                    Item.Quantity, Item.SubTotal, Discount, Item.TAX, Amount))
        Next
        Dim Payed = CDec(Bill_ToPrint.BillPayment.Payed)
        If Payed < Total Then
            RaiseEvent Errors(Source, Time, String.Format(CultureInfo.InvariantCulture, "Pagamento mancante: pagato {0:0.00} su {1:0.00}", Payed, Total))
            Return False
        End If
        BillNumber += 1
        RaiseEvent CurrentBill(Source, Time, BillNumber.ToString)
        Lines.Add(String.Format(CultureInfo.InvariantCulture, "TOTALE {0:0.00}", Total))
        Lines.Add(String.Format(CultureInfo.InvariantCulture, "{0} {1:0.00}", Bill_ToPrint.BillPayment.PaymentType, Payed))
        Lines.Add(String.Format(CultureInfo.InvariantCulture, "RESTO {0:0.00}", Payed - Total))
        For Each Line In Lines
            RaiseEvent Printing(Source, Time, Line)
        Next
        RaiseEvent GrandTotal(Source, Time, Total)
        RaiseEvent Change(Source, Time, Payed - Total)
        Return True
    End Function

    Public Sub Open_Drawer(Optional ByVal Drawer As Drawers = Drawers.Drawer1) Implements _Main.Open_Drawer
        Tell(Drawer.ToString & " aperto")
    End Sub

    Public Sub ShowMessage(ByVal Where As WhichDisplay, ByVal MessageToShow As String) Implements _Main.ShowMessage
        Tell("Display " & Where.ToString & ": " & MessageToShow)
    End Sub

    Public Sub ECR_Reset(Optional ByVal ShowLoggingMessages As Boolean = True) Implements _Main.ECR_Reset
        If ShowLoggingMessages Then Tell("Reset della cassa")
    End Sub

    Public Sub ECR_Close() Implements _Main.ECR_Close
        Tell("COM" & SetUpNow.COM.Port & " chiusa")
    End Sub

    ''' <summary>
    ''' The licence of the driver: the stand-in accepts no serial.
    ''' </summary>
    Public Function register(ByVal Serial As String) As Boolean Implements _Main.register
        RaiseEvent LicenseMessage(Source, Time, "Seriale non valido: " & Serial)
        Return False
    End Function

End Class
