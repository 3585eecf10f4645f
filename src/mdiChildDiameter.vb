#Region "ヘッダーコメント"
'***********************************************************************************************************************
'*
'*   MDIの子ウィンドウ
'*
'***********************************************************************************************************************
#End Region

''' <summary>
''' Shows one entry of the shared gReceptionData array as a table of numbered cells, each with a
''' diameter label, under a header of file number, dates, place and measurer. The entry is the one
''' whose index is set through pMeasurementDataCnt. Load and every edit rebuild the on-screen bitmap
''' through DrawPicture, and each edit writes one header field back into the shared entry, resets
''' the title and clears SaveFlg so that FormClosing offers to save. Printing splits the cells into
''' pages of 24: the print click handler sets the page range in fields, and pd_PrintPage reads and
''' advances them once per page. Saving, JPEG export and closing all windows are handed to mdiMain.
''' </summary>
Public Class mdiChildDiameter

    ''' <summary>
    ''' Index into gReceptionData of the entry this window shows. Every handler reads and writes
    ''' through it, so it must be set before the form loads; changing it later would point the
    ''' handlers at another entry.
    ''' </summary>
    Private fMeasurementDataCnt As Integer

    ''' <summary>
    ''' These six fields carry print state from tmFileMenu印刷_Click into the successive pd_PrintPage
    ''' calls. iPage is the page being drawn, iEndPage the last page the user chose and iMaxPage the
    ''' total. iStartCnt, iEndCnt and iDataCnt are recomputed on each page as 1-based cell numbers
    ''' and a count.
    ''' </summary>
    Private iStartCnt As Integer            '○開始データNo保存変数
    Private iEndCnt As Integer              '○終了データNo保存変数
    Private iDataCnt As Integer             '○出力ページのデータ件数
    Private iPage As Integer                '○出力ページ番号
    Private iEndPage As Integer             '○終了ページ
    Private iMaxPage As Integer             '○最大ページ数

    ''' <summary>
    ''' Load uses this index at once, so the caller assigns it before the form is shown.
    ''' </summary>
    Public Property pMeasurementDataCnt() As Integer
        Get
            pMeasurementDataCnt = fMeasurementDataCnt
        End Get
        Set(ByVal Value As Integer)
            fMeasurementDataCnt = Value
        End Set
    End Property

#Region "イベント処理（フォームロード）"
    ''' <summary>
    ''' DrawPicture runs first and closes the window if drawing throws; the title is then built from
    ''' the same entry.
    ''' </summary>
    Private Sub mdiChildDiameter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '描画処理
        If Not (DrawPicture()) Then
            Me.Close()
        End If

        'フォームタイトル設定
        With gReceptionData(fMeasurementDataCnt)
            ' Until the entry has a TDL file name, the title is built from its fields: "K" when
            ' DataDiscernment is "FF01", otherwise "D", then the date as yyyyMMdd, the time as
            ' HHmmss, the data number and the place. Date 2009/01/02, time 01:02:03, DataNo "005"
            ' and place "A" give "D20090102010203_005_A". CDate needs both stored strings to parse
            ' as dates.
            If .TDLFileName = "" Then
                If .DataDiscernment = "FF01" Then
                    Me.Text = "K" + Format(CDate(.MeasurementDate), "yyyyMMdd") + Format(CDate(.MeasurementTime), "HHmmss") + "_" + .DataNo + "_" + .MeasurementPlace
                Else
                    Me.Text = "D" + Format(CDate(.MeasurementDate), "yyyyMMdd") + Format(CDate(.MeasurementTime), "HHmmss") + "_" + .DataNo + "_" + .MeasurementPlace
                End If
            Else
                ' Once a TDL file name exists it becomes the title, the same value the save-as
                ' handler sets.
                Me.Text = .TDLFileName
            End If
        End With
    End Sub
#End Region

#Region "イベント処理（リサイズ処理）"
    ''' <summary>
    ''' Caps the height at 240 but leaves the width free. Assigning Height raises Resize again; on
    ''' that pass the test fails and nothing more happens.
    ''' </summary>
    Private Sub mdiChildDiameter_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        '高さ固定処理
        If Me.Height > 240 Then
            Me.Height = 240
            Exit Sub
        End If

    End Sub
#End Region

#Region "イベント処理（閉じる処理）"
    ''' <summary>
    ''' Prompts only when SaveFlg is False. Every edit handler clears it, so an edit made in this
    ''' window triggers the question unless the flag is set True again.
    ''' </summary>
    Private Sub mdiChildDiameter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '保存確認
        If Not (gReceptionData(fMeasurementDataCnt).SaveFlg) Then
            ' DefaultButton3 makes Cancel the default, so pressing Enter keeps the window open. No
            ' closes without saving. Yes closes only when TDLfileSave returns True.
            Dim Kekka As MsgBoxResult = MsgBox("閉じようとしている測定データはまだファイル保存されていません。" & vbCrLf & _
                                                "保存してから閉じますか？", _
                                                (MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton3))
            If Kekka = MsgBoxResult.Cancel Then
                e.Cancel = True
            Else
                If Kekka = MsgBoxResult.Yes Then
                    ' Uses the main window's TDL save for this entry. On success the message is
                    ' shown and closing continues.
                    If mdiMain.TDLfileSave(fMeasurementDataCnt) Then
                        MsgBox("ファイル保存が正常終了しました。" & vbCrLf & "TDLファイルを確認して下さい。", MsgBoxStyle.Information)
                    Else
                        e.Cancel = True                 '保存できなかった場合は閉じない
                    End If
                End If
            End If
        End If
    End Sub
#End Region

#Region "イベント処理（閉じる処理完了後）"
    ''' <summary>
    ''' Runs only when FormClosing did not cancel, so the flag is cleared only for windows that
    ''' really close.
    ''' </summary>
    Private Sub mdiChildDiameter_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        '測定データウィンドウオープンフラグのOFF
        gReceptionData(fMeasurementDataCnt).MeasurementNoFlg = False

    End Sub
#End Region

#Region "実行処理（描画処理）"
    ''' <summary>
    ''' Returns True after drawing, or False after showing an error when any step throws; each
    ''' caller closes the form on False. All cells lie in one row starting at x 120, 50 pixels each,
    ''' plus a 10 pixel right margin.
    ''' </summary>
    Private Function DrawPicture() As Boolean
        DrawPicture = True
        Try
            Dim iXoffs As Integer
            Dim iYoffs As Integer
            Dim g As Graphics
            Dim i As Integer
            iXoffs = 120
            iYoffs = 83          '上段の位置

            With gReceptionData(fMeasurementDataCnt)
                ' Each redraw disposes the previous bitmap before creating a new one, because
                ' every edit calls this again.
                If pbJpeg.Image IsNot Nothing Then pbJpeg.Image.Dispose()
                pbJpeg.Image = Nothing
                ' The needed width is 120 + 50 × DataCnt + 10, so 20 cells need 1130. If that
                ' exceeds the client width, the PictureBox is widened and the bitmap made that
                ' wide; otherwise the bitmap matches the client area. The height is always the
                ' client height.
                If iXoffs + 50 * .DataCnt + 10 > pbJpeg.ClientRectangle.Width Then
                    pbJpeg.Width = iXoffs + 50 * .DataCnt + 10
                    pbJpeg.Image = New Bitmap(iXoffs + 50 * .DataCnt + 10, pbJpeg.ClientRectangle.Height)
                Else
                    pbJpeg.Image = New Bitmap(pbJpeg.ClientRectangle.Width, pbJpeg.ClientRectangle.Height)
                End If

                ' Everything is drawn into the bitmap assigned to pbJpeg.Image, so the picture
                ' stays visible without any paint handler.
                g = Graphics.FromImage(pbJpeg.Image)

                ' A new Bitmap starts transparent, so the whole surface is filled white first.
                g.FillRectangle(Brushes.White, 0, 0, pbJpeg.Image.Width, pbJpeg.Image.Height)

                ' Header captions and values sit at fixed x positions 10, 80, 160, 240 and 360,
                ' between the rules at y 22 and 49.
                g.DrawString("OBSANIX 鉄測", MSUIGothic9BFnt, Brushes.Black, 10, 10)
                g.DrawLine(BlackPen1, 10, 22, 465, 22)                      '天の罫線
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
                g.DrawLine(BlackPen1, 10, 49, 465, 49)                      '下の罫線

                ' Gray label column from x 10 to 120. The number row spans y 79 to 104 and the
                ' diameter row 104 to 129, that is iYoffs minus 4, then plus 25 and plus 50.
                g.FillRectangle(Brushes.LightGray, 10, iYoffs - 4, 110, 50)
                g.DrawString("Ｎｏ．", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs)
                g.DrawString("鉄筋径（規格）", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs + 25)

                g.DrawLine(BlackPen1, 10, iYoffs - 4, 120, iYoffs - 4)                              '一本目
                g.DrawLine(BlackPen1, 10, iYoffs + 25 - 4, 120, iYoffs + 25 - 4)                   '二本目
                g.DrawLine(BlackPen1, 10, iYoffs + 50 - 4, 120, iYoffs + 50 - 4)                   '三本目
                g.DrawLine(BlackPen1, 10, iYoffs - 4, 10, iYoffs + 50 - 4)                          '左始
                g.DrawLine(BlackPen1, 120, iYoffs - 4, 120, iYoffs + 50 - 4)                        '左終

                ' Cell i spans x 120 + 50i to 170 + 50i, so i = 2 covers 220 to 270 and is
                ' labelled 00003. With DataCnt 0 the loop does not run and only the label column
                ' is drawn.
                For i = 0 To .DataCnt - 1
                    g.FillRectangle(Brushes.LightGray, iXoffs + 50 * i, iYoffs - 4, 50, 25)
                    g.DrawString(Format(i + 1, "00000"), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 50 * i, iYoffs)
                    ' Shows whatever fsExpectationReinforcedConcreteDiameter returns for the
                    ' cell's Diameter value, indented 6 pixels further than the number above it.
                    g.DrawString(fsExpectationReinforcedConcreteDiameter(.DiameterData(i).Diameter), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 6 + 50 * i, iYoffs + 25)
                    g.DrawLine(BlackPen1, iXoffs + 50 * i, iYoffs - 4, iXoffs + 50 * (i + 1), iYoffs - 4)      '一本目
                    g.DrawLine(BlackPen1, iXoffs + 50 * i, iYoffs + 25 - 4, iXoffs + 50 * (i + 1), iYoffs + 25 - 4) '二本目
                    g.DrawLine(BlackPen1, iXoffs + 50 * i, iYoffs + 50 - 4, iXoffs + 50 * (i + 1), iYoffs + 50 - 4) '三本目
                    g.DrawLine(BlackPen1, iXoffs + 50 * i, iYoffs - 4, iXoffs + 50 * i, iYoffs + 50 - 4)         '左始
                    g.DrawLine(BlackPen1, iXoffs + 50 * (i + 1), iYoffs - 4, iXoffs + 50 * (i + 1), iYoffs + 50 - 4) '左終
                Next i
            End With

            ' Releases the Graphics once the table is complete; the bitmap itself stays on pbJpeg.
            g.Dispose()

        Catch sysEx As Exception

            ' A False result makes the caller close this window.
            DrawPicture = False
            MsgBox("エラーが発生しました。" & vbCrLf & "描画処理を中止します。", MsgBoxStyle.Critical)
            Err.Clear()

        End Try
    End Function
