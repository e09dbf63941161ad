Option Strict Off

Imports System.Text
Imports System.Drawing
Imports Vintasoft.Barcode
Imports DALVOTEC.DORSAZA.SDK.Net.Barcode

''' <summary>
''' Classe Barcode
''' </summary>
Public Class Barcode

#Region "Classe EAN13"

    Public Class EAN13

#Region "Dichiarazioni"

        Private _barcodeWriter As BarcodeWriter = Nothing

#End Region

#Region "Generazione codice EAN13 a 12 cifre"

        ''' <summary>
        ''' Genera un codice EAN13 a 12 cifre
        ''' </summary>
        ''' <remarks>
        ''' Il codice generato senza parametri non avrà come prima cifra lo 0 
        ''' </remarks>
        Public Function Generate() As String
            Return Generate(False, -1)
        End Function

        ''' <summary>
        ''' Genera un codice EAN13 a 12 cifre
        ''' </summary>
        ''' <param name="UseYear">Specifica se il codice EAN deve iniziare con l'attuale anno</param>
        ''' <remarks>
        ''' Il codice generato con l'anno corrente come parametro impostato a True
        ''' non avrà come prima cifra lo 0. L'anno corrente sarà su 4 cifre e le 
        ''' successive 9 cifre saranno generate casualmente. 
        ''' </remarks>
        Public Function Generate(ByVal UseYear As Boolean) As String
            Return Generate(UseYear, -1)
        End Function

        ''' <summary>
        ''' Genera un codice EAN13 a 12 cifre
        ''' </summary>
        ''' <param name="FirstDigit">Specifica l'eventuale cifra iniziale del codice EAN13 (può essere compresa tra 0 e 9)</param>
        ''' <remarks>
        ''' Il codice generato, in presenza del solo parametro FirstDigit, avrà
        ''' come prima cifra il valore stesso di FirstDigit, che può variare tra
        ''' 0 e 9. Se il valore del parametro non ricade nel range pocanzi citato
        ''' allora il metodo procederà come nella generazione senza parametri 
        ''' della funzione, ovvero senza alcuna prima cifra specificata, lasciandola
        ''' possibilmente nulla. 
        ''' </remarks>
        Public Function Generate(ByVal FirstDigit As Integer) As String
            Return Generate(False, FirstDigit)
        End Function

        ''' <summary>
        ''' Genera un codice EAN13 a 12 cifre
        ''' </summary>
        ''' <param name="UseYear">Specifica se il codice EAN deve iniziare con l'attuale anno</param>
        ''' <param name="FirstDigit">Specifica l'eventuale cifra iniziale del codice EAN13 (può essere compresa tra 0 e 9). Se UseYear è impostato a True il parametro FirstDigit sarà ignorato.</param>
        ''' <remarks>
        ''' <para>Il codice generato, con l'anno corrente come parametro impostato 
        ''' a True, non avrà come prima cifra lo 0. L'anno corrente sarà su 4 cifre
        ''' e le successive 9 cifre saranno generate casualmente. </para>
        ''' <para>Il codice generato, in presenza del solo parametro FirstDigit, avrà
        ''' come prima cifra il valore stesso di FirstDigit, che può variare tra
        ''' 0 e 9. Se il valore del parametro non ricade nel range pocanzi citato
        ''' allora il metodo procederà come nella generazione senza parametri 
        ''' della funzione, ovvero senza alcuna prima cifra specificata, lasciandola
        ''' possibilmente nulla.</para>
        ''' </remarks>
        Public Function Generate(ByVal UseYear As Boolean, ByVal FirstDigit As Integer) As String
            Dim Value As String = String.Empty
            Dim takeFirstDigit As Boolean = False

            If FirstDigit >= 0 AndAlso FirstDigit <= 9 Then
                takeFirstDigit = True
            End If

            Value = String.Empty
            ' Retries until a 13-digit value comes out. With a valid FirstDigit, that value must
            ' also still start with FirstDigit.
            While True
                ' Reseeds the VB random generator from the system timer on every pass.
                Randomize()

                If UseYear Then
                    ' Il codice inizierà con l'anno corrente
                    Value = Now.Year.ToString() & Trim(Str(Int((999999999.0 - 1 + 1) * Rnd() + 1))).PadLeft(9, "0"c)
                Else
                    If takeFirstDigit Then
                        ' The random part runs from 1 to 999999999999. Only a full 12-digit draw
                        ' passes the first-digit check below. A shorter draw is padded, and its
                        ' first digit is then replaced, so it no longer matches.
                        Value = FirstDigit & Trim(Str(Int((999999999999.0 - 1 + 1) * Rnd() + 1)))
                    Else
                        ' The random part runs from 1 to 9999999999999, so it has 13 digits or
                        ' fewer.
                        Value = Trim(Str(Int((9999999999999.0 - 1 + 1) * Rnd() + 1)))
                    End If
                End If

                If (Value.Length <> 13) Then
                    Dim i As Integer
                    ' Pads on the left to 13 characters. For example, a 10-digit value gets three
                    ' zeros.
                    For i = 1 To 13 - Value.Length
                        Value = "0" & Value
                    Next i
                    ' The Mid statement overwrites the first character in place. A leading zero
                    ' produced by padding becomes a digit from 1 to 9.
                    If (Mid(Value, 1, 1) = "0") Then
                        Randomize()
                        ' 48 is the ASCII code of "0", so Int(9 * Rnd()) + 1 + 48 yields "1" to
                        ' "9".
                        Mid(Value, 1, 1) = Chr(Int(9 * Rnd()) + 1 + 48)
                    End If
                End If

                If takeFirstDigit Then
                    If Left(Value, 1) = Left(FirstDigit, 1) AndAlso Value.Trim.Length = 13 Then Exit While
                Else
                    If Value.Trim.Length = 13 Then Exit While
                End If
            End While

            ' Only the first 12 digits are kept. The check digit comes from the barcode writer in
            ' Validate.
            Return Validate(Value.Substring(0, 12))
        End Function

