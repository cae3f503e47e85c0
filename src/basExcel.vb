''' <summary>
''' Excel constants and helpers that format the current selection of an Excel application
''' (Microsoft.Office.Interop.Excel.Application, called late bound).
''' </summary>
Module basExcel
    'XlHAlign / XlVAlign
    Public Const xlRight As Integer = -4152
    Public Const xlCenter As Integer = -4108
    Public Const xlGeneral As Integer = 1
    'PageSetup
    Public Const xlPrintNoComments As Integer = -4142
    Public Const xlLandscape As Integer = 2
    Public Const xlPaperA4 As Integer = 9
    Public Const xlAutomatic As Integer = -4105
    Public Const xlDownThenOver As Integer = 1
    'XlBordersIndex / XlLineStyle / XlBorderWeight
    Public Const xlEdgeLeft As Integer = 7
    Public Const xlEdgeTop As Integer = 8
    Public Const xlEdgeBottom As Integer = 9
    Public Const xlEdgeRight As Integer = 10
    Public Const xlInsideVertical As Integer = 11
    Public Const xlInsideHorizontal As Integer = 12
    Public Const xlContinuous As Integer = 1
    Public Const xlThin As Integer = 2

    ''' <summary>
    ''' Draws thin continuous borders round the selection and, when bolInside is True, also the
    ''' lines between its cells.
    ''' </summary>
    Public Sub pDrawBoxLine(ByVal objExcel As Object, ByVal bolInside As Boolean)
        ' The border indexes run xlEdgeLeft, xlEdgeTop, xlEdgeBottom, xlEdgeRight, then the inside lines.
        Dim intLast As Integer = If(bolInside, xlInsideHorizontal, xlEdgeRight)
        For intIndex As Integer = xlEdgeLeft To intLast
            With objExcel.Selection.Borders(intIndex)
                .LineStyle = xlContinuous
                .Weight = xlThin
            End With
        Next
    End Sub

    ''' <summary>Light pink background on the selection.</summary>
    Public Sub pDrawBackColorLitePink(ByVal objExcel As Object)
        objExcel.Selection.Interior.Color = RGB(255, 204, 204)
    End Sub

    ''' <summary>Light gray background on the selection.</summary>
    Public Sub pDrawBackColorLiteGray(ByVal objExcel As Object)
        objExcel.Selection.Interior.Color = RGB(217, 217, 217)
    End Sub

    ''' <summary>Light green background on the selection, for title rows.</summary>
    Public Sub pDrawBackTitleColorLiteGreen(ByVal objExcel As Object)
        objExcel.Selection.Interior.Color = RGB(204, 255, 204)
    End Sub

    ''' <summary>Centres the selection horizontally.</summary>
    Public Sub pSelectionCenter(ByVal objExcel As Object)
        objExcel.Selection.HorizontalAlignment = xlCenter
    End Sub

    ''' <summary>Turns AutoFilter on for the selection.</summary>
    Public Sub pSelectionAutoFilter(ByVal objExcel As Object)
        objExcel.Selection.AutoFilter()
    End Sub

    ''' <summary>Freezes the rows above and the columns left of strCell (e.g. "F2") on objSheet.</summary>
    Public Sub pFreezePanes(ByVal objExcel As Object, ByVal objSheet As Object, ByVal strCell As String)
        objSheet.Range(strCell).Select()
        objExcel.ActiveWindow.FreezePanes = True
    End Sub

    ''' <summary>Releases obj when it is a COM object; Nothing and other objects are left alone.</summary>
    Public Sub pReleaseComObject(ByVal obj As Object)
        If obj IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(obj) Then
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
        End If
    End Sub
End Module
