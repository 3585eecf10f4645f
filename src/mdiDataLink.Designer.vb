<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiDataLink
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiDataLink))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bt受信処理開始 = New System.Windows.Forms.Button()
        Me.btキャンセル = New System.Windows.Forms.Button()
        Me.lbCOM = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "COMポート："
        '
        'bt受信処理開始
        '
        Me.bt受信処理開始.Location = New System.Drawing.Point(21, 57)
        Me.bt受信処理開始.Name = "bt受信処理開始"
        Me.bt受信処理開始.Size = New System.Drawing.Size(80, 38)
        Me.bt受信処理開始.TabIndex = 1
        Me.bt受信処理開始.Text = "開始"
        Me.bt受信処理開始.UseVisualStyleBackColor = True
        '
        'btキャンセル
        '
        Me.btキャンセル.Location = New System.Drawing.Point(120, 57)
        Me.btキャンセル.Name = "btキャンセル"
        Me.btキャンセル.Size = New System.Drawing.Size(80, 38)
        Me.btキャンセル.TabIndex = 2
        Me.btキャンセル.Text = "キャンセル"
        Me.btキャンセル.UseVisualStyleBackColor = True
        '
        'lbCOM
        '
        Me.lbCOM.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.lbCOM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbCOM.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbCOM.Location = New System.Drawing.Point(111, 22)
        Me.lbCOM.Name = "lbCOM"
        Me.lbCOM.Size = New System.Drawing.Size(60, 14)
        Me.lbCOM.TabIndex = 3
        Me.lbCOM.Text = "COM999"
        Me.lbCOM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mdiDataLink
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(220, 110)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbCOM)
        Me.Controls.Add(Me.btキャンセル)
        Me.Controls.Add(Me.bt受信処理開始)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.MaximizeBox = False
        Me.Name = "mdiDataLink"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "データ転送"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bt受信処理開始 As System.Windows.Forms.Button
    Friend WithEvents btキャンセル As System.Windows.Forms.Button
    Friend WithEvents lbCOM As System.Windows.Forms.Label
End Class
