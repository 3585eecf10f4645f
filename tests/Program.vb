' 試験用の補助: プログラムを本来の入口（My.MyApplication）から別スレッドで起動し、
' その UI スレッド上で操作を行い、表示されたダイアログに利用者の代わりに答える。
Imports System.Reflection
Imports System.Threading

Public Module Program

    ''' <summary>
    ''' Main deletes this current-user key before the first start, so the program sees a first
    ''' launch.
    ''' </summary>
    Public Const REG_KEY As String = "Software\OBSANIX\鉄測データリンカ\1.0.0.0"
    ''' <summary>
    ''' Answers is the queue of dialog replies for the current UI call and also the lock object in
    ''' Main; Seen records one description per dialog.
    ''' </summary>
    Public ReadOnly Answers As New Queue(Of Action(Of Form))
    Public ReadOnly Seen As New List(Of String)
    Private fMain As Form
    Private fTimer As Threading.Timer
    ''' <summary>
    ''' fHandled keeps every dialog already recorded, so a form that is still open is not answered
    ''' twice; fIdle counts timer ticks since the last new dialog.
    ''' </summary>
    Private ReadOnly fHandled As New HashSet(Of Form)
    Private fIdle As Integer

    ''' <summary>
    ''' プログラムの主ウィンドウ（初回は起動する）
    ''' </summary>
    Public Function Main() As mdiMain
        ' The lock makes concurrent first calls start the program only once.
        SyncLock Answers
            If fMain Is Nothing Then
                '初回起動として始める
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(REG_KEY, False)
                ' Runs the assembly's entry point on an STA thread, as WinForms requires. The
                ' thread is a background thread, so it does not keep the test process alive.
                Dim wThread As New Thread(Sub() GetType(mdiMain).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))
                wThread.SetApartmentState(ApartmentState.STA)
                wThread.IsBackground = True
                wThread.Start()
                Dim wLimit As Date = Now.AddSeconds(30)
                ' Polls for up to 30 seconds for a visible form named mdiMain; the depth-table
                ' wait below shares the same limit.
                Do While fMain Is Nothing AndAlso Now < wLimit
                    Thread.Sleep(100)
                    fMain = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = "mdiMain" AndAlso f.Visible)
                Loop
                'Mono では Load の前に Visible になるため、Load の最後の深さ換算表の読み込みまで待つ
                Do While gDepthDataCnt = 0 AndAlso Now < wLimit
                    Thread.Sleep(100)
                Loop
                'Mono では閉じたモーダル画面のループがメッセージを待ち続け、その間は Windows.Forms.Timer も止まるため、
                '別スレッドのタイマーから BeginInvoke で答える（そのメッセージでループも終わる）
                fTimer = New Threading.Timer(Sub() fMain.BeginInvoke(New Action(AddressOf Answer)), Nothing, 100, 100)
            End If
            Return CType(fMain, mdiMain)
        End SyncLock
    End Function

    ''' <summary>
    ''' UI スレッドで実行する（ダイアログへの答えを先に並べておく）
    ''' </summary>
    Public Sub UI(pAction As Action, ParamArray pAnswers() As Action(Of Form))
        ' Clears what the previous call left, so Seen and Answers describe only this action.
        Seen.Clear()
        Answers.Clear()
        For Each a In pAnswers
            Answers.Enqueue(a)
        Next
        '終わらない操作は止まったままにせず失敗にする
        Dim wResult As IAsyncResult = Main().BeginInvoke(pAction)
        Assert.True(wResult.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(2)), "操作が2分で終わらない")
        Main().EndInvoke(wResult)
        ' Every queued answer must have been used; otherwise a dialog the test expected did not
        ' appear.
        Assert.Empty(Answers)
    End Sub

    Private Sub Answer()
        ' Handles at most one new modal dialog per tick: it is recorded, marked as handled and
        ' given the next answer if one is queued.
        For Each wForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If wForm.Modal AndAlso wForm.Visible AndAlso Not fHandled.Contains(wForm) Then
                fHandled.Add(wForm)
                fIdle = 0
                Seen.Add(wForm.GetType().Name & ":" & wForm.Text & ":" & DialogText(wForm))
                Console.WriteLine("DIALOG " & Seen.Last())
                If Answers.Count > 0 Then Reply(Answers.Dequeue(), wForm)
                Exit For
            End If
        Next
        '新しいダイアログが5秒出ない場合は、いちばん上のダイアログに次の答えを渡す
        fIdle += 1
        If fIdle >= 50 AndAlso Answers.Count > 0 Then
            ' LastOrDefault takes the last visible modal form in the open-forms list as the top
            ' one.
            Dim wTop = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
            If wTop IsNot Nothing Then
                fIdle = 0
                Reply(Answers.Dequeue(), wTop)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 答えはタイマーの処理を終えてから実行する（答えが次のダイアログを開いても止まらないように）
    ''' </summary>
    Private Sub Reply(pAnswer As Action(Of Form), pForm As Form)
        ' Posting the answer queues it behind the current tick, so a reply that opens a modal
        ' dialog does not block Answer. A failing answer is only logged.
        fMain.BeginInvoke(New Action(Sub()
                                         Try
                                             pAnswer(pForm)
                                         Catch ex As Exception
                                             Console.WriteLine("ANSWER FAILED " & ex.Message)
                                         End Try
                                     End Sub))
    End Sub

    Private Function DialogText(pForm As Form) As String
        ' Reads the private msgbox_text field when the form has one and uses an empty string
        ' otherwise, then appends the type, name and text of every nested control.
        Dim wField = pForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim wText As String = If(wField Is Nothing, "", CStr(wField.GetValue(pForm)))
        For Each c As Control In AllControls(pForm)
            wText &= "|" & c.GetType().Name & "=" & c.Name & "=" & c.Text
        Next
        Return wText
    End Function

    Public Function AllControls(pParent As Control) As IEnumerable(Of Control)
        Dim wList As New List(Of Control)
        ' Depth-first: each control is followed by all of its descendants.
        For Each c As Control In pParent.Controls
            wList.Add(c)
            wList.AddRange(AllControls(c))
        Next
        Return wList
    End Function

    ''' <summary>
    ''' 表示された文字のボタンを押す答え
    ''' </summary>
    Public Function Press(pText As String) As Action(Of Form)
        ' Button text is compared with & removed, so mnemonic labels match. First throws when no
        ' button matches, and Reply logs that.
        Return Sub(f) AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = pText).PerformClick()
    End Function

    ''' <summary>
    ''' 入力欄に書いて OK を押す答え
    ''' </summary>
    Public Function Type(pText As String, Optional pButton As String = "OK") As Action(Of Form)
        Return Sub(f)
                   ' Writes into the first text box or combo box in control order, then presses
                   ' the button.
                   AllControls(f).First(Function(c) TypeOf c Is TextBox OrElse TypeOf c Is ComboBox).Text = pText
                   Press(pButton)(f)
               End Sub
    End Function

    ''' <summary>
    ''' ファイルダイアログにファイル名を書いて pButton を押す答え
    ''' </summary>
    Public Function FileName(pPath As String, Optional pButton As String = "Save") As Action(Of Form)
        Return Sub(f)
                   ' The file name field is taken to be the first combo box with an editable
                   ' drop-down.
                   AllControls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = pPath
                   Press(pButton)(f)
               End Sub
    End Function

    ''' <summary>
    ''' 名前の付いたコントロール
    ''' </summary>
    Public Function Find(Of T As Control)(pParent As Control, pName As String) As T
        ' Searches all descendants and takes the first match; an unknown name throws.
        Return CType(pParent.Controls.Find(pName, True)(0), T)
    End Function

    ''' <summary>
    ''' Protected の On～ を呼び、利用者の操作と同じイベントを起こす
    ''' </summary>
    Public Sub Raise(pControl As Control, pMethod As String, pArgs As EventArgs)
        ' The method is looked up on Control itself, so only On… methods declared there can be
        ' raised.
        GetType(Control).GetMethod(pMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pControl, New Object() {pArgs})
    End Sub

    ''' <summary>
    ''' 一時フォルダ
    ''' </summary>
    Public Function TempDir() As String
        ' Each call creates a new, uniquely named folder, which this code never deletes.
        Dim wDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tdltest-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(wDir)
        Return wDir
    End Function

    ''' <summary>
    ''' フォームのメニュー項目を押す
    ''' </summary>
    Public Sub Click(pForm As Form, pItem As String)
        ' The menu item is read through a non-public property of the form that has the item's
        ' name.
        CType(pForm.GetType().GetProperty(pItem, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pForm), ToolStripItem).PerformClick()
    End Sub

End Module
