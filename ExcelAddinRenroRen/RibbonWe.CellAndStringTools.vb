' Ribbon handlers for an Excel add-in that act on the active sheet and the current selection.
' BuildCellTree walks a folder recursively and writes a tree of folder names, byte totals and
' paths into rows. It reads m_nRowCount as the next row to write and advances it, so that field
' must hold the starting row before the first call; m_nMaxColumn records the deepest level
' reached. The other handlers open a selected path in Explorer, set which way Enter moves, and
' move the selection just past an edge of the selected area. They also select matching values
' along a row or column, and rewrite the value of each non-empty selected cell (trim, line breaks,
' case, character width, spaces, hyperlinks).
Imports evnobex.ExcelAddin2010
Imports Microsoft.Office.Core
Imports Office = Microsoft.Office.Core
Imports System.IO


Partial Public Class RibbonWe
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    ''' <summary>
    ''' Returns the total byte size of every readable file under sParentPath, counting all
    ''' subfolders. nColumn is the depth: 1 for the starting folder, and each recursion adds 1. Only
    ''' depths 1 and 2 get their own rows; deeper folders just add their sizes to their parent's
    ''' total.
    ''' </summary>
    Private Function BuildCellTree(ByVal sParentPath As String, ByVal nColumn As Integer) As Decimal

        ' Raised for every depth visited, including the depths that write no row.
        If nColumn > m_nMaxColumn Then m_nMaxColumn = nColumn

        Dim objWorksheet As Microsoft.Office.Interop.Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet

        ' GetFileName returns an empty string for a drive root such as "C:\", so the first three
        ' characters of the path become its label instead.
        Dim sDirectoryName As String = IO.Path.GetFileName(sParentPath)
        If 0 = sDirectoryName.Length Then
            sDirectoryName = sParentPath.Substring(0, 3)
        End If

        ' Captured before m_nRowCount advances, so the size and path written after recursion land
        ' on this folder's own row, above its children's rows.
        Dim objRangePath As Microsoft.Office.Interop.Excel.Range = _
                    objWorksheet.Cells.Item(m_nRowCount, nColumn)
        Dim nDirectorySize As Decimal

        'Under Directory Cell Write
        If nColumn < 3 Then
            ' Text format keeps a folder name such as "001" from being turned into a number.
            objRangePath.NumberFormatLocal = "@"
            objRangePath.Value2 = sDirectoryName
            objWorksheet.Hyperlinks.Add(objRangePath, "file://" & sParentPath)

            ' Adding the hyperlink applies an underline, which is cleared here.
            objRangePath.Font.Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
            m_nRowCount += 1

        End If

        'File Write
        nDirectorySize = 0

        Dim asFiles() As String = Nothing
        ' An unreadable folder leaves asFiles as Nothing, so its files add nothing and no
        ' file-total row is written.
        Try
            asFiles = Directory.GetFiles(sParentPath)
        Catch ex As Exception

        End Try

        If asFiles IsNot Nothing Then
            For Each sFilePath As String In asFiles
                ' A file whose length cannot be read is skipped and does not stop the other files
                ' from being counted.
                Try
                    Dim objFileInfo As IO.FileInfo = New IO.FileInfo(sFilePath)

                    nDirectorySize += objFileInfo.Length
                Catch ex As Exception

                End Try
            Next

            ' Only the starting folder gets a separate row for its direct files. At this point
            ' nDirectorySize holds only those files, because subfolder sizes are added later:
            ' label in column 2, bytes in column 3.
            If nColumn = 1 Then
                Dim objRangeFileSize As Microsoft.Office.Interop.Excel.Range = _
                            objWorksheet.Cells.Item(m_nRowCount, nColumn + 1)
                objRangeFileSize.NumberFormat = "@"

                objRangeFileSize.Value2 = "{File合計}"

                objRangeFileSize.Offset(0, 1).Value2 = nDirectorySize

                m_nRowCount += 1
            End If

        End If

        'Path Write
        Dim asSubDirectory() As String = Nothing
        Try
            asSubDirectory = Directory.GetDirectories(sParentPath, "*")
        Catch ex As Exception

        End Try

        If asSubDirectory IsNot Nothing Then
            For Each sDirectoryPath As String In asSubDirectory

                ' Each subfolder's full recursive total is added to the files already counted.
                ' Example: 100 bytes of direct files and subfolders totalling 50 and 30 give a
                ' file row of 100 and a folder total of 180.
                nDirectorySize += BuildCellTree(sDirectoryPath, nColumn + 1)
            Next

            ' Writes the total one column right of the name and the full path two columns right.
            ' For depth 2 these are columns 3 and 4. If listing subfolders failed, neither is
            ' written for this folder.
            If nColumn < 3 Then

                ' The total is written after all children have been counted, so it includes every
                ' level below, not just the levels that were written.
                objRangePath.Offset(0, 1).Value2 = nDirectorySize
                objRangePath.Offset(0, 2).Value2 = sParentPath
            End If
        End If

        Return nDirectorySize
    End Function

    Private Sub btnExplorerDisplay_Click(ByVal sender As System.Object, _
    ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
    Handles btnExplorerDisplay.Click

        Dim objRange As Microsoft.Office.Interop.Excel.Range
        objRange = Globals.ThisAddIn.Application.Selection

        Dim bIsFile As Boolean = True

        ' bIsFile is always True, so each test just checks whether the path exists. An existing
        ' file or folder opens Explorer with that item selected.
        If bIsFile = System.IO.File.Exists(objRange.Value2) Then
            System.Diagnostics.Process.Start("EXPLORER.EXE", "/select,""" & objRange.Value2 & """")
            Return

        ElseIf bIsFile = IO.Directory.Exists(objRange.Value2) Then
            System.Diagnostics.Process.Start("EXPLORER.EXE", "/select,""" & objRange.Value2 & """")
            Return
        Else

            ' Any cell value that is not an existing file or folder path is handed to the shared
            ' launcher.
            evnobex.CommonFunction.LaunchProgram(objRange.Value2, "")

        End If


    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As _
    Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
    Handles btnAbout.Click

        Dim frmAboutBox As New frmAboutBox

        ' ShowDialog does not dispose the form when it closes, so it is disposed explicitly
        ' afterwards.
        frmAboutBox.ShowDialog()

        frmAboutBox.Dispose()

    End Sub

    ''' <summary>
    ''' Changes the application-wide Enter behaviour, not just this workbook's. MoveAfterReturn is
    ''' switched on so the direction takes effect. The Right, Up and Left handlers below differ only
    ''' in the direction they set.
    ''' </summary>
    Private Sub btnAfterEnterDown_Click(ByVal sender As System.Object, _
    ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
    Handles btnAfterEnterDown.Click

        Dim objThisApplication As Microsoft.Office.Interop.Excel._Application

        objThisApplication = Globals.ThisAddIn.Application
        objThisApplication.MoveAfterReturn = True
        objThisApplication.MoveAfterReturnDirection = _
        Microsoft.Office.Interop.Excel.XlDirection.xlDown

    End Sub

    Private Sub btnAfterEnterRight_Click(ByVal sender As System.Object, _
    ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
    Handles btnAfterEnterRight.Click

        Dim objThisApplication As Microsoft.Office.Interop.Excel._Application

        objThisApplication = Globals.ThisAddIn.Application
        objThisApplication.MoveAfterReturn = True
        objThisApplication.MoveAfterReturnDirection = _
        Microsoft.Office.Interop.Excel.XlDirection.xlToRight

    End Sub

    Private Sub btnAfterEnterUp_Click(ByVal sender As System.Object, _
    ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
    Handles btnAfterEnterUp.Click

        Dim objThisApplication As Microsoft.Office.Interop.Excel._Application

        objThisApplication = Globals.ThisAddIn.Application
        objThisApplication.MoveAfterReturn = True
        objThisApplication.MoveAfterReturnDirection = _
        Microsoft.Office.Interop.Excel.XlDirection.xlUp

    End Sub

    Private Sub btnAfterEnterLeft_Click(ByVal sender As System.Object, _
    ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) _
    Handles btnAfterEnterLeft.Click

        Dim objThisApplication As Microsoft.Office.Interop.Excel._Application

        objThisApplication = Globals.ThisAddIn.Application
        objThisApplication.MoveAfterReturn = True
        objThisApplication.MoveAfterReturnDirection = _
        Microsoft.Office.Interop.Excel.XlDirection.xlToLeft

    End Sub

    ''' <summary>
    ''' Selects the cell just below the bottom-left corner of the selection. Example: for B2:D5, Row
    ''' 2 plus 4 rows gives 6, so B6 is selected if the sheet has at least 6 rows; otherwise nothing
    ''' moves.
    ''' </summary>
    Private Sub btnCellGotAreaLeftBottom_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnCellGotAreaLeftBottom.Click
        Dim objSelectedRange As Microsoft.Office.Interop.Excel.Range
        objSelectedRange = Globals.ThisAddIn.Application.Selection
        If Globals.ThisAddIn.Application.Rows.Count >= (objSelectedRange.Row + objSelectedRange.Rows.Count) Then
            objSelectedRange(objSelectedRange.Rows.Count, 1).Offset(1, 0).Select()
        End If
    End Sub

    ''' <summary>
    ''' Selects the cell just below the bottom-right corner, using the same row guard. B2:D5 gives
    ''' D6.
    ''' </summary>
    Private Sub btnCellGotAreaRightBottomColumn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnCellGotAreaRightBottomColumn.Click
        Dim objSelectedRange As Microsoft.Office.Interop.Excel.Range
        objSelectedRange = Globals.ThisAddIn.Application.Selection
        If Globals.ThisAddIn.Application.Rows.Count >= (objSelectedRange.Row + objSelectedRange.Rows.Count) Then
            objSelectedRange(objSelectedRange.Rows.Count, objSelectedRange.Columns.Count).Offset(1, 0).Select()
        End If
    End Sub

    ''' <summary>
    ''' Selects the cell just right of the bottom-right corner. The guard checks that column Column
    ''' + Columns.Count exists. B2:D5 gives 2 + 3 = 5, so E5 is selected.
    ''' </summary>
    Private Sub btnCellGotAreaRightBottom_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnCellGotAreaRightBottomRow.Click
        Dim objSelectedRange As Microsoft.Office.Interop.Excel.Range
        objSelectedRange = Globals.ThisAddIn.Application.Selection
        If Globals.ThisAddIn.Application.Columns.Count >= (objSelectedRange.Column + objSelectedRange.Columns.Count) Then
            objSelectedRange(objSelectedRange.Rows.Count, objSelectedRange.Columns.Count).Offset(0, 1).Select()
        End If
    End Sub

    ''' <summary>
    ''' Selects the cell just right of the top-right corner, using the same column guard. B2:D5
    ''' gives E2.
    ''' </summary>
    Private Sub btnCellGotAreaRightTop_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnCellGotAreaRightTop.Click
        Dim objSelectedRange As Microsoft.Office.Interop.Excel.Range
        objSelectedRange = Globals.ThisAddIn.Application.Selection
        If Globals.ThisAddIn.Application.Columns.Count >= (objSelectedRange.Column + objSelectedRange.Columns.Count) Then
            objSelectedRange(1, objSelectedRange.Columns.Count).Offset(0, 1).Select()
        End If
    End Sub

    ''' <summary>
    ''' Takes the top-left cell of the selection as the base and does nothing if it is empty. It
    ''' then checks cells to the right of the base, as many as the used range has columns, counted
    ''' from the base rather than from the used range's first column. Example: base C1 and a used
    ''' range 10 columns wide checks D1 through M1.
    ''' </summary>
    Private Sub btnCellSelectSameValueRow_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnCellSelectSameValueRow.Click
        Dim objBaseCell As Microsoft.Office.Interop.Excel.Range
        objBaseCell = Globals.ThisAddIn.Application.Selection.Item(1, 1)
        If Not objBaseCell.Value2 Is Nothing Then
            Dim objOneCell As Microsoft.Office.Interop.Excel.Range
            objOneCell = objBaseCell
            Dim objReturnRange As Microsoft.Office.Interop.Excel.Range
            objReturnRange = objBaseCell
            For nColumn As Integer = 1 To DirectCast(Globals.ThisAddIn.Application.ActiveSheet(), Microsoft.Office.Interop.Excel.Worksheet).UsedRange.Columns.Count
                objOneCell = objBaseCell.Offset(0, nColumn)

                ' Equals compares both type and value. A numeric Value2 (a Double) never matches
                ' the text "1", even though the two may look alike.
                If Not objOneCell.Value2 Is Nothing AndAlso objOneCell.Value2.Equals(objBaseCell.Value2) Then
                    objReturnRange = Globals.ThisAddIn.Application.Union(objReturnRange, objOneCell)
                End If
            Next
            objReturnRange.Select()
        End If
    End Sub

    ''' <summary>
    ''' The column counterpart of the row handler: it checks cells below the top-left cell, as many
    ''' as the used range has rows, and selects every cell that matches the base together with the
    ''' base itself.
    ''' </summary>
    Private Sub btnCellSelectSameValueColumn_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnCellSelectSameValueColumn.Click
        Dim objBaseCell As Microsoft.Office.Interop.Excel.Range
        objBaseCell = Globals.ThisAddIn.Application.Selection.Item(1, 1)
        If Not objBaseCell.Value2 Is Nothing Then
            Dim objOneCell As Microsoft.Office.Interop.Excel.Range
            objOneCell = objBaseCell
            Dim objReturnRange As Microsoft.Office.Interop.Excel.Range
            objReturnRange = objBaseCell
            For nRow As Integer = 1 To DirectCast(Globals.ThisAddIn.Application.ActiveSheet(), Microsoft.Office.Interop.Excel.Worksheet).UsedRange.Rows.Count
                objOneCell = objBaseCell.Offset(nRow, 0)

                If Not objOneCell.Value2 Is Nothing AndAlso objOneCell.Value2.Equals(objBaseCell.Value2) Then
                    objReturnRange = Globals.ThisAddIn.Application.Union(objReturnRange, objOneCell)
                End If
            Next
            objReturnRange.Select()
        End If
    End Sub

    Private Sub btnR1C1Move_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnR1C1Move.Click
        ' Opens the named tool form through the shared form controller.
        m_frmWeToolControl.Launch("frmR1C1Move")
    End Sub

    Private Sub btnStringTriming_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringTriming.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            ' Only text values are trimmed, so numbers, dates and booleans are left as they are.
            If TypeOf objOneCell.Value2 Is String Then
                objOneCell.Value2 = objOneCell.Value2.trim()
            End If
        Next
    End Sub

    Private Sub btnStringLFtoCRLF_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringLFtoCRLF.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                ' CR is removed first so that existing CRLF pairs are not doubled. Example: "a"
                ' CRLF "b" becomes "a" LF "b", then "a" CRLF "b" again. A lone CR is dropped
                ' rather than turned into a line break.
                objOneCell.Value2 = objOneCell.Value2.ToString().Replace(vbCr, "").Replace(vbLf, vbCrLf)
            End If
        Next
    End Sub

    Private Sub btnStringRemoveCRLF_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringRemoveCRLF.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                ' Joins the lines with nothing between them. Example: "a" CRLF "b" becomes "ab".
                objOneCell.Value2 = objOneCell.Value2.ToString().Replace(vbCr, "").Replace(vbLf, "")
            End If
        Next
    End Sub

    Private Sub btnHyperLink_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnHyperLink.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        ' Holding Shift while clicking removes hyperlinks from the non-empty selected cells
        ' instead of adding them.
        If (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Shift) = System.Windows.Forms.Keys.Shift Then
            For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
                If Not objOneCell.Value2 Is Nothing Then
                    objOneCell.Hyperlinks.Delete()
                End If
            Next
        Else
            For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
                ' The anchors \A and \z make the pattern match the whole cell value, so text that
                ' merely contains a URL gets no link.
                If Not objOneCell.Value2 Is Nothing AndAlso System.Text.RegularExpressions.Regex.IsMatch(objOneCell.Value2, "\As?https?://[-_.!~*'()a-zA-Z0-9;/?:@&=+$,%#]+\z") Then
                    ' The cell's own text is used as both the link address and the displayed text.
                    objOneCell.Hyperlinks.Add(objOneCell, objOneCell.Value2, TextToDisplay:=objOneCell.Value2)
                End If
            Next
        End If
    End Sub

    Private Sub btnStringToLower_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringToLower.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                ' Assigning Value2 to a String converts non-text values to text before the case is
                ' changed. ToLower and ToUpper use the current culture's casing rules.
                Dim sWork As String = objOneCell.Value2
                objOneCell.Value2 = sWork.ToLower()
            End If
        Next
    End Sub

    Private Sub btnStringToUpper_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringToUpper.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                Dim sWork As String = objOneCell.Value2
                objOneCell.Value2 = sWork.ToUpper()
            End If
        Next
    End Sub

    Private Sub btnStringToHiragana_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringToHiragana.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                Dim sWork As String = objOneCell.Value2
                ' Widens the characters first and then applies the Hiragana conversion in the same
                ' StrConv call.
                objOneCell.Value2 = StrConv(sWork, VbStrConv.Wide Or VbStrConv.Hiragana, 0)
            End If
        Next
    End Sub

    Private Sub btnStringToKatakana_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringToKatakana.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                Dim sWork As String = objOneCell.Value2
                ' Unlike the Hiragana handler, this does not change character width, so narrow
                ' input stays narrow.
                objOneCell.Value2 = StrConv(sWork, VbStrConv.Katakana, 0)
            End If
        Next
    End Sub

    Private Sub btnStringToHankaku_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringToHankaku.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                Dim sWork As String = objOneCell.Value2
                ' Narrow and Wide are opposite conversions, so running the Zenkaku handler after
                ' this one usually restores width-only differences.
                objOneCell.Value2 = StrConv(sWork, VbStrConv.Narrow, 0)
            End If
        Next
    End Sub

    Private Sub btnStringToZenkaku_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringToZenkaku.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                Dim sWork As String = objOneCell.Value2
                objOneCell.Value2 = StrConv(sWork, VbStrConv.Wide, 0)
            End If
        Next
    End Sub

    Private Sub btnStringToHankakuBlank_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringToHankakuBlank.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                Dim sWork As String = objOneCell.Value2
                ' The Zenkaku-blank handler below does the reverse replacement. A value that held
                ' both kinds of space loses the difference after one round trip.
                objOneCell.Value2 = sWork.Replace(ChrW(12288), " ")
            End If
        Next
    End Sub

    Private Sub btnStringToZenkakuBlank_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnStringToZenkakuBlank.Click
        Dim objSelection As Microsoft.Office.Interop.Excel.Range
        objSelection = Globals.ThisAddIn.Application.Selection
        For Each objOneCell As Microsoft.Office.Interop.Excel.Range In objSelection
            If Not objOneCell.Value2 Is Nothing Then
                Dim sWork As String = objOneCell.Value2
                objOneCell.Value2 = sWork.Replace(" ", ChrW(12288))
            End If
        Next
    End Sub

End Class
