''' <summary>
''' Corner rows and columns of a block; nothing enforces that the left-top corner precedes the
''' right-bottom one.
''' </summary>
Public Class RangeMatrix

    ''' <summary>
    ''' 左上行
    ''' </summary>
    ''' <remarks></remarks>
    Public nLeftTopRow As Integer

    ''' <summary>
    ''' 左上列
    ''' </summary>
    ''' <remarks></remarks>
    Public nLeftTopColumn As Integer

    ''' <summary>
    ''' 右下行
    ''' </summary>
    ''' <remarks></remarks>
    Public nRightBottomRow As Integer

    ''' <summary>
    ''' 右下列
    ''' </summary>
    ''' <remarks></remarks>
    Public nRightBottomColumn As Integer

End Class