#End Region

#Region "Generazione immagine codice EAN13"

        ''' <summary>
        ''' Valida il codice EAN13 passatoli come parametro
        ''' e restituisce il valore completo (12 cifre + cifra di controllo)
        ''' </summary>
        ''' <param name="EncodedValue">Codice EAN13 senza cifra di controllo (12 cifre)</param>
        ''' <returns>Il codice EAN13 completo (12 cifre + cifra di controllo)</returns>
        Public Function Validate(ByVal EncodedValue As String) As String
            Dim strCodEAN13 As String = String.Empty

            Try
                ' EncodedValue is read from the writer state that GetImage leaves behind, so the
                ' two steps must not interleave on one instance.
                GetImage(EncodedValue).Dispose()
                strCodEAN13 = _barcodeWriter.EncodedValue
            Catch ex As WriterSettingsException
                Throw (ex)
            End Try

            Return strCodEAN13
        End Function

        ''' <summary>
        ''' Genera l'immagine EAN13 del codice passato come parametro
        ''' </summary>
        ''' <param name="EncodedValue">Codice da stampare in EAN13</param>
        ''' <returns>Immagine EAN13 del codice</returns>
        Public Function GetImage(ByVal EncodedValue As String) As Image
            Dim img As Image = Nothing
            ' Creates the writer on first use and reuses it on later calls. The symbology is set
            ' to EAN13 before the value is assigned.
            InitWriter()

            Try
                _barcodeWriter.Settings.Value = EncodedValue
                img = _barcodeWriter.WriteBarcode()
            Catch ex As WriterSettingsException
                Throw (ex)
            End Try

            Return img
        End Function

        ''' <summary>
        ''' Inizializza il BarCodeWriter
        ''' </summary>
        Private Sub InitWriter()
            If _barcodeWriter Is Nothing Then
                _barcodeWriter = New BarcodeWriter
            End If

            BarcodeInfo.ByteValueItem.TextEncoding = System.Text.Encoding.Default

            BarcodeInfo.ByteValueItem.TextEncoding = System.Text.Encoding.Default
            _barcodeWriter.Settings.Barcode = BarcodeType.EAN13
        End Sub

#End Region

    End Class

#End Region

End Class
