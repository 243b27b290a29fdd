Option Explicit On

Imports Microsoft.Office.Interop

#Region "ローカルクリップボード"

''' <summary>
''' クリップボードデータ
''' </summary>
''' <remarks></remarks>
Public Class cLocalClipBoard
    ''' <summary>
    ''' 元データの左上アドレス
    ''' </summary>
    ''' <remarks></remarks>
    Public sAddress As String
    ''' <summary>
    ''' 元データの左上列位置
    ''' </summary>
    ''' <remarks></remarks>
    Public nLeft As Int32
    ''' <summary>
    ''' Top row position of the source data, paired with nLeft.
    ''' </summary>
    Public nTop As Int32
    Public nRow As Int32
    Public nColumn As Int32

    ''' <summary>
    ''' 行を増やした場合は様子を見る
    ''' </summary>
    ''' <remarks></remarks>
    Public ClipBoardData As List(Of List(Of Object))

    Public Sub New()
        ClipBoardData = New List(Of List(Of Object))
        ' Defaults describe a single 1-based cell at A1.
        nLeft = 1 : nTop = 1 : nRow = 1 : nColumn = 1 : sAddress = "A1"
    End Sub

End Class
#End Region


''' <summary>
''' 左右折りたためるように
''' 範囲選択[移動と複写]から呼ばれる
''' </summary>
''' <remarks></remarks>
Public Class cExcelFoldCol
    Implements IDlgFromTo

    ''' <summary>
    ''' 列範囲の折りたたみ
    ''' </summary>
    ''' <param name="xl"></param>
    ''' <param name="rngSource"></param>
    ''' <param name="rngDestination">１セルだけを選択している。遠方クリック対応は？</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DlgProcFromTo(ByVal xl As Microsoft.Office.Interop.Excel.Application, _
                                  ByVal rngSource As Microsoft.Office.Interop.Excel.Range, _
                                  ByVal rngDestination As Microsoft.Office.Interop.Excel.Range) _
                                  As evnobex.evnobexReturns Implements IDlgFromTo.DlgProcFromTo

        ' On success this is returned unchanged, with no error message added.
        Dim ret As New evnobex.evnobexReturns

        Dim nRowStart As Int32 = rngSource.Row
        Dim nColumnStart As Int32 = rngSource.Column
        Dim nRowLength As Int32 = rngSource.Rows.Count
        Dim nColumnLength As Int32 = rngSource.Columns.Count
        Dim rng1 As Excel.Range

        ' Only the top-left cell of the destination is used; its column receives every value.
        Dim nColumnInsertStart = rngDestination.Column
        Dim nRowInsertStart As Int32 = rngDestination.Row

        '←←←折りたたみ←←←
        If nColumnStart <= nColumnInsertStart AndAlso nColumnInsertStart <= (nColumnStart + nColumnLength - 1) Then
            ' Rejects a destination column inside the source span, e.g. source C:E (3 to 5) with
            ' destination D (4), since writing there would overwrite cells not yet read.
            ret.Code = 1
            ret.AddErrorMessage("折りたたみ元列範囲と折りたたみ先列が重なっています。")
            Return ret

        Else
            '1行ずつ
            For row As Int32 = 0 To nRowLength - 1
                '1列ずつ
                For col As Int32 = 0 To nColumnLength - 1
                    ' Source cells are read row by row, left to right within each row.
                    rng1 = CType(xl.Cells(nRowStart + row, nColumnStart + col), Excel.Range)

                    ' Only Value2 is copied, so formulas arrive as their values and formats are
                    ' not carried.
                    xl.Cells(nRowInsertStart, nColumnInsertStart).Value2 = rng1.Value2

                    ' Advancing once per cell turns the block into one column: B2:C3 to E1 gives
                    ' E1=B2, E2=C2, E3=B3, E4=C3.
                    nRowInsertStart += 1
                Next
            Next

        End If

        ' The source cells are left in place.
        Return ret

    End Function

End Class
