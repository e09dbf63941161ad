' Stand-in for Vintasoft.Barcode (VintaSoft Barcode .NET SDK): only what DALVOTEC.DORSAZA.SDK.Net calls
' (BarcodeWriter writing an EAN-13). The symbol is drawn by ZXing.Net; this keeps Vintasoft's names.
Imports System.Drawing
Imports System.Text

Namespace Vintasoft.Barcode

    Public Enum BarcodeType
        EAN13
    End Enum

    ''' <summary>Thrown when the writer settings (symbology, value) cannot give a barcode.</summary>
    Public Class WriterSettingsException
        Inherits Exception

        Public Sub New(message As String, inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class WriterSettings
        Public Property Barcode As BarcodeType
        Public Property Value As String
    End Class

    Public Class BarcodeWriter
        Public ReadOnly Property Settings As New WriterSettings

        ''' <summary>The value last written, with its check digit.</summary>
        Public ReadOnly Property EncodedValue As String = String.Empty

        ''' <summary>Draws Settings.Value (12 digits, or 13 with a right check digit) as EAN-13.</summary>
        Public Function WriteBarcode() As Image
            Dim value As String = If(Settings.Value, String.Empty)
            Dim writer As New ZXing.BarcodeWriter With {.Format = ZXing.BarcodeFormat.EAN_13,
                .Options = New ZXing.Common.EncodingOptions With {.Height = 80, .Margin = 10}}
            Dim img As Image
            Try
                img = writer.Write(value)
            Catch ex As ArgumentException
                Throw New WriterSettingsException(ex.Message, ex)
            End Try
            If value.Length = 12 Then value &= CheckDigit(value)
            _EncodedValue = value
            Return img
        End Function

        ' EAN-13 check digit: weights 1,3,1,3... from the left over the first 12 digits.
        Private Shared Function CheckDigit(digits As String) As Char
            Dim sum As Integer = 0
            For i As Integer = 0 To 11
                sum += (AscW(digits(i)) - 48) * If(i Mod 2 = 0, 1, 3)
            Next
            Return ChrW(48 + (10 - sum Mod 10) Mod 10)
        End Function
    End Class

End Namespace

Namespace Vintasoft.Barcode.BarcodeInfo

    Public Class ByteValueItem
        ''' <summary>Encoding of byte-mode values (2D symbologies); EAN-13 does not use it.</summary>
        Public Shared Property TextEncoding As Encoding = Encoding.Default
    End Class

End Namespace
