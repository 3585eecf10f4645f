''' <summary>
''' Round-trips measurement records through the program's TDL save and open commands and checks JPEG
''' export. Each test first feeds records in through the simulated transfer, then drives the main
''' window's methods on its UI thread with dialog answers queued in advance. Saving works on the
''' record index that a child window holds. Opening appends a new record at gMeasurementDataCnt, so
''' the tests compare that newest slot against the original. The JPEG tests set
''' gJpegSaveSetting.CSVSaveOnOffFlg before each save to show whether a CSV is written next to the
''' image.
''' </summary>
Public Class FileTests

    <Fact>
    Public Sub 被り厚のTDLファイルは保存して開くと同じ値になる()
        Transfer(Kaburi(31, {40, 33, 51}, 4) & " FFFF", Type("鈴木一郎"), Type("第二橋脚"), Type("35"), Press("OK"))
        Dim i As Integer = Main().mdiChildInstance.pMeasurementDataCnt
        ' Turning off the third point before saving lets the reopened record show that the flag
        ' survives: three points with one inactive must reload with DataActiveCnt equal to 2.
        gReceptionData(i).Data(2).DataActiveFlg = 0
        Dim wFile As String = IO.Path.Combine(TempDir(), "a.TDL")
        Dim wSaved As Boolean
        ' The file dialog that the save opens is answered with the temp path, and the return value
        ' is captured through the closure because UI only runs the action.
        UI(Sub() wSaved = Main().TDLfileSave(i), FileName(wFile))
        Assert.True(wSaved)
        Assert.True(gReceptionData(i).SaveFlg)
        ' Opening adds a record after the existing ones, so the saved record at index i stays
        ' untouched and can be compared field by field with the reloaded copy.
        UI(Sub() Main().OpenOneTDLFile(wFile))
        Dim a = gReceptionData(i), b = gReceptionData(gMeasurementDataCnt)
        Assert.Equal("a.TDL", b.TDLFileName)
        Assert.Equal("a.TDL", Main().mdiChildInstance.Text)
        Assert.Equal({a.DataNo, a.MeasurementDate, a.MeasurementTime, a.MakeDate, a.Measurer, a.MeasurementPlace},
                     {b.DataNo, b.MeasurementDate, b.MeasurementTime, b.MakeDate, b.Measurer, b.MeasurementPlace})
        Assert.Equal({a.SettingAllowancePuttingOnThickness, a.DataCnt, a.MaxValue, a.MinValue, a.AverageValue, a.MaxValue_MinValue},
                     {b.SettingAllowancePuttingOnThickness, b.DataCnt, b.MaxValue, b.MinValue, b.AverageValue, b.MaxValue_MinValue})
        Assert.Equal(a.StandardDeviation, b.StandardDeviation)
        Assert.Equal(2, b.DataActiveCnt)
        For k As Integer = 0 To a.DataCnt - 1
            Assert.Equal(a.Data(k).DataValue, b.Data(k).DataValue)
            Assert.Equal(a.Data(k).ADData1, b.Data(k).ADData1)
            Assert.Equal(a.Data(k).ADData2, b.Data(k).ADData2)
            Assert.Equal({a.Data(k).Diameter, a.Data(k).Mode, a.Data(k).ExtensionMode, a.Data(k).DataActiveFlg},
                         {b.Data(k).Diameter, b.Data(k).Mode, b.Data(k).ExtensionMode, b.Data(k).DataActiveFlg})
        Next
        ' The test expects opening to fill gDefaultData for the new slot as well, with the same
        ' diameter as the original point.
        Assert.Equal(a.Data(1).Diameter, gDefaultData(gMeasurementDataCnt).Data(1).Diameter)
    End Sub

    <Fact>
    Public Sub 鉄筋径のTDLファイルは保存して開くと同じ値になり_TDLでないファイルは断る()
        Transfer(Suitei(32, {2, 13, 0}) & " FFFF", Type("高橋"), Type("壁"), Press("OK"))
        Dim i As Integer = Main().mdiChildDiameterInstance.pMeasurementDataCnt
        Dim wFile As String = IO.Path.Combine(TempDir(), "d.TDL")
        ' The diameter window's record goes through the same save; here the result is not checked,
        ' only what the reopened file carries.
        UI(Sub() Main().TDLfileSave(i), FileName(wFile))
        UI(Sub() Main().OpenOneTDLFile(wFile))
        With gReceptionData(gMeasurementDataCnt)
            Assert.Equal("FF02", .DataDiscernment)
            ' Record number 32 comes back as the three-digit string 032.
            Assert.Equal({"高橋", "壁", "032"}, {.Measurer, .MeasurementPlace, .DataNo})
            Assert.Equal({2, 13, 0}, .DiameterData.Take(3).Select(Function(d) d.Diameter))
        End With

        Dim wBad As String = IO.Path.Combine(TempDir(), "x.TDL")
        ' The file has a .TDL extension but content that is not a TDL file, so opening must show a
        ' dialog, which OK answers, and return False.
        IO.File.WriteAllText(wBad, "FF01 これはTDLファイルではない")
        Dim wCount As Integer = gMeasurementDataCnt
        Dim wOpened As Boolean = True
        UI(Sub() wOpened = Main().OpenOneTDLFile(wBad), Press("OK"))
        Assert.False(wOpened)
        ' A refused file must not leave a half-loaded record behind, so the record count is
        ' unchanged.
        Assert.Equal(wCount, gMeasurementDataCnt)
    End Sub

    <Fact>
    Public Sub JPEGはグラフの大きさで保存し_設定によりCSVを添える()
        ' Value 0 makes JpegSave write a CSV beside the image and value 1 suppresses it, as the
        ' two halves of this test show.
        gJpegSaveSetting.CSVSaveOnOffFlg = 0
        Transfer(Kaburi(33, {40, 33}) & " FFFF", Type("田中"), Type("柱"), Type("30"), Press("OK"))
        Dim wForm As mdiChild = Main().mdiChildInstance
        Dim wDir As String = TempDir()
        UI(Sub() Main().JpegSave(wForm.pMeasurementDataCnt), FileName(IO.Path.Combine(wDir, "k.jpg")))
        Using wImage = Image.FromFile(IO.Path.Combine(wDir, "k.jpg"))
            ' The image must have the size of the pbJpeg picture box's image, not the size of the
            ' window.
            Assert.Equal(Find(Of PictureBox)(wForm, "pbJpeg").Image.Size, wImage.Size)
        End Using
        ' The CSV takes the JPEG's base name and is read as Shift_JIS. The expected row is the
        ' second point, value 33, with the default diameter code 3 written as D13.
        Dim wCsv = IO.File.ReadAllLines(IO.Path.Combine(wDir, "k.csv"), Text.Encoding.GetEncoding("Shift_JIS"))
        Assert.Contains("測定者,田中", wCsv)
        Assert.Contains("2,33,D13,浅,1", wCsv)

        gJpegSaveSetting.CSVSaveOnOffFlg = 1
        UI(Sub() Main().JpegSave(wForm.pMeasurementDataCnt), FileName(IO.Path.Combine(wDir, "n.jpg")))
        Assert.True(IO.File.Exists(IO.Path.Combine(wDir, "n.jpg")))
        Assert.False(IO.File.Exists(IO.Path.Combine(wDir, "n.csv")))
    End Sub

    <Fact>
    Public Sub すべてをJPEG保存は選んだウィンドウだけを保存する()
        gJpegSaveSetting.CSVSaveOnOffFlg = 1
        ' Two records arrive, so two cover-thickness windows exist, and the selection dialog must
        ' save only the ticked one.
        Transfer(Kaburi(41, {40}) & " " & Kaburi(42, {50}) & " FFFF", Type("田中"), Type("梁"), Type("30"), Press("OK"))
        Dim wDir As String = TempDir()
        ' The bulk save is expected to write into the current directory, so the current directory
        ' is pointed at an empty temp folder.
        ChDir(wDir)
        UI(Sub() Click(Main().mdiChildInstance, "tmJpegMenuすべてをJPEG保存"),
           Sub(f)
               Dim wList = Find(Of CheckedListBox)(f, "clbSelectData")
               ' cbCheck is cleared before a single item is ticked; the final assertion shows that
               ' only that item is saved.
               Find(Of CheckBox)(f, "cbCheck").Checked = False
               wList.SetItemChecked(wList.Items.IndexOf("K20240115102030_042_梁"), True)
               Press("OK")(f)
           End Sub,
           Press("OK"), Press("OK"))
        ' Exactly one file may appear, the chosen window's JPEG, and there is no CSV because the
        ' flag was set to 1 above.
        Assert.Equal({"K20240115102030_042_梁.jpg"}, IO.Directory.GetFiles(wDir).Select(Function(f) IO.Path.GetFileName(f)))
    End Sub

End Class
