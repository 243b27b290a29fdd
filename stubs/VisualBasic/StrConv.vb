''' <summary>
''' Stand-in for one member of Visual Basic's run-time library, StrConv: Mono's applies Hiragana before
''' Wide, so half-width katakana stays katakana. This one widens first, as Windows does, and hands every
''' other conversion on to Microsoft.VisualBasic's StrConv. The add-in compiles it in, so its own calls
''' reach it before the imported Microsoft.VisualBasic.
''' </summary>
Friend Module VisualBasicStrConv

    Friend Function StrConv(ByVal str As String, ByVal Conversion As VbStrConv, Optional ByVal LocaleID As Integer = 0) As String
        If (Conversion And VbStrConv.Wide) <> 0 AndAlso (Conversion And VbStrConv.Hiragana) <> 0 Then
            Return Strings.StrConv(Strings.StrConv(str, Conversion And Not VbStrConv.Hiragana, LocaleID), VbStrConv.Hiragana, LocaleID)
        End If
        Return Strings.StrConv(str, Conversion, LocaleID)
    End Function

End Module
