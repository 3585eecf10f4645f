'''<summary>
'''mdiInitialization のデザイナー サポート クラスです。
'''</summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiInitialization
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
        Me.btキャンセル = New System.Windows.Forms.Button()
        Me.bt設定 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txt許容かぶり厚 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txt測定場所名 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt測定者名 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cb_CSVSaveOnOffFlg = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btキャンセル
        '
        Me.btキャンセル.Location = New System.Drawing.Point(138, 187)
        Me.btキャンセル.Name = "btキャンセル"
        Me.btキャンセル.Size = New System.Drawing.Size(80, 38)
        Me.btキャンセル.TabIndex = 6
        Me.btキャンセル.Text = "キャンセル"
        Me.btキャンセル.UseVisualStyleBackColor = True
        '
        'bt設定
        '
        Me.bt設定.Location = New System.Drawing.Point(39, 187)
        Me.bt設定.Name = "bt設定"
        Me.bt設定.Size = New System.Drawing.Size(80, 38)
        Me.bt設定.TabIndex = 5
        Me.bt設定.Text = "保存"
        Me.bt設定.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txt許容かぶり厚)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txt測定場所名)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txt測定者名)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(233, 99)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "測定データ付加デフォルト情報"
        '
        'txt許容かぶり厚
        '
        Me.txt許容かぶり厚.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt許容かぶり厚.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt許容かぶり厚.Location = New System.Drawing.Point(107, 71)
        Me.txt許容かぶり厚.MaxLength = 3
        Me.txt許容かぶり厚.Name = "txt許容かぶり厚"
        Me.txt許容かぶり厚.Size = New System.Drawing.Size(35, 19)
        Me.txt許容かぶり厚.TabIndex = 3
        Me.txt許容かぶり厚.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(24, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 12)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "許容かぶり厚："
        '
        'txt測定場所名
        '
        Me.txt測定場所名.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt測定場所名.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txt測定場所名.Location = New System.Drawing.Point(107, 46)
        Me.txt測定場所名.MaxLength = 10
        Me.txt測定場所名.Name = "txt測定場所名"
        Me.txt測定場所名.Size = New System.Drawing.Size(110, 19)
        Me.txt測定場所名.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(24, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 12)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "測定場所名："
        '
        'txt測定者名
        '
        Me.txt測定者名.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt測定者名.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txt測定者名.Location = New System.Drawing.Point(107, 21)
        Me.txt測定者名.MaxLength = 10
        Me.txt測定者名.Name = "txt測定者名"
        Me.txt測定者名.Size = New System.Drawing.Size(110, 19)
        Me.txt測定者名.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(24, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "測定者名："
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cb_CSVSaveOnOffFlg)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 117)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(233, 50)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "JPEG保存設定"
        '
        'cb_CSVSaveOnOffFlg
        '
        Me.cb_CSVSaveOnOffFlg.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_CSVSaveOnOffFlg.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cb_CSVSaveOnOffFlg.FormattingEnabled = True
        Me.cb_CSVSaveOnOffFlg.Items.AddRange(New Object() {"する", "しない"})
        Me.cb_CSVSaveOnOffFlg.Location = New System.Drawing.Point(140, 18)
        Me.cb_CSVSaveOnOffFlg.MaxDropDownItems = 10
        Me.cb_CSVSaveOnOffFlg.Name = "cb_CSVSaveOnOffFlg"
        Me.cb_CSVSaveOnOffFlg.Size = New System.Drawing.Size(65, 20)
        Me.cb_CSVSaveOnOffFlg.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 12)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "測定データCSV作成："
        '
        'mdiInitialization
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(258, 242)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btキャンセル)
        Me.Controls.Add(Me.bt設定)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "mdiInitialization"
        Me.Text = "設定"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btキャンセル As System.Windows.Forms.Button
    Friend WithEvents bt設定 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt許容かぶり厚 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt測定場所名 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt測定者名 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cb_CSVSaveOnOffFlg As System.Windows.Forms.ComboBox
End Class
