' Stand-in for Microsoft.Office.Interop.Excel, the COM interop assembly of Microsoft Excel, which
' these machines do not have. It holds only the types and members that telviVia calls, typed or
' late-bound. Cells keep their values, and Workbook.SaveAs writes a real .xlsx through ClosedXML:
' sheet names, values, background colours, number formats, the auto filter and frozen panes.
' Alignment, borders, fonts and column widths are kept as plain properties and not written.
' Workbooks.Open and OpenText, which no job of the program reaches, are not supported.
Imports System.Globalization
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Holds an Excel workbook in memory: Application owns Workbooks, each Workbook its list of
    ''' Worksheets, and a Range is only a rectangle of row and column numbers over its sheet. Cell
    ''' values sit in the sheet's dictionary under the key row × 16385 + column, so C2 is 2 × 16385
    ''' + 3 = 32773. Formats are queued as actions and replayed on a ClosedXML sheet only in SaveAs,
    ''' after all values are written. FreezePanes acts on the range that Range.Select last stored.
    ''' </summary>
    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    Public Enum XlTextQualifier
        xlTextQualifierDoubleQuote = 1
    End Enum

    Public Class Application
        Public DisplayAlerts As Boolean = True
        Public ScreenUpdating As Boolean = True
        Public Visible As Boolean = False
        Public EnableEvents As Boolean = True
        Public Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public ReadOnly Workbooks As Workbooks
        Friend mActiveWorkbook As Workbook
        Friend mSelection As Range

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return mActiveWorkbook
            End Get
        End Property

        Public ReadOnly Property Selection As Object
            Get
                Return mSelection
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return mActiveWorkbook.ActiveSheet.Cells
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return New Window(Me)
            End Get
        End Property

        ''' <summary>
        ''' Empty body, unlike Excel, where Quit closes the application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly mApp As Application

        Friend Sub New(objApp As Application)
            mApp = objApp
        End Sub

        Public Function Add() As Workbook
            mApp.mActiveWorkbook = New Workbook(mApp)
            Return mApp.mActiveWorkbook
        End Function

        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional Format As Object = Nothing, Optional Password As Object = Nothing) As Workbook
            Throw New NotSupportedException("Workbooks.Open")
        End Function

        Public Sub OpenText(Filename As String, Optional Origin As Object = Nothing, Optional StartRow As Object = Nothing,
                            Optional DataType As Object = Nothing, Optional TextQualifier As Object = Nothing,
                            Optional ConsecutiveDelimiter As Object = Nothing, Optional Tab As Object = Nothing,
                            Optional Semicolon As Object = Nothing, Optional Comma As Object = Nothing, Optional Space As Object = Nothing,
                            Optional Other As Object = Nothing, Optional OtherChar As Object = Nothing, Optional FieldInfo As Object = Nothing,
                            Optional TextVisualLayout As Object = Nothing, Optional DecimalSeparator As Object = Nothing,
                            Optional ThousandsSeparator As Object = Nothing, Optional TrailingMinusNumbers As Object = Nothing,
                            Optional Local As Object = Nothing)
            Throw New NotSupportedException("Workbooks.OpenText")
        End Sub
    End Class

    Public Class Workbook
        Friend ReadOnly mApp As Application
        Friend ReadOnly mSheets As New List(Of Worksheet)
        Friend mActiveSheet As Worksheet
        Public ReadOnly Sheets As Sheets
        ' Document properties are not kept.
        Public ReadOnly BuiltinDocumentProperties As Object = Nothing

        Friend Sub New(objApp As Application)
            mApp = objApp
            Sheets = New Sheets(Me)
            Sheets.Add()
        End Sub

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return mActiveSheet
            End Get
        End Property

        Public Sub SaveAs(Filename As String)
            Using objBook As New XLWorkbook()
                For Each objSheet As Worksheet In mSheets
                    objSheet.WriteTo(objBook.Worksheets.Add(objSheet.Name))
                Next
                objBook.SaveAs(Filename)
            End Using
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly mBook As Workbook

        Friend Sub New(objBook As Workbook)
            mBook = objBook
        End Sub

        ''' <summary>
        ''' A new sheet goes before the active one and becomes the active sheet, as in Excel.
        ''' </summary>
        Public Function Add() As Object
            Dim objSheet As New Worksheet(mBook, "Sheet" & (mBook.mSheets.Count + 1))
            mBook.mSheets.Insert(If(mBook.mActiveSheet Is Nothing, 0, mBook.mSheets.IndexOf(mBook.mActiveSheet)), objSheet)
            mBook.mActiveSheet = objSheet
            Return objSheet
        End Function
    End Class

    Public Class Worksheet
        Friend Const MaxRow As Integer = 1048576
        Friend Const MaxCol As Integer = 16384
        Friend ReadOnly mBook As Workbook
        Friend ReadOnly mValues As New Dictionary(Of Long, Object)
        ' What the export set on its ranges, replayed on the ClosedXML sheet in order.
        Friend ReadOnly mFormats As New List(Of Action(Of IXLWorksheet))
        Public Name As String

        Friend Sub New(objBook As Workbook, strName As String)
            mBook = objBook
            Name = strName
        End Sub

        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                If TypeOf Cell1 Is Range Then
                    Dim r1 As Range = Cell1
                    Dim r2 As Range = If(Cell2, Cell1)
                    Return New Range(Me, Math.Min(r1.mRow1, r2.mRow1), Math.Min(r1.mCol1, r2.mCol1), Math.Max(r1.mRow2, r2.mRow2), Math.Max(r1.mCol2, r2.mCol2))
                End If
                Return Excel.Range.FromAddress(Me, CStr(Cell1))
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol, Excel.Range.eItems.Columns)
            End Get
        End Property

        Public ReadOnly Property UsedRange As Range
            Get
                ' Always starts at A1 and counts only cells holding values, unlike Excel, whose
                ' used range begins at the first used cell and takes in formatted cells too.
                Dim intRow As Integer = 1, intCol As Integer = 1
                For Each lngKey As Long In mValues.Keys
                    intRow = Math.Max(intRow, CInt(lngKey \ (MaxCol + 1)))
                    intCol = Math.Max(intCol, CInt(lngKey Mod (MaxCol + 1)))
                Next
                Return New Range(Me, 1, 1, intRow, intCol)
            End Get
        End Property

        Public Sub Activate()
            mBook.mActiveSheet = Me
        End Sub

        Friend Sub WriteTo(objSheet As IXLWorksheet)
            For Each objCell In mValues
                objSheet.Cell(CInt(objCell.Key \ (MaxCol + 1)), CInt(objCell.Key Mod (MaxCol + 1))).Value = XLCellValue.FromObject(objCell.Value)
            Next
            For Each objFormat In mFormats
                objFormat(objSheet)
            Next
        End Sub
    End Class

    Public Class Range
        Friend Enum eItems
            Cells
            Rows
            Columns
        End Enum

        Friend ReadOnly mSheet As Worksheet
        Friend ReadOnly mRow1, mCol1, mRow2, mCol2 As Integer
        Private ReadOnly mItems As eItems
        Public ReadOnly Interior As Interior
        Public ReadOnly Font As New Font()
        Private mNumberFormat As Object
        Public HorizontalAlignment, VerticalAlignment, Orientation, AddIndent, IndentLevel As Object
        Public ShrinkToFit, ReadingOrder, MergeCells, WrapText As Object
        Public ColumnWidth As Object = 8.43

        Friend Sub New(objSheet As Worksheet, intRow1 As Integer, intCol1 As Integer, intRow2 As Integer, intCol2 As Integer,
                       Optional eMode As eItems = eItems.Cells)
            mSheet = objSheet
            mRow1 = intRow1 : mCol1 = intCol1 : mRow2 = intRow2 : mCol2 = intCol2
            mItems = eMode
            Interior = New Interior(Me)
        End Sub

        ''' <summary>
        ''' "F5", "A1:J1", "C:C" or "H:J".
        ''' </summary>
        Friend Shared Function FromAddress(objSheet As Worksheet, strAddress As String) As Range
            Dim strParts() As String = strAddress.Replace("$", "").ToUpper.Split(":"c)
            Dim intRow(1), intCol(1) As Integer
            For i As Integer = 0 To 1
                Dim strPart As String = strParts(Math.Min(i, strParts.Length - 1))
                Dim strLetters As String = strPart.TrimEnd("0123456789".ToCharArray)
                intCol(i) = 0
                For Each chrLetter As Char In strLetters
                    intCol(i) = intCol(i) * 26 + (AscW(chrLetter) - 64)
                Next
                If strLetters.Length = strPart.Length Then
                    intRow(i) = If(i = 0, 1, Worksheet.MaxRow)
                Else
                    intRow(i) = CInt(strPart.Substring(strLetters.Length))
                End If
            Next
            Return New Range(objSheet, intRow(0), intCol(0), intRow(1), intCol(1))
        End Function

        ''' <summary>
        ''' Cells(row, column) of a range; Columns(3) or Columns("C:C"); Rows(2).
        ''' </summary>
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                Select Case mItems
                    Case eItems.Columns
                        If TypeOf RowIndex Is String Then Return FromAddress(mSheet, RowIndex)
                        Return New Range(mSheet, 1, mCol1 + CInt(RowIndex) - 1, Worksheet.MaxRow, mCol1 + CInt(RowIndex) - 1)
                    Case eItems.Rows
                        Return New Range(mSheet, mRow1 + CInt(RowIndex) - 1, mCol1, mRow1 + CInt(RowIndex) - 1, mCol2)
                End Select
                Return New Range(mSheet, mRow1 + CInt(RowIndex) - 1, mCol1 + CInt(ColumnIndex) - 1, mRow1 + CInt(RowIndex) - 1, mCol1 + CInt(ColumnIndex) - 1)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(mSheet, mRow1, mCol1, mRow2, mCol2, eItems.Rows)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                If mItems = eItems.Rows Then Return mRow2 - mRow1 + 1
                If mItems = eItems.Columns Then Return mCol2 - mCol1 + 1
                Return (mRow2 - mRow1 + 1) * (mCol2 - mCol1 + 1)
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return mRow1
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                ' Gives only the first cell, so C2:E5 gives "$C$2", where Excel gives "$C$2:$E$5".
                Return "$" & XLHelper.GetColumnLetterFromNumber(mCol1) & "$" & mRow1
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(mSheet, 1, mCol1, Worksheet.MaxRow, mCol2)
            End Get
        End Property

        Public ReadOnly Property Borders(Index As Object) As Border
            Get
                ' Each call returns a new Border, so anything set on it is dropped; Excel returns
                ' the range's own border.
                Return New Border()
            End Get
        End Property

        ''' <summary>
        ''' A one-dimensional array fills each row of the range from its first column on, anything
        ''' else every cell. Text that Excel would read as a number or a yyyy/MM/dd date is kept as
        ''' one, as when it is typed in.
        ''' </summary>
        Public Property Value As Object
            Get
                ' Reads only the top-left cell, where Excel returns a two-dimensional array for a
                ' range of several cells.
                Dim objValue As Object = Nothing
                mSheet.mValues.TryGetValue(Key(mRow1, mCol1), objValue)
                Return objValue
            End Get
            Set(objValue As Object)
                For intRow As Integer = mRow1 To mRow2
                    For intCol As Integer = mCol1 To mCol2
                        Dim objCell As Object = objValue
                        ' Any array is indexed by column only, from 0, where Excel maps a
                        ' two-dimensional array onto rows and columns. An array shorter than the
                        ' row throws here, where Excel fills the extra cells with #N/A.
                        If TypeOf objValue Is Array Then objCell = objValue(intCol - mCol1)
                        mSheet.mValues(Key(intRow, intCol)) = Typed(objCell)
                    Next
                Next
            End Set
        End Property

        Private Shared Function Typed(objValue As Object) As Object
            Dim dblValue As Double, dateValue As Date
            If TypeOf objValue Is String Then
                If Double.TryParse(objValue, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.InvariantCulture, dblValue) Then Return dblValue
                If Date.TryParseExact(objValue, "yyyy/MM/dd", CultureInfo.InvariantCulture, DateTimeStyles.None, dateValue) Then Return dateValue
            End If
            Return objValue
        End Function

        Private Shared Function Key(intRow As Integer, intCol As Integer) As Long
            Return CLng(intRow) * (Worksheet.MaxCol + 1) + intCol
        End Function

        Public Property NumberFormatLocal As Object
            Get
                Return mNumberFormat
            End Get
            Set(objFormat As Object)
                mNumberFormat = objFormat
                Format(Sub(r) r.Style.NumberFormat.Format = CStr(objFormat))
            End Set
        End Property

        Public Sub [Select]()
            mSheet.mBook.mApp.mSelection = Me
        End Sub

        ''' <summary>
        ''' Empty body, unlike Excel, which sizes the columns to their contents; the saved file
        ''' keeps ClosedXML's default widths.
        ''' </summary>
        Public Sub AutoFit()
        End Sub

        ''' <summary>
        ''' On one row, as Excel does, the filter takes in the rows below it down to the last one used.
        ''' </summary>
        Public Sub AutoFilter()
            Dim intRow2 As Integer = mRow2
            Format(Sub(r) r.Worksheet.Range(mRow1, mCol1, If(mRow1 = intRow2, r.Worksheet.LastRowUsed().RowNumber(), intRow2), mCol2).SetAutoFilter())
        End Sub

        ''' <summary>
        ''' Records a format for SaveAs: whole columns as columns, the rest as a range.
        ''' </summary>
        Friend Sub Format(objApply As Action(Of IXLRangeBase))
            mSheet.mFormats.Add(Sub(objSheet)
                                    If mRow1 = 1 AndAlso mRow2 = Worksheet.MaxRow Then
                                        For intCol As Integer = mCol1 To Math.Min(mCol2, objSheet.LastColumnUsed().ColumnNumber())
                                            objApply(objSheet.Column(intCol))
                                        Next
                                    Else
                                        objApply(objSheet.Range(mRow1, mCol1, mRow2, mCol2))
                                    End If
                                End Sub)
        End Sub
    End Class

    Public Class Interior
        Private ReadOnly mRange As Range
        Private mColor As Object
        Public Pattern, PatternColorIndex, TintAndShade, PatternTintAndShade, ThemeColor As Object

        Friend Sub New(objRange As Range)
            mRange = objRange
        End Sub

        ''' <summary>
        ''' Excel's colour number: red in the low byte, then green, then blue.
        ''' </summary>
        Public Property Color As Object
            Get
                Return mColor
            End Get
            Set(objColor As Object)
                Dim intColor As Integer = CInt(objColor)
                mColor = objColor
                mRange.Format(Sub(r) r.Style.Fill.BackgroundColor = XLColor.FromArgb(intColor And &HFF, (intColor >> 8) And &HFF, (intColor >> 16) And &HFF))
            End Set
        End Property
    End Class

    Public Class Font
        Public Size As Object
    End Class

    Public Class Border
        Public LineStyle, ColorIndex, TintAndShade, Weight As Object
    End Class

    Public Class Window
        Private ReadOnly mApp As Application

        Friend Sub New(objApp As Application)
            mApp = objApp
        End Sub

        ''' <summary>
        ''' Freezes the rows above and the columns left of the selected cell.
        ''' </summary>
        Public WriteOnly Property FreezePanes As Boolean
            Set(bolFreeze As Boolean)
                ' Setting False does nothing here, unlike Excel, where it unfreezes the panes, and
                ' the property cannot be read, where Excel returns the state.
                Dim objCell As Range = mApp.mSelection
                If bolFreeze Then objCell.Format(Sub(r) r.Worksheet.SheetView.Freeze(objCell.mRow1 - 1, objCell.mCol1 - 1))
            End Set
        End Property
    End Class

End Namespace
