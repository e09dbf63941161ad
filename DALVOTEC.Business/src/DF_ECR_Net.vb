' Wraps the DF_ECR COM component for .NET callers. One component instance is created together with
' the wrapper and receives every command. Its events are raised again here with the same
' arguments, with money amounts turned from Double into Decimal. Callers describe receipts with
' the nested Bill, Item, Descriptions and BillPayment classes, and Print_Bill turns these into the
' component's own objects through convertBillToVB6 and convertItemToVB6 before sending.
' Configuration travels the other way: get_ECRSetup copies the component's setup into a new
' ECRSetUp tree of .NET classes and enums, which are matched to the component's enums by number.
Option Strict On
Option Explicit On
Option Infer On

Imports System.Drawing
Imports System.Reflection

Public Class DF_ECR_Net
    ''' <summary>
    ''' Created by ProgID through late-bound CreateObject as soon as a DF_ECR_Net is constructed, so
    ''' constructing the wrapper throws when that class cannot be created. WithEvents is what lets
    ''' the Handles clauses below subscribe to its events. Every command, property and conversion in
    ''' this class goes through this single instance.
    ''' </summary>
    Private WithEvents myDF_ECR As DF_ECR.Main = CType(CreateObject("DF_ECR.Main"), DF_ECR.Main)

#Region "Events Throw"
    ''' <summary>
    ''' The text events are raised again with their arguments unchanged. Source and Time arrive as
    ''' strings and are passed through without parsing.
    ''' </summary>
    Public Event Errors(ByVal Source As String, ByVal Time As String, ByVal Message As String)
    Public Event Printing(ByVal Source As String, ByVal Time As String, ByVal Message As String)
    Public Event LicenseMessage(ByVal Source As String, ByVal Time As String, ByVal Message As String)
    Public Event Message(ByVal Source As String, ByVal Time As String, ByVal Message As String)
    ''' <summary>
    ''' GrandTotal and Change carry Decimal here while the component raises them with Double. The
    ''' handlers below do the conversion.
    ''' </summary>
    Public Event GrandTotal(ByVal Source As String, ByVal Time As String, ByVal Money As Decimal)
    Public Event Change(ByVal Source As String, ByVal Time As String, ByVal Money As Decimal)
    Public Event SetUp(ByVal Source As String, ByVal Time As String, ByVal Information As String)
    Public Event Logs(ByVal Source As String, ByVal Time As String, ByVal Message As String)
    Public Event CurrentBill(ByVal Source As String, ByVal Time As String, ByVal ID As String)

    ''' <summary>
    ''' CDec turns the component's Double into Decimal, for example 2.5 becomes 2.5D. A value
    ''' outside Decimal's range makes CDec throw OverflowException instead of raising Change.
    ''' </summary>
    Private Sub myDF_ECR_Change(ByVal Source As String, ByVal Time As String, ByVal Money As Double) Handles myDF_ECR.Change
        RaiseEvent Change(Source, Time, CDec(Money))
    End Sub

    Private Sub myDF_ECR_CurrentBill(ByVal Source As String, ByVal Time As String, ByVal ID As String) Handles myDF_ECR.CurrentBill
        RaiseEvent CurrentBill(Source, Time, ID)
    End Sub

    Private Sub myDF_ECR_Errors(ByVal Source As String, ByVal Time As String, ByVal Message As String) Handles myDF_ECR.Errors
        RaiseEvent Errors(Source, Time, Message)
    End Sub

    ''' <summary>
    ''' Uses the same Double-to-Decimal conversion as the Change handler, so a total of 12.5 reaches
    ''' listeners as 12.5D.
    ''' </summary>
    Private Sub myDF_ECR_GrandTotal(ByVal Source As String, ByVal Time As String, ByVal Money As Double) Handles myDF_ECR.GrandTotal
        RaiseEvent GrandTotal(Source, Time, CDec(Money))
    End Sub

    Private Sub myDF_ECR_LicenseMessage(ByVal Source As String, ByVal Time As String, ByVal Message As String) Handles myDF_ECR.LicenseMessage
        RaiseEvent LicenseMessage(Source, Time, Message)
    End Sub

    Private Sub myDF_ECR_Logs(ByVal Source As String, ByVal Time As String, ByVal Message As String) Handles myDF_ECR.Logs
        RaiseEvent Logs(Source, Time, Message)
    End Sub

    Private Sub myDF_ECR_Message(ByVal Source As String, ByVal Time As String, ByVal Message As String) Handles myDF_ECR.Message
        RaiseEvent Message(Source, Time, Message)
    End Sub

    Private Sub myDF_ECR_Printing(ByVal Source As String, ByVal Time As String, ByVal Message As String) Handles myDF_ECR.Printing
        RaiseEvent Printing(Source, Time, Message)
    End Sub

    Private Sub myDF_ECR_SetUp(ByVal Source As String, ByVal Time As String, ByVal Information As String) Handles myDF_ECR.SetUp
        RaiseEvent SetUp(Source, Time, Information)
    End Sub
#End Region

