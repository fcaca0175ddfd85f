Partial Class frmSchedule
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents lblYM As System.Windows.Forms.Label
    Friend WithEvents lsvSchedule As System.Windows.Forms.ListView
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmbDay As System.Windows.Forms.ComboBox
    Friend WithEvents cmbHour As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMinute As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdPreview As System.Windows.Forms.Button
    Friend WithEvents grpDay As System.Windows.Forms.GroupBox
    Friend WithEvents rdbDay As System.Windows.Forms.RadioButton
    Friend WithEvents rdbWeek As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lsvSchedule = New System.Windows.Forms.ListView
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbMinute = New System.Windows.Forms.ComboBox
        Me.cmbHour = New System.Windows.Forms.ComboBox
        Me.cmbDay = New System.Windows.Forms.ComboBox
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblYM = New System.Windows.Forms.Label
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdPreview = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.grpDay = New System.Windows.Forms.GroupBox
        Me.rdbWeek = New System.Windows.Forms.RadioButton
        Me.rdbDay = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.grpDay.SuspendLayout()
        Me.SuspendLayout()
        '
        'lsvSchedule
        '
        Me.lsvSchedule.Location = New System.Drawing.Point(8, 88)
        Me.lsvSchedule.Name = "lsvSchedule"
        Me.lsvSchedule.Size = New System.Drawing.Size(456, 160)
        Me.lsvSchedule.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbMinute)
        Me.GroupBox1.Controls.Add(Me.cmbHour)
        Me.GroupBox1.Controls.Add(Me.cmbDay)
        Me.GroupBox1.Controls.Add(Me.cmdAdd)
        Me.GroupBox1.Controls.Add(Me.txtTitle)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 288)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(440, 88)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "スケジュールを追加"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(320, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 20)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "分"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(232, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 20)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "時"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(128, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 20)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "日"
        '
        'cmbMinute
        '
        Me.cmbMinute.Location = New System.Drawing.Point(256, 24)
        Me.cmbMinute.Name = "cmbMinute"
        Me.cmbMinute.Size = New System.Drawing.Size(56, 20)
        Me.cmbMinute.TabIndex = 8
        '
        'cmbHour
        '
        Me.cmbHour.Location = New System.Drawing.Point(168, 24)
        Me.cmbHour.Name = "cmbHour"
        Me.cmbHour.Size = New System.Drawing.Size(56, 20)
        Me.cmbHour.TabIndex = 7
        '
        'cmbDay
        '
        Me.cmbDay.Location = New System.Drawing.Point(64, 24)
        Me.cmbDay.Name = "cmbDay"
        Me.cmbDay.Size = New System.Drawing.Size(56, 20)
        Me.cmbDay.TabIndex = 6
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(336, 56)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(64, 24)
        Me.cmdAdd.TabIndex = 10
        Me.cmdAdd.Text = "追加"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(64, 56)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(248, 19)
        Me.txtTitle.TabIndex = 9
        Me.txtTitle.Text = ""
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "件名"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "日にち"
        '
        'lblYM
        '
        Me.lblYM.Font = New System.Drawing.Font("MS UI Gothic", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblYM.Location = New System.Drawing.Point(144, 8)
        Me.lblYM.Name = "lblYM"
        Me.lblYM.Size = New System.Drawing.Size(200, 24)
        Me.lblYM.TabIndex = 3
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(248, 48)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(40, 24)
        Me.cmdNext.TabIndex = 3
        Me.cmdNext.Text = "→"
        '
        'cmdPreview
        '
        Me.cmdPreview.Location = New System.Drawing.Point(200, 48)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(40, 24)
        Me.cmdPreview.TabIndex = 2
        Me.cmdPreview.Text = "←"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(184, 384)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(96, 24)
        Me.cmdClose.TabIndex = 11
        Me.cmdClose.Text = "閉じる"
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(368, 256)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(88, 24)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "削除"
        '
        'grpDay
        '
        Me.grpDay.Controls.Add(Me.rdbWeek)
        Me.grpDay.Controls.Add(Me.rdbDay)
        Me.grpDay.Location = New System.Drawing.Point(8, 40)
        Me.grpDay.Name = "grpDay"
        Me.grpDay.Size = New System.Drawing.Size(168, 40)
        Me.grpDay.TabIndex = 8
        Me.grpDay.TabStop = False
        Me.grpDay.Text = "表示設定"
        '
        'rdbWeek
        '
        Me.rdbWeek.Location = New System.Drawing.Point(88, 16)
        Me.rdbWeek.Name = "rdbWeek"
        Me.rdbWeek.Size = New System.Drawing.Size(72, 16)
        Me.rdbWeek.TabIndex = 1
        Me.rdbWeek.Text = "曜日指定"
        '
        'rdbDay
        '
        Me.rdbDay.Location = New System.Drawing.Point(8, 16)
        Me.rdbDay.Name = "rdbDay"
        Me.rdbDay.Size = New System.Drawing.Size(80, 16)
        Me.rdbDay.TabIndex = 0
        Me.rdbDay.Text = "日にち指定"
        '
        'frmSchedule
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(472, 423)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpDay)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdPreview)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.lblYM)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lsvSchedule)
        Me.MinimizeBox = False
        Me.Name = "frmSchedule"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "アラーム設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.grpDay.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
