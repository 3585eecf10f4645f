''' <summary>
''' A dialog for choosing a diameter. The caller fills it through the p-properties before showing
''' it, and on OK reads the choice back from pDiameter. On load it titles the group box with the
''' data number, selects the combo item for fDiameter and the mode text for fMode, then shows a
''' depth in lbDepth. When the diameter equals fDefaultDiameter the depth is fDefaultDataValue;
''' otherwise DepthCal computes it from the mode, the diameter's
''' fsExpectationReinforcedConcreteDiameter value, fData1, fData2 and fExtensionMode. Picking
''' another diameter repeats that choice using the mode currently in cbMode. The two mapping
''' functions convert between combo index and diameter code in both directions.
''' </summary>
Public Class mdiMarkEdit
    Private fDataNo As Integer
    Private fData1 As Double
    Private fData2 As Double
    Private fDiameter As Integer
    Private fDefaultDiameter As Integer
    Private fDefaultDataValue As Integer
    Private fMode As Integer
    Private fExtensionMode As Byte

    Public WriteOnly Property pDataNo() As Integer
        Set(ByVal value As Integer)
            fDataNo = value
        End Set
    End Property

    Public WriteOnly Property pData1() As Double
        Set(ByVal value As Double)
            fData1 = value
        End Set
    End Property

    Public WriteOnly Property pData2() As Double
        Set(ByVal value As Double)
            fData2 = value
        End Set
    End Property

    Public Property pDiameter() As Integer
        Get
            Return fDiameter
        End Get
        Set(ByVal value As Integer)
            fDiameter = value
        End Set
    End Property

    Public Property pDefaultDiameter() As Integer
        Get
            Return fDefaultDiameter
        End Get
        Set(ByVal value As Integer)
            fDefaultDiameter = value
        End Set
    End Property

    Public Property pDefaultDataValue() As Integer
        Get
            Return fDefaultDataValue
        End Get
        Set(ByVal value As Integer)
            fDefaultDataValue = value
        End Set
    End Property

    Public Property pMode() As Integer
        Get
            Return fMode
        End Get
        Set(ByVal value As Integer)
            fMode = value
        End Set
    End Property

    Public WriteOnly Property pExtensionMode() As Byte
        Set(ByVal value As Byte)
            fExtensionMode = value
        End Set
    End Property

    Private Sub mdiMarkEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim vDepth As Long

        gbDataNo.Text = gbDataNo.Text & fDataNo

        ' Setting SelectedIndex can raise cbDiameter_SelectedIndexChanged before cbMode.Text is
        ' set on the next line. The depth computed below then overwrites lbDepth, so the label
        ' reflects fMode. A code with no match in DiameterSelectIndexs, such as 1, selects item 0.
        cbDiameter.SelectedIndex = DiameterSelectIndexs(fDiameter)

        cbMode.Text = fIndextoMode(fMode)

        ' The default diameter always shows the stored default value rather than a computed depth.
        If fDiameter = fDefaultDiameter Then
            vDepth = fDefaultDataValue
        Else

            vDepth = DepthCal(fMode, fsExpectationReinforcedConcreteDiameter(fDiameter), _
                              fData1, fData2, fExtensionMode)
        End If

        lbDepth.Text = vDepth

    End Sub

    ''' <summary>
    ''' Recomputes the depth on each diameter change. The mode comes from cbMode.Text through
    ''' fModetoIndex rather than from fMode, so it follows whatever the combo shows.
    ''' </summary>
    Private Sub cbDiameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDiameter.SelectedIndexChanged

        Dim vDepth As Long

        If DiameterSelectedIndexs(cbDiameter.SelectedIndex) = fDefaultDiameter Then
            vDepth = fDefaultDataValue
        Else

            vDepth = DepthCal(fModetoIndex(cbMode.Text), _
                                fsExpectationReinforcedConcreteDiameter(DiameterSelectedIndexs(cbDiameter.SelectedIndex)), _
                                fData1, fData2, fExtensionMode)
        End If

        lbDepth.Text = vDepth

    End Sub

    Private Sub btキャンセル_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btキャンセル.Click
        ' Cancel only closes, leaving pDiameter as the caller set it.
        ' ShowDialog で開いた画面は Close しても破棄されない。Hide で終えると Mono では他の画面が無効のまま残る。
        Me.Close()
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' The combo index is converted back to a code, so for example item 4 stores 5.
        pDiameter = DiameterSelectedIndexs(cbDiameter.SelectedIndex)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps combo index to diameter code. Index 0 gives 0, and indexes 1 to 12 give codes 2 to 13,
    ''' so code 1 never comes out. Any other index, including -1 when nothing is selected, falls
    ''' through and returns the Integer default of 0.
    ''' </summary>
    Private Function DiameterSelectedIndexs(ByVal pIndex As Integer) As Integer
        Select Case pIndex
            Case 0 : DiameterSelectedIndexs = 0
            Case 1 : DiameterSelectedIndexs = 2
            Case 2 : DiameterSelectedIndexs = 3
            Case 3 : DiameterSelectedIndexs = 4
            Case 4 : DiameterSelectedIndexs = 5
            Case 5 : DiameterSelectedIndexs = 6
            Case 6 : DiameterSelectedIndexs = 7
            Case 7 : DiameterSelectedIndexs = 8
            Case 8 : DiameterSelectedIndexs = 9
            Case 9 : DiameterSelectedIndexs = 10
            Case 10 : DiameterSelectedIndexs = 11
            Case 11 : DiameterSelectedIndexs = 12
            Case 12 : DiameterSelectedIndexs = 13
        End Select

    End Function

    ''' <summary>
    ''' Inverse of DiameterSelectedIndexs, mapping a code to a combo index. For example, code 5
    ''' gives index 4. Code 1, or any code outside 0 to 13, returns 0 and so selects the first item.
    ''' </summary>
    Private Function DiameterSelectIndexs(ByVal pIndex As Integer) As Integer
        Select Case pIndex
            Case 0 : DiameterSelectIndexs = 0
            Case 2 : DiameterSelectIndexs = 1
            Case 3 : DiameterSelectIndexs = 2
            Case 4 : DiameterSelectIndexs = 3
            Case 5 : DiameterSelectIndexs = 4
            Case 6 : DiameterSelectIndexs = 5
            Case 7 : DiameterSelectIndexs = 6
            Case 8 : DiameterSelectIndexs = 7
            Case 9 : DiameterSelectIndexs = 8
            Case 10 : DiameterSelectIndexs = 9
            Case 11 : DiameterSelectIndexs = 10
            Case 12 : DiameterSelectIndexs = 11
            Case 13 : DiameterSelectIndexs = 12
        End Select

    End Function
End Class
