''' <summary>
''' Pulls measurement records from an instrument over a serial port and adds them to the shared
''' gReceptionData store, then opens one MDI child window per new record. Loading the form and
''' clicking the start button both look up the COM port by device caption through WMI. MainProc then
''' runs a fixed sequence: port setup, user confirmation, byte reception, operator and place
''' prompts, parsing, and window display, stopping at the first step that returns False. The first
''' two received bytes, FF 01 or FF 02, decide which parser runs. Both parsers append after the
''' existing records and record gMeasurementDataStartNo, so fmdiChildShow opens only the new ones.
''' </summary>
Public Class mdiDataLink

    ''' <summary>
    ''' Raw bytes in arrival order. The upper bound is kept equal to fReceptionCnt, so there is
    ''' always one spare element past the last received byte.
    ''' </summary>
    Private fReceptionData() As Byte
    ''' <summary>
    ''' Number of bytes actually received; indexes 0 to fReceptionCnt - 1 of fReceptionData hold
    ''' data.
    ''' </summary>
    Private fReceptionCnt As Integer
    ''' <summary>
    ''' Operator and place entered in MainProc, at most 10 characters each, copied into every record
    ''' parsed in the same run.
    ''' </summary>
    Private fMeasurer As String
    Private fMeasurementPlace As String
    Private fMakeDate As String
    Private fMeasurementDate As String
    ''' <summary>
    ''' Allowance stamped on each FF01 record; it is only set when the first record is FF01.
    ''' </summary>
    Private fSettingAllowancePuttingOnThickness As Integer

    ''' <summary>
    ''' The label first shows the saved port number, so something is still shown if no device
    ''' caption matches. A match replaces it with the live COM name and stores the digits after
    ''' "COM" as the port. Any error here closes the form.
    ''' </summary>
    Private Sub mdiDataLink_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            lbCOM.Text = "COM" & gCOMPortSetting.COMPort
            Dim ComNo = GetComPortName(gCOMPortSetting.COMPortName)
            If ComNo = "" Then
                Exit Sub
            End If
            lbCOM.Text = ComNo
            gCOMPortSetting.COMPort = clsString.Mid(ComNo, 4)
        Catch ex As Exception
            MsgBox("エラーが発生しました。", vbCritical)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the configured device name and the port digits taken from the label text, e.g. "COM12"
    ''' gives "12", so the next session starts from the port last shown.
    ''' </summary>
    Private Sub mdiDataLink_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        COMnClose = 0
        IniFileWrite(INI_FILE_DAIKOUMOKU_COM, "COMPortName", gCOMPortSetting.COMPortName, Application.CommonAppDataPath & "\" & INI_FILE)
        IniFileWrite(INI_FILE_DAIKOUMOKU_COM, "COMPort", Mid(lbCOM.Text, 4), Application.CommonAppDataPath & "\" & INI_FILE)
    End Sub

    ''' <summary>
    ''' The port is looked up again at click time, so a change of port since the form loaded is
    ''' picked up before reception.
    ''' </summary>
    Private Sub bt受信処理開始_Click(sender As Object, e As EventArgs) Handles bt受信処理開始.Click
        Dim ComNo = GetComPortName(gCOMPortSetting.COMPortName)
        If ComNo = "" Then
            Exit Sub
        End If
        lbCOM.Text = ComNo
        gCOMPortSetting.COMPort = clsString.Mid(ComNo, 4)
        ' The form stays disabled while MainProc runs, because the receive loop calls
        ' Application.DoEvents and the buttons would otherwise take clicks mid-transfer.
        Me.Enabled = False
        MainProc()
        Me.Enabled = True
    End Sub

    Private Sub btキャンセル_Click(sender As Object, e As EventArgs) Handles btキャンセル.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each step returns False after showing its own message, so this method only sets COMnClose to
    ''' 0 and leaves. Every exit path, the Catch included, sets COMnClose to 0.
    ''' </summary>
    Private Sub MainProc()
        Try

            Dim fExecute As Boolean

            fExecute = fCOMPortOpenProc()
            If fExecute = False Then
                COMnClose = 0
                Exit Sub
            End If

            ' The prompt comes after port setup and before polling starts, and it tells the user
            ' to start sending from the instrument only after pressing OK.
            If MsgBox("データ転送処理を開始します。" & vbCrLf & "OKボタン押下後に本体のデータ転送を開始して下さい。",
                      vbQuestion + vbOKCancel) = vbCancel Then
                COMnClose = 0
                Exit Sub
            End If

            fExecute = fReceptionProc()
            If fExecute = False Then
                COMnClose = 0
                Exit Sub
            End If

            ' InputBox returns an empty string on Cancel, so Cancel and blank input both fall back
            ' to the default. Other input is cut to its first 10 characters, and the place prompt
            ' below works the same way.
            fMeasurer = InputBox("測定者名を10文字以内で入力してください。" & vbCrLf &
                                 "未入力の場合は初期設定値が設定されます。", "測定者名入力", "")
            If Trim(fMeasurer) = "" Then
                fMeasurer = gMeasurementInformation.Measurer
            Else
                fMeasurer = Mid(fMeasurer, 1, 10)
            End If

            fMeasurementPlace = InputBox("測定場所名を10文字以内で入力してください。" & vbCrLf &
                                         "未入力の場合は初期設定値が設定されます。", "測定場所名入力", "")
            If Trim(fMeasurementPlace) = "" Then
                fMeasurementPlace = gMeasurementInformation.MeasurementPlace
            Else
                fMeasurementPlace = Mid(fMeasurementPlace, 1, 10)
            End If

            ' Only the first record's marker decides which parser handles the whole transfer. FF
            ' 01 asks for an allowance and runs fMakeKaburiDataProc, FF 02 runs
            ' fMakeSuiteiDataProc, and anything else makes fExecute False.
            If fReceptionData(0) = &HFF And fReceptionData(1) = &H1 Then
                Dim sData = InputBox("許容かぶり厚を0～180の半角数字で" & vbCrLf &
                                     "入力してください。" & vbCrLf &
                                     "未入力の場合や入力値が不正の場合は" & vbCrLf &
                                     "初期設定値が設定されます。", "許容かぶり厚入力", "")
                If Trim(sData) = "" Then
                    fSettingAllowancePuttingOnThickness = gMeasurementInformation.SettingAllowancePuttingOnThickness
                Else
                    If IsNumeric(sData) Then
                        ' A decimal entry is rounded as CInt rounds it before the range check. So
                        ' 180.4 is accepted as 180, while 180.6 becomes 181 and falls back to the
                        ' default, as does a number beyond Integer range.
                        If 0 <= Math.Round(CDbl(sData)) And Math.Round(CDbl(sData)) <= 180 Then
                            fSettingAllowancePuttingOnThickness = CInt(sData)
                        Else
                            fSettingAllowancePuttingOnThickness = gMeasurementInformation.SettingAllowancePuttingOnThickness
                        End If
                    Else
                        fSettingAllowancePuttingOnThickness = gMeasurementInformation.SettingAllowancePuttingOnThickness
                    End If
                End If

                fExecute = fMakeKaburiDataProc()
            ElseIf fReceptionData(0) = &HFF And fReceptionData(1) = &H2 Then
                fExecute = fMakeSuiteiDataProc()
            Else
                fExecute = False
            End If
            If fExecute = False Then
                COMnClose = 0
                Exit Sub
            End If

            ' Reached only when parsing succeeded.
            COMnClose = 0

            ' The windows open before the message box, so the new records are already on screen
            ' while the user reads it.
            fExecute = fmdiChildShow()

            MsgBox("データ転送処理が正常終了しました。" & vbCrLf &
                   "各測定データを確認して下さい。", vbInformation)

            ' 無効のままでは Mono で閉じられないため、有効に戻してから閉じる。
            Me.Enabled = True
            Me.Close()
        Catch ex As Exception
            MsgBox("エラーが発生しました。" & vbCrLf &
                   "データ転送処理を中止します。" & vbCrLf &
                   Err.Description, vbCritical)
            COMnClose = 0
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the shared port settings from gCOMPortSetting and clears the input buffer; Xerror
    ''' is 1 while this runs. In the Catch, error number 10011 gets its own message about the port
    ''' number, and other errors show Err.Description.
    ''' </summary>
    Private Function fCOMPortOpenProc() As Boolean
        fCOMPortOpenProc = True

        Xerror = 1

        Try

            COMn = gCOMPortSetting.COMPort
            If COMn = -1 Then
                fCOMPortOpenProc = False
                MsgBox("エラーが発生しました。" & vbCrLf &
                       "データ転送処理を中止します。" & vbCrLf &
                       Err.Description, vbCritical)
                Err.Clear()
                Exit Function
            End If
            ' Joined as baud rate, parity, data bits, stop bits, separated by commas.
            Setting = gCOMPortSetting.BaudRate & "," _
                    & gCOMPortSetting.ParityBit & "," _
                    & gCOMPortSetting.DataBit & "," _
                    & gCOMPortSetting.StopBit
            HandShaking = gCOMPortSetting.Handshake
            ' Clearing the input buffer here keeps earlier bytes out of what fReceptionProc
            ' collects.
            InBufferClear()
            BinaryBytes = 0

        Catch ex As Exception

            fCOMPortOpenProc = False
            If Err.Number = 10011 Then
                MsgBox("無効なCOMポートが指定されました。" & vbCrLf &
                       "COMポート番号を確認して下さい。" & vbCrLf &
                       "データ転送処理を中止します。", vbCritical)
            Else
                MsgBox("エラーが発生しました。" & vbCrLf &
                       "データ転送処理を中止します。" & vbCrLf &
                       Err.Description, vbCritical)
            End If
            Err.Clear()

        End Try

        ' Reached after both the normal path and the Catch.
        Xerror = 0

    End Function

    ''' <summary>
    ''' Polls InBuffer in a loop and appends whatever Binary holds to fReceptionData. It returns
    ''' True once the received bytes end with FF FF, or shows a timeout message and returns False
    ''' when the idle count runs out.
    ''' </summary>
    Private Function fReceptionProc() As Boolean
        fReceptionProc = True
        Try
            fReceptionCnt = 0
            ' Resets for each transfer. The single element keeps the upper bound in step with
            ' fReceptionCnt: after a first chunk of 5 bytes the array is 0..5, with data in 0..4.
            ReDim fReceptionData(0)
            Dim wInBuffer, j As Integer
            Dim wBinary As Byte()

            ' Cnt counts consecutive passes with nothing waiting and goes back to 1 whenever data
            ' arrives, so only silence counts toward the timeout.
            Dim Cnt As Integer = 1
            Do
                wInBuffer = InBuffer
                If wInBuffer = 0 Then
                    If fReceptionCnt <> 0 Then
                        ' Once any byte has arrived, the loop ends when the last two received
                        ' bytes are FF FF, or times out when nothing more arrives.
                        If fReceptionData(fReceptionCnt - 1) = &HFF And fReceptionData(fReceptionCnt - 2) = &HFF Then
                            Exit Function
                        End If
                    End If
                    Cnt = Cnt + 1
                End If
                If wInBuffer <> 0 Then
                    Cnt = 1
                    ' wBinary is read once per pass and indexed only up to wInBuffer - 1, the
                    ' count read just before it.
                    wBinary = Binary
                    ReDim Preserve fReceptionData(fReceptionCnt + wInBuffer)
                    For j = 0 To wInBuffer - 1
                        fReceptionData(fReceptionCnt + j) = wBinary(j)
                    Next
                    fReceptionCnt = fReceptionCnt + wInBuffer
                End If
                WAITmS = 100
                Application.DoEvents()
            Loop While Cnt < gCOMPortSetting.TimeOut * 10
            MsgBox("データ転送処理がタイムアウトしました。" & vbCrLf &
                   "データ転送処理を中止します。" & vbCrLf &
                   "ErrorCode = 0001", vbExclamation)
            fReceptionProc = False
        Catch ex As Exception
            fReceptionProc = False
            MsgBox("エラーが発生しました。" & vbCrLf &
                   "データ転送処理を中止します。" & vbCrLf &
                   Err.Description, vbCritical)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Walks fReceptionData from k = 0 as a chain of FF01 records. Each record goes into
    ''' gReceptionData, and a copy of its received values and statistics goes into gDefaultData at
    ''' the same index, until an FF FF marker or the end of the array. Any error outside the inner
    ''' Try blocks aborts with ErrorCode 0002.
    ''' </summary>
    Private Function fMakeKaburiDataProc() As Boolean
        fMakeKaburiDataProc = True
        Dim i, j, k, wMaxValue, wMinValue, wTotal As Integer
        Dim wSubTotal As Double
        Dim wExit As Boolean
        Try
            k = 0
            ' New records start right after the existing ones; fmdiChildShow opens windows from
            ' this index.
            gMeasurementDataStartNo = gMeasurementDataCnt + 1
            Do
                ' -1 means no value yet. DataValue comes from a single byte, so real values are 0
                ' to 255 and never equal it.
                wMaxValue = -1
                wMinValue = -1
                wTotal = 0
                gMeasurementDataCnt = gMeasurementDataCnt + 1

                ' Both arrays grow to upper bound gMeasurementDataCnt, so records sit at index 1
                ' and up.
                ReDim Preserve gReceptionData(gMeasurementDataCnt)
                ReDim Preserve gDefaultData(gMeasurementDataCnt)

                ' Header offsets are counted from k, the FF of the FF 01 marker: k+2..k+4 version,
                ' k+5..k+6 number, k+7..k+9 date, k+10..k+12 time, k+13..k+15 point count. Each
                ' byte is shown as its hex digits.
                With gReceptionData(gMeasurementDataCnt)
                    .DataDiscernment = "FF01"
                    ' Bytes 01 02 03 give version "1.23".
                    .Version = Hex(fReceptionData(k + 2)) & "." _
                             & Hex(fReceptionData(k + 3)) & Hex(fReceptionData(k + 4))
                    ' Bytes 01 23 give "000123", of which the rightmost three, "123", are kept.
                    .DataNo = clsString.Right("000" & Hex(fReceptionData(k + 5)) & clsString.Right("0" & Hex(fReceptionData(k + 6)), 2), 3)
                    ' Each byte is written as two hex digits, so byte 0x12 reads as "12"; the year
                    ' gets "20" in front.
                    .MeasurementDate = "20" & clsString.Right("0" & Hex(fReceptionData(k + 7)), 2) & "/" _
                                       & clsString.Right("0" & Hex(fReceptionData(k + 8)), 2) & "/" _
                                       & clsString.Right("0" & Hex(fReceptionData(k + 9)), 2)
                    .MeasurementTime = clsString.Right("0" & Hex(fReceptionData(k + 10)), 2) & ":" _
                                       & clsString.Right("0" & Hex(fReceptionData(k + 11)), 2) & ":" _
                                       & clsString.Right("0" & Hex(fReceptionData(k + 12)), 2)
                    ' CDate serves only as a check. An unparsable date or time is replaced with a
                    ' fixed default instead of failing the record.
                    Try
                        Format(CDate(.MeasurementDate), "yyyyMMdd")
                    Catch ex As Exception
                        .MeasurementDate = "2000/01/01"
                    End Try
                    Try
                        Format(CDate(.MeasurementTime), "HHmmss")
                    Catch ex As Exception
                        .MeasurementTime = "00:00:00"
                    End Try
                    ' The hex digits are parsed as a decimal number: bytes 00 01 20 give "00120",
                    ' that is 120 points. A byte containing a digit A to F makes CInt fail and
                    ' aborts the whole parse with ErrorCode 0002.
                    .DataCnt = CInt(Hex(fReceptionData(k + 13)) &
                                    clsString.Right("0" & Hex(fReceptionData(k + 14)), 2) &
                                    clsString.Right("0" & Hex(fReceptionData(k + 15)), 2))

                    gDefaultData(gMeasurementDataCnt).DataDiscernment = .DataDiscernment
                    gDefaultData(gMeasurementDataCnt).Version = .Version
                    gDefaultData(gMeasurementDataCnt).DataNo = .DataNo
                    gDefaultData(gMeasurementDataCnt).MeasurementDate = .MeasurementDate
                    gDefaultData(gMeasurementDataCnt).MeasurementTime = .MeasurementTime
                    gDefaultData(gMeasurementDataCnt).DataCnt = .DataCnt

                    ReDim .Data(.DataCnt)
                    ReDim gDefaultData(gMeasurementDataCnt).Data(.DataCnt)

                    ' k now sits on the last header byte, so each point's fields are read from k+1
                    ' onward.
                    k = k + 15
                    ' If the received bytes end before DataCnt points are read, this loop stops
                    ' without a message and the record keeps only the points read.
                    Try
                        For i = 0 To .DataCnt - 1
                            .Data(i).DataActiveFlg = 1
                            ' Three bytes are read as one hex number: 01 02 03 give &H10203, that
                            ' is 66051.
                            .Data(i).ADData1 = CDbl("&H" & Hex(fReceptionData(k + 1)) &
                                                    clsString.Right("0" & Hex(fReceptionData(k + 2)), 2) &
                                                    clsString.Right("0" & Hex(fReceptionData(k + 3)), 2))
                            .Data(i).ADData2 = CDbl("&H" & Hex(fReceptionData(k + 4)) &
                                                    clsString.Right("0" & Hex(fReceptionData(k + 5)), 2) &
                                                    clsString.Right("0" & Hex(fReceptionData(k + 6)), 2))
                            gDefaultData(gMeasurementDataCnt).Data(i).DataActiveFlg = .Data(i).DataActiveFlg
                            gDefaultData(gMeasurementDataCnt).Data(i).ADData1 = .Data(i).ADData1
                            gDefaultData(gMeasurementDataCnt).Data(i).ADData2 = .Data(i).ADData2

                            ' The DataValue byte is at k+7, followed by mode, diameter and
                            ' extension mode at k+8 to k+10.
                            .Data(i).DataValue = fReceptionData(k + 7)
                            gDefaultData(gMeasurementDataCnt).Data(i).DataValue = .Data(i).DataValue
                            If wMaxValue = -1 Or wMaxValue < .Data(i).DataValue Then
                                wMaxValue = .Data(i).DataValue
                            End If
                            If wMinValue = -1 Or wMinValue > .Data(i).DataValue Then
                                wMinValue = .Data(i).DataValue
                            End If
                            ' DataActiveFlg was just set to 1 above, so every point read enters
                            ' the total.
                            If .Data(i).DataActiveFlg = 1 Then
                                wTotal = wTotal + .Data(i).DataValue
                            End If

                            .Data(i).Mode = fReceptionData(k + 8)
                            .Data(i).Diameter = fReceptionData(k + 9)
                            .Data(i).ExtensionMode = fReceptionData(k + 10)
                            gDefaultData(gMeasurementDataCnt).Data(i).Mode = .Data(i).Mode
                            gDefaultData(gMeasurementDataCnt).Data(i).Diameter = .Data(i).Diameter
                            gDefaultData(gMeasurementDataCnt).Data(i).ExtensionMode = .Data(i).ExtensionMode

                            ' Each point takes 17 bytes; the bytes at k+11 to k+17 are stepped
                            ' over without being read.
                            k = k + 7 + 10
                        Next
                    Catch ex As Exception
                        .DataCnt = i
                        gDefaultData(gMeasurementDataCnt).DataCnt = i
                    End Try
                    .DataActiveCnt = .DataCnt
                    .MeasurementNo = gMeasurementDataCnt
                    .MeasurementNoFlg = True

                    .SaveFlg = False
                    .Measurer = fMeasurer
                    .MeasurementPlace = fMeasurementPlace
                    .MakeDate = Format(Now(), "yyyy/MM/dd")

                    .SettingAllowancePuttingOnThickness = fSettingAllowancePuttingOnThickness
                    .MaxValue = wMaxValue
                    .MinValue = wMinValue
                    ' This rounds half away from zero, so a total of 25 over 2 points gives 12.5,
                    ' stored as 13. A record with DataCnt 0 gets average 0 and deviation 0.
                    .AverageValue = CInt(Math.Round(wTotal / Math.Max(.DataActiveCnt, 1), MidpointRounding.AwayFromZero))
                    ' With no points both extremes stay -1, so the spread is 0.
                    .MaxValue_MinValue = .MaxValue - .MinValue

                    ' Population deviation over DataCnt, measured from the rounded average and
                    ' rounded to one decimal. Values 10 and 13 give average 12, squares 4 + 1 = 5,
                    ' 5 / 2 = 2.5, root 1.58, stored as 1.6.
                    wSubTotal = 0
                    For i = 1 To .DataCnt
                        If .Data(i - 1).DataActiveFlg = 1 Then
                            wSubTotal = wSubTotal + ((.Data(i - 1).DataValue - .AverageValue) ^ 2)
                        End If
                    Next
                    .StandardDeviation = CSng(Math.Round(Math.Sqrt(wSubTotal / Math.Max(.DataCnt, 1)) * 10, MidpointRounding.AwayFromZero) / 10)

                    gDefaultData(gMeasurementDataCnt).DataActiveCnt = .DataActiveCnt
                    gDefaultData(gMeasurementDataCnt).MeasurementNo = .MeasurementNo
                    gDefaultData(gMeasurementDataCnt).MeasurementNoFlg = .MeasurementNoFlg
                    gDefaultData(gMeasurementDataCnt).SaveFlg = .SaveFlg
                    gDefaultData(gMeasurementDataCnt).Measurer = .Measurer
                    gDefaultData(gMeasurementDataCnt).MeasurementPlace = .MeasurementPlace
                    gDefaultData(gMeasurementDataCnt).MakeDate = .MakeDate
                    gDefaultData(gMeasurementDataCnt).SettingAllowancePuttingOnThickness = .SettingAllowancePuttingOnThickness
                    gDefaultData(gMeasurementDataCnt).MaxValue = .MaxValue
                    gDefaultData(gMeasurementDataCnt).MinValue = .MinValue
                    gDefaultData(gMeasurementDataCnt).AverageValue = .AverageValue
                    gDefaultData(gMeasurementDataCnt).MaxValue_MinValue = .MaxValue_MinValue
                    gDefaultData(gMeasurementDataCnt).StandardDeviation = .StandardDeviation
                    .TDLFileName = ""
                End With

                ' Scans forward one byte at a time for the next marker. FF FF ends parsing, while
                ' FF 01 leaves k on that FF so the next pass reads the header at the same offsets
                ' as the first record. Reading past the array end is caught and also ends parsing,
                ' keeping the records built so far.
                Try
                    For j = 0 To fReceptionCnt - k
                        If fReceptionData(k + 1) = &HFF And fReceptionData(k + 2) = &HFF Then
                            wExit = True
                            Exit For
                        ElseIf fReceptionData(k + 1) = &HFF And fReceptionData(k + 2) = &H1 Then
                            wExit = False
                            k = k + 1
                            Exit For
                        Else
                            k = k + 1
                        End If
                    Next
                Catch ex As Exception
                    wExit = True
                End Try
            Loop Until wExit
        Catch ex As Exception
            fMakeKaburiDataProc = False
            MsgBox("エラーが発生しました。" & vbCrLf &
                   "データ転送処理を中止します。" & vbCrLf &
                   "ErrorCode = 0002", vbCritical)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Uses the same record chain and header layout as fMakeKaburiDataProc, but for FF02 records,
    ''' which keep one diameter per point. gDefaultData is not extended and no statistics are
    ''' computed. Any error, including running past the array end while scanning, aborts with
    ''' ErrorCode 0003.
    ''' </summary>
    Private Function fMakeSuiteiDataProc() As Boolean
        fMakeSuiteiDataProc = True
        Dim i, k, j As Integer
        Dim wExit As Boolean
        Try

            k = 0
            gMeasurementDataStartNo = gMeasurementDataCnt + 1
            Do
                gMeasurementDataCnt = gMeasurementDataCnt + 1

                ReDim Preserve gReceptionData(gMeasurementDataCnt)

                With gReceptionData(gMeasurementDataCnt)
                    .DataDiscernment = "FF02"
                    .Version = Hex(fReceptionData(k + 2)) & "." _
                             & Hex(fReceptionData(k + 3)) & Hex(fReceptionData(k + 4))
                    .DataNo = clsString.Right("000" & Hex(fReceptionData(k + 5)) & clsString.Right("0" & Hex(fReceptionData(k + 6)), 2), 3)
                    .MeasurementDate = "20" & clsString.Right("0" & Hex(fReceptionData(k + 7)), 2) & "/" _
                                       & clsString.Right("0" & Hex(fReceptionData(k + 8)), 2) & "/" _
                                       & clsString.Right("0" & Hex(fReceptionData(k + 9)), 2)
                    .MeasurementTime = clsString.Right("0" & Hex(fReceptionData(k + 10)), 2) & ":" _
                                       & clsString.Right("0" & Hex(fReceptionData(k + 11)), 2) & ":" _
                                       & clsString.Right("0" & Hex(fReceptionData(k + 12)), 2)
                    .DataCnt = CInt(Hex(fReceptionData(k + 13)) &
                                    clsString.Right("0" & Hex(fReceptionData(k + 14)), 2) &
                                    clsString.Right("0" & Hex(fReceptionData(k + 15)), 2))

                    ReDim .DiameterData(.DataCnt)

                    k = k + 15
                    ' Each point takes 12 bytes, and only the byte at k+1 is kept as the diameter.
                    For i = 0 To .DataCnt - 1
                        .DiameterData(i).Diameter = fReceptionData(k + 1)
                        k = k + 8 + 4
                    Next

                    .DataActiveCnt = .DataCnt
                    .MeasurementNo = gMeasurementDataCnt
                    .MeasurementNoFlg = True
                    .SaveFlg = False
                    .Measurer = fMeasurer
                    .MeasurementPlace = fMeasurementPlace
                    .MakeDate = Format(Now(), "yyyy/MM/dd")
                    .TDLFileName = ""
                End With

                ' Looks for FF FF to stop or FF 02 to start the next record, leaving k on the FF
                ' as for the first record.
                For j = 0 To fReceptionCnt - k
                    If fReceptionData(k + 1) = &HFF And fReceptionData(k + 2) = &HFF Then
                        wExit = True
                        Exit For
                    ElseIf fReceptionData(k + 1) = &HFF And fReceptionData(k + 2) = &H2 Then
                        wExit = False
                        k = k + 1
                        Exit For
                    Else
                        k = k + 1
                    End If
                Next
            Loop Until wExit
        Catch ex As Exception
            fMakeSuiteiDataProc = False
            MsgBox("エラーが発生しました。" & vbCrLf &
                   "データ転送処理を中止します。" & vbCrLf &
                   "ErrorCode = 0003", vbCritical)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Opens a window for each record added by this transfer, from gMeasurementDataStartNo to
    ''' gMeasurementDataCnt. FF01 records open in mdiChild and all others in mdiChildDiameter, each
    ''' given its record index through pMeasurementDataCnt and Tag. The instance fields on mdiMain
    ''' are overwritten each time, so afterwards they refer to the last window opened.
    ''' </summary>
    Private Function fmdiChildShow() As Boolean
        Dim i As Integer
        For i = gMeasurementDataStartNo To gMeasurementDataCnt
            If gReceptionData(i).DataDiscernment = "FF01" Then
                mdiMain.mdiChildInstance = New mdiChild
                mdiMain.mdiChildInstance.MdiParent = mdiMain
                mdiMain.mdiChildInstance.pMeasurementDataCnt = i
                mdiMain.mdiChildInstance.Tag = i

                mdiMain.mdiChildInstance.Show()
            Else
                mdiMain.mdiChildDiameterInstance = New mdiChildDiameter
                mdiMain.mdiChildDiameterInstance.MdiParent = mdiMain
                mdiMain.mdiChildDiameterInstance.pMeasurementDataCnt = i
                mdiMain.mdiChildDiameterInstance.Tag = i

                mdiMain.mdiChildDiameterInstance.Show()
            End If
        Next
    End Function

#Region "ComNo探し"

    ''' <summary>
    ''' Queries WMI through late binding for Plug and Play entities of the given class GUID whose
    ''' name contains "(COM" and a later ")". It returns their names one per line, or an empty
    ''' string if none match.
    ''' </summary>
    Private Function GetUseComNo() As String
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object

        Dim strComputer As String = "."
        objWMIService = GetObject("winmgmts:\\" & strComputer & "\root\cimv2")
        objItems = objWMIService.ExecQuery("Select * from Win32_PNPEntity Where (ClassGuid = '{4D36E978-E325-11CE-BFC1-08002BE10318}') and (Name like '%(COM%)')")

        Dim cntCom As Integer = objItems.Count()

        Dim str As String = ""
        For Each objItem In objItems
            If str <> "" Then str += vbCrLf
            str &= objItem.Name
        Next

        GetUseComNo = str
    End Function

    ''' <summary>
    ''' Lists every Plug and Play entity and keeps those whose Name contains COM followed by one to
    ''' three digits with a nonzero first digit, e.g. "COM3" or "COM12" but not "COM0". Their
    ''' captions are returned joined with commas.
    ''' </summary>
    Private Function GetUseComNo2() As String
        Dim nameList As New ArrayList()
        Dim searchName As New Text.RegularExpressions.Regex("(COM[1-9][0-9]?[0-9]?)")

        'シリアルデバイスを探す
        Dim mClass As New System.Management.ManagementClass("Win32_PnPEntity")

        Dim wstr As String = ""

        For Each searchObj As System.Management.ManagementObject In mClass.GetInstances()
            Dim propertyName As String = searchObj.GetPropertyValue("Name")
            If Not propertyName Is Nothing Then
                If searchName.IsMatch(propertyName) Then
                    If wstr <> "" Then wstr += ","
                    wstr += DirectCast(searchObj.GetPropertyValue("Caption"), String)
                End If
            End If
        Next

        GetUseComNo2 = wstr

    End Function

    ''' <summary>
    ''' Finds the first caption from GetUseComNo2 that contains findName and returns the first COM
    ''' name inside it. For example, findName "Serial" and caption "USB Serial Port (COM5)" give
    ''' "COM5". Returns "" when no caption contains findName or that caption holds no COM name,
    ''' which makes both callers stop.
    ''' </summary>
    Private Function GetComPortName(findName As String) As String
        GetComPortName = ""
        Dim wCaptions As String() = GetUseComNo2().Split(","c)
        For Each wCaption As String In wCaptions
            If InStr(wCaption, findName) > 0 Then
                'Regex.Matchメソッドによって、正規表現にマッチする部分を検索。
                Dim rep As New Text.RegularExpressions.Regex("(COM[1-9][0-9]?[0-9]?)")
                Dim m As Text.RegularExpressions.Match = rep.Match(wCaption)

                ' The Exit For leaves the caption loop after the first match, so later matches in
                ' the same caption or in other captions are never used.
                Do While (m.Success)
                    System.Console.WriteLine(m.Value)
                    GetComPortName = m.Value
                    m = m.NextMatch()
                    Exit For
                Loop
                Exit For
            End If
        Next
    End Function

#End Region

End Class
