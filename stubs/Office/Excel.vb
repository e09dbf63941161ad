' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) as far as 021 uses it: an application
' with one workbook of one worksheet that keeps its cell values in memory and a font colour per row.
' The last cell is worked out from the stored cells; deleting whole rows moves the rows below up.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlCellType
        xlCellTypeLastCell = 11
    End Enum

    Public Enum XlMousePointer
        xlDefault = -4143
        xlWait = 2
    End Enum

    Public Class Application
        Public Property Cursor As XlMousePointer = XlMousePointer.xlDefault
        Public ReadOnly Property ActiveWorkbook As New Workbook()
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New Sheets()
    End Class

    Public Class Sheets
        Private ReadOnly list As New List(Of Worksheet) From {New Worksheet()}

        ''' <summary>1-based, as in Excel.</summary>
        Default Public ReadOnly Property Item(index As Object) As Worksheet
            Get
                Return list(CInt(index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Friend ReadOnly Values As New Dictionary(Of (Row As Integer, Column As Integer), Object)
        Friend ReadOnly RowColors As New Dictionary(Of Integer, Object)

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns, False)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns, True)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Cells
            End Get
        End Property
    End Class

    ''' <summary>A block of cells from (r1, c1) to (r2, c2); byRows makes a single index pick a whole row.</summary>
    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly r1, c1, r2, c2 As Integer
        Private ReadOnly byRows As Boolean

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, byRows As Boolean)
            Me.sheet = sheet : Me.r1 = r1 : Me.c1 = c1 : Me.r2 = r2 : Me.c2 = c2 : Me.byRows = byRows
        End Sub

        Default Public ReadOnly Property Item(rowIndex As Object, Optional columnIndex As Object = Nothing) As Range
            Get
                Dim r As Integer = r1 + CInt(rowIndex) - 1
                If columnIndex IsNot Nothing Then
                    Dim c As Integer = c1 + CInt(columnIndex) - 1
                    Return New Range(sheet, r, c, r, c, False)
                End If
                If Not byRows Then Throw New NotSupportedException("Excel stand-in: a single index only on Rows")
                Return New Range(sheet, r, 1, r, Worksheet.MaxColumns, False)
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return r1
            End Get
        End Property

        ''' <summary>The top-left cell's value (Nothing when empty); setting fills every cell, Nothing or "" empties them.</summary>
        Public Property Value As Object
            Get
                Dim v As Object = Nothing
                sheet.Values.TryGetValue((r1, c1), v)
                Return v
            End Get
            Set(value As Object)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        If value Is Nothing OrElse TypeOf value Is String AndAlso CStr(value) = "" Then
                            sheet.Values.Remove((r, c))
                        Else
                            sheet.Values((r, c)) = value
                        End If
                    Next
                Next
            End Set
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(sheet, r1, 1, r2, Worksheet.MaxColumns, False)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(sheet, 1, c1, Worksheet.MaxRows, c2, False)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Friend ReadOnly Property LastRow As Integer
            Get
                Return r2
            End Get
        End Property

        Friend ReadOnly Property Owner As Worksheet
            Get
                Return sheet
            End Get
        End Property

        Friend ReadOnly Property IsWholeRows As Boolean
            Get
                Return c1 = 1 AndAlso c2 = Worksheet.MaxColumns
            End Get
        End Property

        ''' <summary>The last cell is the bottom row and right column holding a value; A1 on an empty sheet.</summary>
        Public Function SpecialCells(type As XlCellType) As Range
            If type <> XlCellType.xlCellTypeLastCell Then Throw New NotSupportedException("Excel stand-in: only xlCellTypeLastCell")
            Dim lastR As Integer = 1, lastC As Integer = 1
            For Each key In sheet.Values.Keys
                lastR = Math.Max(lastR, key.Row)
                lastC = Math.Max(lastC, key.Column)
            Next
            Return New Range(sheet, lastR, lastC, lastR, lastC, False)
        End Function

        ''' <summary>Deletes whole rows: their cells and colours go, the rows below move up.</summary>
        Public Function Delete() As Object
            If Not IsWholeRows Then Throw New NotSupportedException("Excel stand-in: only whole rows are deleted")
            Dim n As Integer = r2 - r1 + 1
            Dim values = sheet.Values.ToList()
            sheet.Values.Clear()
            For Each kv In values
                If kv.Key.Row < r1 Then sheet.Values(kv.Key) = kv.Value
                If kv.Key.Row > r2 Then sheet.Values((kv.Key.Row - n, kv.Key.Column)) = kv.Value
            Next
            Dim colors = sheet.RowColors.ToList()
            sheet.RowColors.Clear()
            For Each kv In colors
                If kv.Key < r1 Then sheet.RowColors(kv.Key) = kv.Value
                If kv.Key > r2 Then sheet.RowColors(kv.Key - n) = kv.Value
            Next
            Return True
        End Function

        ''' <summary>Column widths are drawing only: nothing to fit here.</summary>
        Public Function AutoFit() As Object
            Return True
        End Function
    End Class

    ''' <summary>Font of whole rows; the colour is kept per row (black, 0, when never set).</summary>
    Public Class Font
        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public Property Color As Object
            Get
                Dim v As Object = Nothing
                Return If(range.Owner.RowColors.TryGetValue(range.Row, v), v, 0)
            End Get
            Set(value As Object)
                If Not range.IsWholeRows Then Throw New NotSupportedException("Excel stand-in: font colour only on whole rows")
                For r As Integer = range.Row To range.LastRow
                    range.Owner.RowColors(r) = value
                Next
            End Set
        End Property
    End Class

End Namespace
