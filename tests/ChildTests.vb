''' <summary>
''' Drives mdiChild and mdiChildDiameter windows end to end. Each test creates a window by
''' simulating a transfer built with Kaburi or Suitei, answering the dialogs that follow, and then
''' acts on it through menu clicks, grid clicks or picture-box clicks. Assertions read the shared
''' global gReceptionData and the messages collected in Seen. Records build up across tests, so each
''' test takes its index from the window's pMeasurementDataCnt instead of assuming a fixed value.
''' Dialog answers are passed as a chain of actions, applied in order to the forms that appear.
''' </summary>
Public Class ChildTests

    ''' <summary>
    ''' Transfers one record, which the edit test expects to show file number "021". It answers
    ''' three text prompts and OK, then returns the window that ChildShow most recently stored.
    ''' </summary>
    Private Function Open(pValues As Integer()) As mdiChild
        Transfer(Kaburi(21, pValues) & " FFFF", Type("試験"), Type("A"), Type("30"), Press("OK"))
        Return Main().mdiChildInstance
    End Function

    Private Sub ClickMarker(pForm As mdiChild, pIndex As Integer, ParamArray pAnswers() As Action(Of Form))
        Dim wData = gReceptionData(pForm.pMeasurementDataCnt).Data(pIndex)
        ' Clicks 7 pixels right of and below the point's stored coordinates, so the click targets
        ' that point's marker. pAnswers reply to the dialogs the click opens.
        UI(Sub() Raise(Find(Of PictureBox)(pForm, "pbJpeg"), "OnMouseClick",
                       New MouseEventArgs(MouseButtons.Left, 1, CInt(wData.CoordinatesX) + 7, CInt(wData.CoordinatesY) + 7, 0)), pAnswers)
    End Sub

    <Fact>
    Public Sub マーカーで端の削除と有効無効の切り替え_統計を計算し直す()
        ' Deleting 40 leaves 30, 50 and 60, whose average 140/3 = 46.67 is expected as 47.
        ' Disabling 50 then leaves 30 and 60, giving an average of 45 with two active points.
        Dim wForm As mdiChild = Open({40, 30, 50, 60})
        Dim i As Integer = wForm.pMeasurementDataCnt
        '先頭を削除
        ClickMarker(wForm, 0, Press("Yes"))
        With gReceptionData(i)
            Assert.Equal(3, .DataCnt)
            Assert.Equal({30, 50, 60}, .Data.Take(3).Select(Function(d) d.DataValue))
            Assert.Equal(30, .MinValue)
            Assert.Equal(47, .AverageValue)
        End With
        '内側の測定データを無効にし、もう一度押して有効に戻す
        ClickMarker(wForm, 1, Press("Yes"))
        Assert.Equal(0, gReceptionData(i).Data(1).DataActiveFlg)
        Assert.Equal(2, gReceptionData(i).DataActiveCnt)
        Assert.Equal(45, gReceptionData(i).AverageValue)
        Assert.False(gReceptionData(i).SaveFlg)
        ClickMarker(wForm, 1, Press("Yes"))
        Assert.Equal(3, gReceptionData(i).DataActiveCnt)
        '先頭はもう削除できず、無効化になる
        ClickMarker(wForm, 0, Press("No"))
        Assert.Contains(Seen, Function(s) s.Contains("無効化"))
    End Sub

    <Fact>
    Public Sub 一覧で鉄筋径を変えるとかぶり厚を換算し直す()
        Dim wForm As mdiChild = Open({40, 30, 50})
        Dim i As Integer = wForm.pMeasurementDataCnt
        Dim wGrid = Find(Of DataGridView)(wForm, "dgvMark")
        '一覧の行を押し、鉄筋径の欄の pIndex 番目を選んで OK を押す
        Dim ChangeDiameter = Sub(pRow As Integer, pIndex As Integer)
                                 UI(Sub()
                                        wGrid.CurrentCell = wGrid(0, pRow)
                                        Raise(wGrid, "OnClick", EventArgs.Empty)
                                    End Sub,
                                    Sub(f)
                                        Find(Of ComboBox)(f, "cbDiameter").SelectedIndex = pIndex
                                        Press("OK")(f)
                                    End Sub)
                             End Sub
        '一覧には測定データがすべて並び、入力用の空の行はない
        Assert.Equal({"40", "30", "50"}, wGrid.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(1).Value)))
        Assert.Equal(3, wGrid.Rows.Count)
        gReceptionData(i).SaveFlg = True
        ' Combo index 5 sets diameter code 6. The expected depth is recomputed with DepthCal from
        ' the point's stored AD values rather than hard-coded, and the maximum must be the larger
        ' of 50 and that depth.
        ChangeDiameter(1, 5)
        With gReceptionData(i)
            Assert.Equal(6, .Data(1).Diameter)
            Dim wDepth As Long = DepthCal(1, "D22", .Data(1).ADData1, .Data(1).ADData2, 0)
            Assert.InRange(wDepth, 1, 180)
            Assert.Equal(CInt(wDepth), .Data(1).DataValue)
            Assert.Equal(Math.Max(50, wDepth), .MaxValue)
            Assert.False(.SaveFlg)
        End With
        '先頭を削除した後、後ろの行の鉄筋径を変えて受信時の D13 に戻すと、その行の受信時の値になる
        ClickMarker(wForm, 0, Press("Yes"))
        ' After the deletion, row 1 holds the point received as 50 with code 3. Changing its
        ' diameter away and back must restore 50, so the received value has to follow the point,
        ' not its row position.
        ChangeDiameter(1, 5)
        ChangeDiameter(1, 2)
        Assert.Equal({3, 50}, {gReceptionData(i).Data(1).Diameter, gReceptionData(i).Data(1).DataValue})
    End Sub

    <Fact>
    Public Sub 被り厚の編集_範囲外と日付でない値は断り_受け付けた値は決まった形で未保存にする()
        Dim wForm As mdiChild = Open({40})
        Dim i As Integer = wForm.pMeasurementDataCnt
        gReceptionData(i).SaveFlg = True
        ' 1000 is outside 0–999 and 2024/02/30 is not a date, so both are refused, the values stay
        ' as received and SaveFlg stays True. Accepted input is normalized: "7" becomes "007" and
        ' "2024/3/5" becomes "2024/03/05".
        UI(Sub() Click(wForm, "tmEditMenuファイル番号"), Type("1000"), Press("OK"))
        Assert.Contains(Seen, Function(s) s.Contains("0～999の間で入力"))
        UI(Sub() Click(wForm, "tmEditMenu測定日付"), Type("2024/02/30"), Press("OK"))
        Assert.Contains(Seen, Function(s) s.Contains("日付ではありません"))
        Assert.Equal({"021", "2024/01/15"}, {gReceptionData(i).DataNo, gReceptionData(i).MeasurementDate})
        Assert.True(gReceptionData(i).SaveFlg)
        UI(Sub() Click(wForm, "tmEditMenuファイル番号"), Type("7"))
        UI(Sub() Click(wForm, "tmEditMenu測定日付"), Type("2024/3/5"))
        Assert.Equal({"007", "2024/03/05"}, {gReceptionData(i).DataNo, gReceptionData(i).MeasurementDate})
        Assert.False(gReceptionData(i).SaveFlg)
    End Sub

    <Fact>
    Public Sub 鉄筋径の編集_数字でない番号と時刻でない値は断り_受け付けた値は決まった形で未保存にする()
        Transfer(Suitei(22, {2}) & " FFFF", Type("試験"), Type("B"), Press("OK"))
        Dim wForm As mdiChildDiameter = Main().mdiChildDiameterInstance
        Dim i As Integer = wForm.pMeasurementDataCnt
        gReceptionData(i).SaveFlg = True
        ' The diameter window applies the same rules: "abc" and 25:00:00 are refused, and "13:05"
        ' is stored as "13:05:00".
        UI(Sub() Click(wForm, "tmEditMenuファイル番号"), Type("abc"), Press("OK"))
        Assert.Contains(Seen, Function(s) s.Contains("0～999の間の数字で入力"))
        UI(Sub() Click(wForm, "tmEditMenu測定時刻"), Type("25:00:00"), Press("OK"))
        Assert.Contains(Seen, Function(s) s.Contains("時刻ではありません"))
        Assert.Equal({"022", "11:30:00"}, {gReceptionData(i).DataNo, gReceptionData(i).MeasurementTime})
        Assert.True(gReceptionData(i).SaveFlg)
        UI(Sub() Click(wForm, "tmEditMenuファイル番号"), Type("7"))
        UI(Sub() Click(wForm, "tmEditMenu作成日付"), Type("2025/1/2"))
        UI(Sub() Click(wForm, "tmEditMenu測定時刻"), Type("13:05"))
        Assert.Equal({"007", "2025/01/02", "13:05:00"}, {gReceptionData(i).DataNo, gReceptionData(i).MakeDate, gReceptionData(i).MeasurementTime})
        Assert.False(gReceptionData(i).SaveFlg)
    End Sub

    <Fact>
    Public Sub すべてを閉じると未保存のウィンドウだけ確かめ_キャンセルしたものと保存できなかったものは残る()
        ' The index the next record will get. The two cover records and the diameter record
        ' transferred below take wFirst, wFirst+1 and wFirst+2.
        Dim wFirst As Integer = gMeasurementDataCnt + 1
        Transfer(Kaburi(51, {40, 41}) & " " & Kaburi(52, {42}) & " FFFF", Type(""), Type(""), Type(""), Press("OK"))
        Transfer(Suitei(53, {2}) & " FFFF", Type(""), Type(""), Press("OK"))
        '前の試験のウィンドウは保存済みにしておく
        For i As Integer = 1 To wFirst - 1
            gReceptionData(i).SaveFlg = True
        Next
        '保存すると答えてもファイルを選ばなければ閉じない
        For Each wForm As Form In {Main().mdiChildInstance, Main().mdiChildDiameterInstance}
            ' Answering Yes to the save prompt and then cancelling the file dialog must leave the
            ' window open.
            UI(Sub() Click(wForm, "tmFileMenu閉じる"), Press("Yes"), Press("Cancel"))
            Assert.Contains(wForm, Main().MdiChildren)
        Next
        ' Closing all windows prompts once for each of the three unsaved windows. Cancel keeps the
        ' window asked first, and No closes the other two without saving, so one window remains.
        UI(Sub() Click(Main().mdiChildInstance, "tmFileMenuすべてを閉じる"), Press("Cancel"), Press("No"), Press("No"))
        Assert.Equal(3, Seen.Where(Function(s) s.Contains("まだファイル保存されていません")).Count())
        Dim wLeft = Main().MdiChildren
        Assert.Equal(1, wLeft.Length)
        Assert.Contains(CInt(wLeft(0).Tag), {wFirst, wFirst + 1, wFirst + 2})
    End Sub

End Class
