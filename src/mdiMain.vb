''' <summary>
''' MDI親ウィンドウ。起動時の設定読み込み、TDLファイルの保存と読み込み、JPEG・CSV保存を受け持つ。
''' </summary>
Public Class mdiMain

    ''' <summary>
    ''' 最後に開いた子ウィンドウ（mdiDataLink.fmdiChildShow が設定する）
    ''' </summary>
    Public mdiChildInstance As mdiChild
    ''' <summary>
    ''' Counterpart of mdiChildInstance for records whose DataDiscernment is not "FF01". ChildShow
    ''' stores each new mdiChildDiameter here, so after a file is opened this field refers to the
    ''' newest window of that kind.
    ''' </summary>
    Public mdiChildDiameterInstance As mdiChildDiameter

    ''' <summary>
    ''' 深さ換算表のファイル（実行ファイルと同じフォルダ）
    ''' </summary>
    Private Const DEPTH_TABLE_FILE As String = "DepthTable.csv"

    ''' <summary>
    ''' TDLファイルとCSVファイルの文字コード
    ''' </summary>
    Private ReadOnly fSJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

#Region "起動・終了"
    ''' <summary>
    ''' Settings are read in a fixed order, with the depth table last. Any exception, such as a
    ''' non-numeric entry reaching CInt or a missing DepthTable.csv, jumps to the single catch.
    ''' Every setting after the failing one then keeps its previous value, and the user sees only a
    ''' generic message.
    ''' </summary>
    Private Sub mdiMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim wIniFile As String = Application.CommonAppDataPath & "\" & INI_FILE

            '初回起動時は初期値を書き込む
            InitializeRegistry()

            '全体共通設定読み込み
            With gMeasurementInformation
                .Ver = IniFileRead(INI_FILE_DAIKOUMOKU_COMMON, "Ver", "1000", wIniFile)
                .Measurer = IniFileRead(INI_FILE_DAIKOUMOKU_COMMON, "Measurer", "測定者", wIniFile)
                .MeasurementPlace = IniFileRead(INI_FILE_DAIKOUMOKU_COMMON, "MeasurementPlace", "測定場所", wIniFile)
                .SettingAllowancePuttingOnThickness = CInt(IniFileRead(INI_FILE_DAIKOUMOKU_COMMON, "SettingAllowancePuttingOnThickness", "0", wIniFile))
            End With
            ' JpegCsvWrite writes the CSV only when this value is 0.
            gJpegSaveSetting.CSVSaveOnOffFlg = CInt(IniFileRead(INI_FILE_DAIKOUMOKU_COMMON, "CSVSaveOnOffFlg", "0", wIniFile))

            'COMポート設定読み込み
            With gCOMPortSetting
                .COMPortName = IniFileRead(INI_FILE_DAIKOUMOKU_COM, "COMPortName", "Silicon Labs CP210", wIniFile)
                .COMPort = CInt(IniFileRead(INI_FILE_DAIKOUMOKU_COM, "COMPort", "1", wIniFile))
                .BaudRate = CInt(IniFileRead(INI_FILE_DAIKOUMOKU_COM, "BaudRate", "115200", wIniFile))
                .ParityBit = IniFileRead(INI_FILE_DAIKOUMOKU_COM, "ParityBit", "n", wIniFile)
                .DataBit = CInt(IniFileRead(INI_FILE_DAIKOUMOKU_COM, "DataBit", "8", wIniFile))
                .StopBit = CInt(IniFileRead(INI_FILE_DAIKOUMOKU_COM, "StopBit", "1", wIniFile))
                .Handshake = IniFileRead(INI_FILE_DAIKOUMOKU_COM, "Handshake", "No", wIniFile)
                .TimeOut = CInt(IniFileRead(INI_FILE_DAIKOUMOKU_COM, "Timeout", "30", wIniFile))
            End With

            '深さ換算表読み込み
            M1S1toS2 = CLng(IniFileRead(INI_FILE_DAIKOUMOKU_DEPTHTABLE, "M1S1toS2", "30000", wIniFile))
            ' DepthTableRead uses File.ReadAllLines, so a missing table throws here and lands in
            ' the catch. M1S1toS2 has already been set by that point.
            DepthTableRead(IO.Path.Combine(My.Application.Info.DirectoryPath, DEPTH_TABLE_FILE))

        Catch ex As Exception
            MsgBox("エラーが発生しました。", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Only arguments ending in .TDL, in any letter case, are tried; all others are skipped
    ''' silently. The first file that fails to load stops the loop. For example, with the arguments
    ''' a.TDL, b.txt and c.tdl, an unreadable a.TDL means nothing opens and only one message is
    ''' shown.
    ''' </summary>
    Private Sub mdiMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'コマンドラインで指定されたTDLファイルを開く（2つ目の起動と同じく、最初の失敗で止める）
        For Each wFile As String In My.Application.CommandLineArgs
            If UCase(IO.Path.GetExtension(wFile)) = ".TDL" AndAlso Not OpenOneTDLFile(wFile) Then
                Exit For
            End If
        Next
    End Sub

    Private Sub mdiMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        modPaintDispose()
    End Sub

    ''' <summary>
    ''' 深さ換算表（Mode,鉄筋径,a1,b1,c1,d1,a2,b2,c2,d2）を gDepthData に読み込む。
    ''' DepthCal のループに合わせ、最後に空の要素を1つ残す。
    ''' </summary>
    Private Sub DepthTableRead(ByVal pFile As String)
        ' The table is reset first, so a reload replaces it instead of appending. With no data
        ' lines the array keeps one empty element and the count stays 0.
        gDepthDataCnt = 0
        ReDim gDepthData(0)
        For Each wLine As String In IO.File.ReadAllLines(pFile)
            ' A # counts as a comment marker only in the first column; a line with spaces before
            ' the # is parsed as data.
            If Trim(wLine) = "" OrElse wLine.StartsWith("#") Then Continue For
            ' Each data line needs at least ten comma-separated fields. With fewer, wItem(9)
            ' throws and the whole load ends in the Load handler's catch.
            Dim wItem() As String = wLine.Split(","c)
            ' The array is grown to one slot past the entry being filled. After n data lines it
            ' therefore holds n+1 elements, the last one empty: two lines give gDepthDataCnt = 2
            ' and elements 0 to 2.
            ReDim Preserve gDepthData(gDepthDataCnt + 1)
            With gDepthData(gDepthDataCnt)
                ' Mode goes through CInt and throws on non-numeric text. The coefficients go
                ' through Val, which yields 0 for text it cannot read, so a bad coefficient loads
                ' silently as 0.
                .Mode = CInt(wItem(0))
                .Diameter = Trim(wItem(1))
                .a1 = Val(wItem(2))
                .b1 = Val(wItem(3))
                .c1 = Val(wItem(4))
                .d1 = Val(wItem(5))
                .a2 = Val(wItem(6))
                .b2 = Val(wItem(7))
                .c2 = Val(wItem(8))
                .d2 = Val(wItem(9))
            End With
            gDepthDataCnt += 1
        Next
    End Sub
#End Region

#Region "メニュー"
    ''' <summary>
    ''' Each chosen file is opened on its own. Unlike the command-line path, a file that fails only
    ''' shows its message, and the remaining files are still tried.
    ''' </summary>
    Private Sub tmFileMenu開く_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenu開く.Click
        Using wDialog As New OpenFileDialog
            wDialog.Filter = "TDLファイル (*.TDL)|*.TDL"
            wDialog.Multiselect = True
            If wDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            For Each wFile As String In wDialog.FileNames
                OpenOneTDLFile(wFile)
            Next
        End Using
    End Sub

    Private Sub tmFileMenuデータ転送_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenuデータ転送.Click
        Using wForm As New mdiDataLink
            wForm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub tmFileMenu設定_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenu設定.Click
        Using wForm As New mdiInitialization
            wForm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub tmFileMenu終了_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmFileMenu終了.Click
        Me.Close()
    End Sub
#End Region

#Region "子ウィンドウ"
    ''' <summary>
    ''' すべての子ウィンドウを閉じる（未保存の確認は各ウィンドウが行う）
    ''' </summary>
    Public Sub AllFormClose()
        ' MdiChildren returns an array, so closing windows inside the loop does not disturb the
        ' iteration. A window that cancels its own closing stays open, and the loop moves on.
        For Each wForm As Form In Me.MdiChildren
            wForm.Close()
        Next
    End Sub

    ''' <summary>
    ''' gReceptionData(pIndex) の子ウィンドウを開く
    ''' </summary>
    Private Sub ChildShow(ByVal pIndex As Integer)
        ' "FF01" records get an mdiChild; any other identifier, including "FF02", gets an
        ' mdiChildDiameter. Tag holds the record index so ChildForm can find the window again.
        If gReceptionData(pIndex).DataDiscernment = "FF01" Then
            mdiChildInstance = New mdiChild With {.MdiParent = Me, .pMeasurementDataCnt = pIndex, .Tag = pIndex}
            mdiChildInstance.Show()
        Else
            mdiChildDiameterInstance = New mdiChildDiameter With {.MdiParent = Me, .pMeasurementDataCnt = pIndex, .Tag = pIndex}
            mdiChildDiameterInstance.Show()
        End If
    End Sub

    ''' <summary>
    ''' gReceptionData(pIndex) を表示している子ウィンドウ
    ''' </summary>
    Private Function ChildForm(ByVal pIndex As Integer) As Form
        ' Linear search over the open windows by Tag, returning Nothing when no window shows the
        ' record. The save functions read .Text from the result straight away, so such an index
        ' throws inside their Try and ends in their error message.
        For Each wForm As Form In Me.MdiChildren
            If CInt(wForm.Tag) = pIndex Then Return wForm
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' ウィンドウのタイトルから、ファイル名に使えない文字と拡張子を除いた既定のファイル名を作る
    ''' </summary>
    Private Function FileTitle(ByVal pTitle As String) As String
        ' Separators are replaced before GetFileNameWithoutExtension runs; otherwise it would
        ' treat them as path parts and drop part of the title. For example, "A:B/021.TDL" becomes
        ' "A_B_021.TDL" and then "A_B_021". Only the last extension is removed.
        For Each wChar As Char In "\/:*?""<>|"
            pTitle = pTitle.Replace(wChar, "_"c)
        Next
        Return IO.Path.GetFileNameWithoutExtension(pTitle)
    End Function
#End Region

#Region "TDLファイル"
    ''' <summary>
    ''' gReceptionData(pIndex) をTDLファイルに保存する。キャンセル・エラー時は False。
    ''' </summary>
    Public Function TDLfileSave(ByVal pIndex As Integer) As Boolean
        TDLfileSave = False
        Try
            Using wDialog As New SaveFileDialog
                wDialog.Filter = "TDLファイル (*.TDL)|*.TDL"
                wDialog.DefaultExt = "TDL"
                wDialog.FileName = FileTitle(ChildForm(pIndex).Text)
                If wDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Function

                ' TDLBytes is evaluated before WriteAllBytes opens the file. An error while
                ' building the content, such as a value CByte cannot hold, therefore leaves any
                ' existing file untouched and the record still marked unsaved.
                IO.File.WriteAllBytes(wDialog.FileName, TDLBytes(gReceptionData(pIndex)))
                ' Only the file name is kept, without the folder.
                gReceptionData(pIndex).TDLFileName = IO.Path.GetFileName(wDialog.FileName)
                gReceptionData(pIndex).SaveFlg = True
            End Using
            TDLfileSave = True
        Catch ex As Exception
            MsgBox("エラーが発生しました。" & vbCrLf & "ファイル保存を中止します。", MsgBoxStyle.Critical)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' 開いているすべての子ウィンドウの測定データを保存する
    ''' </summary>
    Public Function AllTDLSave() As Boolean
        ' Every open window gets a save dialog, in MdiChildren order, even if its record is
        ' already saved. The first cancel or error returns False: windows handled before it stay
        ' saved and retitled, and the rest are untouched.
        For Each wForm As Form In Me.MdiChildren
            If Not TDLfileSave(CInt(wForm.Tag)) Then Return False
            wForm.Text = gReceptionData(CInt(wForm.Tag)).TDLFileName
        Next
        Return True
    End Function

    ''' <summary>
    ''' sTDLFiles（FF01）または sTDLDiameterFiles（FF02）の順に並べたファイルの内容。
    ''' 文字列は Shift_JIS の固定長（測定者・測定場所は10文字分の20バイト）。
    ''' </summary>
    Private Function TDLBytes(ByVal pData As sReceptionData) As Byte()
        ' The layout is positional and must match OpenOneTDLFile field for field. The common
        ' header is 4+20+20+10+10+8 = 72 bytes. FF01 adds 17 more header bytes and then 17 per
        ' point, so four points give 72+17+68 = 157 bytes. FF02 adds 8 bytes and then 12 per
        ' point, so two points give 104 bytes. CByte throws outside 0–255, which aborts the save.
        Dim i As Integer
        Using wStream As New IO.MemoryStream, w As New IO.BinaryWriter(wStream)
            With pData
                w.Write(TDLText(.DataDiscernment, 4))
                w.Write(TDLText(.Measurer, 20))
                w.Write(TDLText(.MeasurementPlace, 20))
                w.Write(TDLText(.MakeDate, 10))
                w.Write(TDLText(.MeasurementDate, 10))
                w.Write(TDLText(.MeasurementTime, 8))
                If .DataDiscernment = "FF01" Then
                    w.Write(CByte(.SettingAllowancePuttingOnThickness))
                    w.Write(TDLText(.DataNo, 3))
                    ' The count is stored as five zero-padded digits, for example 17 as "00017",
                    ' and is read back with CInt.
                    w.Write(TDLText(Format(.DataCnt, "00000"), 5))
                    w.Write(CByte(.MaxValue))
                    w.Write(CByte(.MinValue))
                    w.Write(CByte(.AverageValue))
                    w.Write(CByte(.MaxValue_MinValue))
                    ' The reader takes this field with ReadSingle. BinaryWriter picks the
                    ' overload, and so the byte count, from the field's type, so the file only
                    ' round-trips while StandardDeviation is a Single.
                    w.Write(.StandardDeviation)
                    '1点17バイト（測定器の受信データと同じ長さ）
                    For i = 0 To .DataCnt - 1
                        w.Write(CByte(.Data(i).DataValue))
                        w.Write(ADBytes(.Data(i).ADData1))
                        w.Write(ADBytes(.Data(i).ADData2))
                        w.Write(CByte(.Data(i).Diameter))
                        w.Write(CByte(.Data(i).Mode))
                        ' Written without conversion. The reader takes back a single byte here, so
                        ' this field's type must keep the per-point record at 17 bytes.
                        w.Write(.Data(i).ExtensionMode)
                        ' New Byte(5) {} has an upper bound of 5, so it writes six zero bytes,
                        ' which the reader skips.
                        w.Write(New Byte(5) {})
                        w.Write(CByte(.Data(i).DataActiveFlg))
                    Next
                Else
                    w.Write(TDLText(.DataNo, 3))
                    w.Write(TDLText(Format(.DataCnt, "00000"), 5))
                    '1点12バイト（測定器の受信データと同じ長さ）
                    For i = 0 To .DataCnt - 1
                        w.Write(CByte(.DiameterData(i).Diameter))
                        ' Upper bound 10 means eleven zero bytes, making each diameter record 12
                        ' bytes including the diameter byte.
                        w.Write(New Byte(10) {})
                    Next
                End If
            End With
            Return wStream.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Always returns exactly pLength bytes. Shorter text is padded with zero bytes; longer text is
    ''' cut at the byte limit, which can split a double-byte Shift_JIS character. For example, 11
    ''' full-width characters encode to 22 bytes, and only the first 20 are kept. Nothing becomes
    ''' all zeros, and TDLRead strips the padding again.
    ''' </summary>
    Private Function TDLText(ByVal pText As String, ByVal pLength As Integer) As Byte()
        Dim wBytes(pLength - 1) As Byte
        Dim wText() As Byte = fSJIS.GetBytes(If(pText, ""))
        Array.Copy(wText, wBytes, Math.Min(wText.Length, pLength))
        Return wBytes
    End Function

    ''' <summary>
    ''' CInt rounds to an integer, and the low 24 bits are written most significant byte first. For
    ''' example, 70000 (&amp;H11170) becomes 01 11 70, and ADRead rebuilds 70000 from it. Higher
    ''' bits are dropped, so only 0 to 16777215 round-trip.
    ''' </summary>
    Private Function ADBytes(ByVal pADData As Double) As Byte()
        Dim wValue As Integer = CInt(pADData)
        Return New Byte() {CByte((wValue >> 16) And &HFF), CByte((wValue >> 8) And &HFF), CByte(wValue And &HFF)}
    End Function

    ''' <summary>
    ''' TDLファイルを読み込み、子ウィンドウを開く。TDLファイルでない場合は False。
    ''' </summary>
    Public Function OpenOneTDLFile(ByVal pFile As String) As Boolean
        ' The file is read into memory in one go and parsed into a local record. That record joins
        ' the global arrays only after every check passes, so a rejected file leaves
        ' gReceptionData and gMeasurementDataCnt unchanged.
        Dim wData As New sReceptionData
        Dim i As Integer
        Try
            Using r As New IO.BinaryReader(New IO.MemoryStream(IO.File.ReadAllBytes(pFile)))
                With wData
                    .DataDiscernment = TDLRead(r, 4)
                    If .DataDiscernment <> "FF01" And .DataDiscernment <> "FF02" Then Throw New IO.InvalidDataException()
                    .Measurer = TDLRead(r, 20)
                    .MeasurementPlace = TDLRead(r, 20)
                    .MakeDate = TDLRead(r, 10)
                    .MeasurementDate = TDLRead(r, 10)
                    .MeasurementTime = TDLRead(r, 8)
                    If .DataDiscernment = "FF01" Then
                        .SettingAllowancePuttingOnThickness = r.ReadByte()
                        .DataNo = TDLRead(r, 3)
                        .DataCnt = CInt(TDLRead(r, 5))
                        .MaxValue = r.ReadByte()
                        .MinValue = r.ReadByte()
                        .AverageValue = r.ReadByte()
                        .MaxValue_MinValue = r.ReadByte()
                        .StandardDeviation = r.ReadSingle()
                        ' ReDim gives DataCnt+1 elements, and the loop fills only the first
                        ' DataCnt. The elements are written without New, which requires sData to
                        ' be a structure.
                        ReDim .Data(.DataCnt)
                        For i = 0 To .DataCnt - 1
                            .Data(i).DataValue = r.ReadByte()
                            .Data(i).ADData1 = ADRead(r)
                            .Data(i).ADData2 = ADRead(r)
                            .Data(i).Diameter = r.ReadByte()
                            .Data(i).Mode = r.ReadByte()
                            .Data(i).ExtensionMode = r.ReadByte()
                            r.ReadBytes(6)
                            .Data(i).DataActiveFlg = r.ReadByte()
                            ' The flag bytes are summed, so DataActiveCnt counts active points
                            ' only while each flag is 0 or 1. For example, flags 1, 0, 1 give 2.
                            .DataActiveCnt += .Data(i).DataActiveFlg
                        Next
                    Else
                        .DataNo = TDLRead(r, 3)
                        .DataCnt = CInt(TDLRead(r, 5))
                        ReDim .DiameterData(.DataCnt)
                        For i = 0 To .DataCnt - 1
                            .DiameterData(i).Diameter = r.ReadByte()
                            r.ReadBytes(11)
                        Next
                        ' Diameter records carry no active flag, so every one of them counts as
                        ' active.
                        .DataActiveCnt = .DataCnt
                    End If
                    ' The file must end exactly after the last point, and trailing bytes are
                    ' rejected. A two-point FF02 file, for example, must be 104 bytes long.
                    If r.BaseStream.Position <> r.BaseStream.Length Then Throw New IO.InvalidDataException()
                End With
            End Using
        Catch ex As Exception
            ' A missing file, a wrong identifier, non-numeric digits or a size mismatch all give
            ' this same message and return False.
            MsgBox("TDLファイルではありません。" & vbCrLf & pFile, MsgBoxStyle.Exclamation)
            Err.Clear()
            Return False
        End Try

        '測定データに追加して子ウィンドウを開く
        gMeasurementDataCnt += 1
        ReDim Preserve gReceptionData(gMeasurementDataCnt)
        ReDim Preserve gDefaultData(gMeasurementDataCnt)
        wData.MeasurementNo = gMeasurementDataCnt
        wData.MeasurementNoFlg = True
        wData.SaveFlg = True
        wData.TDLFileName = IO.Path.GetFileName(pFile)
        gReceptionData(gMeasurementDataCnt) = wData
        If wData.DataDiscernment = "FF01" Then
            '鉄筋径変更の初期値は読み込んだ値
            gDefaultData(gMeasurementDataCnt) = wData
            ' The point array is cloned so that gDefaultData holds a separate copy of the loaded
            ' points. Because sData is a structure, the clone copies each point's values, and
            ' later edits in the window leave these defaults intact.
            gDefaultData(gMeasurementDataCnt).Data = CType(wData.Data.Clone(), sData())
        End If
        ChildShow(gMeasurementDataCnt)
        Return True
    End Function

    Private Function TDLRead(ByVal r As IO.BinaryReader, ByVal pLength As Integer) As String
        Dim wBytes() As Byte = r.ReadBytes(pLength)
        If wBytes.Length <> pLength Then Throw New IO.EndOfStreamException()
        ' Only trailing zero bytes are removed. The padding written by TDLText disappears, while
        ' spaces inside the field are kept.
        Return fSJIS.GetString(wBytes).TrimEnd(ChrW(0))
    End Function

    Private Function ADRead(ByVal r As IO.BinaryReader) As Double
        Dim wBytes() As Byte = r.ReadBytes(3)
        If wBytes.Length <> 3 Then Throw New IO.EndOfStreamException()
        Return (CInt(wBytes(0)) << 16) Or (CInt(wBytes(1)) << 8) Or wBytes(2)
    End Function
#End Region

#Region "JPEG・CSV保存"
    ''' <summary>
    ''' gReceptionData(pIndex) のウィンドウのグラフをJPEGで保存する（設定によりCSVも）
    ''' </summary>
    Public Function JpegSave(ByVal pIndex As Integer) As Boolean
        ' The default name comes from the window title through FileTitle. Any exception in
        ' JpegCsvWrite, for example from a window without an image, shows one message and returns
        ' False.
        JpegSave = False
        Try
            Using wDialog As New SaveFileDialog
                wDialog.Filter = "JPEGファイル (*.jpg)|*.jpg"
                wDialog.DefaultExt = "jpg"
                wDialog.FileName = FileTitle(ChildForm(pIndex).Text)
                If wDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Function
                JpegCsvWrite(pIndex, wDialog.FileName)
            End Using
            JpegSave = True
        Catch ex As Exception
            MsgBox("エラーが発生しました。" & vbCrLf & "JPEG保存を中止します。", MsgBoxStyle.Critical)
            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' mdiSelectForm で選ばれた測定データ（gJpegSelectData、0 の要素で終わる）を
    ''' 1つのフォルダにウィンドウのタイトル名で保存する
    ''' </summary>
    Public Function AllJpegSave() As Boolean
        AllJpegSave = False
        Try
            Using wDialog As New FolderBrowserDialog
                wDialog.SelectedPath = CurDir()
                If wDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Function
                ' The last element of gJpegSelectData is the terminator and is skipped. For {3, 5,
                ' 0}, UBound is 2, so records 3 and 5 are saved. Two windows with the same title
                ' write to the same file, so the later one wins. An error stops the loop but keeps
                ' files already written.
                For i As Integer = 0 To UBound(gJpegSelectData) - 1
                    JpegCsvWrite(gJpegSelectData(i), IO.Path.Combine(wDialog.SelectedPath, FileTitle(ChildForm(gJpegSelectData(i)).Text) & ".jpg"))
                Next
            End Using
            AllJpegSave = True
        Catch ex As Exception
            MsgBox("エラーが発生しました。" & vbCrLf & "JPEG保存を中止します。", MsgBoxStyle.Critical)
            Err.Clear()
        End Try
    End Function

    Private Sub JpegCsvWrite(ByVal pIndex As Integer, ByVal pFile As String)
        Dim wForm As Form = ChildForm(pIndex)
        Dim wImage As Image
        ' Any window that is not an mdiChild is cast to mdiChildDiameter, matching the two types
        ' ChildShow creates.
        If TypeOf wForm Is mdiChild Then
            wImage = CType(wForm, mdiChild).pbJpeg.Image
        Else
            wImage = CType(wForm, mdiChildDiameter).pbJpeg.Image
        End If
        ' The CSV reuses this path with only the extension changed, so "021.jpg" gets "021.csv"
        ' beside it.
        wImage.Save(pFile, Imaging.ImageFormat.Jpeg)

        '測定データCSV作成（0：する）
        If gJpegSaveSetting.CSVSaveOnOffFlg <> 0 Then Exit Sub
        Dim wLines As New List(Of String)
        Dim i As Integer
        With gReceptionData(pIndex)
            wLines.Add("ファイル番号," & .DataNo)
            wLines.Add("測定日付," & .MeasurementDate)
            wLines.Add("測定時刻," & .MeasurementTime)
            wLines.Add("作成日付," & .MakeDate)
            wLines.Add("測定場所," & .MeasurementPlace)
            wLines.Add("測定者," & .Measurer)
            ' The count line uses DataActiveCnt, while the rows below list every point together
            ' with its active flag. Four points with one inactive therefore give a count of 3 and
            ' four rows.
            wLines.Add("測定データ数," & .DataActiveCnt)
            If .DataDiscernment = "FF01" Then
                wLines.Add("設定許容かぶり厚," & .SettingAllowancePuttingOnThickness)
                wLines.Add("平均かぶり厚," & .AverageValue)
                wLines.Add("最小かぶり厚," & .MinValue)
                wLines.Add("最大かぶり厚," & .MaxValue)
                wLines.Add("最大と最小のかぶり厚差," & .MaxValue_MinValue)
                wLines.Add("標準偏差," & .StandardDeviation)
                wLines.Add("No.,かぶり厚,鉄筋径,モード,有効")
                For i = 0 To .DataCnt - 1
                    wLines.Add((i + 1) & "," & .Data(i).DataValue & "," & fsExpectationReinforcedConcreteDiameter(.Data(i).Diameter) & "," & fIndextoMode(.Data(i).Mode) & "," & .Data(i).DataActiveFlg)
                Next
            Else
                wLines.Add("No.,鉄筋径")
                For i = 0 To .DataCnt - 1
                    wLines.Add((i + 1) & "," & fsExpectationReinforcedConcreteDiameter(.DiameterData(i).Diameter))
                Next
            End If
        End With
        ' WriteAllLines overwrites an existing CSV and encodes it in Shift_JIS, like the TDL
        ' files.
        IO.File.WriteAllLines(IO.Path.ChangeExtension(pFile, "csv"), wLines, fSJIS)
    End Sub
#End Region

End Class
