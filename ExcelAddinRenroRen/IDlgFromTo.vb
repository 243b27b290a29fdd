''' <summary>
''' 範囲選択[移動と複写]から、元範囲と先範囲を渡して呼ばれる処理
''' </summary>
Public Interface IDlgFromTo
    ''' <summary>
    ''' Implementers get the running Excel application plus both ranges, and report their outcome as
    ''' an evnobexReturns value.
    ''' </summary>
    Function DlgProcFromTo(ByVal xl As Microsoft.Office.Interop.Excel.Application, _
                           ByVal rngSource As Microsoft.Office.Interop.Excel.Range, _
                           ByVal rngDestination As Microsoft.Office.Interop.Excel.Range) As evnobex.evnobexReturns
End Interface