#End Region

#Region "イベント処理（編集処理(ファイル番号入力)）"
    Private Sub tmEditMenuファイル番号_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenuファイル番号.Click
        Dim sNewNo As String = InputBox("ファイル番号を0～999の半角数字で" & vbCrLf & "入力してください。", "ファイル番号入力")

        If Trim(sNewNo) <> "" Then                                                          ' ブランクの場合は何もしない（キャンセルも含む）
            If IsNumeric(sNewNo) Then                                                       ' 数字以外の場合はエラー表示
                ' The range test uses the rounded value, so fractions are accepted. Math.Round and
                ' CInt both round halves to even, so "12.5" is stored as "012", while "999.5"
                ' rounds to 1000 and is rejected.
                If (0 <= Math.Round(CDbl(sNewNo))) And (Math.Round(CDbl(sNewNo)) <= 999) Then                       ' 範囲外の場合はエラー表示
                    ' Format "000" pads to three digits, so "7" is stored as "007".
                    gReceptionData(fMeasurementDataCnt).DataNo = Format(CInt(sNewNo), "000")
                Else
                    MsgBox("ファイル番号は0～999の間で入力してください。", vbExclamation + vbOKOnly, "数字入力不正")
                    Exit Sub
                End If
            Else
                MsgBox("ファイル番号は0～999の間の数字で入力してください。", vbExclamation + vbOKOnly, "数字入力不正")
                Exit Sub
            End If

            '再描画処理
            If Not (DrawPicture()) Then
                ' If redrawing fails the window is closed, which runs the save prompt in
                ' FormClosing.
                Me.Close()
            End If

            With gReceptionData(fMeasurementDataCnt)
                ' After an edit the title takes a different shape from the one Load builds: date,
                ' a space, time, then data number and place joined by full-width colons, for
                ' example "2009/01/02 01:02:03：007：A".
                Me.Text = .MeasurementDate + " " + .MeasurementTime + "：" + .DataNo + "：" + .MeasurementPlace
            End With

            '保存未完了処理
            gReceptionData(fMeasurementDataCnt).SaveFlg = False

        End If

    End Sub