#Region "Params Utili"
    ''' <summary>
    ''' Model codes are handed to the component by number through CType to DF_ECR.ECRModel, and
    ''' Picture also looks them up in resource names. What matters is therefore each numeric value,
    ''' not the member name or its place in the list; for instance 407 is listed among the 410s but
    ''' keeps 407. Codes come in blocks of a hundred sharing a name prefix, such as 1100 to 1104 or
    ''' 1300 to 1304.
    ''' </summary>
    Public Enum ECRModel As Integer
        [DataProcess_Staturn] = 1200
        [DataProcess_270GE] = 1201
        [DataProcess_DELPHISALPHA] = 1202
        [DataProcess_40SILVER] = 1203
        [DataProcess_DT200S] = 1204
        [DataProcess_200SE] = 1205
        [DataProcess_200SB] = 1206
        [DataProcess_270M] = 1207
        [ELSI_R503_XonXoff] = 700
        [ELSI_R1000_XonXoff] = 701
        [IBM_EntrySeries_01_XonXoff] = 100
        [IBM_EntrySeries_02_XonXoff] = 101
        [KABEL_Piccolino] = 200
        [MWCR_S500A_XonXoff] = 300
        [OLIVETTI_Crf_4080_Logic_Step2] = 400
        [OLIVETTI_Crf_Pj] = 401
        [OLIVETTI_Crf_Ej] = 402
        [OLIVETTI_Crf_Logic] = 403
        [OLIVETTI_Yard_80] = 404
        [OLIVETTI_Open] = 405
        [OLIVETTI_ORS_8000_David] = 406
        [OLIVETTI_Nettuna_JET] = 408
        [OLIVETTI_Nettuna_200] = 409
        [OLIVETTI_Nettuna_400] = 410
        [OLIVETTI_Nettuna_500] = 411
        [OLIVETTI_Nettuna_600] = 412
        [OLIVETTI_Nettuna_200_Start] = 413
        [OLIVETTI_Nettuna_250] = 414
        [OLIVETTI_Nettuna_300] = 415
        [OLIVETTI_Nettuna_700] = 416
        [OLIVETTI_Prt100F] = 407
        [OLIVETTI_Prt100FX] = 417
        [OLIVETTI_Prt200F] = 418
        [OLIVETTI_Prt200FX] = 419
        [RCH_G1200] = 1100
        [RCH_G2000] = 1101
        [RCH_G3000] = 1102
        [RCH_Onda] = 1103
        [RCH_XOnda] = 1104
        [ROYAL_Cms_2_Ps] = 500
        [ROYAL_Cms_400_Dialog_Step2] = 501
        [ROYAL_Cms_Dialog] = 502
        [ROYAL_Cms_Ej] = 503
        [ROYAL_Nettuna_JET] = 504
        [ROYAL_Nettuna_200] = 505
        [ROYAL_Nettuna_400] = 506
        [ROYAL_Nettuna_500] = 507
        [ROYAL_Nettuna_600] = 508
        [ROYAL_Open] = 509
        [ROYAL_Nettuna_200_Start] = 510
        [ROYAL_Nettuna_250] = 511
        [ROYAL_Nettuna_300] = 512
        [ROYAL_Nettuna_700] = 513
        [ROYAL_Prt100F] = 514
        [ROYAL_Prt100FX] = 515
        [ROYAL_Prt200F] = 516
        [ROYAL_Prt200FX] = 517
        [SAREMA_Extra_XonXoff] = 600
        [SAREMA_Frontiera_Sx3_XonXoff] = 601
        [SAREMA_Record_XonXoff] = 602
        [SICO_6000_XonXoff] = 800
        [SICO_Club_XonXoff] = 801
        [UNDERWOOD_Umf_38_Format_Step2] = 1000
        [UNDERWOOD_Umf_Format] = 1001
        [UNDERWOOD_Nettuna_JET] = 1002
        [UNDERWOOD_Nettuna_200] = 1003
        [UNDERWOOD_Nettuna_400] = 1004
        [UNDERWOOD_Nettuna_500] = 1005
        [UNDERWOOD_Nettuna_600] = 1006
        [UNDERWOOD_Open] = 1007
        [UNDERWOOD_Umf_2P] = 1008
        [UNDERWOOD_Umf_Ej] = 1009
        [UNDERWOOD_Nettuna_200_Start] = 1010
        [UNDERWOOD_Nettuna_250] = 1011
        [UNDERWOOD_Nettuna_300] = 1012
        [UNDERWOOD_Nettuna_700] = 1013
        [UNDERWOOD_Prt100F] = 1014
        [UNDERWOOD_Prt100FX] = 1015
        [UNDERWOOD_Prt200F] = 1016
        [UNDERWOOD_Prt200FX] = 1017
        [YARD_Actual_T] = 901
        [YARD_Alladia_FD] = 902
        [YARD_Alladia_EJ] = 903
        [YARD_Nettuna_JET] = 904
        [YARD_Nettuna_200] = 905
        [YARD_Nettuna_400] = 906
        [YARD_Nettuna_500] = 907
        [YARD_Nettuna_600] = 908
        [YARD_Twelve] = 909
        [YARD_Nettuna_200_Start] = 910
        [YARD_Nettuna_250] = 911
        [YARD_Nettuna_300] = 912
        [YARD_Nettuna_700] = 913
        [YARD_Prt100F] = 914
        [YARD_Prt100FX] = 915
        [YARD_Prt200F] = 916
        [YARD_Prt200FX] = 917
        [TREi_Manhattan] = 1300
        [TREi_Dallas] = 1301
        [TREi_Ftp] = 1302
        [TREi_Miami] = 1303
        [TREi_Chicago] = 1304
        [MP100] = 1400
    End Enum

    ''' <summary>
    ''' Passed to the component's WhichDisplay by numeric value. The numbers are not consecutive
    ''' (Both is 3), so a new member must match the component's numbering rather than the next free
    ''' value.
    ''' </summary>
    Public Enum WhichDisplay As Integer
        [Operator] = 0
        [Customer] = 1
        [Both] = 3
    End Enum

    ''' <summary>
    ''' Only these three values are mapped explicitly by convertDrawerUpToVB6. Any other integer
    ''' cast to Drawers is sent as drawer 1.
    ''' </summary>
    Public Enum Drawers As Integer
        [Drawer1] = 1
        [Drawer2] = 2
        [Drawer3] = 3
    End Enum

    ''' <summary>
    ''' USB takes 100, outside the 1 to 9 used by the serial ports. convertECRSetUpToNet casts the
    ''' component's port number straight into this enum, so a port not listed here becomes an
    ''' unnamed value rather than an error.
    ''' </summary>
    Public Enum COMPort As Integer
        COM1 = 1
        COM2 = 2
        COM3 = 3
        COM4 = 4
        COM5 = 5
        COM6 = 6
        COM7 = 7
        COM8 = 8
        COM9 = 9
        USB = 100
    End Enum

    ''' <summary>
    ''' Each member's value is the rate itself, for example Bps_19200 equals 19200, so the integer
    ''' can be used directly as bits per second.
    ''' </summary>
    Public Enum COMSpeed As Integer
        Bps_4800 = 4800
        Bps_9600 = 9600
        Bps_19200 = 19200
    End Enum

    ''' <summary>
    ''' None is 3, not 0, so the default value of this enum (0) is not a named member. The COM class
    ''' therefore sets Parity to None explicitly.
    ''' </summary>
    Public Enum COMParity As Integer
        Even = 1
        Odd = 2
        None = 3
    End Enum

    Public Enum COMDataBits As Integer
        Bits_4 = 4
        Bits_5 = 5
        Bits_6 = 6
        Bits_7 = 7
        Bits_8 = 8
    End Enum

    Public Enum COMStopBits As Integer
        StopBits_0 = 0
        StopBits_1 = 1
        StopBits_2 = 2
    End Enum

#End Region

#Region "Classi di Comando"

    ''' <summary>
    ''' A receipt handed to Print_Bill. Its Items are converted and queued in list order, and its
    ''' payment is copied onto the component's bill.
    ''' </summary>
    Public Class Bill
        Public Sub New()
        End Sub

        Public Property ID As String = String.Empty
        ''' <summary>
        ''' Starts as an empty list so a new Bill can be filled without allocating one. Setting it
        ''' to Nothing makes the For Each in convertBillToVB6 throw NullReferenceException.
        ''' </summary>
        Public Property Items As New List(Of Item)
        Public Property BillPayment As New BillPayment

    End Class

    Public Class Descriptions
        Public Sub New()
        End Sub

        Public Property Description_1 As String = String.Empty
        Public Property Description_2 As String = String.Empty
    End Class

    Public Class BillPayment
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Kept as Decimal here but converted to Double by convertBillToVB6, so digits beyond
        ''' Double precision do not reach the component.
        ''' </summary>
        Public Property Payed As Decimal
        Public Property PaymentType As String = String.Empty

    End Class

    ''' <summary>
    ''' One receipt line. convertItemToVB6 copies it field by field into the component's item type.
    ''' </summary>
    Public Class Item
        Public Sub New()
        End Sub

        Public Property ItemCode As String = String.Empty
        ''' <summary>
        ''' Starts as a non-null Descriptions so convertItemToVB6 can read Description_1 and
        ''' Description_2 without a null check. Assigning Nothing makes that conversion throw.
        ''' </summary>
        Public Property Description As Descriptions = New Business.DF_ECR_Net.Descriptions
        Public Property SubTotal As Decimal
        Public Property Discount As Single
        ''' <summary>
        ''' Defaults to 21.0 and is passed to the component as a Single without any scaling.
        ''' </summary>
        Public Property TAX As Single = 21.0
        ''' <summary>
        ''' Declared Long but narrowed to Integer in convertItemToVB6, so only values in the Int32
        ''' range survive conversion.
        ''' </summary>
        Public Property Quantity As Long

    End Class

#End Region

#Region "Configurazione"

    ''' <summary>
    ''' Serial link settings. get_ECRSetup overwrites every field from the component, so these
    ''' initializers only matter for instances built directly.
    ''' </summary>
    Public Class COM
        Public Sub New()
        End Sub

        Public Property Port As COMPort = COMPort.COM1
        Public Property Speed As COMSpeed = COMSpeed.Bps_9600
        Public Property Parity As COMParity = COMParity.None
        Public Property DataBits As COMDataBits = COMDataBits.Bits_8
        Public Property StopBits As COMStopBits = COMStopBits.StopBits_1
        Public Property TimeOut As Integer = 0
    End Class

    ''' <summary>
    ''' Each PLU and Tenders class has a fixed number of slots. convertECRSetUpToNet and
    ''' convertECRSetUpToVB6 copy every slot by name, so adding a slot here needs matching
    ''' assignments in both.
    ''' </summary>
    Public Class XonXoffPLU
        Public Sub New()
        End Sub

        Public Property PLU1 As Single = 0.0
        Public Property PLU2 As Single = 0.0
        Public Property PLU3 As Single = 0.0
        Public Property PLU4 As Single = 0.0
        Public Property PLU5 As Single = 0.0
        Public Property PLU6 As Single = 0.0
        Public Property PLU7 As Single = 0.0
        Public Property PLU8 As Single = 0.0
        Public Property PLU9 As Single = 0.0
        Public Property PLU10 As Single = 0.0
    End Class

    Public Class XonXoffTenders
        Public Sub New()
        End Sub
        Public Property Tender1 As String = String.Empty
        Public Property Tender2 As String = String.Empty
        Public Property Tender3 As String = String.Empty
    End Class

    ''' <summary>
    ''' Groups the PLU and tender blocks of the XonXoff family. Both are created by initializers so
    ''' the conversion functions can write into them directly.
    ''' </summary>
    Public Class XonXoffDetails
        Public Sub New()
        End Sub
        Public Property PLU As New XonXoffPLU
        Public Property Tenders As New XonXoffTenders
    End Class

    Public Class KabelPLU
        Public Sub New()
        End Sub
        Public Property PLU1 As Single = 0.0
        Public Property PLU2 As Single = 0.0
        Public Property PLU3 As Single = 0.0
        Public Property PLU4 As Single = 0.0
        Public Property PLU5 As Single = 0.0
        Public Property PLU6 As Single = 0.0
        Public Property PLU7 As Single = 0.0
        Public Property PLU8 As Single = 0.0
        Public Property PLU9 As Single = 0.0
        Public Property PLU10 As Single = 0.0
        Public Property PLU11 As Single = 0.0
        Public Property PLU12 As Single = 0.0
        Public Property PLU13 As Single = 0.0
        Public Property PLU14 As Single = 0.0
        Public Property PLU15 As Single = 0.0
    End Class

    Public Class KabelTenders
        Public Sub New()
        End Sub
        Public Property Tender1 As String = String.Empty
        Public Property Tender2 As String = String.Empty
        Public Property Tender3 As String = String.Empty
        Public Property Tender4 As String = String.Empty
    End Class

    Public Class KabelDetails
        Public Sub New()
        End Sub
        Public Property PLU As New KabelPLU
        Public Property Tenders As New KabelTenders
    End Class

    Public Class RCHONDAPLU
        Public Sub New()
        End Sub
        Public Property PLU1 As Single = 0.0
        Public Property PLU2 As Single = 0.0
        Public Property PLU3 As Single = 0.0
    End Class

    Public Class RCHONDATenders
        Public Sub New()
        End Sub
        Public Property Tender1 As String = String.Empty
        Public Property Tender2 As String = String.Empty
        Public Property Tender3 As String = String.Empty
        Public Property Tender4 As String = String.Empty
        Public Property Tender5 As String = String.Empty
        Public Property Tender6 As String = String.Empty
    End Class

    Public Class RCHONDADetails
        Public Sub New()
        End Sub
        Public Property PLU As New RCHONDAPLU
        Public Property Tenders As New RCHONDATenders
    End Class

    Public Class DataProcessPLU
        Public Sub New()
        End Sub
        Public Property PLU1 As Single = 0.0
        Public Property PLU2 As Single = 0.0
        Public Property PLU3 As Single = 0.0
        Public Property PLU4 As Single = 0.0
        Public Property PLU5 As Single = 0.0
        Public Property PLU6 As Single = 0.0
        Public Property PLU7 As Single = 0.0
        Public Property PLU8 As Single = 0.0
        Public Property PLU9 As Single = 0.0
        Public Property PLU10 As Single = 0.0
    End Class

    Public Class DataProcessDetails
        Public Sub New()
        End Sub
        Public Property PLU As New DataProcessPLU
        ''' <summary>
        ''' Copied as a plain string in both directions, with no check that it points anywhere.
        ''' </summary>
        Public Property pathFpConnector As String = String.Empty
    End Class

    ''' <summary>
    ''' Holds one detail block per family. All of them are created up front, so a converted setup
    ''' always has every block whatever ECRModel it names.
    ''' </summary>
    Public Class ECR_Details
        Public Sub New()
        End Sub
        Public Property XonXoff As New XonXoffDetails
        Public Property Kabel As New KabelDetails
        Public Property RCH_Onda As New RCHONDADetails
        Public Property DataProcess As New DataProcessDetails
    End Class

    ''' <summary>
    ''' Root of the tree that convertECRSetUpToNet fills in. Its nested objects exist from
    ''' construction, so the conversion never needs to allocate them.
    ''' </summary>
    Public Class ECRSetUp
        Public Sub New()
        End Sub
        ''' <summary>
        ''' This default only applies to an instance built directly. get_ECRSetup replaces it with
        ''' the component's model.
        ''' </summary>
        Public Property ECRModel As ECRModel = ECRModel.OLIVETTI_Crf_Logic
        Public Property ECRDetails As New ECR_Details
        Public Property COM As New COM

    End Class

    Public Class ECR
        Public Property Model As String = String.Empty
        ''' <summary>
        ''' Defaults to 0, a value no ECRModel member uses, so an unset key cannot be mistaken for
        ''' any listed model.
        ''' </summary>
        Public Property Key As ECRModel = CType(0, ECRModel)
        Public Property Image As System.Drawing.Image = Nothing
        Public Property OriginalSignature As String = String.Empty
        Public Property SetUpSuggested As String = String.Empty
    End Class
#End Region

#Region "Metodi di Comando della DLL"

    ''' <summary>
    ''' Each command from here forwards straight to myDF_ECR. The Catch blocks rethrow, so component
    ''' failures reach the caller as exceptions rather than being swallowed.
    ''' </summary>
    Public Sub ECR_Close()
        Try
            myDF_ECR.ECR_Close()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The parameterless form resets with logging messages shown, passing True to the overload
    ''' below.
    ''' </summary>
    Public Sub ECR_Reset()
        Try
            Call ECR_Reset(True)

        Catch Ex As Exception
            Throw Ex
        End Try
    End Sub

    Public Sub ECR_Reset(ByVal ShowLoggingMessages As Boolean)
        Try
            myDF_ECR.ECR_Reset(ShowLoggingMessages)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This and the following read-only properties query the component on every access. Nothing is
    ''' cached, so each read can reflect the device's current state.
    ''' </summary>
    Public ReadOnly Property ECR_Firmware As String
        Get
            Try
                Return myDF_ECR.ECR_Firmware

            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

    Public ReadOnly Property ECR_SerialNumber As String
        Get
            Try
                Return myDF_ECR.ECR_SerialNumber

            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

    Public ReadOnly Property ECR_SetUpSuggested As String
        Get
            Try
                Return myDF_ECR.ECR_SetUpSuggested

            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new ECRSetUp from the component's current setup. Edits to the returned
    ''' object therefore stay in that object and are not sent back by this method.
    ''' </summary>
    Public Function get_ECRSetup() As ECRSetUp
        Try
            Return convertECRSetUpToNet(myDF_ECR.ECRSetup)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Picks an embedded bitmap for a model by scanning the assembly's manifest resource names,
    ''' falling back to a generic image. Each access decodes new Bitmap objects from the resource
    ''' streams.
    ''' </summary>
    Public ReadOnly Property Picture(ByVal ECR As ECRModel) As System.Drawing.Image
        Get

            Try
                Dim retImage As Image = Nothing
                Dim defaultImage As Image = Nothing
                For Each ResourceName As String In Reflection.Assembly.GetExecutingAssembly.GetManifestResourceNames
                    ' A resource whose name contains "generic" in any letter case becomes the
                    ' fallback. If several match, the last one scanned before the loop stops wins,
                    ' and one that comes after an exact model match is never loaded.
                    If ResourceName.ToLower.Contains("generic") Then
                        defaultImage = New Bitmap(Assembly.GetExecutingAssembly.GetManifestResourceStream(ResourceName))
                    End If
                    ' The number must be framed by a dot and an underscore. For model 100 the
                    ' pattern is ".100_", which a name containing ".1000_" does not contain,
                    ' because "100" is followed there by "0" instead of "_".
                    If ResourceName.Contains("." & CType(ECR, Integer).ToString & "_") Then
                        retImage = New Bitmap(Assembly.GetExecutingAssembly.GetManifestResourceStream(ResourceName))
                        ' Stops at the first resource matching the model, so resource order
                        ' decides between two names carrying the same code.
                        Exit For
                    End If
                Next
                ' With no model match the generic bitmap is returned. If no resource name contains
                ' "generic" either, the result is Nothing.
                If IsNothing(retImage) Then
                    retImage = defaultImage
                End If
                Return retImage

            Catch ex As Exception
                Throw ex
            End Try

        End Get
    End Property

    Public ReadOnly Property Version As String
        Get
            Try
                Return myDF_ECR.Version

            Catch ex As Exception
                Throw ex
            End Try
        End Get
    End Property

    ''' <summary>
    ''' The parameterless overload always opens Drawer1.
    ''' </summary>
    Public Sub Open_Drawer()
        Try
            Call Open_Drawer(Drawer:=Drawers.Drawer1)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Open_Drawer(ByVal Drawer As Drawers)
        Try
            ' The drawer goes through convertDrawerUpToVB6 first, so an out-of-range value is sent
            ' as 1, then the integer is cast to the component's Drawers enum.
            myDF_ECR.Open_Drawer(CType(convertDrawerUpToVB6(Drawer), DF_ECR.Drawers))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Conversion runs before the component sees anything. A null Description or an out-of-range
    ''' Quantity therefore throws without a print being attempted, and otherwise the component's
    ''' Boolean result is returned as is.
    ''' </summary>
    Public Function Print_Bill(ByVal Bill_ToPrint As Bill) As Boolean
        Try
            Return myDF_ECR.Print_Bill(convertBillToVB6(Bill_ToPrint))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The serial string is forwarded unchanged, and the component's Boolean decides the result.
    ''' </summary>
    Public Function register(ByVal Serial As String) As Boolean
        Try
            Return myDF_ECR.register(Serial)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Sub ShowMessage(ByVal Where As WhichDisplay, ByVal MessageToShow As String)
        Try
            ' The display choice is cast by number, so Both reaches the component as 3.
            myDF_ECR.ShowMessage(CType(Where, DF_ECR.WhichDisplay), MessageToShow)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Property Varie Utili non Public"

    ''' <summary>
    ''' These properties keep no value of their own. Every get reads and every set writes the
    ''' component's flag directly, so two wrappers never share a setting; each talks to its own
    ''' component instance.
    ''' </summary>
    Public Property Simulate As Boolean
        Get
            Return myDF_ECR.Simulate
        End Get
        Set(value As Boolean)
            myDF_ECR.Simulate = value
        End Set
    End Property

    Public Property Log As Boolean
        Get
            Return myDF_ECR.Log
        End Get
        Set(value As Boolean)
            myDF_ECR.Log = value
        End Set
    End Property

    Public Property LogAllInOne As Boolean
        Get
            Return myDF_ECR.LogAllInOne
        End Get
        Set(value As Boolean)
            myDF_ECR.LogAllInOne = value
        End Set
    End Property

    Public Property SuppressNAMessages As Boolean
        Get
            Return myDF_ECR.SuppressNAMessages
        End Get
        Set(value As Boolean)
            myDF_ECR.SuppressNAMessages = value
        End Set
    End Property

