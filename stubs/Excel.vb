' Stand-in for Microsoft Excel's automation API (Microsoft.Office.Interop.Excel and the
' "Excel.Application" COM server), which this machine does not have. Workbooks are held in memory;
' reading and writing real .xlsx files is handed to ClosedXML. Only the members the program calls.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlSortOrder
        xlAscending = 1
        xlDescending = 2
    End Enum
    Public Enum XlSortOn
        xlSortOnValues = 0
    End Enum
    Public Enum XlSortDataOption
        xlSortNormal = 0
    End Enum
    Public Enum XlSortMethod
        xlPinYin = 1
    End Enum
    Public Enum XlSortOrientation
        xlSortColumns = 1
    End Enum
    Public Enum XlYesNoGuess
        xlGuess = 0
        xlYes = 1
        xlNo = 2
    End Enum
    Public Enum XlPattern
        xlPatternAutomatic = -4105
        xlPatternSolid = 1
    End Enum
    Public Enum XlThemeColor
        xlThemeColorDark1 = 1
    End Enum
    Public Enum XlVAlign
        xlVAlignTop = -4160
    End Enum
    Public Enum XlHAlign
        xlHAlignLeft = -4131
    End Enum
    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum
    Public Enum XlDVType
        xlValidateList = 3
        xlValidateCustom = 7
    End Enum
    Public Enum XlDVAlertStyle
        xlValidAlertStop = 1
    End Enum
    Public Enum XlFormatConditionOperator
        xlBetween = 1
    End Enum
    Public Enum XlPageOrientation
        xlPortrait = 1
        xlLandscape = 2
    End Enum

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property ActiveWorkbook As Workbook
        Public ReadOnly Property ActiveWindow As New Window(Me)
        Public Property Visible As Boolean
        ''' <summary>
        ''' DisplayAlerts is only stored here and nothing reads it, unlike Excel, where with alerts
        ''' on Quit and Close can stop to ask about saving.
        ''' </summary>
        Public Property DisplayAlerts As Boolean = True

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.ActiveSheet)
            End Get
        End Property
        Private ReadOnly Property Sheet As Worksheet
            Get
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property
        Public ReadOnly Property ActiveCell As Range
            Get
                Return Sheet.ActiveCell
            End Get
        End Property
        Public ReadOnly Property Selection As Object
            Get
                Return Sheet.Selection
            End Get
        End Property
        Public ReadOnly Property Sheets As Sheets
            Get
                Return ActiveWorkbook.Sheets
            End Get
        End Property
        Public ReadOnly Property Cells As Range
            Get
                Return Sheet.Cells
            End Get
        End Property
        Public ReadOnly Property Rows As Range
            Get
                Return Sheet.Rows
            End Get
        End Property
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Return Sheet.Range(Cell1, Cell2)
            End Get
        End Property

        ' Quitting drops every open workbook without saving, as Excel does with alerts off.
        Public Sub Quit()
            Workbooks.List.Clear()
            ActiveWorkbook = Nothing
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly App As Application
        Friend ReadOnly List As New List(Of Workbook)
        Friend Sub New(app As Application)
            Me.App = app
        End Sub

        ' A new workbook has one sheet, Sheet1.
        Public Function Add() As Workbook
            Dim xl As New ClosedXML.Excel.XLWorkbook()
            xl.Worksheets.Add("Sheet1")
            Return Opened(New Workbook(App, xl, Nothing))
        End Function
        Public Function Open(Filename As String) As Workbook
            Return Opened(New Workbook(App, New ClosedXML.Excel.XLWorkbook(Filename), Filename))
        End Function
        Private Function Opened(wb As Workbook) As Workbook
            List.Add(wb)
            App.ActiveWorkbook = wb
            Return wb
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Friend ReadOnly XL As ClosedXML.Excel.XLWorkbook
        Friend ReadOnly SheetList As New List(Of Worksheet)
        Friend FileName As String
        Public ReadOnly Property Sheets As Sheets
        Public ReadOnly Property ActiveSheet As Worksheet

        Friend Sub New(app As Application, xl As ClosedXML.Excel.XLWorkbook, fileName As String)
            Me.App = app
            Me.XL = xl
            Me.FileName = fileName
            Sheets = New Sheets(Me)
            For Each s In xl.Worksheets
                SheetList.Add(New Worksheet(Me, s))
            Next
            ActiveSheet = SheetList(0)
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property
        Friend Sub Activate(ws As Worksheet)
            _ActiveSheet = ws
            App.ActiveWorkbook = Me
        End Sub

        Public Sub SaveAs(Filename As Object)
            XL.SaveAs(CStr(Filename))
            Me.FileName = CStr(Filename)
        End Sub
        Public Sub Close(Optional SaveChanges As Object = False)
            If CBool(SaveChanges) Then XL.SaveAs(FileName)
            App.Workbooks.List.Remove(Me)
            If App.ActiveWorkbook Is Me Then App.ActiveWorkbook = App.Workbooks.List.LastOrDefault()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly Book As Workbook
        Friend Sub New(book As Workbook)
            Me.Book = book
        End Sub

        ' Index is a 1-based position or a sheet name.
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then Return Book.SheetList.First(Function(s) String.Compare(s.Name, CStr(Index), True) = 0)
                Return Book.SheetList(CInt(Index) - 1)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return Book.SheetList.Count
            End Get
        End Property

        ' The new sheet (before the active one unless Before/After say) gets the next free "SheetN"
        ' name and becomes the active sheet.
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing) As Object
            Dim pos As Integer = If(After IsNot Nothing, Book.SheetList.IndexOf(After) + 1, Book.SheetList.IndexOf(If(Before, Book.ActiveSheet)))
            Dim n As Integer = Count
            Do
                n += 1
            Loop While Book.XL.Worksheets.Contains("Sheet" & n)
            Dim ws As New Worksheet(Book, Book.XL.Worksheets.Add("Sheet" & n, pos + 1))
            Book.SheetList.Insert(pos, ws)
            Book.Activate(ws)
            Return ws
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly XL As ClosedXML.Excel.IXLWorksheet
        Friend Selection As Range
        Friend ActiveCell As Range
        Public ReadOnly Property Sort As New Sort(Me)
        Public ReadOnly Property PageSetup As New PageSetup(Me)
        Public ReadOnly Property Hyperlinks As New Hyperlinks()

        Friend Sub New(book As Workbook, xl As ClosedXML.Excel.IXLWorksheet)
            Me.Book = book
            Me.XL = xl
            Selection = New Range(Me, 1, 1, 1, 1)
            ActiveCell = Selection
        End Sub

        Public Property Name As String
            Get
                Return XL.Name
            End Get
            Set(value As String)
                XL.Name = value
            End Set
        End Property
        Public ReadOnly Property Application As Application
            Get
                Return Book.App
            End Get
        End Property
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, Excel.Range.MaxRow, Excel.Range.MaxCol)
            End Get
        End Property
        ''' <summary>
        ''' Rows and Columns here both give the whole-sheet range, so Rows(3) or Columns(2) with a
        ''' number reaches Item with no column and gives a one-cell range at column 0, unlike Excel,
        ''' where they give all of row 3 or all of column B.
        ''' </summary>
        Public ReadOnly Property Rows As Range
            Get
                Return Cells
            End Get
        End Property
        Public ReadOnly Property Columns As Range
            Get
                Return Cells
            End Get
        End Property

        ' Cell1 is an address ("A2", "A2:C9", "A:D", "A", "15:19") or a Range; with Cell2 the range
        ' spans both.
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim a As Range = If(TypeOf Cell1 Is Range, Cell1, Excel.Range.Parse(Me, CStr(Cell1)))
                If Cell2 Is Nothing Then Return a
                Dim b As Range = If(TypeOf Cell2 Is Range, Cell2, Excel.Range.Parse(Me, CStr(Cell2)))
                Return New Range(Me, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))
            End Get
        End Property

        Public Sub Activate()
            Book.Activate(Me)
        End Sub
        ' Saves the whole workbook, as in Excel.
        Public Sub SaveAs(Filename As Object)
            Book.SaveAs(Filename)
        End Sub
    End Class

    Public Class Range
        Friend Const MaxRow As Integer = 1048576, MaxCol As Integer = 16384
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly R1, C1, R2, C2 As Integer

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.Sheet = sheet : Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2
        End Sub

        Friend Shared Function Parse(sheet As Worksheet, address As String) As Range
            Dim p = address.Replace("$", "").ToUpperInvariant().Split(":"c)
            Dim a = ParseCell(p(0)), b = ParseCell(p(p.Length - 1))
            Return New Range(sheet, If(a(0) = 0, 1, a(0)), If(a(1) = 0, 1, a(1)),
                             If(b(0) = 0, MaxRow, b(0)), If(b(1) = 0, MaxCol, b(1)))
        End Function
        ' "AB12" -> {12, 28}; a part without digits or letters gives 0 there.
        Private Shared Function ParseCell(s As String) As Integer()
            Dim col As Integer = 0, i As Integer = 0
            While i < s.Length AndAlso Char.IsLetter(s(i))
                col = col * 26 + AscW(s(i)) - 64
                i += 1
            End While
            Return {If(i < s.Length, CInt(s.Substring(i)), 0), col}
        End Function

        Friend ReadOnly Property XL As ClosedXML.Excel.IXLRange
            Get
                Return Sheet.XL.Range(R1, C1, R2, C2)
            End Get
        End Property

        ' Whole columns and whole rows take the style as column or row style.
        Friend ReadOnly Property Style As ClosedXML.Excel.IXLStyle
            Get
                If R1 = 1 AndAlso R2 = MaxRow Then Return Sheet.XL.Columns(C1, C2).Style
                If C1 = 1 AndAlso C2 = MaxCol Then Return Sheet.XL.Rows(R1, R2).Style
                Return XL.Style
            End Get
        End Property

        ' Cells(row, column) counts from the range's top-left cell; Rows("15:19") and
        ' Columns("A:D") / Columns("A") pick whole rows or columns.
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                If TypeOf RowIndex Is String Then Return Parse(Sheet, CStr(RowIndex))
                Dim r = R1 + CInt(RowIndex) - 1, c = C1 + CInt(ColumnIndex) - 1
                Return New Range(Sheet, r, c, r, c)
            End Get
            Set(value As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        ' Reading gives the top-left cell's value (Nothing when empty); writing fills every cell.
        ' Strings are taken as Excel takes typed input: a leading apostrophe keeps text, a number
        ' becomes a number.
        Public Property Value As Object
            Get
                Dim v = Sheet.XL.Cell(R1, C1).Value
                Select Case v.Type
                    Case ClosedXML.Excel.XLDataType.Blank : Return Nothing
                    Case ClosedXML.Excel.XLDataType.Boolean : Return v.GetBoolean()
                    Case ClosedXML.Excel.XLDataType.Number : Return v.GetNumber()
                    Case ClosedXML.Excel.XLDataType.DateTime : Return v.GetDateTime()
                    Case ClosedXML.Excel.XLDataType.Text : Return v.GetText()
                    Case Else : Return v.ToString()
                End Select
            End Get
            Set(value As Object)
                Dim v As ClosedXML.Excel.XLCellValue, d As Double
                If value Is Nothing OrElse TypeOf value Is DBNull OrElse value.Equals("") Then
                    v = ClosedXML.Excel.Blank.Value
                ElseIf TypeOf value Is String Then
                    Dim s = CStr(value)
                    If s.StartsWith("'") Then
                        v = s.Substring(1)
                    ElseIf Double.TryParse(s, Globalization.NumberStyles.Float, Nothing, d) AndAlso Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d) Then
                        v = d
                    Else
                        v = s
                    End If
                ElseIf TypeOf value Is Boolean Then
                    v = CBool(value)
                ElseIf TypeOf value Is Date Then
                    v = CDate(value)
                ElseIf IsNumeric(value) Then
                    d = CDbl(value)
                    If Double.IsNaN(d) OrElse Double.IsInfinity(d) Then v = ClosedXML.Excel.XLError.NumberInvalid Else v = d
                Else
                    v = value.ToString()
                End If
                If R1 = R2 AndAlso C1 = C2 Then Sheet.XL.Cell(R1, C1).Value = v Else XL.Value = v
            End Set
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property
        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, C1, MaxRow, C2)
            End Get
        End Property
        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, R1, 1, R2, MaxCol)
            End Get
        End Property

        Public Sub [Select]()
            Sheet.Selection = Me
            Sheet.ActiveCell = New Range(Sheet, R1, C1, R1, C1)
        End Sub

        ' Widths fit the used cells of the range's columns.
        Public Sub AutoFit()
            Dim last = Sheet.XL.LastColumnUsed()
            If last IsNot Nothing Then Sheet.XL.Columns(C1, Math.Min(C2, last.ColumnNumber())).AdjustToContents()
        End Sub
        Public WriteOnly Property Hidden As Boolean
            Set(value As Boolean)
                If C1 = 1 AndAlso C2 = MaxCol Then
                    If value Then Sheet.XL.Rows(R1, R2).Hide() Else Sheet.XL.Rows(R1, R2).Unhide()
                Else
                    If value Then Sheet.XL.Columns(C1, C2).Hide() Else Sheet.XL.Columns(C1, C2).Unhide()
                End If
            End Set
        End Property
        Public WriteOnly Property ColumnWidth As Double
            Set(value As Double)
                Sheet.XL.Columns(C1, C2).Width = value
            End Set
        End Property
        Public WriteOnly Property WrapText As Boolean
            Set(value As Boolean)
                Style.Alignment.WrapText = value
            End Set
        End Property
        Public WriteOnly Property VerticalAlignment As Object
            Set(value As Object)
                ' Any alignment other than top is ignored here without error, unlike Excel, which
                ' applies every XlVAlign value.
                If CInt(value) = XlVAlign.xlVAlignTop Then Style.Alignment.Vertical = ClosedXML.Excel.XLAlignmentVerticalValues.Top
            End Set
        End Property
        Public WriteOnly Property HorizontalAlignment As Object
            Set(value As Object)
                ' Any alignment other than left is ignored here without error, unlike Excel, which
                ' applies every XlHAlign value.
                If CInt(value) = XlHAlign.xlHAlignLeft Then Style.Alignment.Horizontal = ClosedXML.Excel.XLAlignmentHorizontalValues.Left
            End Set
        End Property
        Public WriteOnly Property NumberFormat As String
            Set(value As String)
                If value = "General" Then Style.NumberFormat.NumberFormatId = 0 Else Style.NumberFormat.Format = value
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property
        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property
        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property
        Public ReadOnly Property Validation As Validation
            Get
                Return New Validation(Me)
            End Get
        End Property
    End Class

    Public Class Font
        Private ReadOnly Rng As Range
        Friend Sub New(rng As Range)
            Me.Rng = rng
        End Sub
        Public WriteOnly Property Bold As Boolean
            Set(value As Boolean)
                Rng.Style.Font.Bold = value
            End Set
        End Property
    End Class

    ' A solid fill in a theme colour, lightened or darkened by TintAndShade.
    Public Class Interior
        Private ReadOnly Rng As Range
        Private Theme As Integer = -1, Tint As Double
        Friend Sub New(rng As Range)
            Me.Rng = rng
        End Sub
        Public WriteOnly Property Pattern As Object
            Set(value As Object)
                ' Any pattern other than solid is ignored here, so the fill is left as it was,
                ' unlike Excel, which applies the pattern asked for.
                If CInt(value) = XlPattern.xlPatternSolid Then Rng.Style.Fill.PatternType = ClosedXML.Excel.XLFillPatternValues.Solid
            End Set
        End Property
        Public WriteOnly Property PatternColorIndex As Object
            Set(value As Object)
            End Set
        End Property
        Public WriteOnly Property PatternTintAndShade As Double
            Set(value As Double)
            End Set
        End Property
        Public WriteOnly Property ThemeColor As Object
            Set(value As Object)
                Theme = CInt(value) - 1 ' Excel counts theme colours from 1 (xlThemeColorDark1 = background 1)
                Apply()
            End Set
        End Property
        Public WriteOnly Property TintAndShade As Double
            Set(value As Double)
                Tint = value
                Apply()
            End Set
        End Property
        Private Sub Apply()
            If Theme >= 0 Then Rng.Style.Fill.BackgroundColor = ClosedXML.Excel.XLColor.FromTheme(CType(Theme, ClosedXML.Excel.XLThemeColor), Tint)
        End Sub
    End Class

    Public Class Borders
        Private ReadOnly Rng As Range
        Friend Sub New(rng As Range)
            Me.Rng = rng
        End Sub
        Public WriteOnly Property LineStyle As Object
            Set(value As Object)
                ' Every line style but continuous removes the borders here, and continuous always
                ' gives thin lines inside and around the range, unlike Excel, which draws dashed,
                ' dotted and other styles as asked.
                Dim b = If(CInt(value) = XlLineStyle.xlContinuous, ClosedXML.Excel.XLBorderStyleValues.Thin, ClosedXML.Excel.XLBorderStyleValues.None)
                Rng.Style.Border.OutsideBorder = b
                Rng.Style.Border.InsideBorder = b
            End Set
        End Property
    End Class

    ' Data validation of a range: a list (Formula1 "=$C$16:$C$18" or "=a,b") or a custom formula.
    Public Class Validation
        Private ReadOnly Rng As Range
        Friend Sub New(rng As Range)
            Me.Rng = rng
        End Sub
        Private ReadOnly Property DV As ClosedXML.Excel.IXLDataValidation
            Get
                Return Rng.XL.GetDataValidation()
            End Get
        End Property

        Public Sub Add(Type As Object, Optional AlertStyle As Object = XlDVAlertStyle.xlValidAlertStop,
                       Optional [Operator] As Object = Nothing, Optional Formula1 As Object = Nothing)
            Dim f = CStr(Formula1), dv = Rng.XL.CreateDataValidation()
            If Not f.StartsWith("=") Then f = """" & f & """"
            ' Operator is ignored, and every type but a list is set as a custom formula here,
            ' unlike Excel, where types such as whole number or date check against Formula1 with
            ' the given operator.
            If CInt(Type) = XlDVType.xlValidateList Then dv.List(f.TrimStart("="c), True) Else dv.Custom(f.TrimStart("="c))
            dv.ErrorStyle = CType(CInt(AlertStyle) - 1, ClosedXML.Excel.XLErrorStyle)
        End Sub
        Public Sub Delete()
            Rng.XL.Clear(ClosedXML.Excel.XLClearOptions.DataValidation)
        End Sub

        Public WriteOnly Property IgnoreBlank As Boolean
            Set(value As Boolean)
                DV.IgnoreBlanks = value
            End Set
        End Property
        Public WriteOnly Property InCellDropdown As Boolean
            Set(value As Boolean)
                DV.InCellDropdown = value
            End Set
        End Property
        Public WriteOnly Property ShowInput As Boolean
            Set(value As Boolean)
                DV.ShowInputMessage = value
            End Set
        End Property
        Public WriteOnly Property ShowError As Boolean
            Set(value As Boolean)
                DV.ShowErrorMessage = value
            End Set
        End Property
        Public WriteOnly Property InputTitle As String
            Set(value As String)
                DV.InputTitle = value
            End Set
        End Property
        Public WriteOnly Property InputMessage As String
            Set(value As String)
                DV.InputMessage = value
            End Set
        End Property
        Public WriteOnly Property ErrorTitle As String
            Set(value As String)
                DV.ErrorTitle = value
            End Set
        End Property
        Public WriteOnly Property ErrorMessage As String
            Set(value As String)
                DV.ErrorMessage = value
            End Set
        End Property
    End Class

    ' A worksheet's sort: key columns in SortFields, then SetRange, Header and Apply.
    Public Class Sort
        Private ReadOnly Sheet As Worksheet
        Private Rng As Range
        Public ReadOnly Property SortFields As New SortFields()
        Public Property Header As XlYesNoGuess = XlYesNoGuess.xlNo
        Public Property MatchCase As Boolean
        Public Property Orientation As XlSortOrientation = XlSortOrientation.xlSortColumns
        Public Property SortMethod As XlSortMethod = XlSortMethod.xlPinYin
        Friend Sub New(sheet As Worksheet)
            Me.Sheet = sheet
        End Sub

        Public Sub SetRange(Rng As Range)
            Me.Rng = Rng
        End Sub
        Public Sub Apply()
            ' Only xlYes leaves out a header row, so xlGuess sorts the first row with the data
            ' here, unlike Excel, which decides from the data whether there is a header.
            ' Orientation and SortMethod are stored but never used.
            Dim r = Sheet.XL.Range(Rng.R1 + If(Header = XlYesNoGuess.xlYes, 1, 0), Rng.C1, Rng.R2, Rng.C2)
            r.SortColumns.Clear()
            For Each f In SortFields.Keys
                r.SortColumns.Add(f.Item1.C1 - Rng.C1 + 1, If(f.Item2 = XlSortOrder.xlDescending, ClosedXML.Excel.XLSortOrder.Descending, ClosedXML.Excel.XLSortOrder.Ascending), True, MatchCase)
            Next
            r.Sort()
        End Sub
    End Class

    Public Class SortFields
        Friend ReadOnly Keys As New List(Of Tuple(Of Range, Integer))
        Public Sub Clear()
            Keys.Clear()
        End Sub
        Public Function Add(Key As Range, Optional SortOn As Object = XlSortOn.xlSortOnValues, Optional Order As Object = XlSortOrder.xlAscending,
                            Optional CustomOrder As Object = Nothing, Optional DataOption As Object = XlSortDataOption.xlSortNormal) As Object
            ' SortOn, CustomOrder and DataOption are ignored, and the call gives Nothing here,
            ' unlike Excel, which gives back the new SortField.
            Keys.Add(Tuple.Create(Key, CInt(Order)))
            Return Nothing
        End Function
    End Class

    Public Class PageSetup
        Private ReadOnly Sheet As Worksheet
        Friend Sub New(sheet As Worksheet)
            Me.Sheet = sheet
        End Sub
        Private ReadOnly Property PS As ClosedXML.Excel.IXLPageSetup
            Get
                Return Sheet.XL.PageSetup
            End Get
        End Property
        Public WriteOnly Property PrintTitleRows As String
            Set(value As String)
                ' An empty string leaves any earlier title rows in place here, unlike Excel, where
                ' setting "" removes them.
                If value <> "" Then PS.SetRowsToRepeatAtTop(value.Replace("$", ""))
            End Set
        End Property
        Public WriteOnly Property PrintTitleColumns As String
            Set(value As String)
                ' An empty string leaves any earlier title columns in place here, unlike Excel,
                ' where setting "" removes them.
                If value <> "" Then PS.SetColumnsToRepeatAtLeft(value.Replace("$", ""))
            End Set
        End Property
        Public WriteOnly Property PrintArea As String
            Set(value As String)
                PS.PrintAreas.Clear()
                If value <> "" Then PS.PrintAreas.Add(value)
            End Set
        End Property
        Public WriteOnly Property CenterHeader As String
            Set(value As String)
                PS.Header.Center.Clear(ClosedXML.Excel.XLHFOccurrence.AllPages)
                PS.Header.Center.AddText(value, ClosedXML.Excel.XLHFOccurrence.AllPages)
            End Set
        End Property
        Public WriteOnly Property CenterFooter As String
            Set(value As String)
                PS.Footer.Center.Clear(ClosedXML.Excel.XLHFOccurrence.AllPages)
                PS.Footer.Center.AddText(value, ClosedXML.Excel.XLHFOccurrence.AllPages)
            End Set
        End Property
        Public WriteOnly Property Orientation As XlPageOrientation
            Set(value As XlPageOrientation)
                PS.PageOrientation = CType(CInt(value), ClosedXML.Excel.XLPageOrientation)
            End Set
        End Property
    End Class

    Public Class Hyperlinks
        ' A link to Address, or with Address "" to a place in the workbook ("'Sheet'!A1").
        Public Function Add(Anchor As Range, Address As String, Optional SubAddress As String = "",
                            Optional ScreenTip As String = "", Optional TextToDisplay As Object = Nothing) As Object
            If TextToDisplay IsNot Nothing Then Anchor.Value = TextToDisplay
            Dim link As New ClosedXML.Excel.XLHyperlink(If(Address <> "", Address, SubAddress), ScreenTip)
            Anchor.XL.FirstCell().SetHyperlink(link)
            Return link
        End Function
    End Class

    ' The window of the active sheet: FreezePanes freezes the rows above and the columns left of
    ' the active cell, counted from the scroll position.
    Public Class Window
        Private ReadOnly App As Application
        ''' <summary>
        ''' There is one window for the application, so the scroll position is shared by every sheet
        ''' and changes only when it is set, unlike Excel, where each window keeps its own.
        ''' </summary>
        Public Property ScrollRow As Integer = 1
        Public Property ScrollColumn As Integer = 1
        Friend Sub New(app As Application)
            Me.App = app
        End Sub
        Public WriteOnly Property FreezePanes As Boolean
            Set(value As Boolean)
                Dim ws As Worksheet = App.ActiveSheet
                If value Then
                    ws.XL.SheetView.Freeze(Math.Max(0, ws.ActiveCell.R1 - ScrollRow), Math.Max(0, ws.ActiveCell.C1 - ScrollColumn))
                Else
                    ws.XL.SheetView.SplitRow = 0
                    ws.XL.SheetView.SplitColumn = 0
                End If
            End Set
        End Property
    End Class

End Namespace