#End Region

#Region "イベント処理（編集処理(測定者)）"
    Private Sub tmEditMenu測定者_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu測定者.Click

        Dim sNewName As String = InputBox("測定者名を10文字以内で入力してください。", "測定者名入力")

        If Trim(sNewName) <> "" Then                                                        ' ブランクの場合は何もしない（キャンセルも含む）
            ' Mid keeps the first 10 characters, so longer input is cut without warning. The text
            ' is stored untrimmed, leading spaces included.
            gReceptionData(fMeasurementDataCnt).Measurer = Mid(sNewName, 1, 10)
            '再描画処理
            If Not (DrawPicture()) Then
                Me.Close()
            End If

            With gReceptionData(fMeasurementDataCnt)
                Me.Text = .MeasurementDate + " " + .MeasurementTime + "：" + .DataNo + "：" + .MeasurementPlace
            End With

            '保存未完了処理
            gReceptionData(fMeasurementDataCnt).SaveFlg = False

        End If

    End Sub
#End Region

#Region "イベント処理（編集処理(測定場所)）"
    Private Sub tmEditMenu測定場所_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu測定場所.Click

        Dim sPlace As String = InputBox("測定場所名を10文字以内で入力してください。", "測定場所名入力")

        If Trim(sPlace) <> "" Then                                                          ' ブランクの場合は何もしない（キャンセルも含む）
            ' Same 10-character cut as the measurer name, followed by the same redraw, title and
            ' SaveFlg steps.
            gReceptionData(fMeasurementDataCnt).MeasurementPlace = Mid(sPlace, 1, 10)
            '再描画処理
            If Not (DrawPicture()) Then
                Me.Close()
            End If

            With gReceptionData(fMeasurementDataCnt)
                Me.Text = .MeasurementDate + " " + .MeasurementTime + "：" + .DataNo + "：" + .MeasurementPlace
            End With

            '保存未完了処理
            gReceptionData(fMeasurementDataCnt).SaveFlg = False

        End If

    End Sub
#End Region

