' Lets the user view and change the shared measurement settings held in gMeasurementInformation
' and gJpegSaveSetting. Load copies those globals into the controls; the settings button checks
' the input, stores it in the globals and then writes it to the INI file in the common application
' data folder. A blank field leaves both its global and its INI entry unchanged.
Imports 鉄測データリンカ.modCommon
Imports 鉄測データリンカ.modIniFile

Public Class mdiInitialization

    Private Sub mdiInitialization_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '全体共通設定読み込み
            txt測定者名.Text = gMeasurementInformation.Measurer
            txt測定場所名.Text = gMeasurementInformation.MeasurementPlace
            txt許容かぶり厚.Text = gMeasurementInformation.SettingAllowancePuttingOnThickness

            'JPEG保存設定
            cb_CSVSaveOnOffFlg.SelectedIndex = gJpegSaveSetting.CSVSaveOnOffFlg


        Catch ex As Exception
            MsgBox("エラーが発生しました。", MsgBoxStyle.Critical)
            Me.Close()
        End Try
    End Sub

    Private Sub bt設定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt設定.Click
        Try
            '数字入力チェック
            If Not Trim(txt許容かぶり厚.Text) = "" Then
                If IsNumeric(txt許容かぶり厚.Text) = True Then
                    ' The rounded value must lie from 0 to 180: 180.4 rounds to 180 and passes,
                    ' and CInt then stores 180, while 181 is rejected.
                    If 0 <= Math.Round(CDbl(txt許容かぶり厚.Text)) And Math.Round(CDbl(txt許容かぶり厚.Text)) <= 180 Then
                        gMeasurementInformation.SettingAllowancePuttingOnThickness = CInt(txt許容かぶり厚.Text)
                    Else
                        MsgBox("許容かぶり厚は0～180の間で入力してください。", MsgBoxStyle.Exclamation, "数字入力不正")
                        ' Nothing has been assigned yet, so a rejected value leaves the form open
                        ' with no global or INI value changed.
                        Exit Sub
                    End If
                Else
                    MsgBox("許容かぶり厚は0～180の間の数字で入力してください。", MsgBoxStyle.Exclamation, "数字入力不正")
                    Exit Sub
                End If
            End If

            '全体共通設定 変数に入れ込み
            If Not Trim(txt測定者名.Text) = "" Then
                ' Only the first 10 characters are kept, and the INI write below uses this same
                ' shortened text.
                gMeasurementInformation.Measurer = Mid(txt測定者名.Text, 1, 10)
            End If
            If Not Trim(txt測定場所名.Text) = "" Then
                gMeasurementInformation.MeasurementPlace = Mid(txt測定場所名.Text, 1, 10)
            End If
            ' The combo box index itself becomes the flag, so the order of the list items defines
            ' what each value means.
            gJpegSaveSetting.CSVSaveOnOffFlg = cb_CSVSaveOnOffFlg.SelectedIndex


            '全体共通設定 書き込み
            If Not Trim(txt測定者名.Text) = "" Then
                IniFileWrite(INI_FILE_DAIKOUMOKU_COMMON, "Measurer", Mid(gMeasurementInformation.Measurer, 1, 10), Application.CommonAppDataPath & "\" & INI_FILE)
            End If
            If Not Trim(txt測定場所名.Text) = "" Then
                IniFileWrite(INI_FILE_DAIKOUMOKU_COMMON, "MeasurementPlace", Mid(gMeasurementInformation.MeasurementPlace, 1, 10), Application.CommonAppDataPath & "\" & INI_FILE)
            End If
            If (Not Trim(txt許容かぶり厚.Text) = "") AndAlso IsNumeric(txt許容かぶり厚.Text) Then
                IniFileWrite(INI_FILE_DAIKOUMOKU_COMMON, "SettingAllowancePuttingOnThickness", gMeasurementInformation.SettingAllowancePuttingOnThickness, Application.CommonAppDataPath & "\" & INI_FILE)
            End If
            'JPEG
            IniFileWrite(INI_FILE_DAIKOUMOKU_COMMON, "CSVSaveOnOffFlg", gJpegSaveSetting.CSVSaveOnOffFlg, Application.CommonAppDataPath & "\" & INI_FILE)

            MsgBox("正常に設定されました。", MsgBoxStyle.Information)

        Catch ex As Exception
            MsgBox("エラーが発生しました。", MsgBoxStyle.Critical)
        End Try

        ' Reached after success or after an exception, so the form closes either way; only the
        ' validation exits above keep it open.
        Me.Close()
    End Sub

    Private Sub btキャンセル_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btキャンセル.Click
        Me.Close()
    End Sub
End Class
