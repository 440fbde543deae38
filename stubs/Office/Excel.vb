' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), which needs Excel itself:
' the members that the add-in calls, doing their work on workbook files through ClosedXML.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
    End Enum

    Public Enum XlPasteType
        xlPasteAll = -4104
    End Enum

    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
    End Enum

    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
        xlNormal = -4143
    End Enum

    Public Enum XlReferenceStyle
        xlA1 = 1
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public Property ActiveWorkbook As Workbook
        ''' <summary>
        ''' ScreenUpdating, Calculation, DisplayAlerts and StatusBar are only stored here, so
        ''' setting them never pauses drawing, stops recalculation, hides prompts or shows status
        ''' text, as each does in Excel.
        ''' </summary>
        Public Property ScreenUpdating As Boolean = True
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public Property DisplayAlerts As Boolean = True
        Public Property StatusBar As Object = False
        Friend Copied As Range

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorkbook?.ActiveSheet
            End Get
        End Property

        ''' <summary>True while a copied range waits to be pasted; setting False forgets it.</summary>
        Public Property CutCopyMode As Object
            Get
                Return Copied IsNot Nothing
            End Get
            Set(value As Object)
                If Not CBool(value) Then Copied = Nothing
            End Set
        End Property

        Public ReadOnly Property Windows(Index As String) As Window
            Get
                ' A name that matches no open workbook makes First throw InvalidOperationException
                ' here, where Excel raises a COM error.
                Return New Window(Workbooks.List.First(Function(b) String.Equals(b.Name, Index, StringComparison.OrdinalIgnoreCase)))
            End Get
        End Property

        ''' <summary>
        ''' The prompt dialog. Gives the typed text, or with Type 8 the Range that the typed address
        ''' ("Sheet!A1:B2", or "A1:B2" on the active sheet) names; False on Cancel or a bad address.
        ''' </summary>
        Public Function InputBox(Prompt As String, Optional Title As Object = Nothing, Optional [Default] As Object = Nothing, Optional Type As Object = Nothing) As Object
            Using form As New Form With {.Text = If(Title, "Microsoft Excel").ToString(), .ClientSize = New Drawing.Size(380, 110),
                                         .FormBorderStyle = FormBorderStyle.FixedDialog, .StartPosition = FormStartPosition.CenterScreen}
                Dim box As New TextBox With {.Text = If([Default], "").ToString(), .Bounds = New Drawing.Rectangle(10, 45, 360, 20)}
                Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Drawing.Rectangle(210, 75, 75, 25)}
                Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Drawing.Rectangle(295, 75, 75, 25)}
                form.Controls.AddRange({New Label With {.Text = Prompt, .Bounds = New Drawing.Rectangle(10, 8, 360, 34)}, box, ok, cancel})
                form.AcceptButton = ok
                form.CancelButton = cancel
                If form.ShowDialog() <> DialogResult.OK Then Return False
                ' Any Type but 8 gives the typed text as a String here, while Excel converts it
                ' for Type 1 (a number) and Type 4 (a Boolean).
                If Type Is Nothing OrElse CInt(Type) <> 8 Then Return box.Text
                Try
                    Dim address = box.Text.Trim().TrimStart("="c)
                    Dim sheet As Worksheet = ActiveSheet
                    If address.Contains("!") Then
                        sheet = ActiveWorkbook.Worksheets(address.Substring(0, address.LastIndexOf("!"c)).Trim("'"c))
                        address = address.Substring(address.LastIndexOf("!"c) + 1)
                    End If
                    Return sheet.Range(address)
                Catch ex As COMException
                    Return False
                End Try
            End Using
        End Function
    End Class

    Public Class Window
        Private ReadOnly book As Workbook
        ''' <summary>
        ''' WindowState is only stored, and no window is minimised or maximised, unlike Excel.
        ''' </summary>
        Public Property WindowState As XlWindowState = XlWindowState.xlNormal

        Friend Sub New(book As Workbook)
            Me.book = book
        End Sub

        Public Sub Activate()
            book.Activate()
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly app As Application
        Friend ReadOnly List As New List(Of Workbook)

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>Opens the file and makes it the active workbook.</summary>
        Public Function Open(Filename As String) As Workbook
            Dim book As New Workbook(app, New XLWorkbook(Filename), Filename)
            List.Add(book)
            book.Activate()
            Return book
        End Function

        ''' <summary>A new workbook with one sheet.</summary>
        Public Function Add() As Workbook
            Dim xl As New XLWorkbook()
            xl.Worksheets.Add("Sheet1")
            Dim book As New Workbook(app, xl, "Book" & (List.Count + 1))
            List.Add(book)
            book.Activate()
            Return book
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Public ReadOnly Property XL As XLWorkbook
        Public ReadOnly Property FullName As String
        Public ReadOnly Property Sheets As Sheets
        Private ReadOnly wrappers As New Dictionary(Of IXLWorksheet, Worksheet)
        Private active As Worksheet

        Friend Sub New(app As Application, xl As XLWorkbook, fullName As String)
            Me.App = app
            Me.XL = xl
            Me.FullName = fullName
            Sheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(FullName)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                ' Until a sheet is activated, the first sheet counts as active, whichever sheet
                ' the file was saved with active, unlike Excel.
                If active Is Nothing Then active = Sheets(1)
                Return active
            End Get
        End Property

        ''' <summary>The one wrapper object of a ClosedXML sheet of this workbook.</summary>
        Friend Function Sheet(xs As IXLWorksheet) As Worksheet
            If Not wrappers.ContainsKey(xs) Then wrappers(xs) = New Worksheet(Me, xs)
            Return wrappers(xs)
        End Function

        Friend Sub SetActive(sheet As Worksheet)
            active = sheet
            Activate()
        End Sub

        Public Sub Activate()
            App.ActiveWorkbook = Me
        End Sub

        ''' <summary>Saves to the workbook's file when SaveChanges is True, then closes it.</summary>
        Public Sub Close(Optional SaveChanges As Object = False)
            If CBool(SaveChanges) Then XL.SaveAs(FullName)
            App.Workbooks.List.Remove(Me)
            If App.ActiveWorkbook Is Me Then App.ActiveWorkbook = App.Workbooks.List.LastOrDefault()
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly book As Workbook

        Friend Sub New(book As Workbook)
            Me.book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return book.XL.Worksheets.Count
            End Get
        End Property

        ''' <summary>A sheet by its name or its 1-based position.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                Dim xs As IXLWorksheet = Nothing
                If TypeOf Index Is String Then
                    If Not book.XL.Worksheets.TryGetWorksheet(CStr(Index), xs) Then Throw New COMException("Subscript out of range", &H8002000B)
                Else
                    xs = book.XL.Worksheet(CInt(Index))
                End If
                Return book.Sheet(xs)
            End Get
        End Property

        ''' <summary>Adds a sheet before the active sheet, or after After, and makes it active.</summary>
        Public Function Add(Optional After As Worksheet = Nothing) As Worksheet
            Dim position = If(After Is Nothing, CType(book.ActiveSheet, Worksheet).XL.Position, After.XL.Position + 1)
            Dim n = Count + 1
            While book.XL.Worksheets.Contains("Sheet" & n)
                n += 1
            End While
            Dim sheet = book.Sheet(book.XL.Worksheets.Add("Sheet" & n, position))
            sheet.Activate()
            Return sheet
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return book.XL.Worksheets.OrderBy(Function(s) s.Position).Select(AddressOf book.Sheet).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Public ReadOnly Property XL As IXLWorksheet
        Public ReadOnly Property Names As Names

        Friend Sub New(book As Workbook, xl As IXLWorksheet)
            Me.Book = book
            Me.XL = xl
            Names = New Names(Me)
        End Sub

        ''' <summary>Renaming to a name that another sheet has throws, as Excel does.</summary>
        Public Property Name As String
            Get
                Return XL.Name
            End Get
            Set(value As String)
                If Not String.Equals(value, XL.Name, StringComparison.OrdinalIgnoreCase) AndAlso Book.XL.Worksheets.Contains(value) Then
                    Throw New COMException("That name is already taken. Try a different one.", &H800A03EC)
                End If
                Dim old = XL.Name
                XL.Name = value
                ' Excel's names and formulas follow the sheet they refer to.
                Dim reference As New Text.RegularExpressions.Regex("(?<![\w.])('?)" & Text.RegularExpressions.Regex.Escape(old) & "\1!", Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim renamed = "'" & value.Replace("'", "''") & "'!"
                For Each named In Book.XL.NamedRanges.Concat(Book.XL.Worksheets.SelectMany(Function(s) s.NamedRanges))
                    named.RefersTo = reference.Replace(named.RefersTo, renamed)
                Next
                For Each cell In Book.XL.Worksheets.SelectMany(Function(s) s.CellsUsed(Function(c) c.HasFormula))
                    cell.FormulaA1 = reference.Replace(cell.FormulaA1, renamed)
                Next
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
            End Get
        End Property

        Public ReadOnly Property Columns(Index As String) As Range
            Get
                Dim column = XLHelper.GetColumnNumberFromLetter(Index)
                Return New Range(Me, 1, column, XLHelper.MaxRowNumber, column)
            End Get
        End Property

        ''' <summary>
        ''' A name or address: a sheet-level name first, then a workbook-level one, then an address.
        ''' Two Ranges give the range from the first one's top-left to the second one's bottom-right.
        ''' </summary>
        Default Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim first As Range = If(TypeOf Cell1 Is Range, Cell1, Resolve(CStr(Cell1)))
                If Cell2 Is Nothing Then Return first
                Dim last As Range = If(TypeOf Cell2 Is Range, Cell2, Resolve(CStr(Cell2)))
                Return New Range(Me, first.Row1, first.Col1, last.Row2, last.Col2)
            End Get
        End Property

        Private Function Resolve(address As String) As Range
            Dim named As IXLNamedRange = Nothing
            Dim target As IXLRange
            If XL.NamedRanges.TryGetValue(address, named) OrElse Book.XL.NamedRanges.TryGetValue(address, named) Then
                ' Only the first area of a multi-area name is used, while Excel's Range gives all
                ' its areas.
                target = named.Ranges.First()
            ElseIf XLHelper.IsValidRangeAddress(address.Replace("$", "")) Then
                target = XL.Range(address.Replace("$", ""))
            Else
                Throw New COMException("Exception from HRESULT: 0x800A03EC", &H800A03EC)
            End If
            Dim r = target.RangeAddress
            Return New Range(Book.Sheet(target.Worksheet), r.FirstAddress.RowNumber, r.FirstAddress.ColumnNumber, r.LastAddress.RowNumber, r.LastAddress.ColumnNumber)
        End Function

        Public Property Visible As XlSheetVisibility
            Get
                Return If(XL.Visibility = XLWorksheetVisibility.Visible, XlSheetVisibility.xlSheetVisible,
                          If(XL.Visibility = XLWorksheetVisibility.Hidden, XlSheetVisibility.xlSheetHidden, XlSheetVisibility.xlSheetVeryHidden))
            End Get
            Set(value As XlSheetVisibility)
                XL.Visibility = If(value = XlSheetVisibility.xlSheetVisible, XLWorksheetVisibility.Visible,
                                   If(value = XlSheetVisibility.xlSheetHidden, XLWorksheetVisibility.Hidden, XLWorksheetVisibility.VeryHidden))
            End Set
        End Property

        Public Sub Activate()
            Book.SetActive(Me)
        End Sub

        ''' <summary>Copies the sheet, its cells and its sheet-level names, after After; the copy becomes active.</summary>
        Public Sub Copy(Optional After As Worksheet = Nothing)
            Dim n = 2
            While Book.XL.Worksheets.Contains(Name & " (" & n & ")")
                n += 1
            End While
            Dim copied = Book.Sheet(XL.CopyTo(Name & " (" & n & ")", If(After, Me).XL.Position + 1))
            copied.Activate()
        End Sub
    End Class

    Public Class Names
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        ''' <summary>Defines (or redefines) a sheet-level name.</summary>
        Public Sub Add(Name As String, RefersTo As Range)
            If sheet.XL.NamedRanges.Contains(Name) Then sheet.XL.NamedRanges.Delete(Name)
            sheet.XL.NamedRanges.Add(Name, RefersTo.XL)
        End Sub
    End Class

    Public Class Range
        Public ReadOnly Property Worksheet As Worksheet
        Friend ReadOnly Row1, Col1, Row2, Col2 As Integer
        Private ReadOnly counts As String

        Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, Optional counts As String = "cells")
            Worksheet = sheet
            Me.Row1 = row1
            Me.Col1 = col1
            Me.Row2 = row2
            Me.Col2 = col2
            Me.counts = counts
        End Sub

        Public ReadOnly Property XL As IXLRange
            Get
                Return Worksheet.XL.Range(Row1, Col1, Row2, Col2)
            End Get
        End Property

        ''' <summary>
        ''' One cell: Nothing when empty, else its (calculated) value. Several cells: an Object(,)
        ''' from 1 both ways. A String that reads as a number is stored as a number, one that begins
        ''' with "=" as a formula.
        ''' </summary>
        Public Property Value As Object
            Get
                If Row1 = Row2 AndAlso Col1 = Col2 Then Return CellValue(Worksheet.XL.Cell(Row1, Col1))
                Dim values = Array.CreateInstance(GetType(Object), {Row2 - Row1 + 1, Col2 - Col1 + 1}, {1, 1})
                For r = Row1 To Row2
                    For c = Col1 To Col2
                        values.SetValue(CellValue(Worksheet.XL.Cell(r, c)), r - Row1 + 1, c - Col1 + 1)
                    Next
                Next
                Return values
            End Get
            Set(value As Object)
                Dim values = TryCast(value, Array)
                For r = Row1 To Row2
                    For c = Col1 To Col2
                        If values Is Nothing Then
                            SetCell(Worksheet.XL.Cell(r, c), value)
                        ElseIf r - Row1 <= values.GetUpperBound(0) - values.GetLowerBound(0) AndAlso c - Col1 <= values.GetUpperBound(1) - values.GetLowerBound(1) Then
                            SetCell(Worksheet.XL.Cell(r, c), values.GetValue(r - Row1 + values.GetLowerBound(0), c - Col1 + values.GetLowerBound(1)))
                        End If
                    Next
                Next
            End Set
        End Property

        Private Shared Function CellValue(cell As IXLCell) As Object
            If cell.IsEmpty() AndAlso Not cell.HasFormula Then Return Nothing
            Return cell.Value
        End Function

        Private Shared Sub SetCell(cell As IXLCell, value As Object)
            Dim number As Double
            If value Is Nothing Then
                cell.Clear(XLClearOptions.Contents)
            ElseIf TypeOf value Is String AndAlso CStr(value).StartsWith("=") Then
                cell.FormulaA1 = CStr(value).Substring(1)
            ElseIf TypeOf value Is String AndAlso Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.CurrentCulture, number) Then
                cell.Value = number
            ElseIf TypeOf value Is String Then
                cell.SetValue(CStr(value))
            ElseIf TypeOf value Is Boolean OrElse TypeOf value Is Date Then
                cell.Value = value
            Else
                cell.Value = CDbl(value)
            End If
        End Sub

        ''' <summary>The cell at (RowIndex, ColumnIndex), counted from this range's top-left cell.</summary>
        Default Public ReadOnly Property Item(RowIndex As Object, ColumnIndex As Object) As Range
            Get
                Return New Range(Worksheet, Row1 + CInt(RowIndex) - 1, Col1 + CInt(ColumnIndex) - 1, Row1 + CInt(RowIndex) - 1, Col1 + CInt(ColumnIndex) - 1)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Worksheet, Row1, Col1, Row2, Col2, "rows")
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Worksheet, Row1, Col1, Row2, Col2, "columns")
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(counts = "rows", Row2 - Row1 + 1, If(counts = "columns", Col2 - Col1 + 1, (Row2 - Row1 + 1) * (Col2 - Col1 + 1)))
            End Get
        End Property

        Public ReadOnly Property Offset(RowOffset As Integer, ColumnOffset As Integer) As Range
            Get
                ' There is no bounds check, so an offset before row 1 or column 1 still gives a
                ' Range here, while Excel raises an error.
                Return New Range(Worksheet, Row1 + RowOffset, Col1 + ColumnOffset, Row2 + RowOffset, Col2 + ColumnOffset)
            End Get
        End Property

        Public ReadOnly Property Address(Optional RowAbsolute As Boolean = True, Optional ColumnAbsolute As Boolean = True, Optional ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1) As String
            Get
                Dim cell = Function(r As Integer, c As Integer) If(ColumnAbsolute, "$", "") & XLHelper.GetColumnLetterFromNumber(c) & If(RowAbsolute, "$", "") & r
                Return cell(Row1, Col1) & If(Row1 = Row2 AndAlso Col1 = Col2, "", ":" & cell(Row2, Col2))
            End Get
        End Property

        ''' <summary>One cell's own style, or the style that a larger range sets on its cells.</summary>
        Private ReadOnly Property Style As IXLStyle
            Get
                Return If(Row1 = Row2 AndAlso Col1 = Col2, Worksheet.XL.Cell(Row1, Col1).Style, XL.Style)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Style)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Style)
            End Get
        End Property

        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Style)
            End Get
        End Property

        Public Sub ClearContents()
            XL.Clear(XLClearOptions.Contents)
        End Sub

        Public Sub Clear()
            XL.Clear()
        End Sub

        Public Sub [Select]()
            ' Only the range's sheet is activated and no selection is kept, unlike Excel's Select.
            Worksheet.Activate()
        End Sub

        Public Sub Copy()
            ' Only the Range object is remembered for PasteSpecial and nothing goes on the
            ' clipboard, unlike Excel.
            Worksheet.Book.App.Copied = Me
        End Sub

        ''' <summary>Puts the copied range's values, formulas and formats at this range's top-left cell.</summary>
        Public Sub PasteSpecial(Optional Paste As XlPasteType = XlPasteType.xlPasteAll, Optional Operation As XlPasteSpecialOperation = XlPasteSpecialOperation.xlPasteSpecialOperationNone,
                                Optional SkipBlanks As Boolean = False, Optional Transpose As Boolean = False)
            Dim source = Worksheet.Book.App.Copied
            If source Is Nothing Then Throw New COMException("PasteSpecial method of Range class failed", &H800A03EC)
            ' Paste, Operation, SkipBlanks and Transpose are ignored, so values, formulas and
            ' formats are always pasted as they are, where Excel honours each argument.
            source.XL.CopyTo(Worksheet.XL.Cell(Row1, Col1))
        End Sub

        ''' <summary>
        ''' Changes ChangingCell until this cell's formula gives Goal (secant steps); False where it
        ''' finds no such value.
        ''' </summary>
        Public Function GoalSeek(Goal As Object, ChangingCell As Range) As Boolean
            Dim target = Worksheet.XL.Cell(Row1, Col1)
            If Not target.HasFormula Then Throw New COMException("Reference must be to a single cell that contains a formula.", &H800A03EC)
            Dim changing = ChangingCell.Worksheet.XL.Cell(ChangingCell.Row1, ChangingCell.Col1)
            Dim miss = Function(x As Double) As Double
                           changing.Value = x
                           Return CDbl(target.Value) - CDbl(Goal)
                       End Function
            Dim x0 = If(changing.IsEmpty(), 0, CDbl(changing.Value))
            Dim x1 = x0 + Math.Max(Math.Abs(x0) * 0.01, 0.01)
            Dim f0 = miss(x0)
            For i = 1 To 100
                Dim f1 = miss(x1)
                If Math.Abs(f1) < 0.001 Then Return True
                If f1 = f0 Then Exit For
                Dim x2 = x1 - f1 * (x1 - x0) / (f1 - f0)
                x0 = x1
                f0 = f1
                x1 = x2
            Next
            Return False
        End Function
    End Class

    Public Class Interior
        Private ReadOnly style As IXLStyle

        Friend Sub New(style As IXLStyle)
            Me.style = style
        End Sub

        ''' <summary>A colour as VB's RGB() gives it, red in the low byte.</summary>
        Public WriteOnly Property Color As Object
            Set(value As Object)
                style.Fill.BackgroundColor = FromRgb(value)
            End Set
        End Property

        Public WriteOnly Property ColorIndex As Object
            Set(value As Object)
                ' Only xlColorIndexNone has an effect and any other index is ignored, while Excel
                ' applies that palette colour.
                If CInt(value) = XlColorIndex.xlColorIndexNone Then style.Fill.PatternType = XLFillPatternValues.None
            End Set
        End Property

        Friend Shared Function FromRgb(value As Object) As XLColor
            Dim c = CInt(value)
            Return XLColor.FromArgb(c And &HFF, (c >> 8) And &HFF, (c >> 16) And &HFF)
        End Function
    End Class

    Public Class Font
        Private ReadOnly style As IXLStyle

        Friend Sub New(style As IXLStyle)
            Me.style = style
        End Sub

        Public WriteOnly Property Color As Object
            Set(value As Object)
                style.Font.FontColor = Interior.FromRgb(value)
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return style.Font.Bold
            End Get
            Set(value As Object)
                style.Font.Bold = CBool(value)
            End Set
        End Property
    End Class

    ''' <summary>All the edges of a range: a continuous line is thin, or medium when heavier.</summary>
    Public Class Borders
        Private ReadOnly style As IXLStyle

        Friend Sub New(style As IXLStyle)
            Me.style = style
        End Sub

        Public WriteOnly Property LineStyle As Object
            Set(value As Object)
                ' Only xlContinuous draws a line, as thin, and any other style removes the border,
                ' where Excel draws dashes, dots and other styles.
                Apply(If(CInt(value) = XlLineStyle.xlContinuous, XLBorderStyleValues.Thin, XLBorderStyleValues.None))
            End Set
        End Property

        Public WriteOnly Property Weight As Object
            Set(value As Object)
                ' Every weight but xlThin becomes medium, including hairline and thick, unlike
                ' Excel.
                Apply(If(CInt(value) = XlBorderWeight.xlThin, XLBorderStyleValues.Thin, XLBorderStyleValues.Medium))
            End Set
        End Property

        ''' <summary>Automatic: black.</summary>
        Public WriteOnly Property ColorIndex As Object
            Set(value As Object)
                ' Every index gives black here, not just automatic, while Excel uses the palette
                ' colour for other indexes.
                style.Border.OutsideBorderColor = XLColor.Black
                style.Border.InsideBorderColor = XLColor.Black
            End Set
        End Property

        Private Sub Apply(line As XLBorderStyleValues)
            style.Border.OutsideBorder = line
            style.Border.InsideBorder = line
        End Sub
    End Class
End Namespace
