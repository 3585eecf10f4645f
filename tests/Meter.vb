' 試験用の補助: stubs/meter.sh（本体の代用品）で転送データを送り、データ転送画面を操作する。
Imports System.Diagnostics

Public Module Meter

    ''' <summary>
    ''' 被り厚レコード（FF 01）。1点17バイト: AD1(3) AD2(3) かぶり厚 モード 鉄筋径 拡張 予備(7)
    ''' </summary>
    Public Function Kaburi(pNo As Integer, pValues As Integer(), Optional pDiameter As Integer = 3) As String
        ' Header fields are space-separated hex text: the identifier, a fixed field, the record
        ' number padded to four digits, then time fields, then the point count padded to six
        ' digits. For example, pNo 12 with three values gives 0012 and 000003.
        Dim w As String = "FF01 010000 00" & Format(pNo, "00") & " 240115 102030 0000" & Format(pValues.Length, "00")
        For i As Integer = 0 To pValues.Length - 1
            ' AD1 starts at 200000 and rises by 1000 per point, so point 1 gets 201000. The value
            ' and the diameter are one hex byte each, so they must stay within 0 to 255 to fill
            ' exactly two digits.
            w &= " " & Hex(200000 + i * 1000).PadLeft(6, "0"c) & " 004E20 " & Hex(pValues(i)).PadLeft(2, "0"c) & " 01 " & Hex(pDiameter).PadLeft(2, "0"c) & " 00 00000000000000"
        Next
        Return w
    End Function

    ''' <summary>
    ''' 鉄筋径レコード（FF 02）。1点12バイト: 鉄筋径 予備(11)
    ''' </summary>
    Public Function Suitei(pNo As Integer, pDiameters As Integer()) As String
        Dim w As String = "FF02 010000 00" & Format(pNo, "00") & " 240115 113000 0000" & Format(pDiameters.Length, "00")
        For Each d In pDiameters
            ' Each point is one hex diameter byte followed by eleven zero bytes.
            w &= " " & Hex(d).PadLeft(2, "0"c) & " 0000000000000000000000"
        Next
        Return w
    End Function

    ''' <summary>
    ''' データ転送を開き、開始を押して pHex を送る。pAfter は受信後のダイアログへの答え。
    ''' </summary>
    Public Sub Transfer(pHex As String, ParamArray pAfter() As Action(Of Form))
        ' Each call uses a fresh folder holding the port path and the hex data file that are
        ' passed to the stub script.
        Dim wDir As String = TempDir()
        Dim wPort As String = IO.Path.Combine(wDir, "port")
        IO.File.WriteAllText(IO.Path.Combine(wDir, "data.hex"), pHex)
        ' Environment variables map COM7 to the stub's port path and supply a device list whose
        ' COM7 entry matches the configured port name.
        Environment.SetEnvironmentVariable("COM7", wPort)
        Environment.SetEnvironmentVariable("PNP_DEVICES", "Communications Port (COM1);Silicon Labs CP210x USB to UART Bridge (COM7)")
        Dim wScript As String = IO.Path.GetDirectoryName(GetType(Meter).Assembly.Location)
        ' Climbs from the test assembly's folder until a folder contains stubs/meter.sh.
        Do Until IO.File.Exists(IO.Path.Combine(wScript, "stubs/meter.sh"))
            wScript = IO.Path.GetDirectoryName(wScript)
        Loop
        Dim wInfo As New ProcessStartInfo("bash", IO.Path.Combine(wScript, "stubs/meter.sh") & " " & wPort & " " & IO.Path.Combine(wDir, "data.hex")) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using wMeter As Process = Process.Start(wInfo)
            ' One line of the stub's output is read first, so the transfer is not started before
            ' the stub has answered.
            wMeter.StandardOutput.ReadLine()
            Dim wAnswers As New List(Of Action(Of Form)) From {
                Press("開始"),
                Sub(f)
                    wMeter.StandardInput.WriteLine()
                    Press("OK")(f)
                End Sub}
            ' The caller's answers follow, for the dialogs that appear after reception.
            wAnswers.AddRange(pAfter)
            UI(Sub() Click(Main(), "tmFileMenuデータ転送"), wAnswers.ToArray())
            ' Closing standard input and waiting at most five seconds lets the stub end before the
            ' process is disposed.
            wMeter.StandardInput.Close()
            wMeter.WaitForExit(5000)
        End Using
    End Sub

End Module