#Region "イベント処理（編集処理(測定日付)）"
    Private Sub tmEditMenu測定日付_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu測定日付.Click

        Dim sNewDate As String = InputBox("測定日付をyyyy/mm/ddで入力してください。" & vbCrLf & _
                                               "【例】2009年1月2日　→　2009/01/02", "測定日付入力")

        If Trim(sNewDate) <> "" Then                                                        ' ブランクの場合は何もしない（キャンセルも含む）
            ' IsDate accepts anything the current culture can read as a date, not only the
            ' yyyy/mm/dd form shown in the prompt.
            If Not (IsDate(sNewDate)) Then                                                  ' Date型以外はエラー表示
                MsgBox("入力された値は日付ではありません。" & vbCrLf & _
                       "yyyy/mm/ddで入力してください。" & vbCrLf & _
                       "【例】2009年1月2日　→　2009/01/02", vbExclamation + vbOKOnly, "日付入力不正")
                Exit Sub
            Else
                ' Any accepted form is rewritten as year, month and day with zero padding, so
                ' "2009/1/2" is stored as "2009/01/02".
                gReceptionData(fMeasurementDataCnt).MeasurementDate = Format(CDate(sNewDate), "yyyy/MM/dd")

                '再描画処理
                If Not (DrawPicture()) Then
                    Me.Close()
                End If

                With gReceptionData(fMeasurementDataCnt)
                    Me.Text = .MeasurementDate + " " + .MeasurementTime + "：" + .DataNo + "：" + .MeasurementPlace
                End With

                '保存未完了処理
                gReceptionData(fMeasurementDataCnt).SaveFlg = False
            End If


        End If

    End Sub
#End Region

#Region "イベント処理（編集処理(測定時刻)）"
    Private Sub tmEditMenu測定時刻_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu測定時刻.Click

        Dim sNewTime As String = InputBox("測定時刻をhh:mm:ssで入力してください。" & vbCrLf & _
                                               "【例】1時2分3秒　→　01:02:03", "測定時刻入力")

        If Trim(sNewTime) <> "" Then                                                        ' ブランクの場合は何もしない（キャンセルも含む）
            If Not (IsDate(sNewTime)) Then                                                  ' Date型以外はエラー表示
                MsgBox("入力された値は時刻ではありません。" & vbCrLf & _
                       "hh:mm:ssで入力してください。" & vbCrLf & _
                       "【例】1時2分3秒　→　01:02:03", vbExclamation + vbOKOnly, "時刻入力不正")
                Exit Sub
            Else
                ' Stored in 24-hour form, so "1:2:3" becomes "01:02:03". A date with no time part
                ' also passes IsDate and is stored as "00:00:00".
                gReceptionData(fMeasurementDataCnt).MeasurementTime = Format(CDate(sNewTime), "HH:mm:ss")

                '再描画処理
                If Not (DrawPicture()) Then
                    Me.Close()
                End If

                With gReceptionData(fMeasurementDataCnt)
                    Me.Text = .MeasurementDate + " " + .MeasurementTime + "：" + .DataNo + "：" + .MeasurementPlace
                End With

                '保存未完了処理
                gReceptionData(fMeasurementDataCnt).SaveFlg = False
            End If


        End If

    End Sub
#End Region

#Region "イベント処理（編集処理(作成日付)）"
    Private Sub tmEditMenu作成日付_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmEditMenu作成日付.Click

        Dim sNewDate As String = InputBox("作成日付をyyyy/mm/ddで入力してください。" & vbCrLf & _
                                               "【例】2009年1月2日　→　2009/01/02", "測定日付入力")

        If Trim(sNewDate) <> "" Then                                                        ' ブランクの場合は何もしない（キャンセルも含む）
            If Not (IsDate(sNewDate)) Then                                                  ' Date型以外はエラー表示
                MsgBox("入力された値は日付ではありません。" & vbCrLf & _
                       "yyyy/mm/ddで入力してください。" & vbCrLf & _
                       "【例】2009年1月2日　→　2009/01/02", vbExclamation + vbOKOnly, "日付入力不正")
                Exit Sub
            Else
                ' Same checks as the measurement date, but writes MakeDate, which appears only in
                ' the drawn header and in neither title.
                gReceptionData(fMeasurementDataCnt).MakeDate = Format(CDate(sNewDate), "yyyy/MM/dd")

                '再描画処理
                If Not (DrawPicture()) Then
                    Me.Close()
                End If

                With gReceptionData(fMeasurementDataCnt)
                    Me.Text = .MeasurementDate + " " + .MeasurementTime + "：" + .DataNo + "：" + .MeasurementPlace
                End With

                '保存未完了処理
                gReceptionData(fMeasurementDataCnt).SaveFlg = False
            End If

        End If

    End Sub
#End Region

#Region "イベント処理（ファイル処理(ウィンドウを閉じる)）"
    Private Sub tmFileMenu閉じる_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenu閉じる.Click
        ' Goes through FormClosing, so unsaved data still triggers the save prompt.
        Me.Close()
    End Sub
#End Region

#Region "イベント処理（ファイル処理(全てのウィンドウを閉じる)）"
    Private Sub tmFileMenuすべてを閉じる_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenuすべてを閉じる.Click
        ' Closing every window is left to mdiMain.
        mdiMain.AllFormClose()
    End Sub
#End Region

