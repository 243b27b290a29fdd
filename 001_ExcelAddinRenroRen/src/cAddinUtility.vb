''' <summary>
''' アドイン共通の処理
''' </summary>
Public Class cAddinUtility

    ''' <summary>
    ''' フォームを、それが表示される画面の中央に置く（マルチディスプレイ対応）
    ''' </summary>
    Public Shared Sub LocateCenter(ByVal frm As Form)
        Dim rctArea As Rectangle = Screen.FromControl(frm).WorkingArea
        frm.StartPosition = FormStartPosition.Manual
        frm.Location = New Point(rctArea.Left + (rctArea.Width - frm.Width) \ 2, _
                                 rctArea.Top + (rctArea.Height - frm.Height) \ 2)
    End Sub

    ''' <summary>
    ''' 列番号を列名にする（28 → "AB"）。sPrefix は列名の前に付ける
    ''' </summary>
    Public Shared Function ColNoToName(ByVal nColNo As Integer, ByVal sPrefix As String) As String
        Dim sName As String = ""
        Do While nColNo > 0
            sName = Chr(Asc("A") + (nColNo - 1) Mod 26) & sName
            nColNo = (nColNo - 1) \ 26
        Loop
        Return sPrefix & sName
    End Function

End Class
