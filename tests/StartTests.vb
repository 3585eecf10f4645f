''' <summary>
''' Checks the state after the program's first start and after using the settings dialog. These are
''' the registry defaults, the loaded COM and measurement settings, and the depth table behind
''' DepthCal. It also checks that out-of-range input is refused while accepted values reach both
''' memory and the INI file.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub 起動で初期値を書き込み_設定と深さ換算表を読み込む()
        'レジストリはプログラムが書き込むのと同じ UI スレッドで読む
        Dim wBaudRate As Object = Nothing
        UI(Sub() wBaudRate = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REG_KEY).GetValue("BaudRate"))
        Assert.Equal("115200", wBaudRate)
        Assert.Equal(115200, gCOMPortSetting.BaudRate)
        Assert.Equal("Silicon Labs CP210", gCOMPortSetting.COMPortName)
        Assert.Equal("No", gCOMPortSetting.Handshake)
        Assert.Equal("1000", gMeasurementInformation.Ver)
        Assert.Equal(30000, M1S1toS2)
        '強い読み値ほど浅い（0～180mm）
        Dim wNear As Long = DepthCal(1, "D13", 1000000, 0, 0)
        Dim wFar As Long = DepthCal(1, "D13", 100000, 0, 0)
        Assert.InRange(wNear, 1, wFar - 1)
        Assert.InRange(wFar, wNear + 1, 180)
        Assert.InRange(DepthCal(2, "D51", 1, 5000, 0), 1, 180)
        ' The 28 loaded rows sit in an array with one more element than the count.
        Assert.Equal(28, gDepthDataCnt)
        Assert.Equal(29, gDepthData.Length)
    End Sub

    <Fact>
    Public Sub 設定画面_範囲外は受け付けず_保存した値は読み戻せる()
        UI(Sub() Click(Main(), "tmFileMenu設定"),
           Sub(f)
               ' 181 is just above the allowed 0 to 180, so saving shows the warning that the next
               ' OK answers. The settings form is already in fHandled, so the following answer
               ' reaches it through the five-second idle fallback.
               Find(Of TextBox)(f, "txt許容かぶり厚").Text = "181"
               Press("保存")(f)
           End Sub,
           Press("OK"),
           Sub(f)
               Find(Of TextBox)(f, "txt許容かぶり厚").Text = "45"
               Find(Of TextBox)(f, "txt測定者名").Text = "佐藤"
               Find(Of ComboBox)(f, "cb_CSVSaveOnOffFlg").SelectedIndex = 0
               Press("保存")(f)
           End Sub,
           Press("OK"))
        Assert.Contains(Seen, Function(s) s.Contains("0～180の間で入力"))
        Assert.Equal(45, gMeasurementInformation.SettingAllowancePuttingOnThickness)
        ' Checking the INI file as well as memory shows that saving wrote the values out.
        Assert.Equal("45", IniFileRead("Common", "SettingAllowancePuttingOnThickness", "", ""))
        Assert.Equal("佐藤", IniFileRead("Common", "Measurer", "", ""))
    End Sub

End Class
