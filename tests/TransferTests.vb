<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class TransferTests

    <Fact>
    Public Sub 被り厚レコード2件を受信すると2つのウィンドウが開く()
        Dim wFirst As Integer = gMeasurementDataCnt + 1
        Transfer(Kaburi(12, {32, 35, 28}) & " " & Kaburi(13, {50, 47}, 5) & " FFFF",
                 Type("山田"), Type("橋脚A"), Type("30"), Press("OK"))
        Assert.Contains(Seen, Function(s) s.Contains("正常終了"))
        With gReceptionData(wFirst)
            Assert.Equal("FF01", .DataDiscernment)
            Assert.Equal("012", .DataNo)
            Assert.Equal("2024/01/15", .MeasurementDate)
            Assert.Equal("10:20:30", .MeasurementTime)
            Assert.Equal("山田", .Measurer)
            Assert.Equal("橋脚A", .MeasurementPlace)
            Assert.Equal(30, .SettingAllowancePuttingOnThickness)
            Assert.Equal({32, 35, 28}, .Data.Take(3).Select(Function(d) d.DataValue))
            Assert.Equal(201000.0, .Data(1).ADData1)
            Assert.Equal(35, .MaxValue)
            Assert.Equal(28, .MinValue)
            Assert.Equal(32, .AverageValue)
        End With
        Assert.Equal({50, 47}, gReceptionData(wFirst + 1).Data.Take(2).Select(Function(d) d.DataValue))
        Assert.Equal(5, gReceptionData(wFirst + 1).Data(0).Diameter)
        Dim wTitles = Main().MdiChildren.Select(Function(f) f.Text).ToList()
        Assert.Contains("K20240115102030_012_橋脚A", wTitles)
        Assert.Contains("K20240115102030_013_橋脚A", wTitles)
    End Sub

End Class

Public Class TransferErrorTests

    <Fact>
    Public Sub 鉄筋径レコードは径のウィンドウを開き_不明な識別子は何も開かない()
        Dim wFirst As Integer = gMeasurementDataCnt + 1
        Transfer(Suitei(7, {3, 4, 13}) & " FFFF", Type(""), Type(""), Press("OK"))
        With gReceptionData(wFirst)
            Assert.Equal("FF02", .DataDiscernment)
            Assert.Equal({3, 4, 13}, .DiameterData.Take(3).Select(Function(d) d.Diameter))
            Assert.Equal(gMeasurementInformation.Measurer, .Measurer)
        End With
        Assert.IsType(Of mdiChildDiameter)(Main().mdiChildDiameterInstance)
        Assert.Equal(wFirst, Main().mdiChildDiameterInstance.pMeasurementDataCnt)

        Dim wCount As Integer = Main().MdiChildren.Length
        Transfer("FF03 010000 0001 FFFF", Type(""), Type(""), Press("キャンセル"))
        Assert.Equal(wCount, Main().MdiChildren.Length)
        Assert.Equal(wFirst, gMeasurementDataCnt)
    End Sub

    <Fact>
    Public Sub 受信がないとタイムアウトの表示で終わる()
        Main()
        Dim wTimeOut As Integer = gCOMPortSetting.TimeOut
        gCOMPortSetting.TimeOut = 1
        Try
            Transfer("", Press("OK"), Press("キャンセル"))
        Finally
            gCOMPortSetting.TimeOut = wTimeOut
        End Try
        Assert.Contains(Seen, Function(s) s.Contains("タイムアウト"))
    End Sub

End Class
