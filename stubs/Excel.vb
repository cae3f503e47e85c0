' A plain stand-in for Microsoft Excel (Microsoft.Office.Interop.Excel), which can't run here.
' It keeps the cell values of each sheet in memory and, on Workbook.SaveAs, writes them to a real
' .xlsx through MiniExcel. Formatting and page setup are accepted and change no values.
Namespace Global.Microsoft.Office.Interop.Excel

    Public Enum XlCalculation
        xlCalculationManual = -4135
        xlCalculationAutomatic = -4105
    End Enum

    Public Class Application
        Public Property Visible As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property ActiveWindow As New Window
        Friend objActiveWorkbook As Workbook
        Friend objSelection As Object

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return objActiveWorkbook
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return objActiveWorkbook?.objSheets.objActive
            End Get
        End Property

        ''' <summary>The sheets of the active workbook.</summary>
        Public ReadOnly Property Sheets As Sheets
            Get
                Return objActiveWorkbook.objSheets
            End Get
        End Property

        ''' <summary>All cells of the active sheet.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return ActiveSheet.Cells
            End Get
        End Property

        ''' <summary>The range last selected.</summary>
        Public ReadOnly Property Selection As Object
            Get
                Return objSelection
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public Function InchesToPoints(ByVal dblInches As Double) As Double
            Return dblInches * 72
        End Function

        ''' <summary>
        ''' Unlike Excel, no process ends here: only the workbook list, the active workbook and the
        ''' selection held in memory are dropped, and nothing is saved.
        ''' </summary>
        Public Sub Quit()
            Workbooks.lstBooks.Clear()
            objActiveWorkbook = Nothing
            objSelection = Nothing
        End Sub
    End Class

    Public Class Window
        Public Property Zoom As Object = 100
        Public Property FreezePanes As Boolean
    End Class

    Public Class Workbooks
        Friend ReadOnly lstBooks As New List(Of Workbook)
        Private ReadOnly objApp As Application

        Friend Sub New(ByVal objApp As Application)
            Me.objApp = objApp
        End Sub

        ''' <summary>A new workbook with one sheet "Sheet1"; it becomes the active workbook.</summary>
        Public Function Add() As Workbook
            Dim objBook As New Workbook(objApp)
            lstBooks.Add(objBook)
            objApp.objActiveWorkbook = objBook
            Return objBook
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly objApp As Application
        Friend ReadOnly objSheets As Sheets
        Public Property Saved As Boolean

        Friend Sub New(ByVal objApp As Application)
            Me.objApp = objApp
            objSheets = New Sheets(Me)
            objSheets.Add()
        End Sub

        ''' <summary>
        ''' Writes every sheet, in sheet order and under its name, to a real .xlsx: rows 1 to the
        ''' last used row (empty rows kept), columns A to the last used column (Nothing when empty).
        ''' </summary>
        Public Sub SaveAs(ByVal strFileName As String)
            Dim dicSheets As New Dictionary(Of String, Object)
            For Each objSheet As Worksheet In objSheets.lstSheets
                Dim intRowLast As Integer = 0
                Dim intColLast As Integer = 0
                For Each objKey In objSheet.dicCells.Keys
                    intRowLast = Math.Max(intRowLast, objKey.Item1)
                    intColLast = Math.Max(intColLast, objKey.Item2)
                Next
                Dim lstRows As New List(Of Dictionary(Of String, Object))
                For intRow As Integer = 1 To intRowLast
                    Dim dicRow As New Dictionary(Of String, Object)
                    For intCol As Integer = 1 To intColLast
                        dicRow(Worksheet.ColumnLetters(intCol)) = objSheet.CellValue(intRow, intCol)
                    Next
                    lstRows.Add(dicRow)
                Next
                dicSheets(objSheet.Name) = lstRows
            Next
            ' Only cell values are written. Column widths, fonts, colours, borders and page setup
            ' are not saved, unlike Excel, which keeps them in the file.
            MiniExcelLibs.MiniExcel.SaveAs(strFileName, dicSheets, printHeader:=False, overwriteFile:=True)
            Saved = True
        End Sub

        Public Sub Close()
            ' The workbook is closed without a save prompt, even when Saved is False. If it was
            ' the active one, the last workbook left in the list becomes active.
            objApp.Workbooks.lstBooks.Remove(Me)
            If objApp.objActiveWorkbook Is Me Then
                Dim lstBooks As List(Of Workbook) = objApp.Workbooks.lstBooks
                objApp.objActiveWorkbook = If(lstBooks.Count = 0, Nothing, lstBooks(lstBooks.Count - 1))
            End If
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly lstSheets As New List(Of Worksheet)
        Friend objActive As Worksheet
        Private ReadOnly objBook As Workbook
        Private intSheetNo As Integer = 0

        Friend Sub New(ByVal objBook As Workbook)
            Me.objBook = objBook
        End Sub

        ''' <summary>A new sheet, inserted before the active sheet, becomes the active sheet.</summary>
        Public Function Add() As Worksheet
            intSheetNo += 1
            Dim objSheet As New Worksheet(objBook, "Sheet" & intSheetNo)
            lstSheets.Insert(Math.Max(0, lstSheets.IndexOf(objActive)), objSheet)
            objActive = objSheet
            Return objSheet
        End Function
    End Class

    Public Class Worksheet
        Friend Const ROWS_MAX As Integer = 1048576
        Friend Const COLS_MAX As Integer = 16384
        Friend ReadOnly objBook As Workbook
        Friend ReadOnly dicCells As New Dictionary(Of (Integer, Integer), Object)
        Public Property Name As String
        Public ReadOnly Property PageSetup As New PageSetup

        Friend Sub New(ByVal objBook As Workbook, ByVal strName As String)
            Me.objBook = objBook
            Name = strName
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, ROWS_MAX, COLS_MAX)
            End Get
        End Property

        ''' <summary>Range("A1:M5"), Range("B2"), Range("A:G"), or the box spanning two cells.</summary>
        Public Function Range(ByVal objCell1 As Object, Optional ByVal objCell2 As Object = Nothing) As Range
            Dim objR1 As Range = ToRange(objCell1)
            Dim objR2 As Range = If(objCell2 Is Nothing, objR1, ToRange(objCell2))
            Return New Range(Me, Math.Min(objR1.intRow1, objR2.intRow1), Math.Min(objR1.intCol1, objR2.intCol1),
                             Math.Max(objR1.intRow2, objR2.intRow2), Math.Max(objR1.intCol2, objR2.intCol2))
        End Function

        ''' <summary>Columns("A:M"), Columns("C") or Columns(3).</summary>
        Public ReadOnly Property Columns(ByVal objIndex As Object) As Range
            Get
                If TypeOf objIndex IsNot String Then objIndex = ColumnLetters(CInt(objIndex))
                Return ToRange(objIndex)
            End Get
        End Property

        ''' <summary>A Range as it is, or an address "B2", "$A$1:M5", "A:G" (whole columns), "1:3" (whole rows).</summary>
        Private Function ToRange(ByVal objCell As Object) As Range
            If TypeOf objCell Is Range Then Return objCell
            Dim strParts() As String = CStr(objCell).Replace("$", "").ToUpper().Split(":"c)
            Dim intRows(1) As Integer
            Dim intCols(1) As Integer
            For i As Integer = 0 To 1
                Dim strPart As String = strParts(i * (strParts.Length - 1))
                Dim strLetters As String = strPart.TrimEnd("0123456789".ToCharArray())
                Dim strDigits As String = strPart.Substring(strLetters.Length)
                intRows(i) = If(strDigits = "", If(i = 0, 1, ROWS_MAX), CInt(strDigits))
                intCols(i) = If(strLetters = "", If(i = 0, 1, COLS_MAX), ColumnNumber(strLetters))
            Next
            Return New Range(Me, intRows(0), intCols(0), intRows(1), intCols(1))
        End Function

        Friend Function CellValue(ByVal intRow As Integer, ByVal intCol As Integer) As Object
            Dim objValue As Object = Nothing
            dicCells.TryGetValue((intRow, intCol), objValue)
            Return objValue
        End Function

        ''' <summary>Nothing or "" leaves the cell empty, as in Excel.</summary>
        Friend Sub SetCellValue(ByVal intRow As Integer, ByVal intCol As Integer, ByVal objValue As Object)
            If objValue Is Nothing OrElse (TypeOf objValue Is String AndAlso CStr(objValue) = "") Then
                dicCells.Remove((intRow, intCol))
            Else
                dicCells((intRow, intCol)) = objValue
            End If
        End Sub

        ''' <summary>1 → "A", 27 → "AA".</summary>
        Friend Shared Function ColumnLetters(ByVal intCol As Integer) As String
            Dim strLetters As String = ""
            Do While intCol > 0
                strLetters = ChrW(65 + (intCol - 1) Mod 26) & strLetters
                intCol = (intCol - 1) \ 26
            Loop
            Return strLetters
        End Function

        ''' <summary>"A" → 1, "AA" → 27.</summary>
        Friend Shared Function ColumnNumber(ByVal strLetters As String) As Integer
            Dim intCol As Integer = 0
            For Each chrLetter As Char In strLetters
                intCol = intCol * 26 + AscW(chrLetter) - 64
            Next
            Return intCol
        End Function
    End Class

    ''' <summary>Cells intRow1..intRow2 × intCol1..intCol2 of one sheet.</summary>
    Public Class Range
        Friend ReadOnly objSheet As Worksheet
        Friend ReadOnly intRow1, intCol1, intRow2, intCol2 As Integer
        ''' <summary>
        ''' Unlike Excel, where formatting belongs to the cells, each Range object holds its own
        ''' copies. A width, wrap, alignment, font or colour set here is lost with that object and
        ''' is never seen by later Range objects for the same cells.
        ''' </summary>
        Public Property ColumnWidth As Object = 8.43
        Public Property WrapText As Object = False
        Public Property HorizontalAlignment As Object
        Public Property VerticalAlignment As Object
        Public ReadOnly Property Font As New Font
        Public ReadOnly Property Interior As New Interior

        Friend Sub New(ByVal objSheet As Worksheet, ByVal intRow1 As Integer, ByVal intCol1 As Integer, ByVal intRow2 As Integer, ByVal intCol2 As Integer)
            Me.objSheet = objSheet
            Me.intRow1 = intRow1
            Me.intCol1 = intCol1
            Me.intRow2 = intRow2
            Me.intCol2 = intCol2
        End Sub

        ''' <summary>The cell at (intRow, intCol) counted from the range's top left cell (1, 1).</summary>
        Default Public ReadOnly Property Item(ByVal intRow As Integer, ByVal intCol As Integer) As Range
            Get
                Return New Range(objSheet, intRow1 + intRow - 1, intCol1 + intCol - 1, intRow1 + intRow - 1, intCol1 + intCol - 1)
            End Get
        End Property

        ''' <summary>
        ''' A single value fills every cell; a 1-D array fills each row of the range left to right.
        ''' </summary>
        Public WriteOnly Property Value As Object
            Set(ByVal objValue As Object)
                Dim objValues As Array = TryCast(objValue, Array)
                For intRow As Integer = intRow1 To intRow2
                    For intCol As Integer = intCol1 To intCol2
                        If objValues Is Nothing Then
                            objSheet.SetCellValue(intRow, intCol, objValue)
                        ElseIf intCol - intCol1 < objValues.Length Then
                            objSheet.SetCellValue(intRow, intCol, objValues.GetValue(objValues.GetLowerBound(0) + intCol - intCol1))
                        End If
                    Next
                Next
            End Set
        End Property

        ''' <summary>Makes this range the Selection and its sheet and workbook the active ones.</summary>
        Public Sub [Select]()
            ' Excel fails when the range's sheet is not the active one; here the active workbook
            ' and sheet are switched to the range's own instead.
            objSheet.objBook.objApp.objSelection = Me
            objSheet.objBook.objApp.objActiveWorkbook = objSheet.objBook
            objSheet.objBook.objSheets.objActive = objSheet
        End Sub

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(objSheet, 1, intCol1, Worksheet.ROWS_MAX, intCol2)
            End Get
        End Property

        Public ReadOnly Property Borders(ByVal intIndex As Integer) As Border
            Get
                ' A new Border is made on each call, so line style and weight set on it are kept
                ' nowhere, unlike Excel's borders.
                Return New Border
            End Get
        End Property

        ''' <summary>
        ''' AutoFit and AutoFilter do nothing here. Excel sizes the columns or adds filter buttons.
        ''' </summary>
        Public Sub AutoFit()
        End Sub

        Public Sub AutoFilter()
        End Sub
    End Class

    Public Class Font
        Public Property Size As Object = 11
    End Class

    Public Class Interior
        Public Property Color As Object
    End Class

    Public Class Border
        Public Property LineStyle As Object
        Public Property Weight As Object
    End Class

    ''' <summary>Accepts the page settings the callers make.</summary>
    Public Class PageSetup
        Public PrintTitleRows, PrintTitleColumns, LeftHeader, CenterHeader, RightHeader, LeftFooter, CenterFooter, RightFooter As Object
        Public LeftMargin, RightMargin, TopMargin, BottomMargin, HeaderMargin, FooterMargin As Object
        Public PrintHeadings, PrintGridlines, PrintComments, PrintQuality, CenterHorizontally, CenterVertically As Object
        Public Orientation, PaperSize, FirstPageNumber, Order, BlackAndWhite, Zoom, FitToPagesWide, FitToPagesTall As Object
    End Class

End Namespace
