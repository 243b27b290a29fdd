''' <summary>
''' 正規表現パターンに名前を付ける
''' </summary>
Public Class dlgExcelSearchPateernName

    ''' <summary>名前を付けるパターン（表示のみ）</summary>
    Public WriteOnly Property sPattern As String
        Set(value As String)
            ' The value is shown in the text box; nothing reads it back from the dialog.
            txbPattern.Text = value
        End Set
    End Property

    Private Sub dlgExcelSearchPateernName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The dialog is centred on the monitor it opens on.
        cAddinUtility.LocateCenter(Me)
    End Sub

End Class
