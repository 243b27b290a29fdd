''' <summary>
''' エクセルadd-inからの保存ダイアログ
''' </summary>
''' <remarks></remarks>
Public Class CLEXfrmSaveDlg

    Private m_sFolder As String
    ''' <summary>
    ''' Folder that the typed name is checked against; it must be set before OK is pressed.
    ''' </summary>
    Public Property SaveFolder() As String
        Get
            Return Me.m_sFolder
        End Get
        Set(ByVal value As String)
            Me.m_sFolder = value
        End Set
    End Property


    Private Sub frmSaveDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        ' The full path is the folder, a backslash, the typed name and ".oasx", so folder X and
        ' name y give X\y.oasx; answering No leaves the dialog open for another name.
        If System.IO.File.Exists(m_sFolder & "\" & txbFileName.Text & ".oasx") Then
            Dim iRet As Integer
            iRet = MsgBox("ファイルが存在します。上書きしますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "上書き確認")
            If iRet = MsgBoxResult.No Then
                Exit Sub
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
