' Stand-in for Microsoft Excel's automation interface (there is no Office and no COM here); CreateObject
' finds Application through its ProgId. Each sheet keeps its cells in memory. A workbook is saved as CSV
' text (cells split by ";") at the path the code saves to, whatever its extension: the first sheet at
' that path, each further sheet beside it as "<name>.<n><extension>". Open reads such files back.
' Formats, alignment, column widths and selection have no place in CSV and are not kept.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Excel

    Public Enum XlDirection
        xlDown
    End Enum

    Public Enum XlFileFormat
        xlOpenXMLWorkbook
        xlCSV
    End Enum

    Public Enum XlSaveAsAccessMode
        xlNoChange
    End Enum

    Public Enum XlHAlign
        xlHAlignRight
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        Public Property DisplayAlerts As Boolean = True
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks
        ' There is no Excel window, so there is no window handle.
        Public ReadOnly Property Hwnd As Integer

        Public ReadOnly Property Worksheets As Sheets
            Get
                ' Excel takes these sheets from the active workbook, but this stub always takes
                ' them from the workbook added last.
                Return Workbooks.books.Last().Worksheets
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                ' Excel's Application.Cells is the active sheet's cells; here it is always the
                ' first sheet of the workbook added last, which is added if missing.
                Return DirectCast(Worksheets(1), Worksheet).Cells
            End Get
        End Property

        ' Closes every workbook without saving it.
        Public Sub Quit()
            ' Excel's Quit leaves the workbooks to the user or the caller; this stub drops them
            ' all at once without a prompt.
            Workbooks.Close()
        End Sub

        ' A file that imports this namespace reaches the Windows Forms message loop under this name.
        Public Shared Sub DoEvents()
            System.Windows.Forms.Application.DoEvents()
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly books As New List(Of Workbook)

        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                ' Excel also takes a workbook's name here; this stub takes only a position from 1,
                ' and a name fails in CInt.
                Return books(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>
        ''' Template is ignored, unlike Excel, which builds the workbook from it; the new workbook
        ''' has one empty sheet.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            books.Add(New Workbook(Me))
            Return books.Last()
        End Function

        Public Function Open(Filename As String) As Workbook
            Dim book = Add()
            book.Load(Filename)
            Return book
        End Function

        Public Sub Close()
            books.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return books.Count
            End Get
        End Property
    End Class

    Public Class Workbook
        Private ReadOnly owner As Workbooks
        Private path As String
        Public ReadOnly Property Worksheets As New Sheets
        ' The format the workbook was opened in: always CSV here.
        Public ReadOnly Property FileFormat As XlFileFormat = XlFileFormat.xlCSV
        ' A CSV file is never shared by several users.
        Public ReadOnly Property MultiUserEditing As Boolean

        Friend Sub New(owner As Workbooks)
            Me.owner = owner
            Worksheets.list.Add(New Worksheet)
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Friend Sub Load(file As String)
            path = file
            Worksheets.list.Clear()
            Dim n = 1
            Do
                DirectCast(Worksheets(n), Worksheet).Load(IO.File.ReadAllText(SheetFile(n)))
                n += 1
            Loop While IO.File.Exists(SheetFile(n))
        End Sub

        Private Function SheetFile(n As Integer) As String
            Return If(n = 1, path, IO.Path.ChangeExtension(path, n & IO.Path.GetExtension(path)))
        End Function

        Public Sub Save()
            For n = 1 To Worksheets.list.Count
                IO.File.WriteAllText(SheetFile(n), Worksheets.list(n - 1).ToCsv(), Encoding.UTF8)
            Next
        End Sub

        ' The file format and the other options are taken as given: the file is always CSV.
        Public Sub SaveAs(Filename As Object, ParamArray Options() As Object)
            path = CStr(Filename)
            Save()
        End Sub

        Public Sub RejectAllChanges()
            ' In Excel this rejects tracked changes in a shared workbook; this stub reloads the
            ' files at the saved path, dropping every edit made in memory since.
            Load(path)
        End Sub

        ''' <summary>
        ''' Without SaveChanges, Excel asks the user whether to save a changed workbook; this stub
        ''' closes it unsaved and asks nothing.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional Route As Object = Nothing)
            If TypeOf Filename Is String Then path = CStr(Filename)
            If TypeOf SaveChanges Is Boolean AndAlso CBool(SaveChanges) Then Save()
            owner.books.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly list As New List(Of Worksheet)

        ' A sheet that is asked for and not there yet is added, as a template's sheets are not known.
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                Do While list.Count < CInt(Index)
                    list.Add(New Worksheet)
                Loop
                Return list(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend Const MaxRow = 1048576, MaxColumn = 16384
        Friend ReadOnly values As New Dictionary(Of (Integer, Integer), Object)

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxColumn)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return Cells
            End Get
        End Property

        Public ReadOnly Property UsedRange As Range
            Get
                If values.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, values.Keys.Min(Function(k) k.Item1), values.Keys.Min(Function(k) k.Item2),
                                 values.Keys.Max(Function(k) k.Item1), values.Keys.Max(Function(k) k.Item2))
            End Get
        End Property

        ' An address such as "A1", "C3:J11" or "F:I" (whole columns); a second cell argument that is
        ' an address too ends the range there. Late-bound code sets a value into every cell of it.
        Public Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Object
            Get
                Dim parts = (CStr(Cell1) & If(TypeOf Cell2 Is String, ":" & CStr(Cell2), "")).ToUpperInvariant().Split(":"c)
                Dim first = Cell(parts(0), 1), last = Cell(parts(parts.Length - 1), MaxRow)
                Return New Range(Me, first.Item1, first.Item2, last.Item1, last.Item2)
            End Get
            Set(value As Object)
                DirectCast(Range(Cell1, Cell2), Range).Value = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike Excel, this stub reads no "$" in an address: "$A$1" has no leading letters and
        ''' then fails in CInt.
        ''' </summary>
        Private Shared Function Cell(address As String, rowIfNone As Integer) As (Integer, Integer)
            Dim letters = address.TakeWhile(AddressOf Char.IsLetter).ToArray()
            Dim column = letters.Aggregate(0, Function(n, c) n * 26 + AscW(c) - AscW("A"c) + 1)
            Dim digits = address.Substring(letters.Length)
            Return (If(digits = "", rowIfNone, CInt(digits)), If(column = 0, If(rowIfNone = 1, 1, MaxColumn), column))
        End Function

        Friend Function ToCsv() As String
            If values.Count = 0 Then Return ""
            Dim lastRow = values.Keys.Max(Function(k) k.Item1), lastColumn = values.Keys.Max(Function(k) k.Item2)
            Return String.Join(vbCrLf, From r In Enumerable.Range(1, lastRow)
                                       Select String.Join(";", From c In Enumerable.Range(1, lastColumn) Select CsvField(r, c))) & vbCrLf
        End Function

        Private Function CsvField(row As Integer, column As Integer) As String
            Dim value As Object = Nothing
            Dim text = If(values.TryGetValue((row, column), value), Convert.ToString(value), "")
            Return If(text.IndexOfAny({";"c, """"c, ChrW(13), ChrW(10)}) < 0, text, """" & text.Replace("""", """""") & """")
        End Function

        Friend Sub Load(text As String)
            values.Clear()
            Dim row = 1, column = 1, quoted = False, field As New StringBuilder
            For i = 0 To text.Length
                Dim c = If(i < text.Length, text(i), ChrW(10))
                If quoted Then
                    If c <> """"c Then
                        field.Append(c)
                    ElseIf i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                        field.Append(c)
                        i += 1
                    Else
                        quoted = False
                    End If
                ElseIf c = """"c Then
                    quoted = True
                ElseIf c = ";"c OrElse c = ChrW(10) Then
                    If field.Length > 0 Then values((row, column)) = field.ToString()
                    field.Clear()
                    If c = ";"c Then column += 1 Else row += 1 : column = 1
                ElseIf c <> ChrW(13) Then
                    field.Append(c)
                End If
            Next
        End Sub
    End Class

    ' A block of cells. Read by late-bound code (compared, converted, taken as text) it stands for the
    ' value of its first cell, as a cell does in Excel.
    ' Formats are accepted but not kept (a CSV file has none).
    Public Class Interior
        Public Property Color As Object
    End Class

    Public Class Borders
        Public Property LineStyle As Object
    End Class

    Public Class Range
        Implements IEnumerable, IConvertible

        Private ReadOnly sheet As Worksheet
        Private ReadOnly top, left, bottom, right As Integer

        Friend Sub New(sheet As Worksheet, top As Integer, left As Integer, bottom As Integer, right As Integer)
            Me.sheet = sheet
            Me.top = top
            Me.left = left
            Me.bottom = bottom
            Me.right = right
        End Sub

        Public Property NumberFormat As Object
        Public Property HorizontalAlignment As Object
        Public ReadOnly Property Interior As New Interior
        Public ReadOnly Property Borders As New Borders

        Public ReadOnly Property Row As Integer
            Get
                Return top
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(sheet, 1, left, Worksheet.MaxRow, right)
            End Get
        End Property

        ' Counted from the range's first cell; with one index it is that row of the range.
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Dim r = top + CInt(RowIndex) - 1
                If ColumnIndex Is Nothing Then Return New Range(sheet, r, left, r, right)
                Dim c = left + CInt(ColumnIndex) - 1
                Return New Range(sheet, r, c, r, c)
            End Get
            Set(value As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        ''' <summary>
        ''' Excel gives a two-dimensional array for a block of several cells; this stub gives only
        ''' the first cell's value.
        ''' </summary>
        Public Property Value As Object
            Get
                Dim v As Object = Nothing
                sheet.values.TryGetValue((top, left), v)
                Return v
            End Get
            Set(v As Object)
                If TypeOf v Is Range Then v = DirectCast(v, Range).Value
                ' An array is not spread over the cells as in Excel: the same value, array or not,
                ' goes into each cell.
                For r = top To bottom
                    For c = left To right
                        If Convert.ToString(v) = "" Then sheet.values.Remove((r, c)) Else sheet.values((r, c)) = v
                    Next
                Next
            End Set
        End Property

        Public Sub Clear()
            For Each key In sheet.values.Keys.Where(Function(k) k.Item1 >= top AndAlso k.Item1 <= bottom AndAlso k.Item2 >= left AndAlso k.Item2 <= right).ToList()
                sheet.values.Remove(key)
            Next
        End Sub

        Public Sub ClearContents()
            Clear()
        End Sub

        ' Moves the cells from the range's first row down (within its columns) to make room for it.
        Public Sub Insert()
            ' Excel chooses a shift down or right from the range's shape when no Shift is given;
            ' this stub always shifts down.
            Dim moved = sheet.values.Where(Function(kv) kv.Key.Item1 >= top AndAlso kv.Key.Item2 >= left AndAlso kv.Key.Item2 <= right).ToList()
            For Each kv In moved
                sheet.values.Remove(kv.Key)
            Next
            For Each kv In moved
                sheet.values((kv.Key.Item1 + bottom - top + 1, kv.Key.Item2)) = kv.Value
            Next
        End Sub

        ' From the first cell down: to the last filled cell of its block, or else to the next filled cell.
        Public Function [End](Direction As XlDirection) As Range
            ' Direction is ignored: the stub always searches downward, whereas Excel also goes up,
            ' left or right.
            Dim filled = Function(r As Integer) sheet.values.ContainsKey((r, left))
            Dim row = top
            If filled(row) AndAlso filled(row + 1) Then
                Do While row < Worksheet.MaxRow AndAlso filled(row + 1)
                    row += 1
                Loop
            Else
                Do
                    row += 1
                Loop Until row >= Worksheet.MaxRow OrElse filled(row)
            End If
            Return New Range(sheet, row, left, row, left)
        End Function

        Public Sub [Select]()
        End Sub

        Public Sub AutoFit()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return (From r In Enumerable.Range(top, bottom - top + 1)
                    From c In Enumerable.Range(left, right - left + 1)
                    Select New Range(sheet, r, c, r, c)).GetEnumerator()
        End Function

        Public Shared Operator =(cell As Range, other As Object) As Boolean
            Return CBool(cell.Value = other)
        End Operator

        Public Shared Operator <>(cell As Range, other As Object) As Boolean
            Return Not cell = other
        End Operator

        Public Overrides Function ToString() As String
            Return Convert.ToString(Value)
        End Function

        Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return Convert.GetTypeCode(Value)
        End Function
        Private Function ToBoolean(p As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            Return Convert.ToBoolean(Value, p)
        End Function
        Private Function ToChar(p As IFormatProvider) As Char Implements IConvertible.ToChar
            Return Convert.ToChar(Value, p)
        End Function
        Private Function ToSByte(p As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Convert.ToSByte(Value, p)
        End Function
        Private Function ToByte(p As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Convert.ToByte(Value, p)
        End Function
        Private Function ToInt16(p As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Convert.ToInt16(Value, p)
        End Function
        Private Function ToUInt16(p As IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Return Convert.ToUInt16(Value, p)
        End Function
        Private Function ToInt32(p As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return Convert.ToInt32(Value, p)
        End Function
        Private Function ToUInt32(p As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Convert.ToUInt32(Value, p)
        End Function
        Private Function ToInt64(p As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Convert.ToInt64(Value, p)
        End Function
        Private Function ToUInt64(p As IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Convert.ToUInt64(Value, p)
        End Function
        Private Function ToSingle(p As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Convert.ToSingle(Value, p)
        End Function
        Private Function ToDouble(p As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Convert.ToDouble(Value, p)
        End Function
        Private Function ToDecimal(p As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Convert.ToDecimal(Value, p)
        End Function
        Private Function ToDateTime(p As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Return Convert.ToDateTime(Value, p)
        End Function
        Private Function ToStringWith(p As IFormatProvider) As String Implements IConvertible.ToString
            Return Convert.ToString(Value, p)
        End Function
        Private Function ToType(t As Type, p As IFormatProvider) As Object Implements IConvertible.ToType
            Return Convert.ChangeType(Value, t, p)
        End Function
    End Class

End Namespace
