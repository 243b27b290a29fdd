#Region "スクレイピングマクロ"

''' <summary>
''' スクレイピングマクロ用データ
''' </summary>
''' <remarks></remarks>
Public Class cScrapingMacro
    ''' <summary>
    ''' 実行コマンド
    ''' </summary>
    ''' <remarks></remarks>
    Public sCommand As String
    ''' <summary>
    ''' パラメータ
    ''' </summary>
    ''' <remarks></remarks>
    Public lstParam As List(Of String)

    Public Sub New()
        lstParam = New List(Of String)
    End Sub

End Class
#End Region
