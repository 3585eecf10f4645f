' Shows one received rebar cover measurement in an MDI child window. DrawPicture rebuilds a chart
' in the pbJpeg bitmap and a per-marker list in dgvMark from the gReceptionData record chosen by
' pMeasurementDataCnt. Menu handlers edit header fields and the allowance, then redraw and clear
' SaveFlg, so closing later asks to save. Clicking a marker deletes or toggles it, and clicking a
' grid row reopens its mode and diameter in mdiMarkEdit; after a confirmed change each path
' recomputes the record's statistics before redrawing. Printing sets page fields that pd_PrintPage
' advances once per page, 25 markers per page, while saving, JPEG export and closing all windows
' are delegated to mdiMain.
Option Explicit On

Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing


''' <summary>
''' Every operation reads and writes through gReceptionData(fMeasurementDataCnt), and through
''' gDefaultData at the same index for the values as received; mdiMain's save and export routines
''' are handed only that index.
''' </summary>
Public Class mdiChild

    ''' <summary>
    ''' The five page fields are set by tmFileMenu印刷_Click and then read and advanced by
    ''' pd_PrintPage across its repeated calls; iStartCnt and iEndCnt are 1-based marker numbers of
    ''' the page being drawn, so page 2 of a 60-marker record covers 26 to 50.
    ''' </summary>
    Private iStartCnt As Integer            '印刷開始計測データ番号
    Private iEndCnt As Integer              '印刷終了計測データ番号
    ''' <summary>
    ''' 25 on a full page, or what is left on the last page, e.g. 10 on page 3 of a 60-marker
    ''' record.
    ''' </summary>
    Private iDataCnt As Integer             '印刷データ数（25 or 残り）
    ''' <summary>
    ''' Next page to render; pd_PrintPage draws this page and then adds 1.
    ''' </summary>
    Private iPage As Integer                '印刷ページ番号
    ''' <summary>
    ''' Last page of the range chosen in the print dialog; when iPage reaches it, pd_PrintPage stops
    ''' asking for further pages.
    ''' </summary>
    Private iEndPage As Integer             '終了印刷ページ番号
    ''' <summary>
    ''' Page count at 25 markers per page, never below 1, even when the record has no markers.
    ''' </summary>
    Private iMaxPage As Integer             '最大ページ数
    ''' <summary>
    ''' Set once the first marker has been removed by a click; from then on a click on the new first
    ''' marker toggles its active state instead of deleting it. Nothing in this class clears the
    ''' flag, so it holds for the life of the window.
    ''' </summary>
    Private isFirstMarkerDeleted As Boolean = False  '最初の鉄筋マーカーを削除中？
    ''' <summary>
    ''' Same rule as isFirstMarkerDeleted, for the last marker.
    ''' </summary>
    Private isLastMarkerDeleted As Boolean = False   '最後の鉄筋マーカーを削除中？

    ''' <summary>
    ''' Index of this window's record in gReceptionData and gDefaultData; every handler reaches the
    ''' record through it.
    ''' </summary>
    Private fMeasurementDataCnt As Integer  '測定データカウント

    ''' <summary>
    ''' 測定データカウント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property pMeasurementDataCnt() As Integer
        Get
            Return fMeasurementDataCnt
        End Get
        Set(ByVal Value As Integer)
            ' Must be assigned before the form is shown, because the Load handler draws at once
            ' from the record at this index.
            fMeasurementDataCnt = Value
        End Set
    End Property

    ''' <summary>
    ''' mdiChildのロード処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mdiChild_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ペイント処理
        If DrawPicture() = False Then
            ' DrawPicture returns False only after catching an error and showing its own message,
            ' so the window is closed rather than left with a half-drawn chart.
            Me.Close()
        End If

        'タイトル表示
        With gReceptionData(fMeasurementDataCnt)
            ' With no TDL file name yet, the title is a prefix letter, the measurement date as
            ' yyyyMMdd and the time as HHmmss run together, then the data number and the place,
            ' joined by underscores. CDate throws if the stored date or time text cannot be
            ' parsed.
            If .TDLFileName = "" Then
                ' Records whose DataDiscernment is FF01 get the prefix K; any other value gets D.
                If .DataDiscernment = "FF01" Then
                    'TDLファイル未保存の場合、ファイル番号を表示
                    Me.Text = "K" & Format(CDate(.MeasurementDate), "yyyyMMdd") & Format(CDate(.MeasurementTime), "HHmmss") & "_" & .DataNo & "_" & .MeasurementPlace
                Else
                    Me.Text = "D" & Format(CDate(.MeasurementDate), "yyyyMMdd") & Format(CDate(.MeasurementTime), "HHmmss") & "_" & .DataNo & "_" & .MeasurementPlace
                End If
            Else
                ' Once a file name is stored, it alone is the title.
                Me.Text = .TDLFileName
            End If
        End With

    End Sub

    ''' <summary>
    ''' mdiChildのリサイズ処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mdiChild_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'MDIChildサイズに制限
        If Me.Height > 484 Then
            ' Only the height is capped, at 484 pixels; the width is left free.
            Me.Height = 484
        End If

    End Sub

    ''' <summary>
    ''' 閉じるボタン押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mdiChild_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is the default button and keeps the window open. Yes saves through
        ' mdiMain.TDLfileSave and closes only when the save succeeds. No closes without saving.
        Dim iret As MsgBoxResult

        '保存フラグのチェック
        If gReceptionData(fMeasurementDataCnt).SaveFlg = False Then
            'TDLファイル未保存
            iret = MsgBox( _
                    "閉じようとしている測定データはまだファイル保存されていません。" & ControlChars.CrLf & _
                    "保存してから閉じますか？" _
                    , MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.DefaultButton3)
            If iret = MsgBoxResult.Cancel Then
                e.Cancel = True             'クローズキャンセル
            ElseIf iret = MsgBoxResult.Yes Then
                ' A successful save leaves e.Cancel False, so the close goes ahead and FormClosed
                ' runs.
                If mdiMain.TDLfileSave(fMeasurementDataCnt) = True Then
                    MsgBox( _
                        "ファイル保存が正常終了しました。" & ControlChars.CrLf & _
                        "TDLファイルを確認して下さい。" _
                        , MsgBoxStyle.Information)
                Else
                    e.Cancel = True         '保存できなかった場合は閉じない
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' 画面が閉じたときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mdiChild_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'ウィンドウナンバー解放
        gReceptionData(fMeasurementDataCnt).MeasurementNoFlg = False

    End Sub

    ''' <summary>
    ''' 描画処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DrawPicture() As Boolean
        ' Rebuilds the whole chart and the dgvMark list on every call. It also writes each
        ' marker's CoordinatesX and CoordinatesY into the record, and pbJpeg_MouseClick uses them
        ' for hit testing, so the chart must be redrawn after any change that moves markers.
        ' Returns True unless an exception was caught.
        Dim i As Integer                    '計測データカウンタ
        ' 2 when MaxValue is at most 90, else 1: the number of pixels drawn per millimetre of
        ' cover.
        Dim iMag As Integer                 '拡大率
        Dim iCoordinatesX As Integer        'X座標
        Dim iCoordinatesY As Integer        'Y座標
        Dim g As System.Drawing.Graphics    '描画オブジェクト
        ' Stays True unless the Catch below runs.
        Dim iRet As Boolean = True

        Try
            'デフォルト座標
            iCoordinatesX = 65      '計測値罫線
            ' Top-left of the first measurement column. The reference column sits 15 pixels to its
            ' left, and the cover scale runs downward from this Y.
            iCoordinatesY = 83

            With gReceptionData(fMeasurementDataCnt)
                '初期化
                If pbJpeg.Image IsNot Nothing Then pbJpeg.Image.Dispose()
                ' The old bitmap is disposed before a new one replaces it. The grid is emptied so
                ' that rows added later start at index 0 and match marker indexes.
                pbJpeg.Image = Nothing                          'Imageクリア
                dgvMark.Rows.Clear()                            'dgvMark Clear
                'PictureBox幅設定
                If iCoordinatesX + 15 * (.DataCnt + 2) + 10 > pbJpeg.ClientRectangle.Width Then
                    ' Needed width is 65 + 15 × (DataCnt + 2) + 10: one 15-pixel column per
                    ' marker, the reference column, one spare column for line labels, and a
                    ' 10-pixel margin. With 30 markers that is 555 pixels, and a narrower box is
                    ' widened to it.
                    pbJpeg.Width = iCoordinatesX + 15 * (.DataCnt + 2) + 10
                    pbJpeg.Image = New System.Drawing.Bitmap(iCoordinatesX + 15 * (.DataCnt + 2) + 10, pbJpeg.ClientRectangle.Height)
                Else
                    ' Otherwise the bitmap matches the box's current client size; this method only
                    ' ever widens the box, never narrows it.
                    pbJpeg.Image = New System.Drawing.Bitmap(pbJpeg.ClientRectangle.Width, pbJpeg.ClientRectangle.Height)
                End If

                ' All drawing goes into the bitmap that pbJpeg displays, not onto the control
                ' surface.
                g = Graphics.FromImage(pbJpeg.Image)
                'フォーム全体を白で塗りつぶす
                g.FillRectangle(Brushes.White, 0, 0, pbJpeg.Image.Width, pbJpeg.Image.Height)

                '印刷（印刷は、A4横で行うことを前提とする）
                'ヘッダー印刷
                g.DrawString("OBSANIX 鉄測", MSUIGothic9BFnt, Brushes.Black, 10, 10)
                ' Header block: bold captions on one row, the record's values 12 pixels below,
                ' between rules at y 22 and 49; pd_PrintPage draws the same layout for paper.
                g.DrawLine(BlackPen1, 10, 22, 465, 22)
                g.DrawString("ファイル番号", MSUIGothic9BFnt, Brushes.Black, 10, 25)
                g.DrawString(.DataNo, MSUIGothic9RFnt, Brushes.Black, 10, 37)
                g.DrawString("測定日付", MSUIGothic9BFnt, Brushes.Black, 80, 25)
                g.DrawString(.MeasurementDate, MSUIGothic9RFnt, Brushes.Black, 80, 37)
                g.DrawString("作成日付", MSUIGothic9BFnt, Brushes.Black, 160, 25)
                g.DrawString(.MakeDate, MSUIGothic9RFnt, Brushes.Black, 160, 37)
                g.DrawString("測定場所", MSUIGothic9BFnt, Brushes.Black, 240, 25)
                g.DrawString(.MeasurementPlace, MSUIGothic9RFnt, Brushes.Black, 240, 37)
                g.DrawString("測定者", MSUIGothic9BFnt, Brushes.Black, 360, 25)
                g.DrawString(.Measurer, MSUIGothic9RFnt, Brushes.Black, 360, 37)
                g.DrawLine(BlackPen1, 10, 49, 465, 49)

                '基準点印刷
                '小さい場合拡大（最大180mm）
                If .MaxValue <= 90 Then
                    ' With mag 2 the 180-pixel scale spans 0 to 90 mm; with mag 1 it spans 0 to
                    ' 180 mm. A record whose maximum is 60 is therefore drawn twice as tall.
                    iMag = 2
                Else
                    iMag = 1
                End If

                ' Reference column left of the markers: a grey 15×180 box, a thick top tick and a
                ' thick vertical axis 190 pixels long.
                g.DrawRectangle(LightGrayPen, iCoordinatesX - 15, iCoordinatesY, 15, 180)
                g.DrawLine(BlackPen2, iCoordinatesX - 15 - 10, iCoordinatesY, iCoordinatesX - 15 + 15, iCoordinatesY)
                g.DrawLine(BlackPen2, iCoordinatesX - 15, iCoordinatesY, iCoordinatesX - 15, iCoordinatesY + 190)

                ' Vertical axis caption, drawn one character per call at 30-pixel steps.
                g.DrawString("か", MSUIGothic9RFnt, Brushes.Black, 10, iCoordinatesY + 30)
                g.DrawString("ぶ", MSUIGothic9RFnt, Brushes.Black, 10, iCoordinatesY + 60)
                g.DrawString("り", MSUIGothic9RFnt, Brushes.Black, 10, iCoordinatesY + 90)
                g.DrawString("厚", MSUIGothic9RFnt, Brushes.Black, 8, iCoordinatesY + 120)
                g.DrawString("[mm]", MSUIGothic9RFnt, Brushes.Black, iCoordinatesX - 15 - 40, iCoordinatesY - 20)
                ' Rightward arrow above the columns, with the measurement-order caption above it.
                g.DrawLine(BlackPen1, iCoordinatesX, iCoordinatesY - 17, iCoordinatesX + 60, iCoordinatesY - 17)
                g.DrawLine(BlackPen1, iCoordinatesX + 45, iCoordinatesY - 22, iCoordinatesX + 60, iCoordinatesY - 17)
                g.DrawLine(BlackPen1, iCoordinatesX + 45, iCoordinatesY - 12, iCoordinatesX + 60, iCoordinatesY - 17)
                g.DrawString("測定順", MSUIGothic8RFnt, Brushes.Black, iCoordinatesX, iCoordinatesY - 27)

                '測定順罫線印刷
                For i = 0 To .DataCnt - 1
                    ' One grey 15×180 cell per marker with a thick top edge. The extra cell after
                    ' the loop holds the labels of the reference lines, and its top rule runs 10
                    ' pixels past it.
                    g.DrawRectangle(LightGrayPen, iCoordinatesX + 15 * i, iCoordinatesY, 15, 180)
                    g.DrawLine(BlackPen2, iCoordinatesX + 15 * i, iCoordinatesY, iCoordinatesX + 15 * i + 15, iCoordinatesY)
                Next i
                g.DrawRectangle(LightGrayPen, iCoordinatesX + 15 * .DataCnt, iCoordinatesY, 15, 180)
                g.DrawLine(BlackPen2, iCoordinatesX + 15 * .DataCnt, iCoordinatesY, iCoordinatesX + 15 * (.DataCnt + 1) + 10, iCoordinatesY)
                ' Scale label 0 at the top; cover grows downward.
                g.DrawString("0", MSUIGothic8RFnt, Brushes.Black, iCoordinatesX - 15 - 27, iCoordinatesY - 5)

                '0軸
                If .MaxValue <= 90 Then '小さい場合拡大
                    ' At mag 2, 18 gridlines 10 pixels apart mark 5 mm steps. Odd lines get a
                    ' short tick only; even lines get a long tick and the label 10 × (i \ 2), so i
                    ' = 2 prints 10 and i = 18 prints 90.
                    For i = 1 To 18
                        g.DrawLine(LightGrayPen, iCoordinatesX - 15, iCoordinatesY + i * 10, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY + i * 10)
                        If i Mod 2 = 1 Then
                            g.DrawLine(BlackPen2, iCoordinatesX - 15 - 5, iCoordinatesY + i * 10, iCoordinatesX - 15 + 5, iCoordinatesY + i * 10)
                        Else
                            g.DrawLine(BlackPen2, iCoordinatesX - 15 - 10, iCoordinatesY + i * 10, iCoordinatesX - 15 + 10, iCoordinatesY + i * 10)
                            g.DrawString(10 * (i \ 2), MSUIGothic8RFnt, Brushes.Black, iCoordinatesX - 15 - 27, iCoordinatesY - 5 + i * 10)
                        End If
                    Next i
                Else
                    ' At mag 1, each of the 18 lines is 10 mm apart and is labelled 10 × i, from
                    ' 10 to 180.
                    For i = 1 To 18
                        g.DrawLine(LightGrayPen, iCoordinatesX - 15, iCoordinatesY + i * 10, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY + i * 10)
                        g.DrawLine(BlackPen2, iCoordinatesX - 15 - 10, iCoordinatesY + i * 10, iCoordinatesX - 15 + 10, iCoordinatesY + i * 10)
                        g.DrawString(10 * i, MSUIGothic8RFnt, Brushes.Black, iCoordinatesX - 15 - 27, iCoordinatesY - 5 + i * 10)
                    Next i
                End If
                ' Average (blue), minimum (gold) and maximum (green) lines sit at y = 83 + iMag ×
                ' value; an average of 40 at mag 2 lies at y 163.
                g.DrawLine(BluePen, iCoordinatesX - 15, iCoordinatesY + iMag * .AverageValue, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY + iMag * .AverageValue)
                ' Each label goes in the spare column at x - 15 + 15 × (DataCnt + 2), raised 5
                ' pixels relative to its line.
                g.DrawString(.AverageValue, MSUIGothic8RFnt, Brushes.Blue, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY - 5 + iMag * .AverageValue)
                g.DrawLine(GoldPen, iCoordinatesX - 15, iCoordinatesY + iMag * .MinValue, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY + iMag * .MinValue)
                g.DrawString(.MinValue, MSUIGothic8RFnt, Brushes.Gold, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY - 5 + iMag * .MinValue)
                g.DrawLine(GreenPen, iCoordinatesX - 15, iCoordinatesY + iMag * .MaxValue, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY + iMag * .MaxValue)
                g.DrawString(.MaxValue, MSUIGothic8RFnt, Brushes.Green, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY - 5 + iMag * .MaxValue)

                ' At mag 2 the red allowance line is skipped when the allowance exceeds 90, since
                ' it would fall below the 180-pixel scale. At mag 1 it is always drawn, and the
                ' allowance editor keeps it within 0 to 180.
                If .MaxValue <= 90 Then
                    If .SettingAllowancePuttingOnThickness <= 90 Then
                        g.DrawLine(RedPen, iCoordinatesX - 15, iCoordinatesY + iMag * .SettingAllowancePuttingOnThickness, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY + iMag * .SettingAllowancePuttingOnThickness)
                        g.DrawString(.SettingAllowancePuttingOnThickness, MSUIGothic8RFnt, Brushes.Red, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY - 5 + iMag * .SettingAllowancePuttingOnThickness)
                    End If
                Else
                    g.DrawLine(RedPen, iCoordinatesX - 15, iCoordinatesY + iMag * .SettingAllowancePuttingOnThickness, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY + iMag * .SettingAllowancePuttingOnThickness)
                    g.DrawString(.SettingAllowancePuttingOnThickness, MSUIGothic8RFnt, Brushes.Red, iCoordinatesX - 15 + 15 * (.DataCnt + 2), iCoordinatesY - 5 + iMag * .SettingAllowancePuttingOnThickness)
                End If

                'Mark印刷
                For i = 0 To .DataCnt - 1
                    ' Red when the value is below the allowance, black otherwise, so a value equal
                    ' to the allowance is black. Filled when DataActiveFlg is 1; any other flag
                    ' gives a hollow white marker with an outline.
                    If .Data(i).DataValue < .SettingAllowancePuttingOnThickness Then
                        If .Data(i).DataActiveFlg = 1 Then
                            g.FillEllipse(Brushes.Red, iCoordinatesX + 15 * i, iCoordinatesY + iMag * .Data(i).DataValue, 15, 15)
                        Else
                            g.FillEllipse(Brushes.White, iCoordinatesX + 15 * i, iCoordinatesY + iMag * .Data(i).DataValue, 15, 15)
                            g.DrawEllipse(Pens.Red, iCoordinatesX + 15 * i, iCoordinatesY + iMag * .Data(i).DataValue, 15, 15)
                        End If
                    Else
                        If .Data(i).DataActiveFlg = 1 Then
                            g.FillEllipse(Brushes.Black, iCoordinatesX + 15 * i, iCoordinatesY + iMag * .Data(i).DataValue, 15, 15)
                        Else
                            g.FillEllipse(Brushes.White, iCoordinatesX + 15 * i, iCoordinatesY + iMag * .Data(i).DataValue, 15, 15)
                            g.DrawEllipse(Pens.Black, iCoordinatesX + 15 * i, iCoordinatesY + iMag * .Data(i).DataValue, 15, 15)
                        End If
                    End If
                    ' 1-based marker number in small type above its column.
                    g.DrawString(i + 1, MSUIGothic6RFnt, Brushes.Black, iCoordinatesX + 15 * i, iCoordinatesY - 10)
                    '座標設定
                    .Data(i).CoordinatesX = iCoordinatesX + 15 * i
                    ' Top-left of the 15×15 marker, saved for the click hit test.
                    .Data(i).CoordinatesY = iCoordinatesY + iMag * .Data(i).DataValue
                    '改行
                    dgvMark.Rows.Add()
                    '名称設定
                    dgvMark(0, i).Value = CStr(i + 1)                                       'No.
                    ' Grid columns are 0 number, 1 value, 2 diameter, 3 mode; column 3 is filled
                    ' first because column 2 depends on its text.
                    dgvMark(1, i).Value = .Data(i).DataValue                                '測定値
                    dgvMark(3, i).Value = fIndextoMode(.Data(i).Mode)                       'モード
                    ' When the mode text is "-", the diameter column shows 自動 instead of a
                    ' diameter.
                    If dgvMark(3, i).Value = "-" Then                                       '鉄筋径
                        dgvMark(2, i).Value = "自動"
                    Else
                        dgvMark(2, i).Value = fsExpectationReinforcedConcreteDiameter(.Data(i).Diameter)
                    End If

                Next i

                '結果印刷
                iCoordinatesX = 30
                ' Legend box at the lower left: one sample stroke per reference line, a red marker
                ' for cover below the allowance, and the allowance in mm beneath it.
                iCoordinatesY = 280
                g.DrawRectangle(BlackPen1, iCoordinatesX, iCoordinatesY, 150, 71)
                g.DrawLine(BluePen, iCoordinatesX + 5, iCoordinatesY + 10, iCoordinatesX + 45, iCoordinatesY + 10)
                g.DrawString("平均かぶり厚", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 50, iCoordinatesY + 5)
                g.DrawLine(GoldPen, iCoordinatesX + 5, iCoordinatesY + 22, iCoordinatesX + 45, iCoordinatesY + 22)
                g.DrawString("最小かぶり厚", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 50, iCoordinatesY + 17)
                g.DrawLine(GreenPen, iCoordinatesX + 5, iCoordinatesY + 34, iCoordinatesX + 45, iCoordinatesY + 34)
                g.DrawString("最大かぶり厚", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 50, iCoordinatesY + 29)
                g.DrawLine(RedPen, iCoordinatesX + 5, iCoordinatesY + 46, iCoordinatesX + 45, iCoordinatesY + 46)
                g.DrawString("許容かぶり厚", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 50, iCoordinatesY + 41)
                g.FillEllipse(Brushes.Red, iCoordinatesX + 15, iCoordinatesY + 53, 15, 15)
                g.DrawString("かぶり厚不足の鉄筋", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 40, iCoordinatesY + 56)
                g.DrawString("設定許容かぶり厚", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 5, iCoordinatesY + 76)
                g.DrawString(.SettingAllowancePuttingOnThickness & " mm", MSUIGothic9RFnt, Brushes.Black, iCoordinatesX + 110, iCoordinatesY + 76)

                ' Results block to the right, with each value at x + 150.
                iCoordinatesX = 220
                g.DrawString("測定結果", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX, iCoordinatesY)
                g.DrawString("測定データ数", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 10, iCoordinatesY + 15)
                ' The count is DataActiveCnt, so inactive markers are left out of it while still
                ' appearing on the chart.
                g.DrawString(.DataActiveCnt & " 本", MSUIGothic9RFnt, Brushes.Black, iCoordinatesX + 150, iCoordinatesY + 15)
                g.DrawString("平均かぶり厚", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 10, iCoordinatesY + 27)
                g.DrawString(.AverageValue & " mm", MSUIGothic9RFnt, Brushes.Black, iCoordinatesX + 150, iCoordinatesY + 27)
                g.DrawString("最小かぶり厚", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 10, iCoordinatesY + 39)
                g.DrawString(.MinValue & " mm", MSUIGothic9RFnt, Brushes.Black, iCoordinatesX + 150, iCoordinatesY + 39)
                g.DrawString("最大かぶり厚", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 10, iCoordinatesY + 51)
                g.DrawString(.MaxValue & " mm", MSUIGothic9RFnt, Brushes.Black, iCoordinatesX + 150, iCoordinatesY + 51)
                g.DrawString("最大と最小のかぶり厚差", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 10, iCoordinatesY + 63)
                g.DrawString(.MaxValue_MinValue & " mm", MSUIGothic9RFnt, Brushes.Black, iCoordinatesX + 150, iCoordinatesY + 63)
                g.DrawString("標準偏差", MSUIGothic9BFnt, Brushes.Black, iCoordinatesX + 10, iCoordinatesY + 75)
                g.DrawString(.StandardDeviation & " mm", MSUIGothic9RFnt, Brushes.Black, iCoordinatesX + 150, iCoordinatesY + 75)

                ' g only wraps pbJpeg.Image; disposing g leaves the bitmap in place for display.
                g.Dispose()

            End With

        Catch ex As Exception
            ' Every caller in this class closes the window when it gets this False result.
            iRet = False
            MsgBox("エラーが発生しました。" & ControlChars.CrLf & "描画処理を中止します。", MsgBoxStyle.Critical)
            Err.Clear()
        End Try

        Return iRet

    End Function

    ''' <summary>
    ''' 測定データNoの変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmEditMenuファイル番号_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles tmEditMenuファイル番号.Click
        ' InputBox returns an empty string on Cancel, so Cancel, empty and all-blank input all
        ' leave the record unchanged.
        Dim sData As String

        'ファイル番号変更
        sData = InputBox("ファイル番号を0～999の半角数字で" & ControlChars.CrLf & "入力してください。", "ファイル番号入力")

        '入力値のチェック
        If Trim(sData) <> "" Then
            ' IsNumeric rules out text; the range test below handles sign and decimals.
            If IsNumeric(sData) = True Then
                ' Stored as three digits, so 7 becomes "007". IsNumeric also accepts decimals,
                ' which are rounded as CInt would before the range check.
                If 0 <= Math.Round(CDbl(sData)) And Math.Round(CDbl(sData)) <= 999 Then
                    ' CInt and Math.Round both round halves to even, so the value checked is the
                    ' value stored: 12.5 becomes 12 and is saved as 012.
                    gReceptionData(fMeasurementDataCnt).DataNo = Format(CInt(sData), "000")
                Else
                    ' Out-of-range input leaves DataNo unchanged and skips both the redraw and the
                    ' unsaved flag.
                    MsgBox("ファイル番号は0～999の間で入力してください。", vbExclamation + vbOKOnly, "数字入力不正")
                    Exit Sub
                End If
            Else
                ' Non-numeric input gets its own message and, like out-of-range input, changes
                ' nothing.
                MsgBox("ファイル番号は0～999の間の数字で入力してください。", vbExclamation + vbOKOnly, "数字入力不正")
                Exit Sub
            End If

            '再表示
            If DrawPicture() = False Then
                ' The value is already in the record before the redraw, so it stays there even if
                ' drawing fails and the window closes.
                Me.Close()
            End If
            ' After an edit the title becomes date, a space, time, then data number and place
            ' separated by full-width colons, even if a TDL file name was shown before.
            With gReceptionData(fMeasurementDataCnt)
                'タイトル表示
                Me.Text = .MeasurementDate & " " & .MeasurementTime & "：" & .DataNo & "：" & .MeasurementPlace
            End With

            '未保存フラグ設定
            gReceptionData(fMeasurementDataCnt).SaveFlg = False

        End If

    End Sub

    ''' <summary>
    ''' 測定者の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmEditMenu測定者_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu測定者.Click
        ' The blank test uses Trim but the stored text is not trimmed, so leading spaces count
        ' toward the 10 characters kept.
        Dim sData As String

        '測定者変更
        sData = InputBox("測定者名を10文字以内で入力してください。", "測定者名入力")

        '入力値のチェック
        If Trim(sData) <> "" Then
            ' Mid keeps the first 10 characters; shorter input is stored whole.
            gReceptionData(fMeasurementDataCnt).Measurer = Mid(sData, 1, 10)

            '再表示
            If DrawPicture() = False Then
                Me.Close()
            End If
            With gReceptionData(fMeasurementDataCnt)
                'タイトル表示
                Me.Text = .MeasurementDate & " " & .MeasurementTime & "：" & .DataNo & "：" & .MeasurementPlace
            End With

            '未保存フラグ設定
            gReceptionData(fMeasurementDataCnt).SaveFlg = False

        End If

    End Sub

    ''' <summary>
    ''' 測定場所の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmEditMenu測定場所_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu測定場所.Click
        ' Same input rules as the measurer edit: blank input is ignored and the first 10
        ' characters are kept.
        Dim sData As String

        '測定場所変更
        sData = InputBox("測定場所名を10文字以内で入力してください。", "測定場所名入力")

        '入力値のチェック
        If Trim(sData) <> "" Then
            gReceptionData(fMeasurementDataCnt).MeasurementPlace = Mid(sData, 1, 10)

            '再表示
            If DrawPicture() = False Then
                Me.Close()
            End If
            With gReceptionData(fMeasurementDataCnt)
                'タイトル表示
                Me.Text = .MeasurementDate & " " & .MeasurementTime & "：" & .DataNo & "：" & .MeasurementPlace
            End With

            '未保存フラグ設定
            gReceptionData(fMeasurementDataCnt).SaveFlg = False

        End If

    End Sub

    ''' <summary>
    ''' 測定日付の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmEditMenu測定日付_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu測定日付.Click
        ' Any text IsDate accepts is taken and then normalised by Format to yyyy/MM/dd, so the
        ' stored form is the same whatever separators were typed.
        Dim sData As String

        '測定日付変更
        sData = InputBox("測定日付をyyyy/mm/ddで入力してください。" & ControlChars.CrLf & "【例】2009年1月2日　→　2009/01/02", "測定日付入力")

        '入力値のチェック
        If Trim(sData) <> "" Then
            If IsDate(sData) = False Then
                MsgBox( _
                    "入力された値は日付ではありません。" & ControlChars.CrLf & _
                    "yyyy/mm/ddで入力してください。" & ControlChars.CrLf & _
                    "【例】2009年1月2日　→　2009/01/02" _
                    , vbExclamation + vbOKOnly, "日付入力不正")
                Exit Sub
            Else
                ' CDate parses with the current culture before Format rewrites the text.
                gReceptionData(fMeasurementDataCnt).MeasurementDate = Format(CDate(sData), "yyyy/MM/dd")

                ''再表示
                If DrawPicture() = False Then
                    Me.Close()
                End If
                With gReceptionData(fMeasurementDataCnt)
                    'タイトル表示
                    Me.Text = .MeasurementDate & " " & .MeasurementTime & "：" & .DataNo & "：" & .MeasurementPlace
                End With

                '未保存フラグ設定
                gReceptionData(fMeasurementDataCnt).SaveFlg = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' 測定時刻の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmEditMenu測定時刻_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu測定時刻.Click
        ' Input holding only a time passes IsDate and is normalised to 24-hour HH:mm:ss.
        Dim sData As String

        '測定時刻変更
        sData = InputBox("測定時刻をhh:mm:ssで入力してください。" & ControlChars.CrLf & "【例】1時2分3秒　→　01:02:03", "測定時刻入力")

        '入力値のチェック
        If Trim(sData) <> "" Then
            If IsDate(sData) = False Then
                MsgBox( _
                    "入力された値は時刻ではありません。" & ControlChars.CrLf & _
                    "hh:mm:ssで入力してください。" & ControlChars.CrLf & _
                    "【例】1時2分3秒　→　01:02:03" _
                    , vbExclamation + vbOKOnly, "時刻入力不正")
                Exit Sub
            Else
                gReceptionData(fMeasurementDataCnt).MeasurementTime = Format(CDate(sData), "HH:mm:ss")

                ''再表示
                If DrawPicture() = False Then
                    Me.Close()
                End If
                With gReceptionData(fMeasurementDataCnt)
                    'タイトル表示
                    Me.Text = .MeasurementDate & " " & .MeasurementTime & "：" & .DataNo & "：" & .MeasurementPlace
                End With

                '未保存フラグ設定
                gReceptionData(fMeasurementDataCnt).SaveFlg = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' 作成日付の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmEditMenu作成日付_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu作成日付.Click
        ' Only the creation date changes; the title shown afterward is still built from the
        ' measurement date and time.
        Dim sData As String

        '作成日付変更
        sData = InputBox("作成日付をyyyy/mm/ddで入力してください。" & ControlChars.CrLf & "【例】2009年1月2日　→　2009/01/02", "測定日付入力")

        '入力値のチェック
        If Trim(sData) <> "" Then
            If IsDate(sData) = False Then
                MsgBox( _
                    "入力された値は日付ではありません。" & ControlChars.CrLf & _
                    "yyyy/mm/ddで入力してください。" & ControlChars.CrLf & _
                    "【例】2009年1月2日　→　2009/01/02" _
                    , vbExclamation + vbOKOnly, "日付入力不正")
                Exit Sub
            Else
                gReceptionData(fMeasurementDataCnt).MakeDate = Format(CDate(sData), "yyyy/MM/dd")

                ''再表示
                If DrawPicture() = False Then
                    Me.Close()
                End If
                With gReceptionData(fMeasurementDataCnt)
                    'タイトル表示
                    Me.Text = .MeasurementDate & " " & .MeasurementTime & "：" & .DataNo & "：" & .MeasurementPlace
                End With

                '未保存フラグ設定
                gReceptionData(fMeasurementDataCnt).SaveFlg = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' 設定許容かぶり厚の変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmEditMenu許容かぶり厚_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu許容かぶり厚.Click
        ' Accepted range is 0 to 180 after half-to-even rounding, matching the top of the mag 1
        ' scale; on the next draw the new value changes marker colours and the red line.
        Dim sData As String

        '許容かぶり厚変更
        sData = InputBox("許容かぶり厚を0～180の半角数字で" & ControlChars.CrLf & "入力してください。", "許容かぶり厚入力")

        '入力値のチェック
        If Trim(sData) <> "" Then
            If IsNumeric(sData) = True Then
                If 0 <= Math.Round(CDbl(sData)) And Math.Round(CDbl(sData)) <= 180 Then
                    gReceptionData(fMeasurementDataCnt).SettingAllowancePuttingOnThickness = CInt(sData)
                Else
                    MsgBox("許容かぶり厚は0～180の間で入力してください。", vbExclamation + vbOKOnly, "数字入力不正")
                    Exit Sub
                End If
            Else
                MsgBox("許容かぶり厚は0～180の間の数字で入力してください。", vbExclamation + vbOKOnly, "数字入力不正")
                Exit Sub
            End If

            '再表示
            If DrawPicture() = False Then
                Me.Close()
            End If
            With gReceptionData(fMeasurementDataCnt)
                'タイトル表示
                Me.Text = .MeasurementDate & " " & .MeasurementTime & "：" & .DataNo & "：" & .MeasurementPlace
            End With

            '未保存フラグ設定
            gReceptionData(fMeasurementDataCnt).SaveFlg = False

        End If

    End Sub

    ''' <summary>
    ''' 各測定データのカバー厚をデータ（かぶり厚）だけダイアログに表示する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmEditMenu測定データ表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu測定データ表示.Click
        ' Builds a comma-separated list of active values only, each right-aligned in three
        ' characters by {0,3:##0}, so 5 shows as two spaces and 5. A new line starts after every
        ' tenth value, and with no active values the message is empty.
        Try
            Dim j As Integer, k As Integer
            Dim sData As String = ""

            ' k counts values added so far and chooses the separator: none for the first, comma
            ' plus line break before the 11th, 21st and so on, a plain comma otherwise.
            k = 0
            With gReceptionData(fMeasurementDataCnt)
                For j = 0 To .DataCnt - 1
                    If .Data(j).DataActiveFlg = 1 Then
                        If k = 0 Then
                            sData = String.Format("{0,3:##0}", .Data(j).DataValue)
                        ElseIf k Mod 10 = 0 Then
                            sData = sData & "," & vbCrLf & String.Format("{0,3:##0}", .Data(j).DataValue)
                        Else
                            sData = sData & "," & String.Format("{0,3:##0}", .Data(j).DataValue)
                        End If
                        k += 1
                    End If
                Next j
            End With

            MsgBox(sData, vbInformation, "測定データ表示")

        Catch ex As Exception
            ' Any failure shows only a generic error.
            MsgBox("エラーが発生しました。", vbCritical + vbOKOnly)
        End Try

    End Sub

    ''' <summary>
    ''' mdiChildを閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmFileMenu閉じる_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenu閉じる.Click
        ' Closing runs FormClosing, so an unsaved record still prompts.
        Me.Close()
    End Sub

    ''' <summary>
    ''' すべての画面を閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmFileMenuすべてを閉じる_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenuすべてを閉じる.Click
        ' Closing every window is left to mdiMain.AllFormClose.
        mdiMain.AllFormClose()
    End Sub

    ''' <summary>
    ''' メインメニューファイルメニュー｜名前を付けて保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmFileMenu名前を付けて保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenu名前を付けて保存.Click
        ' TDLfileSave gets this record's index; on success the title is refreshed from the
        ' record's TDLFileName.
        If mdiMain.TDLfileSave(fMeasurementDataCnt) = True Then
            MsgBox( _
                "ファイル保存が正常終了しました。" & ControlChars.CrLf & _
                "TDLファイルを確認して下さい。" _
                , MsgBoxStyle.Information)

            'タイトル表示
            Me.Text = gReceptionData(fMeasurementDataCnt).TDLFileName
        End If

    End Sub

    ''' <summary>
    ''' メインメニューファイルメニュー｜すべてを保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmFileMenuすべてを保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenuすべてを保存.Click
        ' On a False result nothing is shown here.
        If mdiMain.AllTDLSave() = True Then
            MsgBox( _
                "ファイル保存が正常終了しました。" & ControlChars.CrLf & _
                "各TDLファイルを確認して下さい。" _
                , MsgBoxStyle.Information)
        End If

    End Sub

    ''' <summary>
    ''' メインメニューJPEGメニュー｜JPEG保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmJpegMenuJPEG保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmJpegMenuJPEG保存.Click
        ' A CSVSaveOnOffFlg of 0 makes the success message also mention the CSV file.
        If mdiMain.JpegSave(fMeasurementDataCnt) = True Then
            If gJpegSaveSetting.CSVSaveOnOffFlg = 0 Then
                MsgBox( _
                    "JPEG保存が正常終了しました。" & ControlChars.CrLf & _
                    "JPEGファイル及びCSVファイルを確認して下さい。" _
                    , MsgBoxStyle.Information)
            Else
                MsgBox( _
                    "JPEG保存が正常終了しました。" & ControlChars.CrLf & _
                    "JPEGファイルを確認して下さい。" _
                    , MsgBoxStyle.Information)
            End If
        End If

    End Sub

    ''' <summary>
    ''' メインメニューJPEGメニュー｜すべてをJPEG保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmJpegMenuすべてをJPEG保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmJpegMenuすべてをJPEG保存.Click
        '処理ファイル選択
        Dim fdSub As New mdiSelectForm With {.pDataDiscernment = "FF01"}
        ' The selection dialog is modal and receives FF01 as pDataDiscernment. If
        ' gJpegSelectData's upper bound is 0 after it closes, this is treated as a cancel and
        ' nothing is exported.
        fdSub.ShowDialog()

        '選択窓でキャンセルボタン時は処理を抜ける
        If UBound(gJpegSelectData) = 0 Then Exit Sub

        '選択された測定データをJPEG保存
        If mdiMain.AllJpegSave() = True Then
            If gJpegSaveSetting.CSVSaveOnOffFlg = 0 Then
                MsgBox( _
                    "JPEG保存が正常終了しました。" & ControlChars.CrLf & _
                    "各JPEGファイル及びCSVファイルを確認して下さい。" _
                    , MsgBoxStyle.Information)
            Else
                MsgBox( _
                    "JPEG保存が正常終了しました。" & ControlChars.CrLf & _
                    "各JPEGファイルを確認して下さい。" _
                    , MsgBoxStyle.Information)
            End If
        End If

    End Sub

    ''' <summary>
    ''' ＪＰEG画像クリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub pbJpeg_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pbJpeg.MouseClick
        ' Left clicks only. Each marker's 15×15 box, edges included, is tested against the click
        ' using the coordinates from the last DrawPicture. A hit on an active first or last marker
        ' whose end has not yet been deleted removes it; any other hit toggles its active state.
        ' Both paths ask first, refuse to leave zero markers or zero active markers, then redraw
        ' and clear SaveFlg.
        Dim i As Integer
        Dim msgRet As MsgBoxResult
        Dim blAlertFlg As Boolean = False

        Try
            If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub

            With gReceptionData(fMeasurementDataCnt)
                For i = 0 To .DataCnt - 1
                    If e.X >= .Data(i).CoordinatesX And e.X <= .Data(i).CoordinatesX + 15 _
                                                    And e.Y >= .Data(i).CoordinatesY And e.Y <= .Data(i).CoordinatesY + 15 Then
                        '移動Flgチェック　
                        If i + 1 = 1 And isFirstMarkerDeleted = True Then
                            ' blAlertFlg is True when the clicked marker sits at an end that has
                            ' already lost a marker, which sends it to the toggle branch below.
                            blAlertFlg = True
                        ElseIf i + 1 = .DataCnt And isLastMarkerDeleted = True Then
                            blAlertFlg = True
                        Else
                            blAlertFlg = False
                        End If

                        ' Deletion applies only to an active marker at either end; middle markers
                        ' and inactive end markers go to the toggle branch. With a single marker,
                        ' i + 1 equals both 1 and DataCnt.
                        If blAlertFlg = False And (i + 1 = 1 Or i + 1 = .DataCnt) And .Data(i).DataActiveFlg = 1 Then   '先頭or最後？
                            '削除チェック
                            msgRet = MsgBox("測定データ " & i + 1 & " を削除します。" & ControlChars.CrLf & "よろしいですか？", vbDefaultButton2 + vbQuestion + vbYesNo, "削除確認")
                            ' No is the default button, and choosing it leaves the data as it was.
                            If msgRet = MsgBoxResult.No Then Exit Sub

                            '測定データが０個になる場合はエラー
                            If .DataCnt - 1 <= 0 Then
                                ' Deleting the only marker is refused.
                                MsgBox("測定データは1個以上必要です。", vbExclamation + vbOKOnly, "測定データ数確認")
                                Exit Sub
                            End If

                            '測定データがすべて無効になる場合はエラー
                            If .DataActiveCnt - 1 <= 0 Then
                                ' Only active markers reach this branch, so a deletion also
                                ' removes one active marker; the last active one is kept.
                                MsgBox("有効な測定データは1個以上必要です。", vbExclamation + vbOKOnly, "有効測定データ数確認")
                                Exit Sub
                            End If

                            ' The end flag is set before DeleteData shifts the array, while i
                            ' still names the clicked position.
                            If i + 1 = 1 Then
                                '最初のマーカーが削除された！
                                isFirstMarkerDeleted = True
                            ElseIf i + 1 = .DataCnt Then
                                '最後のマーカーが削除された！
                                isLastMarkerDeleted = True
                            End If

                            ' DeleteData shifts later markers down, lowers both counts and
                            ' recomputes the statistics.
                            Call DeleteData(i)
                        Else
                            ' The prompt wording depends on whether the marker is about to become
                            ' inactive or active.
                            If .Data(i).DataActiveFlg = 1 Then
                                '測定データ無効化チェック
                                msgRet = MsgBox("測定データ " & i + 1 & " を無効化します。" & ControlChars.CrLf & "よろしいですか？", vbDefaultButton2 + vbQuestion + vbYesNo, "無効化確認")
                            Else
                                '測定データ有効化チェック
                                msgRet = MsgBox("測定データ " & i + 1 & " を有効化します。" & ControlChars.CrLf & "よろしいですか？", vbDefaultButton2 + vbQuestion + vbYesNo, "有効化確認")
                            End If
                            If msgRet = MsgBoxResult.No Then Exit Sub

                            '測定データがすべて無効になる場合はエラー
                            If .Data(i).DataActiveFlg = 1 AndAlso .DataActiveCnt - 1 <= 0 Then
                                ' Deactivating the last active marker is refused; activating is
                                ' always allowed.
                                MsgBox("有効な測定データは1個以上必要です。", vbExclamation + vbOKOnly, "有効測定データ数確認")
                                Exit Sub
                            End If

                            '有効・無効トグル処理
                            Call DataActiveProc(i)
                        End If

                        '再表示
                        If DrawPicture() = False Then
                            ' The redraw also stores new coordinates, so later hit tests use the
                            ' changed layout.
                            Me.Close()
                        End If

                        '未保存フラグ設定
                        gReceptionData(fMeasurementDataCnt).SaveFlg = False

                    End If
                Next i

            End With

        Catch ex As Exception
            ' Errors during the click are dropped without a message.
            Err.Clear()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' 測定データ削除処理
    ''' </summary>
    ''' <param name="pDataNo"></param>
    ''' <remarks></remarks>
    Private Sub DeleteData(ByVal pDataNo As Integer)
        ' Removes the zero-based marker pDataNo by copying each later marker one slot down, in
        ' both gReceptionData and gDefaultData at this window's index. It then lowers DataCnt and
        ' DataActiveCnt by one and recomputes the statistics over the remaining active markers.
        ' Its one caller passes only an active marker, which is why DataActiveCnt is lowered
        ' unconditionally.
        Dim i As Integer
        Dim iMaxValue As Integer        '最大値
        Dim iMinValue As Integer        '最小値
        Dim iTotalValue As Integer      '合計値
        Dim dSum As Double              '合計
        ' iFromCnt always runs one slot ahead of iToCnt.
        Dim iFromCnt As Integer         '移動元カウンタ
        Dim iToCnt As Integer           '移動先カンタ

        Try
            With gReceptionData(fMeasurementDataCnt)

                '後ろのデータを移動
                iFromCnt = pDataNo + 1
                iToCnt = pDataNo
                ' Value, raw readings, diameter, mode, screen position and extension mode move
                ' together. gDefaultData shifts in step, so the grid edit still compares each
                ' marker against its own received values.
                For i = pDataNo To .DataCnt - 1
                    .Data(iToCnt).DataActiveFlg = .Data(iFromCnt).DataActiveFlg            '有効フラグ
                    .Data(iToCnt).DataValue = .Data(iFromCnt).DataValue                    'データ位置
                    .Data(iToCnt).ADData1 = .Data(iFromCnt).ADData1                        '１行目データ
                    .Data(iToCnt).ADData2 = .Data(iFromCnt).ADData2                        '２行目データ
                    .Data(iToCnt).Diameter = .Data(iFromCnt).Diameter                      '鉄筋径
                    .Data(iToCnt).Mode = .Data(iFromCnt).Mode                              '測定モード
                    .Data(iToCnt).CoordinatesX = .Data(iFromCnt).CoordinatesX              'Ｘ位置
                    .Data(iToCnt).CoordinatesY = .Data(iFromCnt).CoordinatesY              'Ｙ位置
                    .Data(iToCnt).ExtensionMode = .Data(iFromCnt).ExtensionMode            '鉄筋径不一致かぶり拡張モード
                    gDefaultData(fMeasurementDataCnt).Data(iToCnt) = gDefaultData(fMeasurementDataCnt).Data(iFromCnt)  '受信時の値
                    iToCnt += 1
                    iFromCnt += 1
                Next i

                '情報カウンタ減算
                .DataCnt = .DataCnt - 1
                ' Both counts drop by one.
                .DataActiveCnt = .DataActiveCnt - 1

                '不要な情報を削除
                Try
                    ' Keeps indexes 0 to the new DataCnt, leaving one slot past the last marker;
                    ' an error from the resize is ignored, and the stored counts still bound every
                    ' loop.
                    ReDim Preserve .Data(.DataCnt)
                Catch ex As Exception
                End Try

                '計算処理
                iMaxValue = -1
                ' -1 means no value yet, so the first active value sets both the maximum and the
                ' minimum.
                iMinValue = -1
                iTotalValue = 0
                For i = 0 To .DataCnt - 1
                    If .Data(i).DataActiveFlg = 1 Then
                        If iMaxValue = -1 Or iMaxValue < .Data(i).DataValue Then iMaxValue = .Data(i).DataValue
                        If iMinValue = -1 Or iMinValue > .Data(i).DataValue Then iMinValue = .Data(i).DataValue
                        iTotalValue = iTotalValue + .Data(i).DataValue
                    End If
                Next i
                .MaxValue = iMaxValue
                .MinValue = iMinValue
                ' Average rounded half away from zero: active values 30 and 31 give 61 / 2 = 30.5,
                ' stored as 31.
                .AverageValue = Math.Round(iTotalValue / .DataActiveCnt, MidpointRounding.AwayFromZero)
                .MaxValue_MinValue = .MaxValue - .MinValue

                '標準偏差計算
                dSum = 0
                ' Population standard deviation about the already rounded average, dividing by
                ' DataActiveCnt rather than one less.
                For i = 0 To .DataCnt - 1
                    If .Data(i).DataActiveFlg = 1 Then
                        dSum += Math.Pow(.Data(i).DataValue - .AverageValue, 2)
                    End If
                Next i
                ' Rounded to one decimal. For 30 and 31 with average 31, dSum is 1, 1 / 2 = 0.5,
                ' the root is 0.707, times 10 gives 7.07, which rounds to 7 and is stored as 0.7.
                .StandardDeviation = Math.Round(Math.Sqrt(dSum / .DataActiveCnt) * 10, MidpointRounding.AwayFromZero) / 10

            End With

        Catch ex As Exception
            ' Errors are shown with the exception's message text.
            MessageBox.Show("エラーが発生しました" & ControlChars.CrLf & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Err.Clear()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' データ有効／無効トグル処理
    ''' </summary>
    ''' <param name="pDataNo"></param>
    ''' <remarks></remarks>
    Private Sub DataActiveProc(ByVal pDataNo As Integer)
        ' Flips DataActiveFlg between 1 and 0 for marker pDataNo, moves DataActiveCnt with it,
        ' then recomputes maximum, minimum, average, spread and standard deviation over active
        ' markers with the same rules as DeleteData. An inactive marker keeps its value and
        ' position, so it is still drawn, hollow, and can be switched back.
        Dim i As Integer
        Dim iMaxValue As Integer        '最大値
        Dim iMinValue As Integer        '最小値
        Dim iTotalValue As Integer      '合計値
        Dim dSum As Double              '合計

        Try
            With gReceptionData(fMeasurementDataCnt)

                ' Any flag value other than 1 counts as inactive and becomes 1.
                If .Data(pDataNo).DataActiveFlg = 1 Then
                    .Data(pDataNo).DataActiveFlg = 0
                    .DataActiveCnt = .DataActiveCnt - 1
                Else
                    .Data(pDataNo).DataActiveFlg = 1
                    .DataActiveCnt = .DataActiveCnt + 1
                End If

                '計算処理
                iMaxValue = -1
                iMinValue = -1
                iTotalValue = 0
                For i = 0 To .DataCnt - 1
                    If .Data(i).DataActiveFlg = 1 Then
                        If iMaxValue = -1 Or iMaxValue < .Data(i).DataValue Then iMaxValue = .Data(i).DataValue
                        If iMinValue = -1 Or iMinValue > .Data(i).DataValue Then iMinValue = .Data(i).DataValue
                        iTotalValue = iTotalValue + .Data(i).DataValue
                    End If
                Next i
                .MaxValue = iMaxValue
                .MinValue = iMinValue
                .AverageValue = Math.Round(iTotalValue / .DataActiveCnt, MidpointRounding.AwayFromZero)
                .MaxValue_MinValue = .MaxValue - .MinValue

                '標準偏差計算
                dSum = 0
                For i = 0 To .DataCnt - 1
                    If .Data(i).DataActiveFlg = 1 Then
                        dSum += Math.Pow(.Data(i).DataValue - .AverageValue, 2)
                    End If
                Next i
                .StandardDeviation = Math.Round(Math.Sqrt(dSum / .DataActiveCnt) * 10, MidpointRounding.AwayFromZero) / 10

            End With

        Catch ex As Exception
            ' Errors are dropped silently, and the caller still redraws.
            Err.Clear()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' メインメニュー｜ファイル｜印刷
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmFileMenu印刷_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenu印刷.Click
        ' Computes the page count, shows the print dialog preset to all pages, copies the chosen
        ' range into iPage and iEndPage, then prints. PrintDocument raises PrintPage once per
        ' page, and pd_PrintPage advances iPage until it has drawn iEndPage.
        Try
            Dim PD As System.Drawing.Printing.PrintDocument 'PrintDocumentオブジェクト
            Dim PDL As System.Windows.Forms.PrintDialog     '印刷ダイアログボックス

            With gReceptionData(fMeasurementDataCnt)
                'ページ数計算
                iMaxPage = Math.Max(Int(Math.Abs(.DataCnt / 25) * -1) * (Math.Sign(.DataCnt / 25) * -1), 1)
                ' iMaxPage is the ceiling of DataCnt / 25, at least 1. Int rounds toward minus
                ' infinity, so for 60 markers Int(-2.4) is -3, and the sign factor -1 turns it
                ' into 3; for 50 the result is exactly 2; for 0 the sign is 0 and Math.Max gives
                ' 1.
                iPage = 1
                ' Until the dialog returns, the range covers all pages.
                iEndPage = iMaxPage

                'PrintDocumentオブジェクトの作成
                PD = New System.Drawing.Printing.PrintDocument()
                'PrintPageイベントハンドラの追加 
                AddHandler PD.PrintPage, AddressOf pd_PrintPage
                '横向きで印刷する
                PD.DefaultPageSettings.Landscape = True
                ' The spooler document name is the window title.
                PD.DocumentName = Me.Text

                'PrintDialogオブジェクトの作成
                PDL = New System.Windows.Forms.PrintDialog()
                'PrintDocumentオブジェクトの関連付け
                PDL.Document = PD
                '印刷先をファイル(PrintToFile)にするチェックボックスを無効にする 
                PDL.AllowPrintToFile = False
                'ページ指定を有効にする 
                PDL.AllowSomePages = True
                ' The dialog opens with the range 1 to iMaxPage and cannot go past iMaxPage.
                PDL.PrinterSettings.FromPage = iPage
                PDL.PrinterSettings.ToPage = iMaxPage
                PDL.PrinterSettings.MaximumPage = iMaxPage
                '印刷ダイアログをWindowsの物にする 
                PDL.UseEXDialog = True

                'ダイアログを表示して印刷部数等の設定をする
                If PDL.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    ' Cancel leaves without printing.
                    Exit Sub
                End If

                ' The range the dialog returns decides which pages are drawn; leaving all pages
                ' selected keeps the preset 1 to iMaxPage.
                iPage = PDL.PrinterSettings.FromPage
                iEndPage = PDL.PrinterSettings.ToPage

                '印刷開始
                PD.Print()
                ' Print returns only after its PrintPage calls have run, so this message follows
                ' the last page.
                MsgBox("印刷が完了しました。", MsgBoxStyle.Information, "印刷処理")

            End With

        Catch ex As Exception
            ' Exceptions from the dialog or from starting the job land here.
            MsgBox("印刷に失敗しました。" & ControlChars.CrLf & "印刷設定を確認してください。", MsgBoxStyle.Critical, "印刷処理")
            Err.Clear()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Draws one page into a fresh bitmap sized to pbPrint's client area, then scales that bitmap
    ''' onto the page's margin rectangle. The layout follows DrawPicture but covers only markers
    ''' iStartCnt to iEndCnt, adds each marker's value, mode and diameter beneath it, and ends with
    ''' a page footer. iPage is read on entry and incremented before leaving, so each call prints
    ''' the next page of the chosen range.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Integer            '計測データカウンタ
        Dim iMag As Integer         '拡大率
        Dim iXoffs As Integer       '横スタート
        Dim iYoffs As Integer       '縦スタート
        Dim g As Graphics
        Dim pageImage As Image

        Try
            '印刷用イメージ作成
            pbPrint.Image = Nothing
            ' Each page gets a new bitmap; pageImage and g both refer to it and are disposed once
            ' the page is drawn.
            pbPrint.Image = New System.Drawing.Bitmap(pbPrint.ClientRectangle.Width, pbPrint.ClientRectangle.Height)

            g = Graphics.FromImage(pbPrint.Image)
            pageImage = pbPrint.Image

            With gReceptionData(fMeasurementDataCnt)
                '開始計測データ番号計算
                iStartCnt = 1 + ((iPage - 1) * 25)
                ' Page iPage covers markers 1 + (iPage - 1) × 25 to iPage × 25, capped at DataCnt.
                ' With 60 markers page 1 is 1 to 25 and page 3 is 51 to 60, so iDataCnt is 10.
                If (iPage * 25) < .DataCnt Then
                    iEndCnt = iPage * 25
                Else
                    iEndCnt = .DataCnt
                End If
                iDataCnt = iEndCnt - iStartCnt + 1

                'フォーム全体を白で塗りつぶす
                g.FillRectangle(Brushes.White, 0, 0, 484, 396)

                '印刷（印刷は、A4横で行うことを前提とする）
                'ヘッダー印刷
                g.DrawString("OBSANIX 鉄測", MSUIGothic9BFnt, Brushes.Black, 10, 10)
                ' Header rows and rules use the same layout as the screen chart.
                g.DrawLine(BlackPen1, 10, 22, 465, 22)
                g.DrawString("ファイル番号", MSUIGothic9BFnt, Brushes.Black, 10, 25)
                g.DrawString(.DataNo, MSUIGothic9RFnt, Brushes.Black, 10, 37)
                g.DrawString("測定日付", MSUIGothic9BFnt, Brushes.Black, 80, 25)
                g.DrawString(.MeasurementDate, MSUIGothic9RFnt, Brushes.Black, 80, 37)
                g.DrawString("作成日付", MSUIGothic9BFnt, Brushes.Black, 160, 25)
                g.DrawString(.MakeDate, MSUIGothic9RFnt, Brushes.Black, 160, 37)
                g.DrawString("測定場所", MSUIGothic9BFnt, Brushes.Black, 240, 25)
                g.DrawString(.MeasurementPlace, MSUIGothic9RFnt, Brushes.Black, 240, 37)
                g.DrawString("測定者", MSUIGothic9BFnt, Brushes.Black, 360, 25)
                g.DrawString(.Measurer, MSUIGothic9RFnt, Brushes.Black, 360, 37)
                g.DrawLine(BlackPen1, 10, 49, 465, 49)

                '基準点印刷
                '小さい場合拡大（最大180mm）
                '初期座標設定
                iXoffs = 65
                ' Same origin and magnification rule as DrawPicture, so the printed scale matches
                ' the screen.
                iYoffs = 83
                If .MaxValue <= 90 Then
                    iMag = 2
                Else
                    iMag = 1
                End If

                g.DrawRectangle(LightGrayPen, iXoffs - 15, iYoffs, 15, 180)
                g.DrawLine(BlackPen2, iXoffs - 15 - 10, iYoffs, iXoffs - 15 + 15, iYoffs)
                g.DrawLine(BlackPen2, iXoffs - 15, iYoffs, iXoffs - 15, iYoffs + 190)
                g.DrawString("か", MSUIGothic9RFnt, Brushes.Black, 10, iYoffs + 30)
                g.DrawString("ぶ", MSUIGothic9RFnt, Brushes.Black, 10, iYoffs + 60)
                g.DrawString("り", MSUIGothic9RFnt, Brushes.Black, 10, iYoffs + 90)
                g.DrawString("厚", MSUIGothic9RFnt, Brushes.Black, 8, iYoffs + 120)
                g.DrawString("[mm]", MSUIGothic9RFnt, Brushes.Black, iXoffs - 15 - 40, iYoffs - 20)
                g.DrawLine(BlackPen1, iXoffs, iYoffs - 17, iXoffs + 60, iYoffs - 17)
                g.DrawLine(BlackPen1, iXoffs + 45, iYoffs - 22, iXoffs + 60, iYoffs - 17)
                g.DrawLine(BlackPen1, iXoffs + 45, iYoffs - 12, iXoffs + 60, iYoffs - 17)
                g.DrawString("測定順", MSUIGothic8RFnt, Brushes.Black, iXoffs, iYoffs - 27)

                '測定順罫線印刷
                For i = 0 To iDataCnt - 1
                    ' Cell count and reference-line length use iDataCnt, so a short last page gets
                    ' a narrower grid.
                    g.DrawRectangle(LightGrayPen, iXoffs + 15 * i, iYoffs, 15, 180)
                    g.DrawLine(BlackPen2, iXoffs + 15 * i, iYoffs, iXoffs + 15 * i + 15, iYoffs)
                Next i
                g.DrawRectangle(LightGrayPen, iXoffs + 15 * iDataCnt, iYoffs, 15, 180)
                g.DrawLine(BlackPen2, iXoffs + 15 * iDataCnt, iYoffs, iXoffs + 15 * (iDataCnt + 1) + 10, iYoffs)
                g.DrawString("0", MSUIGothic8RFnt, Brushes.Black, iXoffs - 15 - 27, iYoffs - 5)

                '0軸
                If .MaxValue <= 90 Then '小さい場合拡大
                    For i = 1 To 18
                        g.DrawLine(LightGrayPen, iXoffs - 15, iYoffs + i * 10, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs + i * 10)
                        If i Mod 2 = 1 Then
                            g.DrawLine(BlackPen2, iXoffs - 15 - 5, iYoffs + i * 10, iXoffs - 15 + 5, iYoffs + i * 10)
                        Else
                            g.DrawLine(BlackPen2, iXoffs - 15 - 10, iYoffs + i * 10, iXoffs - 15 + 10, iYoffs + i * 10)
                            g.DrawString(10 * (i \ 2), MSUIGothic8RFnt, Brushes.Black, iXoffs - 15 - 27, iYoffs - 5 + i * 10)
                        End If
                    Next i
                Else
                    For i = 1 To 18
                        g.DrawLine(LightGrayPen, iXoffs - 15, iYoffs + i * 10, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs + i * 10)
                        g.DrawLine(BlackPen2, iXoffs - 15 - 10, iYoffs + i * 10, iXoffs - 15 + 10, iYoffs + i * 10)
                        g.DrawString(10 * i, MSUIGothic8RFnt, Brushes.Black, iXoffs - 15 - 27, iYoffs - 5 + i * 10)
                    Next i
                End If
                g.DrawLine(BluePen, iXoffs - 15, iYoffs + iMag * .AverageValue, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs + iMag * .AverageValue)
                g.DrawString(.AverageValue, MSUIGothic8RFnt, Brushes.Blue, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs - 5 + iMag * .AverageValue)
                g.DrawLine(GoldPen, iXoffs - 15, iYoffs + iMag * .MinValue, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs + iMag * .MinValue)
                g.DrawString(.MinValue, MSUIGothic8RFnt, Brushes.Gold, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs - 5 + iMag * .MinValue)
                g.DrawLine(GreenPen, iXoffs - 15, iYoffs + iMag * .MaxValue, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs + iMag * .MaxValue)
                g.DrawString(.MaxValue, MSUIGothic8RFnt, Brushes.Green, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs - 5 + iMag * .MaxValue)

                If .MaxValue <= 90 Then
                    If .SettingAllowancePuttingOnThickness <= 90 Then
                        g.DrawLine(RedPen, iXoffs - 15, iYoffs + iMag * .SettingAllowancePuttingOnThickness, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs + iMag * .SettingAllowancePuttingOnThickness)
                        g.DrawString(.SettingAllowancePuttingOnThickness, MSUIGothic8RFnt, Brushes.Red, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs - 5 + iMag * .SettingAllowancePuttingOnThickness)
                    End If
                Else
                    g.DrawLine(RedPen, iXoffs - 15, iYoffs + iMag * .SettingAllowancePuttingOnThickness, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs + iMag * .SettingAllowancePuttingOnThickness)
                    g.DrawString(.SettingAllowancePuttingOnThickness, MSUIGothic8RFnt, Brushes.Red, iXoffs - 15 + 15 * (iDataCnt + 2), iYoffs - 5 + iMag * .SettingAllowancePuttingOnThickness)
                End If

                'Mark印刷
                For i = 0 To iDataCnt - 1
                    ' iStartCnt + i - 1 turns the 1-based page start into a zero-based array slot,
                    ' while column i on the page runs from 0 to iDataCnt - 1.
                    If .Data(iStartCnt + i - 1).DataValue < .SettingAllowancePuttingOnThickness Then
                        If .Data(iStartCnt + i - 1).DataActiveFlg = 1 Then
                            g.FillEllipse(Brushes.Red, iXoffs + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue, 15, 15)
                        Else
                            g.FillEllipse(Brushes.White, iXoffs + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue, 15, 15)
                            g.DrawEllipse(Pens.Red, iXoffs + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue, 15, 15)
                        End If
                        ' Three text rows sit below each marker: the value at +15, the mode at
                        ' +25, and at +35 either the last two characters of the diameter or 自 and
                        ' 動 stacked when the mode text is "-". Values of 100 or more start 3
                        ' pixels further left (x - 2 instead of x + 1) so three digits fit the
                        ' column.
                        If .Data(iStartCnt + i - 1).DataValue < 100 Then
                            g.DrawString(.Data(iStartCnt + i - 1).DataValue, MSUIGothic8RFnt, Brushes.Red, iXoffs + 1 + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15)
                            ' Only the last two characters of the diameter text are printed, to
                            ' fit the 15 px column. Mode "-" prints 自 and 動 instead, as below.
                            g.DrawString(If(fIndextoMode(.Data(iStartCnt + i - 1).Mode) = "-", "自" & vbCrLf & "動", clsString.Right(fsExpectationReinforcedConcreteDiameter(.Data(iStartCnt + i - 1).Diameter), 2)), MSUIGothic8RFnt, Brushes.Red, iXoffs + 1 + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10 + 10)
                            g.DrawString(fIndextoMode(.Data(iStartCnt + i - 1).Mode), MSUIGothic8RFnt, Brushes.Red, iXoffs + 1 + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10)
                        Else
                            g.DrawString(.Data(iStartCnt + i - 1).DataValue, MSUIGothic8RFnt, Brushes.Red, iXoffs + 15 * i - 2, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15)
                            g.DrawString(If(fIndextoMode(.Data(iStartCnt + i - 1).Mode) = "-", "自" & vbCrLf & "動", clsString.Right(fsExpectationReinforcedConcreteDiameter(.Data(iStartCnt + i - 1).Diameter), 2)), MSUIGothic8RFnt, Brushes.Red, iXoffs + 15 * i - 2, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10 + 10)
                            g.DrawString(fIndextoMode(.Data(iStartCnt + i - 1).Mode), MSUIGothic8RFnt, Brushes.Red, iXoffs + 15 * i - 2, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10)
                        End If
                    Else
                        If .Data(iStartCnt + i - 1).DataActiveFlg = 1 Then
                            g.FillEllipse(Brushes.Black, iXoffs + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue, 15, 15)
                        Else
                            g.FillEllipse(Brushes.White, iXoffs + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue, 15, 15)
                            g.DrawEllipse(Pens.Black, iXoffs + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue, 15, 15)
                        End If
                        ' Black branch: same rows, but 自 and 動 come from two calls 10 pixels apart
                        ' rather than one string with a line break.
                        If .Data(iStartCnt + i - 1).DataValue < 100 Then
                            g.DrawString(.Data(iStartCnt + i - 1).DataValue, MSUIGothic8RFnt, Brushes.Black, iXoffs + 1 + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15)
                            If fIndextoMode(.Data(iStartCnt + i - 1).Mode) = "-" Then
                                g.DrawString("自", MSUIGothic8RFnt, Brushes.Black, iXoffs + 1 + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10 + 10)
                                g.DrawString("動", MSUIGothic8RFnt, Brushes.Black, iXoffs + 1 + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10 + 20)
                            Else
                                g.DrawString(clsString.Right(fsExpectationReinforcedConcreteDiameter(.Data(iStartCnt + i - 1).Diameter), 2), MSUIGothic8RFnt, Brushes.Black, iXoffs + 1 + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10 + 10)
                            End If
                            g.DrawString(fIndextoMode(.Data(iStartCnt + i - 1).Mode), MSUIGothic8RFnt, Brushes.Black, iXoffs + 1 + 15 * i, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10)
                        Else
                            g.DrawString(.Data(iStartCnt + i - 1).DataValue, MSUIGothic8RFnt, Brushes.Black, iXoffs + 15 * i - 2, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15)

                            If fIndextoMode(.Data(iStartCnt + i - 1).Mode) = "-" Then
                                g.DrawString("自", MSUIGothic8RFnt, Brushes.Black, iXoffs + 15 * i - 2, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10 + 10)
                                g.DrawString("動", MSUIGothic8RFnt, Brushes.Black, iXoffs + 15 * i - 2, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10 + 20)
                            Else
                                g.DrawString(clsString.Right(fsExpectationReinforcedConcreteDiameter(.Data(iStartCnt + i - 1).Diameter), 2), MSUIGothic8RFnt, Brushes.Black, iXoffs + 15 * i - 2, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10 + 10)
                            End If
                            g.DrawString(fIndextoMode(.Data(iStartCnt + i - 1).Mode), MSUIGothic8RFnt, Brushes.Black, iXoffs + 15 * i - 2, iYoffs + iMag * .Data(iStartCnt + i - 1).DataValue + 15 + 10)
                        End If
                    End If
                    ' The printed number is the marker's absolute number, e.g. 26 in the first
                    ' column of page 2.
                    g.DrawString(iStartCnt + i, MSUIGothic6RFnt, Brushes.Black, iXoffs + 15 * i, iYoffs - 10)
                Next i

                '結果印刷
                iXoffs = 30
                iYoffs = 280
                g.DrawRectangle(BlackPen1, iXoffs, iYoffs, 150, 71)
                g.DrawLine(BluePen, iXoffs + 5, iYoffs + 10, iXoffs + 45, iYoffs + 10)
                g.DrawString("平均かぶり厚", MSUIGothic9BFnt, Brushes.Black, iXoffs + 50, iYoffs + 5)
                g.DrawLine(GoldPen, iXoffs + 5, iYoffs + 22, iXoffs + 45, iYoffs + 22)
                g.DrawString("最小かぶり厚", MSUIGothic9BFnt, Brushes.Black, iXoffs + 50, iYoffs + 17)
                g.DrawLine(GreenPen, iXoffs + 5, iYoffs + 34, iXoffs + 45, iYoffs + 34)
                g.DrawString("最大かぶり厚", MSUIGothic9BFnt, Brushes.Black, iXoffs + 50, iYoffs + 29)
                g.DrawLine(RedPen, iXoffs + 5, iYoffs + 46, iXoffs + 45, iYoffs + 46)
                g.DrawString("許容かぶり厚", MSUIGothic9BFnt, Brushes.Black, iXoffs + 50, iYoffs + 41)
                g.FillEllipse(Brushes.Red, iXoffs + 15, iYoffs + 53, 15, 15)
                g.DrawString("かぶり厚不足の鉄筋", MSUIGothic9BFnt, Brushes.Black, iXoffs + 40, iYoffs + 56)
                ' On paper the legend's allowance row sits at +88, not the +76 used on screen.
                g.DrawString("設定許容かぶり厚", MSUIGothic9BFnt, Brushes.Black, iXoffs + 5, iYoffs + 88)
                g.DrawString(.SettingAllowancePuttingOnThickness & " mm", MSUIGothic9RFnt, Brushes.Black, iXoffs + 110, iYoffs + 88)

                iXoffs = 220
                g.DrawString("測定結果", MSUIGothic9BFnt, Brushes.Black, iXoffs, iYoffs)
                g.DrawString("測定データ数", MSUIGothic9BFnt, Brushes.Black, iXoffs + 10, iYoffs + 15)
                g.DrawString(.DataActiveCnt & " 本", MSUIGothic9RFnt, Brushes.Black, iXoffs + 150, iYoffs + 15)
                g.DrawString("平均かぶり厚", MSUIGothic9BFnt, Brushes.Black, iXoffs + 10, iYoffs + 27)
                g.DrawString(.AverageValue & " mm", MSUIGothic9RFnt, Brushes.Black, iXoffs + 150, iYoffs + 27)
                g.DrawString("最小かぶり厚", MSUIGothic9BFnt, Brushes.Black, iXoffs + 10, iYoffs + 39)
                g.DrawString(.MinValue & " mm", MSUIGothic9RFnt, Brushes.Black, iXoffs + 150, iYoffs + 39)
                g.DrawString("最大かぶり厚", MSUIGothic9BFnt, Brushes.Black, iXoffs + 10, iYoffs + 51)
                g.DrawString(.MaxValue & " mm", MSUIGothic9RFnt, Brushes.Black, iXoffs + 150, iYoffs + 51)
                g.DrawString("最大と最小のかぶり厚差", MSUIGothic9BFnt, Brushes.Black, iXoffs + 10, iYoffs + 63)
                g.DrawString(.MaxValue_MinValue & " mm", MSUIGothic9RFnt, Brushes.Black, iXoffs + 150, iYoffs + 63)
                g.DrawString("標準偏差", MSUIGothic9BFnt, Brushes.Black, iXoffs + 10, iYoffs + 75)
                g.DrawString(.StandardDeviation & " mm", MSUIGothic9RFnt, Brushes.Black, iXoffs + 150, iYoffs + 75)

                'ページ表示
                g.DrawString("ページ： " & Format(iPage, "##0") & " / " & Format(iMaxPage, "##0"), MSUIGothic9RFnt, Brushes.Black, iXoffs + 180, iYoffs + 90)

                ' DrawImage stretches the whole pbPrint-sized bitmap, footer included, into the
                ' printer margins, so printed size follows the control's size.
                e.Graphics.DrawImage(pageImage, e.MarginBounds)

                ' HasMorePages stays True until the page just drawn is iEndPage: with range 2 to
                ' 3, the first call draws page 2 and returns True, the second draws page 3 and
                ' returns False.
                If iPage = iEndPage Then
                    e.HasMorePages = False
                Else
                    e.HasMorePages = True
                End If

                ' Incremented after the check so the next call draws the following page.
                iPage += 1

                g.Dispose() '開放 
                pageImage.Dispose() '開放 
            End With

        Catch ex As Exception
            ' If an error comes before HasMorePages is set, it keeps its default of False and
            ' printing stops.
            Err.Clear()
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' 鉄筋径選択一覧クリック処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvMark.Click
        ' Opens mdiMarkEdit for the marker in the current grid row; row and marker indexes match
        ' because DrawPicture adds rows in marker order. If the mode or diameter changed, the
        ' marker's cover is recomputed with DepthCal from its raw readings. The record statistics
        ' are then recomputed as in DeleteData, and the chart is redrawn with SaveFlg cleared.
        Dim i As Integer
        Dim iMaxValue As Integer        '最大値
        Dim iMinValue As Integer        '最小値
        Dim iTotalValue As Integer      '合計値
        Dim dSum As Double              '合計

        ' The null-conditional keeps this trace line from failing with no current cell. The
        ' RowIndex read inside the Try has no such operator, so in that case the exception goes to
        ' the Catch and the click is ignored.
        Console.WriteLine("dgvMark.CurrentCell.RowIndex = " & dgvMark.CurrentCell?.RowIndex)

        Try
            If dgvMark.CurrentCell.RowIndex = -1 Then Exit Sub

            ' Markers whose Mode is 3 are not opened for editing.
            If gReceptionData(fMeasurementDataCnt).Data(dgvMark.CurrentCell.RowIndex).Mode = 3 Then Exit Sub

            'Dialogの立ち上げ
            Dim fdSub As New mdiMarkEdit
            ' The dialog receives the 1-based number, the current mode and diameter, both raw
            ' readings, the extension mode, and the received value and diameter from gDefaultData
            ' for comparison.
            With gReceptionData(fMeasurementDataCnt).Data(dgvMark.CurrentCell.RowIndex)
                '受け渡し（測定データNo）
                fdSub.pDataNo = dgvMark.CurrentCell.RowIndex + 1

                'パラメータ設定
                fdSub.pMode = .Mode
                ' Mode and diameter are copied before the dialog opens so they can be compared
                ' with its result.
                Dim iMode As Integer = .Mode
                fdSub.pDiameter = .Diameter
                Dim iDiameter As Integer = .Diameter
                fdSub.pData1 = .ADData1
                fdSub.pData2 = .ADData2
                fdSub.pExtensionMode = .ExtensionMode
                fdSub.pDefaultDataValue = gDefaultData(fMeasurementDataCnt).Data(dgvMark.CurrentCell.RowIndex).DataValue  '初期値のかぶり厚表示用
                fdSub.pDefaultDiameter = gDefaultData(fMeasurementDataCnt).Data(dgvMark.CurrentCell.RowIndex).Diameter  '初期値のかぶり厚インジケート判定用

                'dialogの表示
                fdSub.ShowDialog()

                '変更がない場合はdataを更新しない
                If iMode = fdSub.pMode And iDiameter = fdSub.pDiameter Then
                    ' Unchanged mode and diameter, including a dialog closed without edits, leave
                    ' the record untouched and skip the redraw.
                    fdSub.Close()
                    fdSub.Dispose()
                    Exit Sub
                End If

                '鉄筋径が初期値時はデフォルトで設定されているかぶり厚をセット
                If fdSub.pDiameter = gDefaultData(fMeasurementDataCnt).Data(dgvMark.CurrentCell.RowIndex).Diameter Then
                    .DataValue = gDefaultData(fMeasurementDataCnt).Data(dgvMark.CurrentCell.RowIndex).DataValue
                End If

                'パラメータ反映
                .Mode = fdSub.pMode
                ' The recalculation uses the new mode and diameter with the stored raw readings
                ' and extension mode.
                .Diameter = fdSub.pDiameter

                'かぶり厚算出処理
                .DataValue = DepthCal(.Mode, fsExpectationReinforcedConcreteDiameter(.Diameter), .ADData1, .ADData2, .ExtensionMode) 'かぶり厚算出

                '鉄筋径が初期値と同じならデフォルト値で上書き
                '（ADデータからの算出だと発生誤差が大きい）
                If fdSub.pDiameter = gDefaultData(fMeasurementDataCnt).Data(dgvMark.CurrentCell.RowIndex).Diameter Then
                    .DataValue = gDefaultData(fMeasurementDataCnt).Data(dgvMark.CurrentCell.RowIndex).DataValue
                End If

                ' The dialog is disposed on both the unchanged and the changed exit.
                fdSub.Close()
                fdSub.Dispose()

            End With

            '計算処理
            iMaxValue = -1
            ' Same statistics as DeleteData and DataActiveProc: -1 means no value yet, the average
            ' is rounded half away from zero, and the population standard deviation is kept to one
            ' decimal.
            iMinValue = -1
            iTotalValue = 0
            With gReceptionData(fMeasurementDataCnt)
                For i = 0 To .DataCnt - 1
                    If .Data(i).DataActiveFlg = 1 Then
                        If iMaxValue = -1 Or iMaxValue < .Data(i).DataValue Then iMaxValue = .Data(i).DataValue
                        If iMinValue = -1 Or iMinValue > .Data(i).DataValue Then iMinValue = .Data(i).DataValue
                        iTotalValue = iTotalValue + .Data(i).DataValue
                    End If
                Next i
                .MaxValue = iMaxValue
                .MinValue = iMinValue
                .AverageValue = Math.Round(iTotalValue / .DataActiveCnt, MidpointRounding.AwayFromZero)
                .MaxValue_MinValue = .MaxValue - .MinValue

                '標準偏差計算
                dSum = 0
                For i = 0 To .DataCnt - 1
                    If .Data(i).DataActiveFlg = 1 Then
                        dSum = dSum + Math.Pow(.Data(i).DataValue - .AverageValue, 2)
                    End If
                Next i
                .StandardDeviation = Math.Round(Math.Sqrt(dSum / .DataActiveCnt) * 10, MidpointRounding.AwayFromZero) / 10

                '再表示
                If DrawPicture() = False Then
                    ' The redraw moves the marker to its new depth and refreshes its grid row.
                    Me.Close()
                End If

                '未保存フラグ設定
                .SaveFlg = False

            End With
        Catch ex As Exception
            ' Errors are dropped silently, which leaves any changes already written in place.
            Err.Clear()
            Exit Sub
        End Try

    End Sub

End Class
