' Stand-in for Excel's object model (host program: plain stand-in, see README): one workbook with one
' sheet whose cells are kept in memory, and the members that the add-in calls.

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    Public Enum XlMousePointer
        xlDefault = -4143
        xlWait = 2
    End Enum

    Public Class Application
        Public Sub New()
            ActiveWorkbook = New Workbook(Me)
        End Sub

        Public ReadOnly Property ActiveWorkbook As Workbook
        Public Property ScreenUpdating As Boolean = True
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public Property Cursor As XlMousePointer = XlMousePointer.xlDefault

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property
    End Class

    Public Class Workbook
        Public Sub New(application As Application)
            Me.Application = application
        End Sub

        Public ReadOnly Property Application As Application
        Public ReadOnly Property ActiveSheet As New Worksheet()
    End Class

    Public Class Worksheet
        Public Const RowCount As Integer = 1048576
        Public Const ColumnCount As Integer = 16384

        ''' <summary>The values of the cells that hold one, by row and column.</summary>
        Public ReadOnly Property Values As New Dictionary(Of (Row As Integer, Column As Integer), Object)
        ''' <summary>Column widths in characters and row heights in points that AutoFit set.</summary>
        Public ReadOnly Property ColumnWidths As New Dictionary(Of Integer, Double)
        Public ReadOnly Property RowHeights As New Dictionary(Of Integer, Double)

        Private filterRow As Integer

        ''' <summary>The row that holds the autofilter's buttons, 0 when the sheet has no filter.</summary>
        Public ReadOnly Property AutoFilterRow As Integer
            Get
                Return filterRow
            End Get
        End Property

        Public Property AutoFilterMode As Boolean
            Get
                Return filterRow > 0
            End Get
            Set(value As Boolean)
                If Not value Then filterRow = 0
            End Set
        End Property

        Friend Sub SetAutoFilter(row As Integer)
            filterRow = row
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, RowCount, ColumnCount)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, RowCount, ColumnCount, byColumns:=True)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return Cells
            End Get
        End Property

        ''' <summary>The smallest block that holds every used cell; A1 on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If Values.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, Values.Keys.Min(Function(k) k.Row), Values.Keys.Min(Function(k) k.Column),
                                 Values.Keys.Max(Function(k) k.Row), Values.Keys.Max(Function(k) k.Column))
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly top, left, bottom, right As Integer
        Private ReadOnly byColumns As Boolean

        Friend Sub New(sheet As Worksheet, top As Integer, left As Integer, bottom As Integer, right As Integer, Optional byColumns As Boolean = False)
            Me.sheet = sheet
            Me.top = top
            Me.left = left
            Me.bottom = bottom
            Me.right = right
            Me.byColumns = byColumns
        End Sub

        Private Function Holds(cell As (Row As Integer, Column As Integer)) As Boolean
            Return cell.Row >= top AndAlso cell.Row <= bottom AndAlso cell.Column >= left AndAlso cell.Column <= right
        End Function

        ''' <summary>Reading gives the cell at row and column, counted from this range's first cell;
        ''' writing sets that cell's value.</summary>
        Default Public Property Item(row As Object, column As Object) As Object
            Get
                Return New Range(sheet, top + CInt(row) - 1, left + CInt(column) - 1, top + CInt(row) - 1, left + CInt(column) - 1)
            End Get
            Set(value As Object)
                CType(Item(row, column), Range).Value = value
            End Set
        End Property

        ''' <summary>The value of the range's first cell; Nothing when it is empty.</summary>
        Public Property Value As Object
            Get
                Dim v As Object = Nothing
                sheet.Values.TryGetValue((top, left), v)
                Return v
            End Get
            Set(value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    sheet.Values.Remove((top, left))
                Else
                    sheet.Values((top, left)) = value
                End If
            End Set
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(sheet, top, 1, bottom, Worksheet.ColumnCount)
            End Get
        End Property

        ''' <summary>Writes the recordset's rows from its current one to its end, starting at this
        ''' cell, and returns how many rows it wrote. As in Excel, a binary (OLE object) field
        ''' makes it fail.</summary>
        Public Function CopyFromRecordset(data As Object) As Integer
            Dim written As Integer = 0
            Do Until data.EOF
                For c As Integer = 0 To data.Fields.Count - 1
                    If TypeOf data.Fields(c).Value Is Byte() Then Throw New System.Runtime.InteropServices.COMException("CopyFromRecordset cannot copy the binary field " & data.Fields(c).Name & ".")
                    Me.Item(written + 1, c + 1) = data.Fields(c).Value
                Next
                written += 1
                data.MoveNext()
            Loop
            Return written
        End Function

        ''' <summary>Empties the range's cells.</summary>
        Public Function Clear() As Object
            For Each cell In sheet.Values.Keys.Where(AddressOf Holds).ToList()
                sheet.Values.Remove(cell)
            Next
            Return True
        End Function

        ''' <summary>Removes the range's cells and moves the cells below them up.</summary>
        Public Function Delete() As Object
            Dim count As Integer = bottom - top + 1
            Dim below = sheet.Values.Where(Function(p) p.Key.Row > bottom AndAlso p.Key.Column >= left AndAlso p.Key.Column <= right).ToList()
            Clear()
            For Each p In below
                sheet.Values.Remove(p.Key)
                sheet.Values((p.Key.Row - count, p.Key.Column)) = p.Value
            Next
            Return True
        End Function

        ''' <summary>Puts the autofilter on the block that starts in this cell's row.</summary>
        Public Function AutoFilter() As Object
            sheet.SetAutoFilter(top)
            Return True
        End Function

        ''' <summary>Fits the widths of the range's columns (Columns) or the heights of its rows
        ''' (Rows) to the text of their cells.</summary>
        Public Function AutoFit() As Object
            Dim used = sheet.Values.Where(Function(c) Holds(c.Key)).ToList()
            If byColumns Then
                For Each column In used.GroupBy(Function(p) p.Key.Column)
                    sheet.ColumnWidths(column.Key) = column.Max(Function(p) CStr(p.Value).Split(ChrW(10)).Max(Function(l) l.Length)) + 1
                Next
            Else
                For Each row In used.GroupBy(Function(p) p.Key.Row)
                    sheet.RowHeights(row.Key) = row.Max(Function(p) CStr(p.Value).Split(ChrW(10)).Length) * 15
                Next
            End If
            Return True
        End Function
    End Class

End Namespace
