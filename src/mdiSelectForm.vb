''' <summary>
''' Dialog that lists the open MDI child windows and passes the measurement counts of the checked
''' ones out in gJpegSelectData.
''' </summary>
Public Class mdiSelectForm
    ''' <summary>
    ''' Filled by getChildFormText and read by btOK_Click, which looks it up by checklist index.
    ''' </summary>
    Private fJpegSelectData() As Integer
    Private fDataDiscernment As String

    Public Property pDataDiscernment() As String
        Get
            Return fDataDiscernment
        End Get
        Set(ByVal value As String)
            fDataDiscernment = value
        End Set
    End Property

    ''' <summary>
    ''' Adds each non-null MDI child's title as a checked item and records its pMeasurementDataCnt.
    ''' A child whose Name is not "mdiChildDiameter" is cast to mdiChild, so any other child type
    ''' raises an InvalidCastException here.
    ''' </summary>
    Private Sub getChildFormText()
        Dim vForm As Form
        Dim vNo As Long

        vNo = 0

        ' fJpegSelectData runs parallel to the list items: entry vNo holds the count for item vNo,
        ' and one trailing element is left at 0.
        ReDim fJpegSelectData(0)

        'MDI子フォーム展開して参照 
        For Each vForm In mdiMain.MdiChildren
            If vForm Is Nothing Then
                Continue For
            End If
            clbSelectData.Items.Add(vForm.Text)
            ' vNo is the new item's index, because null children skip both the Add and the
            ' increment.
            clbSelectData.SetItemChecked(vNo, True)
            ' The array is grown one past the item being written, which keeps the trailing zero
            ' element.
            ReDim Preserve fJpegSelectData(vNo + 1)

            If vForm.Name.CompareTo("mdiChildDiameter") <> 0 Then
                'データファイル用
                fJpegSelectData(vNo) = CType(vForm, mdiChild).pMeasurementDataCnt
            Else
                'データファイル用
                fJpegSelectData(vNo) = CType(vForm, mdiChildDiameter).pMeasurementDataCnt
            End If

            vNo = vNo + 1

        Next

    End Sub

    Private Sub mdiSelectForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        getChildFormText()
    End Sub

    Private Sub btキャンセル_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btキャンセル.Click
        ' Cancel leaves the global as a single zero element.
        ReDim gJpegSelectData(0)
        Me.Close()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        Dim vNo As Long
        Dim vSelectNo As Long

        vSelectNo = 0

        ' Checked counts are packed at the front in list order, with one trailing 0. For example,
        ' counts 10, 20 and 30 with the second item unchecked give {10, 30, 0}.
        ReDim gJpegSelectData(0)

        Try
            For vNo = 0 To clbSelectData.Items.Count - 1
                If clbSelectData.GetItemChecked(vNo) = True Then
                    ReDim Preserve gJpegSelectData(vSelectNo + 1)
                    gJpegSelectData(vSelectNo) = fJpegSelectData(vNo)
                    vSelectNo = vSelectNo + 1
                End If
            Next
            ' Close sits inside the Try, so after an error the message box appears and the dialog
            ' stays open.
            Me.Close()
        Catch exp As Exception
            'エラー処理
            MsgBox("エラーが発生しました。", MsgBoxStyle.Critical)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Sets every list item to match cbCheck, checking all or clearing all.
    ''' </summary>
    Private Sub cbCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbCheck.CheckedChanged
        Dim vNo As Long

        Try
            For vNo = 0 To clbSelectData.Items.Count - 1
                If cbCheck.Checked = True Then
                    clbSelectData.SetItemChecked(vNo, True)
                Else
                    clbSelectData.SetItemChecked(vNo, False)
                End If
            Next
        Catch exp As Exception
            'エラー処理
            MsgBox("エラーが発生しました。", MsgBoxStyle.Critical)
            Err.Clear()
        End Try
    End Sub
End Class