#Region "イベント処理（ファイル処理(名前を付けて保存)）"
    Private Sub tmFileMenu名前を付けて保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenu名前を付けて保存.Click

        'ＴＤＬファイル保存処理
        If mdiMain.TDLfileSave(fMeasurementDataCnt) Then
            ' On success the title becomes the TDL file name, the same title Load uses when
            ' TDLFileName is set.
            MsgBox("ファイル保存が正常終了しました。" & vbCrLf & "TDLファイルを確認して下さい。", MsgBoxStyle.Information)
            Me.Text = gReceptionData(fMeasurementDataCnt).TDLFileName
        End If

    End Sub
#End Region

#Region "イベント処理（ファイル処理(すべてを保存)）"
    Private Sub tmFileMenuすべてを保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenuすべてを保存.Click

        ' Only a True result gets a message; on False nothing more is shown here.
        If mdiMain.AllTDLSave Then
            MsgBox("ファイル保存が正常終了しました。" & vbCrLf & "各TDLファイルを確認して下さい。", MsgBoxStyle.Information)
        End If

    End Sub
#End Region

#Region "イベント処理（JPEG保存処理(JPEG保存)）"
    Private Sub tmJpegMenuJPEG保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmJpegMenuJPEG保存.Click

        If mdiMain.JpegSave(fMeasurementDataCnt) Then
            ' The message mentions a CSV file only when CSVSaveOnOffFlg is 0.
            If gJpegSaveSetting.CSVSaveOnOffFlg = 0 Then
                MsgBox("JPEG保存が正常終了しました。" & vbCrLf & _
                       "JPEGファイル及びCSVファイルを確認して下さい。", MsgBoxStyle.Information)
            Else
                MsgBox("JPEG保存が正常終了しました。" & vbCrLf & _
                       "JPEGファイルを確認して下さい。", MsgBoxStyle.Information)
            End If
        End If

    End Sub
#End Region

#Region "イベント処理（JPEG保存処理(全てをJPEG保存)）"
    Private Sub tmJpegMenuすべてをJPEG保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmJpegMenuすべてをJPEG保存.Click

        '選択対象データ選択画面表示
        Dim fdSub As mdiSelectForm = New mdiSelectForm
        ' "FF02" is passed in before the dialog opens. ShowDialog blocks, so gJpegSelectData is
        ' read only after the selection form has closed.
        fdSub.pDataDiscernment = "FF02"                                                             '選択先であることを宣言
        fdSub.ShowDialog()                                                                      '選択対象データ選択画面表示
        ' An upper bound of 0 is treated as no entries chosen, and nothing is saved.
        If UBound(gJpegSelectData) = 0 Then       '選択されたONのデータがない場合
            Exit Sub
        End If

        If mdiMain.AllJpegSave Then
            ' As with a single save, the CSV wording appears only when CSVSaveOnOffFlg is 0.
            If gJpegSaveSetting.CSVSaveOnOffFlg = 0 Then
                MsgBox("JPEG保存が正常終了しました。" & vbCrLf & _
                       "各JPEGファイル及びCSVファイルを確認して下さい。", MsgBoxStyle.Information)
            Else
                MsgBox("JPEG保存が正常終了しました。" & vbCrLf & _
                       "各JPEGファイルを確認して下さい。", MsgBoxStyle.Information)
            End If
        End If

    End Sub
#End Region