#End Region

#Region "Metodi di Conversione per evitare pro"

    ''' <summary>
    ''' Gestisce la conversione delle stringhe null che mandano in crash il componente. 
    ''' </summary>
    Private Function convertNothingToVB6(ByVal value As String) As String
        If IsNothing(value) Then
            Return String.Empty
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Copies one Item into a new component item. Discount and TAX pass as Single unchanged, and
    ''' the description strings are written into the item's existing description object.
    ''' </summary>
    Private Function convertItemToVB6(ByVal item As Item) As DF_ECR.item
        Try
            Dim Value As New DF_ECR.item
            With Value
                .description.Description_1 = item.Description.Description_1
                .description.Description_2 = item.Description.Description_2
                .Discount = item.Discount
                .ItemCode = item.ItemCode
                ' CInt narrows the Long quantity: 3 stays 3, but anything above 2,147,483,647 or
                ' below -2,147,483,648 throws OverflowException.
                .Quantity = CInt(item.Quantity)
                ' Decimal becomes Double here, for example 19.99D becomes the nearest Double to
                ' 19.99.
                .SubTotal = Convert.ToDouble(item.SubTotal)
                .TAX = item.TAX
            End With
            Return Value

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the component's bill: it takes a fresh bill from the component, copies the payment,
    ''' converts each item into a component-side queue, then attaches that queue as the bill's
    ''' items.
    ''' </summary>
    Private Function convertBillToVB6(ByVal Bill As Bill) As DF_ECR.Bill
        Try
            ' A separate component object, created on every call, collects the converted items
            ' before they are attached to the bill.
            Dim iQueue As DF_ECR.ItemsQueue = CType(CreateObject("DF_ECR.ItemsQueue"), DF_ECR.ItemsQueue)
            ' The bill comes from the component's NewBill factory rather than New, so it is an
            ' object the component itself created.
            Dim Value = myDF_ECR.NewBill
            With Value
                .BillPayment.Payed = Convert.ToDouble(Bill.BillPayment.Payed)
                .BillPayment.PaymentType = Bill.BillPayment.PaymentType
                ' Items are converted and queued in list order, so the printed order follows
                ' Bill.Items. An empty list yields an empty queue and a bill with no items.
                For Each item As Item In Bill.Items
                    iQueue.put_Item(convertItemToVB6(item))
                Next
                ' The queue is attached only after every item converted, so a conversion failure
                ' leaves no half-filled bill to be printed.
                .Items = iQueue.Queue
            End With
            ' Drops this method's reference to the queue object before the bill is returned.
            iQueue = Nothing
            Return Value

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a new .NET setup tree from the component's setup, field by field. The CType casts
    ''' into the .NET enums do no range check, so a value the enum does not name passes through as a
    ''' bare number instead of failing.
    ''' </summary>
    Private Function convertECRSetUpToNet(ByVal Info As DF_ECR.ECRSetUp) As ECRSetUp
        Try
            Dim netSetUp As New Business.DF_ECR_Net.ECRSetUp
            With netSetUp
                .COM.DataBits = CType(Info.COM.DataBits, COMDataBits)
                .COM.Parity = CType(Info.COM.Parity, COMParity)
                .COM.Port = CType(Info.COM.Port, COMPort)
                .COM.Speed = CType(Info.COM.Speed, COMSpeed)
                .COM.StopBits = CType(Info.COM.StopBits, COMStopBits)
                .COM.TimeOut = Info.COM.TimeOut
                ' For example, a component model of 1400 becomes ECRModel.MP100, while a code not
                ' listed in ECRModel stays its raw number.
                .ECRModel = CType(Info.ECRModel, ECRModel)
                .ECRDetails.Kabel.PLU.PLU1 = Info.ECRDetails.KABEL.plu.PLU1
                .ECRDetails.Kabel.PLU.PLU2 = Info.ECRDetails.KABEL.plu.PLU2
                .ECRDetails.Kabel.PLU.PLU3 = Info.ECRDetails.KABEL.plu.PLU3
                .ECRDetails.Kabel.PLU.PLU4 = Info.ECRDetails.KABEL.plu.PLU4
                .ECRDetails.Kabel.PLU.PLU5 = Info.ECRDetails.KABEL.plu.PLU5
                .ECRDetails.Kabel.PLU.PLU6 = Info.ECRDetails.KABEL.plu.PLU6
                .ECRDetails.Kabel.PLU.PLU7 = Info.ECRDetails.KABEL.plu.PLU7
                .ECRDetails.Kabel.PLU.PLU8 = Info.ECRDetails.KABEL.plu.PLU8
                .ECRDetails.Kabel.PLU.PLU9 = Info.ECRDetails.KABEL.plu.PLU9
                .ECRDetails.Kabel.PLU.PLU10 = Info.ECRDetails.KABEL.plu.PLU10
                .ECRDetails.Kabel.PLU.PLU11 = Info.ECRDetails.KABEL.plu.PLU11
                .ECRDetails.Kabel.PLU.PLU12 = Info.ECRDetails.KABEL.plu.PLU12
                .ECRDetails.Kabel.PLU.PLU13 = Info.ECRDetails.KABEL.plu.PLU13
                .ECRDetails.Kabel.PLU.PLU14 = Info.ECRDetails.KABEL.plu.PLU14
                .ECRDetails.Kabel.PLU.PLU15 = Info.ECRDetails.KABEL.plu.PLU15
                .ECRDetails.Kabel.Tenders.Tender1 = Info.ECRDetails.KABEL.Tenders.Tender1
                .ECRDetails.Kabel.Tenders.Tender2 = Info.ECRDetails.KABEL.Tenders.Tender2
                .ECRDetails.Kabel.Tenders.Tender3 = Info.ECRDetails.KABEL.Tenders.Tender3
                .ECRDetails.Kabel.Tenders.Tender4 = Info.ECRDetails.KABEL.Tenders.Tender4
                .ECRDetails.XonXoff.PLU.PLU1 = Info.ECRDetails.XonXoff.plu.PLU1
                .ECRDetails.XonXoff.PLU.PLU2 = Info.ECRDetails.XonXoff.plu.PLU2
                .ECRDetails.XonXoff.PLU.PLU3 = Info.ECRDetails.XonXoff.plu.PLU3
                .ECRDetails.XonXoff.PLU.PLU4 = Info.ECRDetails.XonXoff.plu.PLU4
                .ECRDetails.XonXoff.PLU.PLU5 = Info.ECRDetails.XonXoff.plu.PLU5
                .ECRDetails.XonXoff.PLU.PLU6 = Info.ECRDetails.XonXoff.plu.PLU6
                .ECRDetails.XonXoff.PLU.PLU7 = Info.ECRDetails.XonXoff.plu.PLU7
                .ECRDetails.XonXoff.PLU.PLU8 = Info.ECRDetails.XonXoff.plu.PLU8
                .ECRDetails.XonXoff.PLU.PLU9 = Info.ECRDetails.XonXoff.plu.PLU9
                .ECRDetails.XonXoff.PLU.PLU10 = Info.ECRDetails.XonXoff.plu.PLU10
                .ECRDetails.XonXoff.Tenders.Tender1 = Info.ECRDetails.XonXoff.Tenders.Tender1
                .ECRDetails.XonXoff.Tenders.Tender2 = Info.ECRDetails.XonXoff.Tenders.Tender2
                .ECRDetails.XonXoff.Tenders.Tender3 = Info.ECRDetails.XonXoff.Tenders.Tender3
                .ECRDetails.RCH_Onda.PLU.PLU1 = Info.ECRDetails.RCH_Onda.plu.PLU1
                .ECRDetails.RCH_Onda.PLU.PLU2 = Info.ECRDetails.RCH_Onda.plu.PLU2
                .ECRDetails.RCH_Onda.PLU.PLU3 = Info.ECRDetails.RCH_Onda.plu.PLU3
                .ECRDetails.RCH_Onda.Tenders.Tender1 = Info.ECRDetails.RCH_Onda.Tenders.Tender1
                .ECRDetails.RCH_Onda.Tenders.Tender2 = Info.ECRDetails.RCH_Onda.Tenders.Tender2
                .ECRDetails.RCH_Onda.Tenders.Tender3 = Info.ECRDetails.RCH_Onda.Tenders.Tender3
                .ECRDetails.DataProcess.PLU.PLU1 = Info.ECRDetails.DataProcess.plu.PLU1
                .ECRDetails.DataProcess.PLU.PLU2 = Info.ECRDetails.DataProcess.plu.PLU2
                .ECRDetails.DataProcess.PLU.PLU3 = Info.ECRDetails.DataProcess.plu.PLU3
                .ECRDetails.DataProcess.PLU.PLU4 = Info.ECRDetails.DataProcess.plu.PLU4
                .ECRDetails.DataProcess.PLU.PLU5 = Info.ECRDetails.DataProcess.plu.PLU5
                .ECRDetails.DataProcess.PLU.PLU6 = Info.ECRDetails.DataProcess.plu.PLU6
                .ECRDetails.DataProcess.PLU.PLU7 = Info.ECRDetails.DataProcess.plu.PLU7
                .ECRDetails.DataProcess.PLU.PLU8 = Info.ECRDetails.DataProcess.plu.PLU8
                .ECRDetails.DataProcess.PLU.PLU9 = Info.ECRDetails.DataProcess.plu.PLU9
                .ECRDetails.DataProcess.PLU.PLU10 = Info.ECRDetails.DataProcess.plu.PLU10
                .ECRDetails.DataProcess.pathFpConnector = Info.ECRDetails.DataProcess.pathFpConnector
            End With
            Return netSetUp

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a new component setup object from a .NET ECRSetUp. It copies the COM settings, the
    ''' model and the detail slots, writing into the nested objects of the component's setup.
    ''' </summary>
    Private Function convertECRSetUpToVB6(ByVal Info As ECRSetUp) As DF_ECR.ECRSetUp
        Dim vb6SetUp As New DF_ECR.ECRSetUp
        Try
            With vb6SetUp
                .COM.DataBits = Info.COM.DataBits
                .COM.Parity = Info.COM.Parity
                .COM.Port = Info.COM.Port
                .COM.Speed = Info.COM.Speed
                .COM.StopBits = Info.COM.StopBits
                .COM.TimeOut = Info.COM.TimeOut
                ' The model is cast by number, so the ECRModel values have to line up with the
                ' component's enumeration for the right device to be selected.
                .ECRModel = CType(Info.ECRModel, DF_ECR.ECRModel)
                .ECRDetails.KABEL.plu.PLU1 = Info.ECRDetails.Kabel.PLU.PLU1
                .ECRDetails.KABEL.plu.PLU2 = Info.ECRDetails.Kabel.PLU.PLU2
                .ECRDetails.KABEL.plu.PLU3 = Info.ECRDetails.Kabel.PLU.PLU3
                .ECRDetails.KABEL.plu.PLU4 = Info.ECRDetails.Kabel.PLU.PLU4
                .ECRDetails.KABEL.plu.PLU5 = Info.ECRDetails.Kabel.PLU.PLU5
                .ECRDetails.KABEL.plu.PLU6 = Info.ECRDetails.Kabel.PLU.PLU6
                .ECRDetails.KABEL.plu.PLU7 = Info.ECRDetails.Kabel.PLU.PLU7
                .ECRDetails.KABEL.plu.PLU8 = Info.ECRDetails.Kabel.PLU.PLU8
                .ECRDetails.KABEL.plu.PLU9 = Info.ECRDetails.Kabel.PLU.PLU9
                .ECRDetails.KABEL.plu.PLU10 = Info.ECRDetails.Kabel.PLU.PLU10
                .ECRDetails.KABEL.plu.PLU11 = Info.ECRDetails.Kabel.PLU.PLU11
                .ECRDetails.KABEL.plu.PLU12 = Info.ECRDetails.Kabel.PLU.PLU12
                .ECRDetails.KABEL.plu.PLU13 = Info.ECRDetails.Kabel.PLU.PLU13
                .ECRDetails.KABEL.plu.PLU14 = Info.ECRDetails.Kabel.PLU.PLU14
                .ECRDetails.KABEL.plu.PLU15 = Info.ECRDetails.Kabel.PLU.PLU15
                .ECRDetails.KABEL.Tenders.Tender1 = Info.ECRDetails.Kabel.Tenders.Tender1
                .ECRDetails.KABEL.Tenders.Tender2 = Info.ECRDetails.Kabel.Tenders.Tender2
                .ECRDetails.KABEL.Tenders.Tender3 = Info.ECRDetails.Kabel.Tenders.Tender3
                .ECRDetails.KABEL.Tenders.Tender4 = Info.ECRDetails.Kabel.Tenders.Tender4
                .ECRDetails.XonXoff.plu.PLU1 = Info.ECRDetails.XonXoff.PLU.PLU1
                .ECRDetails.XonXoff.plu.PLU2 = Info.ECRDetails.XonXoff.PLU.PLU2
                .ECRDetails.XonXoff.plu.PLU3 = Info.ECRDetails.XonXoff.PLU.PLU3
                .ECRDetails.XonXoff.plu.PLU4 = Info.ECRDetails.XonXoff.PLU.PLU4
                .ECRDetails.XonXoff.plu.PLU5 = Info.ECRDetails.XonXoff.PLU.PLU5
                .ECRDetails.XonXoff.plu.PLU6 = Info.ECRDetails.XonXoff.PLU.PLU6
                .ECRDetails.XonXoff.plu.PLU7 = Info.ECRDetails.XonXoff.PLU.PLU7
                .ECRDetails.XonXoff.plu.PLU8 = Info.ECRDetails.XonXoff.PLU.PLU8
                .ECRDetails.XonXoff.plu.PLU9 = Info.ECRDetails.XonXoff.PLU.PLU9
                .ECRDetails.XonXoff.plu.PLU10 = Info.ECRDetails.XonXoff.PLU.PLU10
                .ECRDetails.XonXoff.Tenders.Tender1 = Info.ECRDetails.XonXoff.Tenders.Tender1
                .ECRDetails.XonXoff.Tenders.Tender2 = Info.ECRDetails.XonXoff.Tenders.Tender2
                .ECRDetails.XonXoff.Tenders.Tender3 = Info.ECRDetails.XonXoff.Tenders.Tender3
                .ECRDetails.RCH_Onda.plu.PLU1 = Info.ECRDetails.RCH_Onda.PLU.PLU1
                .ECRDetails.RCH_Onda.plu.PLU2 = Info.ECRDetails.RCH_Onda.PLU.PLU2
                .ECRDetails.RCH_Onda.plu.PLU3 = Info.ECRDetails.RCH_Onda.PLU.PLU3
                .ECRDetails.RCH_Onda.Tenders.Tender1 = Info.ECRDetails.RCH_Onda.Tenders.Tender1
                .ECRDetails.RCH_Onda.Tenders.Tender2 = Info.ECRDetails.RCH_Onda.Tenders.Tender2
                .ECRDetails.RCH_Onda.Tenders.Tender3 = Info.ECRDetails.RCH_Onda.Tenders.Tender3
                .ECRDetails.DataProcess.plu.PLU1 = Info.ECRDetails.DataProcess.PLU.PLU1
                .ECRDetails.DataProcess.plu.PLU2 = Info.ECRDetails.DataProcess.PLU.PLU2
                .ECRDetails.DataProcess.plu.PLU3 = Info.ECRDetails.DataProcess.PLU.PLU3
                .ECRDetails.DataProcess.plu.PLU4 = Info.ECRDetails.DataProcess.PLU.PLU4
                .ECRDetails.DataProcess.plu.PLU5 = Info.ECRDetails.DataProcess.PLU.PLU5
                .ECRDetails.DataProcess.plu.PLU6 = Info.ECRDetails.DataProcess.PLU.PLU6
                .ECRDetails.DataProcess.plu.PLU7 = Info.ECRDetails.DataProcess.PLU.PLU7
                .ECRDetails.DataProcess.plu.PLU8 = Info.ECRDetails.DataProcess.PLU.PLU8
                .ECRDetails.DataProcess.plu.PLU9 = Info.ECRDetails.DataProcess.PLU.PLU9
                .ECRDetails.DataProcess.plu.PLU10 = Info.ECRDetails.DataProcess.PLU.PLU10
                .ECRDetails.DataProcess.pathFpConnector = Info.ECRDetails.DataProcess.pathFpConnector
            End With
            Return vb6SetUp

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps drawers by explicit cases instead of a plain cast, so values outside 1 to 3 fall
    ''' through to the default below.
    ''' </summary>
    Private Function convertDrawerUpToVB6(ByVal Drawer As Drawers) As Integer
        Select Case Drawer

            Case Drawers.Drawer1
                Return 1
            Case Drawers.Drawer2
                Return 2
            Case Drawers.Drawer3
                Return 3
        End Select
        ' Reached for any value with no case, for example CType(0, Drawers) or CType(7, Drawers),
        ' which are then sent as drawer 1.
        Return 1
    End Function

#End Region

End Class
