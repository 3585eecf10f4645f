<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class TransferTests

    <Fact>
    Public Sub 被り厚レコード2件を受信すると2つのウィンドウが開く()
        ' New records are appended after the current count, so the first one lands at this index.
        Dim wFirst As Integer = gMeasurementDataCnt + 1
        'レコードの間に奇数バイトがあっても次のレコードを見つける
        Transfer(Kaburi(12, {32, 35, 28}) & " 00 " & Kaburi(13, {50, 47}, 5) & " FFFF",
                 Type("山田"), Type("橋脚A"), Type("30"), Press("OK"))
        Assert.Contains(Seen, Function(s) s.Contains("正常終了"))
        ' The answers for measurer, place and allowed thickness are given once and apply to both
        ' records, as the two window titles below show.
        With gReceptionData(wFirst)
            Assert.Equal("FF01", .DataDiscernment)
            Assert.Equal("012", .DataNo)
            Assert.Equal("2024/01/15", .MeasurementDate)
            Assert.Equal("10:20:30", .MeasurementTime)
            Assert.Equal("山田", .Measurer)
            Assert.Equal("橋脚A", .MeasurementPlace)
            Assert.Equal(30, .SettingAllowancePuttingOnThickness)
            Assert.Equal({32, 35, 28}, .Data.Take(3).Select(Function(d) d.DataValue))
            ' 201000 is the second point's AD1 from Kaburi, 200000 plus 1000 for index 1.
            Assert.Equal(201000.0, .Data(1).ADData1)
            Assert.Equal(35, .MaxValue)
            Assert.Equal(28, .MinValue)
            ' The values 32, 35 and 28 sum to 95, and 95/3 is 31.67, yet the stored average is 32.
            Assert.Equal(32, .AverageValue)
        End With
        Assert.Equal({50, 47}, gReceptionData(wFirst + 1).Data.Take(2).Select(Function(d) d.DataValue))
        Assert.Equal(5, gReceptionData(wFirst + 1).Data(0).Diameter)
        Dim wTitles = Main().MdiChildren.Select(Function(f) f.Text).ToList()
        ' Each record opens its own child window, titled with a K prefix, the time fields, the
        ' record number and the place.
        Assert.Contains("K20240115102030_012_橋脚A", wTitles)
        Assert.Contains("K20240115102030_013_橋脚A", wTitles)
    End Sub

End Class

Public Class TransferErrorTests

    <Fact>
    Public Sub 鉄筋径レコードは径のウィンドウを開き_不明な識別子は何も開かない()
        Dim wFirst As Integer = gMeasurementDataCnt + 1
        ' Diameter records ask only two questions; empty answers leave the measurer at the
        ' configured default, as checked below.
        Transfer(Suitei(7, {3, 4, 13}) & " 00 " & Suitei(8, {5}) & " FFFF", Type(""), Type(""), Press("OK"))
        With gReceptionData(wFirst)
            Assert.Equal("FF02", .DataDiscernment)
            Assert.Equal({3, 4, 13}, .DiameterData.Take(3).Select(Function(d) d.Diameter))
            Assert.Equal(gMeasurementInformation.Measurer, .Measurer)
        End With
        Assert.Equal(5, gReceptionData(wFirst + 1).DiameterData(0).Diameter)
        Assert.IsType(Of mdiChildDiameter)(Main().mdiChildDiameterInstance)
        ' The diameter window shows the last record received.
        Assert.Equal(wFirst + 1, Main().mdiChildDiameterInstance.pMeasurementDataCnt)

        Dim wCount As Integer = Main().MdiChildren.Length
        ' With the unknown identifier FF03, the transfer ends in a dialog answered with キャンセル, and
        ' no windows or records are added.
        Transfer("FF03 010000 0001 FFFF", Type(""), Type(""), Press("キャンセル"))
        Assert.Equal(wCount, Main().MdiChildren.Length)
        Assert.Equal(wFirst + 1, gMeasurementDataCnt)
    End Sub

    <Fact>
    Public Sub 測定点のないレコードがあっても他のレコードを受け取る()
        Dim wFirst As Integer = gMeasurementDataCnt + 1
        ' The record without points still takes a slot, and the empty answers keep the defaults.
        Transfer(Kaburi(14, {}) & " " & Kaburi(15, {40}) & " FFFF", Type(""), Type(""), Type(""), Press("OK"))
        Assert.Contains(Seen, Function(s) s.Contains("正常終了"))
        Assert.Equal(0, gReceptionData(wFirst).DataCnt)
        Assert.Equal(40, gReceptionData(wFirst + 1).AverageValue)
    End Sub

    <Fact>
    Public Sub 受信がない_または終わりの印が来ないとタイムアウトの表示で終わる()
        ' Starting the program first ensures the setting is loaded before it is lowered; Finally
        ' restores it so later tests keep the normal timeout.
        Main()
        Dim wTimeOut As Integer = gCOMPortSetting.TimeOut
        gCOMPortSetting.TimeOut = 1
        Try
            ' The empty string sends nothing, and the second string sends a record without the
            ' FFFF end mark; both must end with a timeout message.
            For Each wHex As String In {"", Kaburi(24, {30})}
                Transfer(wHex, Press("OK"), Press("キャンセル"))
                Assert.Contains(Seen, Function(s) s.Contains("タイムアウト"))
            Next
        Finally
            gCOMPortSetting.TimeOut = wTimeOut
        End Try
    End Sub

End Class
