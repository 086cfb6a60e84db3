' Stand-in for Microsoft Excel, which cannot run here: only the types and members the program
' calls, under the interop assembly's names. The workbooks are read and written by ClosedXML.
' Where Excel would show a workbook (Visible = True), each open workbook is saved as .xlsx under
' the folder the EXCEL_OUTPUT_DIR environment setting names (default: the temp folder), and its
' path is printed.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Members here count up from 0, unlike the interop enums, which carry Excel's own constant
    ''' values. The alignment setters below index arrays by these values, so the order of the
    ''' members matters.
    ''' </summary>
    Public Enum XlHAlign
        xlHAlignGeneral
        xlHAlignLeft
        xlHAlignCenter
        xlHAlignRight
        xlHAlignCenterAcrossSelection
    End Enum

    Public Enum XlVAlign
        xlVAlignTop
        xlVAlignCenter
        xlVAlignBottom
    End Enum

    Public Enum XlBordersIndex
        xlEdgeTop
        xlEdgeBottom
        xlEdgeLeft
        xlEdgeRight
        xlInsideHorizontal
        xlInsideVertical
    End Enum

    Public Enum XlLineStyle
        xlLineStyleNone
        xlContinuous
    End Enum

    Public Enum XlCalculation
        xlCalculationAutomatic
        xlCalculationManual
    End Enum

    Public Enum XlCellType
        xlCellTypeLastCell
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible
        xlSheetHidden
    End Enum

    Public Enum XlInsertShiftDirection
        xlShiftDown
    End Enum

    Public Enum XlDeleteShiftDirection
        xlShiftUp
    End Enum

    Public Enum XlReferenceStyle
        xlA1
        xlR1C1
    End Enum

    Public Enum XlFixedFormatType
        xlTypePDF
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public ReadOnly Property ActiveWindow As New Window
        ''' <summary>
        ''' ScreenUpdating, DisplayAlerts, UserControl, Calculation and the separator settings are
        ''' only stored in this stub and change nothing, while Excel acts on each of them.
        ''' </summary>
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property UserControl As Boolean
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public Property DecimalSeparator As String = "."
        Public Property ThousandsSeparator As String = ","
        Public Property UseSystemSeparators As Boolean = True
        Private _visible As Boolean

        ''' <summary>Showing the application saves every open workbook where a user can open it.</summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Not value Then Return
                Dim folder = Environment.GetEnvironmentVariable("EXCEL_OUTPUT_DIR")
                If String.IsNullOrEmpty(folder) Then folder = Path.GetTempPath()
                Directory.CreateDirectory(folder)
                For Each wb In Workbooks.Open_
                    Dim shown = Path.Combine(folder, wb.Name & ".xlsx")
                    wb.WriteTo(shown)
                    Console.WriteLine("Excel stand-in: workbook shown as " & shown)
                Next
            End Set
        End Property

        Public Sub Quit()
            ' Quit here only drops the open workbooks, unsaved, while Excel with DisplayAlerts on
            ' would first ask whether to save changed workbooks.
            Workbooks.Open_.Clear()
        End Sub
    End Class

    Public Class Window
        ''' <summary>
        ''' Does nothing in this stub, whereas Excel brings the window to the front.
        ''' </summary>
        Public Sub Activate()
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly Open_ As New List(Of Workbook)
        Private ReadOnly _app As Application

        Friend Sub New(app As Application)
            _app = app
        End Sub

        ''' <summary>A new workbook, from the template file when one is given.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim wb As Workbook
            If TypeOf Template Is String Then
                wb = New Workbook(_app, Load(Template), Path.GetFileNameWithoutExtension(Template) & (Open_.Count + 1), "")
            Else
                Dim xl As New XLWorkbook()
                xl.AddWorksheet("Sheet1")
                ' The number is the count of open workbooks plus one, so a name can recur after a
                ' Close, and two shown workbooks with one name are written to the same file. Excel
                ' instead keeps counting Book1, Book2 and on through the session.
                wb = New Workbook(_app, xl, "Book" & (Open_.Count + 1), "")
            End If
            Open_.Add(wb)
            Return wb
        End Function

        Public Function Open(Filename As String) As Workbook
            Dim wb As New Workbook(_app, Load(Filename), Path.GetFileNameWithoutExtension(Filename), Filename)
            Open_.Add(wb)
            Return wb
        End Function

        ''' <summary>The workbook in a file, read whole: ClosedXML reads its source again when saving.</summary>
        Private Shared Function Load(file As String) As XLWorkbook
            Return New XLWorkbook(New MemoryStream(IO.File.ReadAllBytes(file)))
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly XL As XLWorkbook
        Public ReadOnly Property Application As Application
        Public ReadOnly Property Name As String
        Public Property FullName As String
        Public ReadOnly Property Sheets As Sheets
        Public ReadOnly Property Names As Names

        Friend Sub New(app As Application, xl As XLWorkbook, name As String, fullName As String)
            Me.XL = xl
            Application = app
            Me.Name = name
            Me.FullName = fullName
            Sheets = New Sheets(Me)
            Names = New Names(Me)
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        ''' <summary>Saves through a stream kept open, since ClosedXML reads the last one again on the next save.</summary>
        Friend Sub WriteTo(file As String)
            Dim s As New MemoryStream
            XL.SaveAs(s)
            IO.File.WriteAllBytes(file, s.ToArray())
        End Sub

        Public Sub Save()
            WriteTo(FullName)
        End Sub

        Public Sub SaveAs(Filename As Object)
            ' Name keeps its old value here, whereas Excel's SaveAs renames the workbook after the
            ' new file. The bytes are always written as .xlsx whatever the extension, where Excel
            ' chooses the format from its FileFormat argument.
            FullName = Filename
            Save()
        End Sub

        Public Sub Close(Optional SaveChanges As Object = False)
            ' With SaveChanges omitted this closes without saving, while Excel would ask the user
            ' when the workbook has changes and alerts are on.
            If CBool(SaveChanges) Then Save()
            Application.Workbooks.Open_.Remove(Me)
        End Sub

        ''' <summary>Writes a plain PDF of the visible sheets' cell text, one line a row.</summary>
        Public Sub ExportAsFixedFormat(Type As XlFixedFormatType, Filename As Object)
            Dim lines As New List(Of String)
            For Each ws In XL.Worksheets.Where(Function(w) w.Visibility = XLWorksheetVisibility.Visible)
                lines.Add(ws.Name)
                For Each row In ws.RowsUsed()
                    lines.Add(String.Join("  ", row.Cells(1, row.LastCellUsed().Address.ColumnNumber).Select(Function(c) c.GetFormattedString())))
                Next
                lines.Add("")
            Next
            Pdf.Write(Filename, lines)
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly _wb As Workbook

        Friend Sub New(wb As Workbook)
            _wb = wb
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _wb.XL.Worksheets.Count
            End Get
        End Property

        ''' <summary>A sheet by its position from 1 or by its name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                Dim ws As IXLWorksheet = Nothing
                If TypeOf Index Is String Then
                    If Not _wb.XL.TryGetWorksheet(Index, ws) Then Throw New COMException("No sheet named " & Index)
                Else
                    ws = _wb.XL.Worksheet(CInt(Index))
                End If
                Return New Worksheet(_wb, ws)
            End Get
        End Property

        ''' <summary>A new sheet, after the given one, or else before the given one or at the end.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing) As Worksheet
            ' With neither Before nor After the sheet goes last, whereas Excel puts it before the
            ' active sheet. The new sheet is also not made active here, unlike in Excel.
            Dim position = If(After IsNot Nothing, CType(After, Worksheet).XL.Position + 1, If(Before IsNot Nothing, CType(Before, Worksheet).XL.Position, Count + 1))
            Return New Worksheet(_wb, _wb.XL.AddWorksheet("Sheet" & (Count + 1), position))
        End Function
    End Class

    Public Class Names
        Private ReadOnly _wb As Workbook

        Friend Sub New(wb As Workbook)
            _wb = wb
        End Sub

        Public Function Add(Name As String, RefersTo As Range) As Name
            _wb.XL.NamedRanges.Add(Name, RefersTo.XL)
            Return New Name With {.Name = Name}
        End Function
    End Class

    Public Class Name
        Public Property Name As String
    End Class

    Public Class Worksheet
        Friend ReadOnly XL As IXLWorksheet
        Public ReadOnly Property Parent As Workbook

        Friend Sub New(wb As Workbook, ws As IXLWorksheet)
            Parent = wb
            XL = ws
        End Sub

        Public Property Name As String
            Get
                Return XL.Name
            End Get
            Set(value As String)
                XL.Name = value
            End Set
        End Property

        Public Property Visible As XlSheetVisibility
            Get
                Return If(XL.Visibility = XLWorksheetVisibility.Visible, XlSheetVisibility.xlSheetVisible, XlSheetVisibility.xlSheetHidden)
            End Get
            Set(value As XlSheetVisibility)
                XL.Visibility = If(value = XlSheetVisibility.xlSheetVisible, XLWorksheetVisibility.Visible, XLWorksheetVisibility.Hidden)
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber, RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property UsedRange As Range
            Get
                Dim used = XL.RangeUsed()
                If used Is Nothing Then Return New Range(Me, 1, 1, 1, 1, RangeKind.Cells)
                Return New Range(Me, used.RangeAddress, RangeKind.Cells)
            End Get
        End Property

        ''' <summary>An A1 address such as "C6:I20", or the box from one cell or range to another.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a As Range = If(TypeOf Cell1 Is String, New Range(Me, XL.Range(CStr(Cell1)).RangeAddress, RangeKind.Cells), Cell1)
                If Cell2 Is Nothing Then Return a
                Dim b As Range = If(TypeOf Cell2 Is String, New Range(Me, XL.Range(CStr(Cell2)).RangeAddress, RangeKind.Cells), Cell2)
                Return New Range(Me, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2), RangeKind.Cells)
            End Get
        End Property

        ' ClosedXML works a formula out whenever its value is read after a change, so there is
        ' nothing left to calculate here.
        Public Sub Calculate()
        End Sub

        Public Sub Activate()
            XL.SetTabActive()
        End Sub
    End Class

    Public Enum RangeKind
        Cells
        Rows
        Columns
    End Enum

    ''' <summary>A box of cells on a sheet, seen as cells, rows or columns.</summary>
    Public Class Range
        Public ReadOnly Property Parent As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer
        Private ReadOnly _kind As RangeKind

        Friend Sub New(ws As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, kind As RangeKind)
            Parent = ws
            Me.R1 = r1
            Me.C1 = c1
            Me.R2 = r2
            Me.C2 = c2
            _kind = kind
        End Sub

        Friend Sub New(ws As Worksheet, a As IXLRangeAddress, kind As RangeKind)
            Me.New(ws, a.FirstAddress.RowNumber, a.FirstAddress.ColumnNumber, a.LastAddress.RowNumber, a.LastAddress.ColumnNumber, kind)
        End Sub

        Friend ReadOnly Property XL As IXLRange
            Get
                Return Parent.XL.Range(R1, C1, R2, C2)
            End Get
        End Property

        ''' <summary>The style of whole columns or rows where the range spans the sheet, else of the cells.</summary>
        Friend ReadOnly Property Styled As IXLStyle
            Get
                If R1 = 1 AndAlso R2 = XLHelper.MaxRowNumber Then Return Parent.XL.Columns(C1, C2).Style
                If C1 = 1 AndAlso C2 = XLHelper.MaxColumnNumber Then Return Parent.XL.Rows(R1, R2).Style
                If R1 = R2 AndAlso C1 = C2 Then Return First.Style
                Return XL.Style
            End Get
        End Property

        Private ReadOnly Property First As IXLCell
            Get
                Return Parent.XL.Cell(R1, C1)
            End Get
        End Property

        ''' <summary>A row, column or cell counted from 1 within the range; setting it sets that cell's value.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Dim i As Integer = RowIndex
                If ColumnIndex IsNot Nothing Then Return New Range(Parent, R1 + i - 1, C1 + CInt(ColumnIndex) - 1, R1 + i - 1, C1 + CInt(ColumnIndex) - 1, RangeKind.Cells)
                Select Case _kind
                    Case RangeKind.Rows
                        Return New Range(Parent, R1 + i - 1, C1, R1 + i - 1, C2, RangeKind.Rows)
                    Case RangeKind.Columns
                        Return New Range(Parent, R1, C1 + i - 1, R2, C1 + i - 1, RangeKind.Columns)
                    Case Else
                        Dim width = C2 - C1 + 1
                        Return New Range(Parent, R1 + (i - 1) \ width, C1 + (i - 1) Mod width, R1 + (i - 1) \ width, C1 + (i - 1) Mod width, RangeKind.Cells)
                End Select
            End Get
            Set(value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value2 = value
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Parent, R1, C1, R2, C2, RangeKind.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Parent, R1, C1, R2, C2, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Parent, R1, C1, R2, C2, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Parent, 1, C1, XLHelper.MaxRowNumber, C2, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case _kind
                    Case RangeKind.Rows
                        Return R2 - R1 + 1
                    Case RangeKind.Columns
                        Return C2 - C1 + 1
                    Case Else
                        Return (R2 - R1 + 1) * (C2 - C1 + 1)
                End Select
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        ''' <summary>The first cell's value, formulas worked out; Nothing for an empty cell.</summary>
        Public Property Value2 As Object
            Get
                ' Only the first cell is read, even for a larger range, where Excel's Value2
                ' returns a two-dimensional array of every cell's value.
                If First.IsEmpty() AndAlso Not First.HasFormula Then Return Nothing
                Return First.Value
            End Get
            Set(value As Object)
                ' A text starting with "=" is a formula, in R1C1 form when it uses R[..]C[..] references.
                Dim formula = TryCast(value, String)
                For Each c In If(R1 = R2 AndAlso C1 = C2, {First}, XL.Cells())
                    If formula IsNot Nothing AndAlso formula.StartsWith("=") Then
                        If Regex.IsMatch(formula, "(?<![A-Za-z_$])R(\[-?\d+\]|\d+)?C(\[-?\d+\]|\d+)?(?![A-Za-z_(])") Then
                            c.FormulaR1C1 = formula.Substring(1)
                            ' Excel turns a range written bottom to top, such as I12:I7, round to I7:I12.
                            c.FormulaA1 = Regex.Replace(c.FormulaA1, "(\$?[A-Z]+)(\$?)(\d+):(\$?[A-Z]+)(\$?)(\d+)",
                                                        Function(m) If(CInt(m.Groups(3).Value) > CInt(m.Groups(6).Value),
                                                                       m.Groups(1).Value & m.Groups(5).Value & m.Groups(6).Value & ":" & m.Groups(4).Value & m.Groups(2).Value & m.Groups(3).Value,
                                                                       m.Value))
                        Else
                            c.FormulaA1 = formula.Substring(1)
                        End If
                    ElseIf formula IsNot Nothing AndAlso Regex.IsMatch(formula, "^-?\d+([.,]\d+)?%$") Then
                        ' Excel reads "10%" as the number 0.1 shown as a percentage.
                        c.Value = Double.Parse(formula.TrimEnd("%"c).Replace(",", "."), Globalization.CultureInfo.InvariantCulture) / 100
                        c.Style.NumberFormat.Format = "0%"
                    Else
                        c.Value = If(value, "")
                    End If
                Next
            End Set
        End Property

        Public Property Value As Object
            Get
                Return Value2
            End Get
            Set(value As Object)
                Value2 = value
            End Set
        End Property

        Public Property NumberFormat As Object
            Get
                Return First.Style.NumberFormat.Format
            End Get
            Set(value As Object)
                Styled.NumberFormat.Format = value
            End Set
        End Property

        Public ReadOnly Property Font As New Font(Me)

        Public ReadOnly Property Borders As New Borders(Me)

        Public ReadOnly Property Style As New Style(Me)

        Public Property HorizontalAlignment As XlHAlign
            Get
                ' Always General here, whatever the cells hold, where Excel reads back the
                ' alignment that is set.
                Return XlHAlign.xlHAlignGeneral
            End Get
            Set(value As XlHAlign)
                Styled.Alignment.Horizontal = {XLAlignmentHorizontalValues.General, XLAlignmentHorizontalValues.Left, XLAlignmentHorizontalValues.Center,
                                               XLAlignmentHorizontalValues.Right, XLAlignmentHorizontalValues.CenterContinuous}(value)
            End Set
        End Property

        Public Property VerticalAlignment As XlVAlign
            Get
                ' Always Bottom here, whatever the cells hold, where Excel reads back the
                ' alignment that is set.
                Return XlVAlign.xlVAlignBottom
            End Get
            Set(value As XlVAlign)
                Styled.Alignment.Vertical = {XLAlignmentVerticalValues.Top, XLAlignmentVerticalValues.Center, XLAlignmentVerticalValues.Bottom}(value)
            End Set
        End Property

        Public Property WrapText As Boolean
            Get
                Return First.Style.Alignment.WrapText
            End Get
            Set(value As Boolean)
                Styled.Alignment.WrapText = value
            End Set
        End Property

        Public Property ColumnWidth As Double
            Get
                Return Parent.XL.Column(C1).Width
            End Get
            Set(value As Double)
                Parent.XL.Columns(C1, C2).Width = value
            End Set
        End Property

        Public Property RowHeight As Double
            Get
                Return Parent.XL.Row(R1).Height
            End Get
            Set(value As Double)
                Parent.XL.Rows(R1, R2).Height = value
            End Set
        End Property

        Public Property Hidden As Boolean
            Get
                Return If(_kind = RangeKind.Columns, Parent.XL.Column(C1).IsHidden, Parent.XL.Row(R1).IsHidden)
            End Get
            Set(value As Boolean)
                If _kind = RangeKind.Columns Then
                    If value Then Parent.XL.Columns(C1, C2).Hide() Else Parent.XL.Columns(C1, C2).Unhide()
                Else
                    If value Then Parent.XL.Rows(R1, R2).Hide() Else Parent.XL.Rows(R1, R2).Unhide()
                End If
            End Set
        End Property

        Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True,
                                         Optional ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1, Optional External As Object = False) As String
            Get
                ' ReferenceStyle and External are ignored, so the address is always in A1 form
                ' without a sheet or book name. Excel gives R1C1 form for xlR1C1 and adds the book
                ' and sheet when External is True.
                Dim one = Function(r As Integer, c As Integer) If(CBool(ColumnAbsolute), "$", "") & XLHelper.GetColumnLetterFromNumber(c) & If(CBool(RowAbsolute), "$", "") & r
                Return one(R1, C1) & If(R1 = R2 AndAlso C1 = C2, "", ":" & one(R2, C2))
            End Get
        End Property

        Public Function Resize(Optional RowSize As Object = Nothing, Optional ColumnSize As Object = Nothing) As Range
            Return New Range(Parent, R1, C1, If(RowSize Is Nothing, R2, R1 + CInt(RowSize) - 1), If(ColumnSize Is Nothing, C2, C1 + CInt(ColumnSize) - 1), _kind)
        End Function

        Public Function SpecialCells(Type As XlCellType, Optional Value As Object = Nothing) As Range
            Dim lastRow = Parent.XL.LastRowUsed()
            Dim lastColumn = Parent.XL.LastColumnUsed()
            Dim r = If(lastRow Is Nothing, 1, lastRow.RowNumber())
            Dim c = If(lastColumn Is Nothing, 1, lastColumn.ColumnNumber())
            Return New Range(Parent, r, c, r, c, RangeKind.Cells)
        End Function

        Public Sub Merge()
            XL.Merge()
        End Sub

        Public Sub Clear()
            XL.Clear()
        End Sub

        Public Sub Insert(Optional Shift As Object = Nothing)
            If C1 = 1 AndAlso C2 = XLHelper.MaxColumnNumber Then
                Parent.XL.Row(R1).InsertRowsAbove(R2 - R1 + 1)
            Else
                XL.InsertRowsAbove(R2 - R1 + 1)
            End If
        End Sub

        Public Sub Delete(Optional Shift As Object = Nothing)
            If C1 = 1 AndAlso C2 = XLHelper.MaxColumnNumber Then
                Parent.XL.Rows(R1, R2).Delete()
            Else
                XL.Delete(XLShiftDeletedCells.ShiftCellsUp)
            End If
        End Sub

        Public Sub AutoFit()
            If _kind = RangeKind.Columns Then
                Parent.XL.Columns(C1, C2).AdjustToContents()
            Else
                ' Row autofit stops at row R1 + 10000, while Excel fits every row of the range.
                Parent.XL.Rows(R1, Math.Min(R2, R1 + 10000)).AdjustToContents()
            End If
        End Sub

        ''' <summary>Puts the cells' text on the clipboard, tab-separated, a line a row.</summary>
        Public Sub Copy()
            Dim sb As New StringBuilder
            For Each line In Parent.XL.Range(R1, C1, R2, C2).Rows()
                sb.Append(String.Join(vbTab, line.Cells().Select(Function(c) c.GetFormattedString()))).Append(vbCrLf)
            Next
            Clipboard.SetText(sb.ToString)
        End Sub
    End Class

    Public Class Font
        Private ReadOnly _range As Range

        Friend Sub New(range As Range)
            _range = range
        End Sub

        Public Property Bold As Boolean
            Get
                Return _range.Parent.XL.Cell(_range.R1, _range.C1).Style.Font.Bold
            End Get
            Set(value As Boolean)
                _range.Styled.Font.Bold = value
            End Set
        End Property

        Public Property Italic As Boolean
            Get
                Return _range.Parent.XL.Cell(_range.R1, _range.C1).Style.Font.Italic
            End Get
            Set(value As Boolean)
                _range.Styled.Font.Italic = value
            End Set
        End Property

        Public Property Size As Double
            Get
                Return _range.Parent.XL.Cell(_range.R1, _range.C1).Style.Font.FontSize
            End Get
            Set(value As Double)
                _range.Styled.Font.FontSize = value
            End Set
        End Property
    End Class

    ''' <summary>The range's named style; its settings here apply to the range's cells.</summary>
    Public Class Style
        Private ReadOnly _range As Range

        Friend Sub New(range As Range)
            _range = range
        End Sub

        Public Property WrapText As Boolean
            Get
                Return _range.WrapText
            End Get
            Set(value As Boolean)
                ' Changes only this range's cells, whereas in Excel Range.Style is a named style,
                ' and setting WrapText on it changes every cell that uses that style.
                _range.WrapText = value
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly _range As Range

        Friend Sub New(range As Range)
            _range = range
        End Sub

        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border(_range, Index)
            End Get
        End Property
    End Class

    Public Class Border
        Private ReadOnly _range As Range
        Private ReadOnly _index As XlBordersIndex

        Friend Sub New(range As Range, index As XlBordersIndex)
            _range = range
            _index = index
        End Sub

        Public WriteOnly Property LineStyle As XlLineStyle
            Set(value As XlLineStyle)
                ' xlContinuous always gives a thin line and any other value removes the border.
                ' Unlike Excel, the style cannot be read back, and this Border has no Weight or
                ' Color.
                Dim line = If(value = XlLineStyle.xlContinuous, XLBorderStyleValues.Thin, XLBorderStyleValues.None)
                Dim ws = _range.Parent.XL
                With _range
                    Select Case _index
                        Case XlBordersIndex.xlEdgeTop
                            ws.Range(.R1, .C1, .R1, .C2).Style.Border.TopBorder = line
                        Case XlBordersIndex.xlEdgeBottom
                            ws.Range(.R2, .C1, .R2, .C2).Style.Border.BottomBorder = line
                        Case XlBordersIndex.xlEdgeLeft
                            ws.Range(.R1, .C1, .R2, .C1).Style.Border.LeftBorder = line
                        Case XlBordersIndex.xlEdgeRight
                            ws.Range(.R1, .C2, .R2, .C2).Style.Border.RightBorder = line
                        Case XlBordersIndex.xlInsideHorizontal
                            If .R2 > .R1 Then ws.Range(.R1, .C1, .R2 - 1, .C2).Style.Border.BottomBorder = line
                        Case XlBordersIndex.xlInsideVertical
                            If .C2 > .C1 Then ws.Range(.R1, .C1, .R2, .C2 - 1).Style.Border.RightBorder = line
                    End Select
                End With
            End Set
        End Property
    End Class

    ''' <summary>A plain PDF: the lines in Helvetica, without accents, sixty lines a page.</summary>
    Friend Module Pdf
        Sub Write(file As String, lines As List(Of String))
            Dim pages = Enumerable.Range(0, Math.Max(1, (lines.Count + 59) \ 60)).Select(Function(p) lines.Skip(p * 60).Take(60).ToList).ToList
            Dim objects As New List(Of String) From {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" & String.Join(" ", pages.Select(Function(p, i) (4 + 2 * i) & " 0 R")) & "] /Count " & pages.Count & " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>"}
            For i = 0 To pages.Count - 1
                Dim content As New StringBuilder("BT /F1 9 Tf 12 TL 40 800 Td" & vbLf)
                For Each l In pages(i)
                    content.Append("(" & Plain(l).Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*" & vbLf)
                Next
                content.Append("ET")
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + 2 * i) & " 0 R >>")
                objects.Add("<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content.ToString & vbLf & "endstream")
            Next
            Dim pdf As New StringBuilder("%PDF-1.4" & vbLf)
            Dim offsets As New List(Of Integer)
            For i = 0 To objects.Count - 1
                offsets.Add(pdf.Length)
                pdf.Append((i + 1) & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
            Next
            Dim xref = pdf.Length
            pdf.Append("xref" & vbLf & "0 " & (objects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For Each o In offsets
                pdf.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
            Next
            pdf.Append("trailer << /Size " & (objects.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF")
            IO.File.WriteAllText(file, pdf.ToString, Encoding.ASCII)
        End Sub

        Private Function Plain(s As String) As String
            Dim sb As New StringBuilder
            For Each c In s.Replace("đ", "d").Replace("Đ", "D").Normalize(NormalizationForm.FormD)
                If AscW(c) < 128 Then sb.Append(c)
            Next
            Return sb.ToString
        End Function
    End Module
End Namespace