#Region "イベント処理（ファイル処理(印刷)）"
    ''' <summary>
    ''' Works out the page count at 24 cells per page, lets the user choose a range, then prints
    ''' through pd_PrintPage. Any exception, from the dialog or from printing, leads to one failure
    ''' message.
    ''' </summary>
    Private Sub tmFileMenu印刷_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenu印刷.Click

        '印刷設定
        Dim pD As System.Drawing.Printing.PrintDocument
        Dim pDialog As PrintDialog

        Try
            With gReceptionData(fMeasurementDataCnt)

                ' Rounds DataCnt / 24 up to whole pages. Int floors toward minus infinity, so
                ' negating before and after gives a ceiling: 50 items give Int(-2.08) = -3, times
                ' -1 = 3 pages, and 48 items give exactly 2. With 0 items Math.Sign is 0, so
                ' the ceiling is 0 and one page is printed.
                iMaxPage = Math.Max(Int(Math.Abs(.DataCnt / 24) * -1) * (Math.Sign(.DataCnt / 24) * -1), 1)
                ' The default range is the whole document, and the dialog opens with these values.
                iPage = 1
                iEndPage = iMaxPage


                pD = New System.Drawing.Printing.PrintDocument
                ' Print raises PrintPage once per page and keeps calling pd_PrintPage until it
                ' leaves HasMorePages False.
                AddHandler pD.PrintPage, AddressOf pd_PrintPage
                pD.DefaultPageSettings.Landscape = True
                ' The print job is named after the window title at this moment.
                pD.DocumentName = Me.Text

                pDialog = New PrintDialog
                pDialog.Document = pD
                pDialog.AllowPrintToFile = False                                            '[ファイルへ印刷]オプションの無効化
                ' Allowing a page selection lets FromPage and ToPage narrow the printout, and
                ' MaximumPage bounds that choice at iMaxPage.
                pDialog.AllowSomePages = True
                '最大ページ数の設定
                pDialog.PrinterSettings.FromPage = iPage
                pDialog.PrinterSettings.ToPage = iMaxPage
                pDialog.PrinterSettings.MaximumPage = iMaxPage
                '印刷ダイアログの生成
                pDialog.UseEXDialog = True
                ' Cancel returns before anything is printed.
                If pDialog.ShowDialog() = DialogResult.Cancel Then Exit Sub                 '印刷キャンセルの場合
                '印刷範囲の設定
                iPage = pDialog.PrinterSettings.FromPage
                iEndPage = pDialog.PrinterSettings.ToPage
                'ドキュメントの印刷
                pD.Print()
                ' Print returns after the last page, so this message follows the printing.
                MsgBox("印刷が完了しました。", MsgBoxStyle.Information, "印刷処理")
            End With

        Catch sysEx As Exception

            ' Any failure, from opening the dialog to printing, ends here with a single message.
            MsgBox("印刷に失敗しました。" & vbCrLf & "印刷設定を確認してください。", MsgBoxStyle.Critical, "印刷処理")
            Err.Clear()

        End Try

    End Sub
#End Region

#Region "イベント処理（印刷処理）"
    ''' <summary>
    ''' Draws one page into a fresh bitmap the size of pbPrint, then stretches it into the page's
    ''' margin bounds, so every layout number is a bitmap pixel, not a printer unit. Each call lays
    ''' out cells iStartCnt to iEndCnt in up to four rows and advances iPage.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            Dim g As Graphics                                                                    '○描画オブジェクト
            Dim iXoffs As Integer                                                                '○左側セット
            Dim iYoffs As Integer                                                                '○上下セット
            Dim i As Integer                                                                     '○データカウンタ


            pbPrint.Image = Nothing
            ' A new bitmap for every page; its size sets the scale of the printed result.
            pbPrint.Image = New Bitmap(pbPrint.ClientRectangle.Width, pbPrint.ClientRectangle.Height)
            g = Graphics.FromImage(pbPrint.Image)

            Dim pageImage As Image = pbPrint.Image


            iXoffs = 120
            iYoffs = 80          '上段の位置

            'セットする先頭と終了データの設定
            With gReceptionData(fMeasurementDataCnt)

                ' Page p holds cells 24(p − 1) + 1 to the smaller of 24p and DataCnt. With 50
                ' cells, page 3 holds 49 and 50, so iDataCnt is 2. With 0 cells, page 1 gets
                ' iDataCnt 0 and only the header and the first label column appear.
                iStartCnt = 1 + (iPage - 1) * 24
                If iPage * 24 < .DataCnt Then
                    iEndCnt = iPage * 24
                Else
                    iEndCnt = .DataCnt
                End If
                iDataCnt = iEndCnt - iStartCnt + 1 '○１ページ分の件数

                ' The fill covers the client-sized area, which is the full bitmap created above.
                g.FillRectangle(Brushes.White, 0, 0, pbPrint.ClientRectangle.Width, pbPrint.ClientRectangle.Height)

                ' Same header layout as DrawPicture, but the first table row starts at y 80
                ' instead of 83.
                g.DrawString("OBSANIX 鉄測", MSUIGothic9BFnt, Brushes.Black, 10, 10)
                g.DrawLine(BlackPen1, 10, 22, 465, 22)                      '天の罫線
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
                g.DrawLine(BlackPen1, 10, 49, 465, 49)                      '下の罫線

                g.FillRectangle(Brushes.LightGray, 10, iYoffs - 4, 110, 50)
                g.DrawString("Ｎｏ．", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs)
                g.DrawString("鉄筋径（規格）", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs + 25)

                g.DrawLine(BlackPen1, 10, iYoffs - 4, 120, iYoffs - 4)                              '一本目
                g.DrawLine(BlackPen1, 10, iYoffs + 25 - 4, 120, iYoffs + 25 - 4)                   '二本目
                g.DrawLine(BlackPen1, 10, iYoffs + 50 - 4, 120, iYoffs + 50 - 4)                   '三本目
                g.DrawLine(BlackPen1, 10, iYoffs - 4, 10, iYoffs + 50 - 4)                          '左始
                g.DrawLine(BlackPen1, 120, iYoffs - 4, 120, iYoffs + 50 - 4)                        '左終

                '印刷ページの描画部分
                For i = 0 To iDataCnt - 1

                    '1ページ分の１行目の描画
                    If i = 6 And i < iDataCnt - 1 Then
                        ' Row 1 stops after six cells only when the page holds more than seven,
                        ' because the test needs 6 < iDataCnt − 1. With exactly seven, the seventh
                        ' cell lands on row 1 at x 420 to 470 and row 2 is never started. With
                        ' eight, row 1 holds six and row 2 begins at index 6.
                        Exit For
                    Else
                        ' The number printed is the position in the whole document, iStartCnt + i,
                        ' not the position on the page.
                        g.FillRectangle(Brushes.LightGray, iXoffs + 50 * i, iYoffs - 4, 50, 25)
                        g.DrawString(Format(iStartCnt + i, "00000"), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 50 * i, iYoffs)
                        ' i counts from 0 within the page, and DiameterData is read zero-based.
                        ' On page 2 the first cell reads index 24 and is labelled 00025.
                        g.DrawString(fsExpectationReinforcedConcreteDiameter(.DiameterData(iStartCnt - 1 + i).Diameter), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 6 + 50 * i, iYoffs + 25)
                        g.DrawLine(BlackPen1, iXoffs + 50 * i, iYoffs - 4, iXoffs + 50 * (i + 1), iYoffs - 4)      '一本目
                        g.DrawLine(BlackPen1, iXoffs + 50 * i, iYoffs + 25 - 4, iXoffs + 50 * (i + 1), iYoffs + 25 - 4) '二本目
                        g.DrawLine(BlackPen1, iXoffs + 50 * i, iYoffs + 50 - 4, iXoffs + 50 * (i + 1), iYoffs + 50 - 4) '三本目
                        g.DrawLine(BlackPen1, iXoffs + 50 * i, iYoffs - 4, iXoffs + 50 * i, iYoffs + 50 - 4)         '左始
                        g.DrawLine(BlackPen1, iXoffs + 50 * (i + 1), iYoffs - 4, iXoffs + 50 * (i + 1), iYoffs + 50 - 4) '左終
                    End If
                Next i

                ' Whether rows 2 to 4 are drawn depends only on the value i holds after the
                ' loop above. Exit For leaves it at 6, 12 or 18, and a loop that runs to the end
                ' leaves it at iDataCnt. Any change to the loops must keep those final values.
                iXoffs = 120
                ' The four rows start at y 80, 170, 250 and 330, so the gap after row 1 is 90
                ' pixels and the later gaps are 80.
                iYoffs = 170          '上段の位置

                '1ページ分の２行目の描画
                If i = 6 And i < iDataCnt - 1 Then
                    ' Row 2 gets its own label column and is reached only when row 1 broke early,
                    ' that is with eight or more cells on the page.
                    g.FillRectangle(Brushes.LightGray, 10, iYoffs - 4, 110, 50)
                    g.DrawString("Ｎｏ．", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs)
                    g.DrawString("鉄筋径（規格）", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs + 25)

                    g.DrawLine(BlackPen1, 10, iYoffs - 4, 120, iYoffs - 4)                              '一本目
                    g.DrawLine(BlackPen1, 10, iYoffs + 25 - 4, 120, iYoffs + 25 - 4)                   '二本目
                    g.DrawLine(BlackPen1, 10, iYoffs + 50 - 4, 120, iYoffs + 50 - 4)                   '三本目
                    g.DrawLine(BlackPen1, 10, iYoffs - 4, 10, iYoffs + 50 - 4)                          '左始
                    g.DrawLine(BlackPen1, 120, iYoffs - 4, 120, iYoffs + 50 - 4)                        '左終

                    '1ページ分の２行目の描画
                    For i = 6 To iDataCnt - 1
                        ' Same rule as row 1: the break at index 12 happens only with more than 13
                        ' cells, so a page of exactly 13 puts seven cells on this row.
                        If i = 12 And i < iDataCnt - 1 Then
                            Exit For
                        Else
                            ' Subtracting 6 moves the x position back to the left edge, so index 6
                            ' sits at x 120 again.
                            g.FillRectangle(Brushes.LightGray, iXoffs + 50 * (i - 6), iYoffs - 4, 50, 25)
                            g.DrawString(Format(iStartCnt + i, "00000"), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 50 * (i - 6), iYoffs)
                            g.DrawString(fsExpectationReinforcedConcreteDiameter(.DiameterData(iStartCnt - 1 + i).Diameter), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 6 + 50 * (i - 6), iYoffs + 25)
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 6), iYoffs - 4, iXoffs + 50 * (i - 6 + 1), iYoffs - 4)      '一本目
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 6), iYoffs + 25 - 4, iXoffs + 50 * (i - 6 + 1), iYoffs + 25 - 4) '二本目
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 6), iYoffs + 50 - 4, iXoffs + 50 * (i - 6 + 1), iYoffs + 50 - 4) '三本目
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 6), iYoffs - 4, iXoffs + 50 * (i - 6), iYoffs + 50 - 4)         '左始
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 6 + 1), iYoffs - 4, iXoffs + 50 * (i - 6 + 1), iYoffs + 50 - 4) '左終
                        End If
                    Next i
                End If

                iXoffs = 120
                iYoffs = 250          '上段の位置

                '1ページ分の３行目の描画
                If i = 12 And i < iDataCnt - 1 Then
                    ' Reached only after row 2 broke at index 12, that is with 14 or more cells on
                    ' the page.
                    g.FillRectangle(Brushes.LightGray, 10, iYoffs - 4, 110, 50)
                    g.DrawString("Ｎｏ．", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs)
                    g.DrawString("鉄筋径（規格）", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs + 25)

                    g.DrawLine(BlackPen1, 10, iYoffs - 4, 120, iYoffs - 4)                              '一本目
                    g.DrawLine(BlackPen1, 10, iYoffs + 25 - 4, 120, iYoffs + 25 - 4)                   '二本目
                    g.DrawLine(BlackPen1, 10, iYoffs + 50 - 4, 120, iYoffs + 50 - 4)                   '三本目
                    g.DrawLine(BlackPen1, 10, iYoffs - 4, 10, iYoffs + 50 - 4)                          '左始
                    g.DrawLine(BlackPen1, 120, iYoffs - 4, 120, iYoffs + 50 - 4)                        '左終

                    '1ページ分の３行目の描画
                    For i = 12 To iDataCnt - 1
                        ' Breaks at 18 only with more than 19 cells; a page of exactly 19 ends
                        ' with seven cells on this row.
                        If i = 18 And i < iDataCnt - 1 Then
                            Exit For
                        Else
                            g.FillRectangle(Brushes.LightGray, iXoffs + 50 * (i - 12), iYoffs - 4, 50, 25)
                            g.DrawString(Format(iStartCnt + i, "00000"), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 50 * (i - 12), iYoffs)
                            g.DrawString(fsExpectationReinforcedConcreteDiameter(.DiameterData(iStartCnt - 1 + i).Diameter), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 6 + 50 * (i - 12), iYoffs + 25)
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 12), iYoffs - 4, iXoffs + 50 * (i - 12 + 1), iYoffs - 4)      '一本目
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 12), iYoffs + 25 - 4, iXoffs + 50 * (i - 12 + 1), iYoffs + 25 - 4) '二本目
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 12), iYoffs + 50 - 4, iXoffs + 50 * (i - 12 + 1), iYoffs + 50 - 4) '三本目
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 12), iYoffs - 4, iXoffs + 50 * (i - 12), iYoffs + 50 - 4)         '左始
                            g.DrawLine(BlackPen1, iXoffs + 50 * (i - 12 + 1), iYoffs - 4, iXoffs + 50 * (i - 12 + 1), iYoffs + 50 - 4) '左終
                        End If
                    Next i
                End If

                iXoffs = 120
                iYoffs = 330          '上段の位置

                '1ページ分の４行目の描画
                If i = 18 And i < iDataCnt - 1 Then
                    ' Reached only with 20 or more cells, after row 3 broke at index 18.
                    g.FillRectangle(Brushes.LightGray, 10, iYoffs - 4, 110, 50)
                    g.DrawString("Ｎｏ．", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs)
                    g.DrawString("鉄筋径（規格）", MSUIGothic12RFnt, Brushes.Black, 10, iYoffs + 25)

                    g.DrawLine(BlackPen1, 10, iYoffs - 4, 120, iYoffs - 4)                              '一本目
                    g.DrawLine(BlackPen1, 10, iYoffs + 25 - 4, 120, iYoffs + 25 - 4)                   '二本目
                    g.DrawLine(BlackPen1, 10, iYoffs + 50 - 4, 120, iYoffs + 50 - 4)                   '三本目
                    g.DrawLine(BlackPen1, 10, iYoffs - 4, 10, iYoffs + 50 - 4)                          '左始
                    g.DrawLine(BlackPen1, 120, iYoffs - 4, 120, iYoffs + 50 - 4)                        '左終

                    '1ページ分の４行目の描画
                    For i = 18 To iDataCnt - 1
                        ' Row 4 has no break test. A page holds at most 24 cells, so it receives
                        ' at most six, indices 18 to 23.
                        g.FillRectangle(Brushes.LightGray, iXoffs + 50 * (i - 18), iYoffs - 4, 50, 25)
                        g.DrawString(Format(iStartCnt + i, "00000"), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 50 * (i - 18), iYoffs)
                        g.DrawString(fsExpectationReinforcedConcreteDiameter(.DiameterData(iStartCnt - 1 + i).Diameter), MSUIGothic12RFnt, Brushes.Black, iXoffs + 5 + 6 + 50 * (i - 18), iYoffs + 25)
                        g.DrawLine(BlackPen1, iXoffs + 50 * (i - 18), iYoffs - 4, iXoffs + 50 * (i - 18 + 1), iYoffs - 4)      '一本目
                        g.DrawLine(BlackPen1, iXoffs + 50 * (i - 18), iYoffs + 25 - 4, iXoffs + 50 * (i - 18 + 1), iYoffs + 25 - 4) '二本目
                        g.DrawLine(BlackPen1, iXoffs + 50 * (i - 18), iYoffs + 50 - 4, iXoffs + 50 * (i - 18 + 1), iYoffs + 50 - 4) '三本目
                        g.DrawLine(BlackPen1, iXoffs + 50 * (i - 18), iYoffs - 4, iXoffs + 50 * (i - 18), iYoffs + 50 - 4)         '左始
                        g.DrawLine(BlackPen1, iXoffs + 50 * (i - 18 + 1), iYoffs - 4, iXoffs + 50 * (i - 18 + 1), iYoffs + 50 - 4) '左終
                    Next i
                End If

                ' The footer shows the current page over iMaxPage, the full count, even when only
                ' part of the range is printed; "##0" prints 3 as "3".
                g.DrawString("ページ： " + Format(iPage, "##0") + " / " + Format(iMaxPage, "##0"), MSUIGothic9RFnt, Brushes.Black, 400, 390)

                ' Stretching the bitmap to MarginBounds fits it to the page margins, so the
                ' printed proportions follow the pbPrint size and the landscape page.
                e.Graphics.DrawImage(pageImage, e.MarginBounds)

                ' HasMorePages becomes False on the user's last page, which ends the job. iPage
                ' then points one past it until the next print click resets it.
                If iPage = iEndPage Then
                    e.HasMorePages = False
                Else
                    e.HasMorePages = True
                End If
                iPage += 1
                ' pageImage and pbPrint.Image are the same bitmap. It is disposed here, and the next
                ' page assigns a fresh one before drawing.
                g.Dispose()
                pageImage.Dispose()
            End With

        Catch sysEx As Exception

            ' A failure on a page is swallowed. HasMorePages keeps its default of False, so the
            ' job stops after this page.
            Err.Clear()

        End Try
    End Sub
#End Region
End Class
