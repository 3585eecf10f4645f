''' <summary>
''' Shared drawing resources: pens and fonts created once when the module is first used, so paint
''' code can reuse them rather than build new ones on every paint. modPaintDispose releases them
''' all, and none of them may be drawn with after that.
''' </summary>
Public Module modPaint
Public BlackPen1 As New Pen(Color.Black, 1)
Public BlackPen2 As New Pen(Color.Black, 2)
Public LightGrayPen As New Pen(Color.LightGray, 1)
Public RedPen As New Pen(Color.Red, 1)
Public BluePen As New Pen(Color.Blue, 1)
Public GoldPen As New Pen(Color.Gold, 1)
Public GreenPen As New Pen(Color.Green, 1)
Public MSUIGothic6RFnt As New Font("MS UI Gothic", 6, FontStyle.Regular)
Public MSUIGothic8RFnt As New Font("MS UI Gothic", 8, FontStyle.Regular)
Public MSUIGothic9BFnt As New Font("MS UI Gothic", 9, FontStyle.Bold)
Public MSUIGothic9RFnt As New Font("MS UI Gothic", 9, FontStyle.Regular)
Public MSUIGothic12RFnt As New Font("MS UI Gothic", 12, FontStyle.Regular)

    ''' <summary>
    ''' Call once at shutdown; the fields are not reset, so any later use would reach disposed
    ''' objects.
    ''' </summary>
    Public Sub modPaintDispose()
        BlackPen1.Dispose()
        BlackPen2.Dispose()
        LightGrayPen.Dispose()
        RedPen.Dispose()
        BluePen.Dispose()
        GoldPen.Dispose()
        GreenPen.Dispose()
        MSUIGothic6RFnt.Dispose()
        MSUIGothic8RFnt.Dispose()
        MSUIGothic9BFnt.Dispose()
        MSUIGothic9RFnt.Dispose()
        MSUIGothic12RFnt.Dispose()
    End Sub
End Module
