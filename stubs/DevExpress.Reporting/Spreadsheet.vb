' Stand-in for DevExpress.Spreadsheet (called members only): an in-memory workbook of cell values, formats and
' validations. It reads and writes no file: SaveDocument writes nothing and LoadDocument leaves one empty sheet.
Imports System.Drawing

Namespace DevExpress.Spreadsheet

    Public Enum DocumentFormat
        Xlsx
    End Enum

    Public Enum DataValidationType
        WholeNumber
        [Decimal]
        List
        [Date]
        TextLength
    End Enum

    Public Enum DataValidationOperator
        Between
        LessThanOrEqual
    End Enum

    Public Enum DataValidationImeMode
        NoControl
        Off
    End Enum

    Public Class DocumentProperties
        Public Property Title As String
        Public Property Author As String
        Public Property Description As String
    End Class

    Public Class Workbook
        Implements IDisposable
        Public Sub New()
            Worksheets.Add()
        End Sub
        Public ReadOnly Property Worksheets As New WorksheetCollection
        Public ReadOnly Property DocumentProperties As New DocumentProperties
        Public Property Unit As DevExpress.Office.DocumentUnit
        Public Sub BeginUpdate()
        End Sub
        Public Sub EndUpdate()
        End Sub
        Public Sub SaveDocument(fileName As String, format As DocumentFormat)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
        Public Sub LoadDocument(fileName As String)
            Worksheets.Clear()
            Worksheets.Add()
        End Sub
    End Class

    Public Class WorksheetCollection
        Inherits System.Collections.ObjectModel.Collection(Of Worksheet)
        Public Overloads Function Add() As Worksheet
            Dim ws As New Worksheet With {.Name = "Sheet" & (Count + 1)}
            Add(ws)
            Return ws
        End Function
    End Class

    Public Class Worksheet
        Public Property Name As String
        Public Property Visible As Boolean = True
        Public ReadOnly Property Cells As New CellCollection
        Public ReadOnly Property Range As New RangeProvider
        Public ReadOnly Property Columns As New ColumnCollection
        Public ReadOnly Property Comments As New CommentCollection
        Public ReadOnly Property DataValidations As New DataValidationCollection

        ''' <summary>From A1 to the last row and column that hold a value.</summary>
        Public Function GetUsedRange() As CellRange
            ' Counts here always run from A1 to the last cell holding a value. A single value in
            ' C3 gives 3 columns by 3 rows, where DevExpress returns the range C3 alone. Cells
            ' only read through Cells are stored, but they stay empty and are not counted.
            Dim used = Cells.Stored.Where(Function(c) Not c.Value.IsEmpty).ToList()
            If used.Count = 0 Then Return New CellRange(0, 0)
            Return New CellRange(used.Max(Function(c) c.Column) + 1, used.Max(Function(c) c.Row) + 1)
        End Function
    End Class

    Public Class CellCollection
        Private ReadOnly _cells As New Dictionary(Of Long, Cell)
        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Cell
            Get
                Dim key = CLng(row) * 100000 + column
                Dim c As Cell = Nothing
                If Not _cells.TryGetValue(key, c) Then
                    c = New Cell(row, column)
                    _cells(key) = c
                End If
                Return c
            End Get
        End Property
        Friend ReadOnly Property Stored As IEnumerable(Of Cell)
            Get
                Return _cells.Values
            End Get
        End Property
    End Class

    Public Class RangeProvider
        Public Function FromLTRB(left As Integer, top As Integer, right As Integer, bottom As Integer) As CellRange
            ' Only the size is kept: FromLTRB(2, 0, 4, 9) gives 3 columns by 10 rows with no
            ' position, while DevExpress returns a range at those cells.
            Return New CellRange(right - left + 1, bottom - top + 1)
        End Function
    End Class

    Public Class CellRange
        Friend Sub New(columnCount As Integer, rowCount As Integer)
            Me.ColumnCount = columnCount
            Me.RowCount = rowCount
        End Sub
        Public ReadOnly Property ColumnCount As Integer
        Public ReadOnly Property RowCount As Integer
    End Class

    Public Class SpreadsheetFont
        Public Property Bold As Boolean
        Public Property Color As Color
    End Class

    Public Class Cell
        Inherits CellRange
        Friend ReadOnly Row As Integer
        Friend ReadOnly Column As Integer
        Friend Sub New(row As Integer, column As Integer)
            MyBase.New(1, 1)
            Me.Row = row
            Me.Column = column
        End Sub
        Public Property Value As CellValue = CellValue.Empty
        Public ReadOnly Property Font As New SpreadsheetFont
        Public Property FillColor As Color
        Public Property ColumnWidth As Double
        Public ReadOnly Property DisplayText As String
            Get
                ' Shows the raw value and ignores any number format, unlike DevExpress, whose
                ' DisplayText applies the format.
                Return Value.ToString()
            End Get
        End Property
        ''' <summary>
        ''' Does nothing here; in DevExpress it widens the columns to fit their content.
        ''' </summary>
        Public Sub AutoFitColumns()
        End Sub
    End Class

    ''' <summary>A cell's value: empty, text, number, boolean or date.</summary>
    Public Class CellValue
        Public Shared ReadOnly Empty As New CellValue(Nothing)
        Private ReadOnly _value As Object
        Private Sub New(value As Object)
            _value = value
        End Sub
        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return _value Is Nothing
            End Get
        End Property
        Public ReadOnly Property IsText As Boolean
            Get
                Return TypeOf _value Is String
            End Get
        End Property
        Public ReadOnly Property IsNumeric As Boolean
            Get
                Return TypeOf _value Is Double
            End Get
        End Property
        Public ReadOnly Property IsBoolean As Boolean
            Get
                Return TypeOf _value Is Boolean
            End Get
        End Property
        Public ReadOnly Property IsDateTime As Boolean
            Get
                Return TypeOf _value Is DateTime
            End Get
        End Property
        Public ReadOnly Property TextValue As String
            Get
                Return TryCast(_value, String)
            End Get
        End Property
        Public ReadOnly Property NumericValue As Double
            Get
                Return If(IsNumeric, CDbl(_value), 0)
            End Get
        End Property
        Public ReadOnly Property BooleanValue As Boolean
            Get
                Return IsBoolean AndAlso CBool(_value)
            End Get
        End Property
        Public ReadOnly Property DateTimeValue As DateTime
            Get
                Return If(IsDateTime, CDate(_value), Nothing)
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return If(_value Is Nothing, "", _value.ToString())
        End Function
        Public Shared Widening Operator CType(value As String) As CellValue
            Return If(value Is Nothing, Empty, New CellValue(value))
        End Operator
        Public Shared Widening Operator CType(value As Double) As CellValue
            Return New CellValue(value)
        End Operator
        Public Shared Widening Operator CType(value As Boolean) As CellValue
            Return New CellValue(value)
        End Operator
        Public Shared Widening Operator CType(value As DateTime) As CellValue
            Return New CellValue(value)
        End Operator
    End Class

    Public Class Column
        Public Property NumberFormat As String
    End Class

    Public Class ColumnCollection
        Private ReadOnly _columns As New Dictionary(Of Integer, Column)
        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                Dim c As Column = Nothing
                If Not _columns.TryGetValue(index, c) Then
                    c = New Column()
                    _columns(index) = c
                End If
                Return c
            End Get
        End Property
    End Class

    Public Class FloatingObject
        Public Property Width As Single
        Public Property Height As Single
    End Class

    Public Class Comment
        Inherits FloatingObject
    End Class

    Public Class CommentCollection
        Inherits System.Collections.ObjectModel.Collection(Of Comment)
        ''' <summary>
        ''' The cell, author and text are ignored and the comment is only added to the list, while
        ''' DevExpress attaches it to the cell with that text.
        ''' </summary>
        Public Overloads Function Add(cell As Cell, author As String, text As String) As Comment
            Dim c As New Comment()
            Add(c)
            Return c
        End Function
    End Class

    ''' <summary>A validation criterion: a literal value, a list of values or a range that holds the list.</summary>
    Public Class ValueObject
        Public Shared ReadOnly Empty As New ValueObject()
        ''' <summary>
        ''' Every ValueObject here is blank: the ranges, lists and values passed in are dropped,
        ''' whereas DevExpress keeps them as the validation criteria.
        ''' </summary>
        Public Shared Function FromRange(range As CellRange) As ValueObject
            Return New ValueObject()
        End Function
        Public Shared Function CreateListSource(items As CellValue()) As ValueObject
            Return New ValueObject()
        End Function
        Public Shared Widening Operator CType(value As Integer) As ValueObject
            Return New ValueObject()
        End Operator
        Public Shared Widening Operator CType(value As Decimal) As ValueObject
            Return New ValueObject()
        End Operator
        Public Shared Widening Operator CType(value As DateTime) As ValueObject
            Return New ValueObject()
        End Operator
    End Class

    Public Class DataValidation
        Public Property ShowDropDown As Boolean
        Public Property ShowErrorMessage As Boolean
        Public Property ErrorTitle As String
        Public Property ErrorMessage As String
        Public Property AllowBlank As Boolean
        Public Property ShowInputMessage As Boolean
        Public Property InputTitle As String
        Public Property InputMessage As String
        Public Property ImeMode As DataValidationImeMode
    End Class

    Public Class DataValidationCollection
        Inherits System.Collections.ObjectModel.Collection(Of DataValidation)
        ''' <summary>
        ''' Both Add overloads ignore the range, type, operator and criteria, while DevExpress
        ''' applies the validation to that range.
        ''' </summary>
        Public Overloads Function Add(range As CellRange, type As DataValidationType, criteria As ValueObject) As DataValidation
            Dim dv As New DataValidation()
            Add(dv)
            Return dv
        End Function
        Public Overloads Function Add(range As CellRange, type As DataValidationType, op As DataValidationOperator, criteria As ValueObject, criteria2 As ValueObject) As DataValidation
            Dim dv As New DataValidation()
            Add(dv)
            Return dv
        End Function
    End Class

End Namespace
