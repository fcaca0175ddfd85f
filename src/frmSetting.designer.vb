<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
#Region "Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents hsbOpacity As System.Windows.Forms.HScrollBar
    Friend WithEvents cmdHozon As System.Windows.Forms.Button
    Friend WithEvents lblOpacity As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdSound1 As System.Windows.Forms.Button
    Friend WithEvents cmdSound2 As System.Windows.Forms.Button
    Friend WithEvents cmdSound3 As System.Windows.Forms.Button
    Friend WithEvents txtSoundPath3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSoundPath2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSoundPath1 As System.Windows.Forms.TextBox
    Friend WithEvents chkSoundOn As System.Windows.Forms.CheckBox
    Friend WithEvents txtShcutImpPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdShcutImp As System.Windows.Forms.Button
    Friend WithEvents mrcInfoTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdPlay1 As System.Windows.Forms.Button
    Friend WithEvents cmdPlay2 As System.Windows.Forms.Button
    Friend WithEvents cmdPlay3 As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabSound As System.Windows.Forms.TabPage
    Friend WithEvents TabWindow As System.Windows.Forms.TabPage
    Friend WithEvents TabImport As System.Windows.Forms.TabPage
    Friend WithEvents TabHotKey As System.Windows.Forms.TabPage
    Friend WithEvents rdbActive As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAcVisible As System.Windows.Forms.RadioButton
    Friend WithEvents txtDefIcon As System.Windows.Forms.TextBox
    Friend WithEvents cmdDefIcon As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbl As System.Windows.Forms.Label
    Friend WithEvents txtCmdInIcon As System.Windows.Forms.TextBox
    Friend WithEvents cmdCmdInIcon As System.Windows.Forms.Button
    Friend WithEvents cmbHotKey As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents grpHKProc As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdAllDelete As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtShcutImpPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.hsbOpacity = New System.Windows.Forms.HScrollBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblOpacity = New System.Windows.Forms.Label()
        Me.cmdHozon = New System.Windows.Forms.Button()
        Me.cmdPlay3 = New System.Windows.Forms.Button()
        Me.cmdPlay2 = New System.Windows.Forms.Button()
        Me.cmdPlay1 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdSound3 = New System.Windows.Forms.Button()
        Me.txtSoundPath3 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdSound2 = New System.Windows.Forms.Button()
        Me.txtSoundPath2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdSound1 = New System.Windows.Forms.Button()
        Me.txtSoundPath1 = New System.Windows.Forms.TextBox()
        Me.chkSoundOn = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.mrcInfoTime = New System.Windows.Forms.NumericUpDown()
        Me.cmdShcutImp = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabSound = New System.Windows.Forms.TabPage()
        Me.TabWindow = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lbl = New System.Windows.Forms.Label()
        Me.txtCmdInIcon = New System.Windows.Forms.TextBox()
        Me.cmdCmdInIcon = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDefIcon = New System.Windows.Forms.TextBox()
        Me.cmdDefIcon = New System.Windows.Forms.Button()
        Me.TabImport = New System.Windows.Forms.TabPage()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.cmdAllDelete = New System.Windows.Forms.Button()
        Me.cmdImport = New System.Windows.Forms.Button()
        Me.TabHotKey = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbHotKey = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.grpHKProc = New System.Windows.Forms.GroupBox()
        Me.rdbAcVisible = New System.Windows.Forms.RadioButton()
        Me.rdbActive = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        CType(Me.mrcInfoTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabSound.SuspendLayout()
        Me.TabWindow.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabImport.SuspendLayout()
        Me.TabHotKey.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grpHKProc.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtShcutImpPath
        '
        Me.txtShcutImpPath.Location = New System.Drawing.Point(8, 40)
        Me.txtShcutImpPath.Name = "txtShcutImpPath"
        Me.txtShcutImpPath.Size = New System.Drawing.Size(504, 19)
        Me.txtShcutImpPath.TabIndex = 1
        Me.txtShcutImpPath.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ショートカットをインポートするパス"
        '
        'hsbOpacity
        '
        Me.hsbOpacity.LargeChange = 1
        Me.hsbOpacity.Location = New System.Drawing.Point(144, 16)
        Me.hsbOpacity.Maximum = 10
        Me.hsbOpacity.Minimum = 3
        Me.hsbOpacity.Name = "hsbOpacity"
        Me.hsbOpacity.Size = New System.Drawing.Size(256, 16)
        Me.hsbOpacity.TabIndex = 0
        Me.hsbOpacity.Value = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "非アクティブ時の透明度"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(512, 288)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(104, 24)
        Me.cmdClose.TabIndex = 51
        Me.cmdClose.Text = "閉じる"
        '
        'lblOpacity
        '
        Me.lblOpacity.Location = New System.Drawing.Point(408, 16)
        Me.lblOpacity.Name = "lblOpacity"
        Me.lblOpacity.Size = New System.Drawing.Size(64, 16)
        Me.lblOpacity.TabIndex = 5
        '
        'cmdHozon
        '
        Me.cmdHozon.Location = New System.Drawing.Point(384, 288)
        Me.cmdHozon.Name = "cmdHozon"
        Me.cmdHozon.Size = New System.Drawing.Size(96, 24)
        Me.cmdHozon.TabIndex = 50
        Me.cmdHozon.Text = "保存"
        '
        'cmdPlay3
        '
        Me.cmdPlay3.Location = New System.Drawing.Point(552, 152)
        Me.cmdPlay3.Name = "cmdPlay3"
        Me.cmdPlay3.Size = New System.Drawing.Size(56, 24)
        Me.cmdPlay3.TabIndex = 11
        Me.cmdPlay3.Text = "再生"
        '
        'cmdPlay2
        '
        Me.cmdPlay2.Location = New System.Drawing.Point(552, 104)
        Me.cmdPlay2.Name = "cmdPlay2"
        Me.cmdPlay2.Size = New System.Drawing.Size(56, 24)
        Me.cmdPlay2.TabIndex = 8
        Me.cmdPlay2.Text = "再生"
        '
        'cmdPlay1
        '
        Me.cmdPlay1.Location = New System.Drawing.Point(552, 56)
        Me.cmdPlay1.Name = "cmdPlay1"
        Me.cmdPlay1.Size = New System.Drawing.Size(56, 24)
        Me.cmdPlay1.TabIndex = 5
        Me.cmdPlay1.Text = "再生"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(104, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "アラーム"
        '
        'cmdSound3
        '
        Me.cmdSound3.Location = New System.Drawing.Point(488, 152)
        Me.cmdSound3.Name = "cmdSound3"
        Me.cmdSound3.Size = New System.Drawing.Size(56, 24)
        Me.cmdSound3.TabIndex = 10
        Me.cmdSound3.Text = "参照"
        '
        'txtSoundPath3
        '
        Me.txtSoundPath3.Location = New System.Drawing.Point(16, 152)
        Me.txtSoundPath3.Name = "txtSoundPath3"
        Me.txtSoundPath3.Size = New System.Drawing.Size(464, 19)
        Me.txtSoundPath3.TabIndex = 9
        Me.txtSoundPath3.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "時計"
        '
        'cmdSound2
        '
        Me.cmdSound2.Location = New System.Drawing.Point(488, 104)
        Me.cmdSound2.Name = "cmdSound2"
        Me.cmdSound2.Size = New System.Drawing.Size(56, 24)
        Me.cmdSound2.TabIndex = 7
        Me.cmdSound2.Text = "参照"
        '
        'txtSoundPath2
        '
        Me.txtSoundPath2.Location = New System.Drawing.Point(16, 104)
        Me.txtSoundPath2.Name = "txtSoundPath2"
        Me.txtSoundPath2.Size = New System.Drawing.Size(464, 19)
        Me.txtSoundPath2.TabIndex = 6
        Me.txtSoundPath2.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "起動時"
        '
        'cmdSound1
        '
        Me.cmdSound1.Location = New System.Drawing.Point(488, 56)
        Me.cmdSound1.Name = "cmdSound1"
        Me.cmdSound1.Size = New System.Drawing.Size(56, 24)
        Me.cmdSound1.TabIndex = 4
        Me.cmdSound1.Text = "参照"
        '
        'txtSoundPath1
        '
        Me.txtSoundPath1.Location = New System.Drawing.Point(16, 56)
        Me.txtSoundPath1.Name = "txtSoundPath1"
        Me.txtSoundPath1.Size = New System.Drawing.Size(464, 19)
        Me.txtSoundPath1.TabIndex = 3
        Me.txtSoundPath1.Text = ""
        '
        'chkSoundOn
        '
        Me.chkSoundOn.Location = New System.Drawing.Point(16, 16)
        Me.chkSoundOn.Name = "chkSoundOn"
        Me.chkSoundOn.Size = New System.Drawing.Size(128, 16)
        Me.chkSoundOn.TabIndex = 2
        Me.chkSoundOn.Text = "サウンドを再生する"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(216, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "ミリ秒"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(16, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "情報表示時間"
        '
        'mrcInfoTime
        '
        Me.mrcInfoTime.Location = New System.Drawing.Point(144, 48)
        Me.mrcInfoTime.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.mrcInfoTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.mrcInfoTime.Name = "mrcInfoTime"
        Me.mrcInfoTime.Size = New System.Drawing.Size(64, 19)
        Me.mrcInfoTime.TabIndex = 1
        Me.mrcInfoTime.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmdShcutImp
        '
        Me.cmdShcutImp.Location = New System.Drawing.Point(528, 40)
        Me.cmdShcutImp.Name = "cmdShcutImp"
        Me.cmdShcutImp.Size = New System.Drawing.Size(72, 24)
        Me.cmdShcutImp.TabIndex = 2
        Me.cmdShcutImp.Text = "参照"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabSound)
        Me.TabControl1.Controls.Add(Me.TabWindow)
        Me.TabControl1.Controls.Add(Me.TabImport)
        Me.TabControl1.Controls.Add(Me.TabHotKey)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(640, 272)
        Me.TabControl1.TabIndex = 0
        '
        'TabSound
        '
        Me.TabSound.Controls.Add(Me.txtSoundPath2)
        Me.TabSound.Controls.Add(Me.Label5)
        Me.TabSound.Controls.Add(Me.cmdSound1)
        Me.TabSound.Controls.Add(Me.txtSoundPath3)
        Me.TabSound.Controls.Add(Me.Label3)
        Me.TabSound.Controls.Add(Me.cmdSound3)
        Me.TabSound.Controls.Add(Me.txtSoundPath1)
        Me.TabSound.Controls.Add(Me.cmdPlay1)
        Me.TabSound.Controls.Add(Me.cmdPlay2)
        Me.TabSound.Controls.Add(Me.cmdPlay3)
        Me.TabSound.Controls.Add(Me.cmdSound2)
        Me.TabSound.Controls.Add(Me.Label4)
        Me.TabSound.Controls.Add(Me.chkSoundOn)
        Me.TabSound.Location = New System.Drawing.Point(4, 21)
        Me.TabSound.Name = "TabSound"
        Me.TabSound.Size = New System.Drawing.Size(632, 247)
        Me.TabSound.TabIndex = 0
        Me.TabSound.Text = "サウンド"
        '
        'TabWindow
        '
        Me.TabWindow.Controls.Add(Me.GroupBox2)
        Me.TabWindow.Controls.Add(Me.Label2)
        Me.TabWindow.Controls.Add(Me.lblOpacity)
        Me.TabWindow.Controls.Add(Me.Label7)
        Me.TabWindow.Controls.Add(Me.Label6)
        Me.TabWindow.Controls.Add(Me.mrcInfoTime)
        Me.TabWindow.Controls.Add(Me.hsbOpacity)
        Me.TabWindow.Location = New System.Drawing.Point(4, 21)
        Me.TabWindow.Name = "TabWindow"
        Me.TabWindow.Size = New System.Drawing.Size(632, 247)
        Me.TabWindow.TabIndex = 1
        Me.TabWindow.Text = "ウインドウ表示"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbl)
        Me.GroupBox2.Controls.Add(Me.txtCmdInIcon)
        Me.GroupBox2.Controls.Add(Me.cmdCmdInIcon)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtDefIcon)
        Me.GroupBox2.Controls.Add(Me.cmdDefIcon)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 88)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(616, 144)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "アイコン"
        '
        'lbl
        '
        Me.lbl.Location = New System.Drawing.Point(8, 64)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(104, 14)
        Me.lbl.TabIndex = 14
        Me.lbl.Text = "コマンド入力中"
        '
        'txtCmdInIcon
        '
        Me.txtCmdInIcon.Location = New System.Drawing.Point(8, 80)
        Me.txtCmdInIcon.Name = "txtCmdInIcon"
        Me.txtCmdInIcon.Size = New System.Drawing.Size(504, 19)
        Me.txtCmdInIcon.TabIndex = 4
        Me.txtCmdInIcon.Text = ""
        '
        'cmdCmdInIcon
        '
        Me.cmdCmdInIcon.Location = New System.Drawing.Point(520, 80)
        Me.cmdCmdInIcon.Name = "cmdCmdInIcon"
        Me.cmdCmdInIcon.Size = New System.Drawing.Size(72, 24)
        Me.cmdCmdInIcon.TabIndex = 5
        Me.cmdCmdInIcon.Text = "参照"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 14)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "デフォルトのアイコン"
        '
        'txtDefIcon
        '
        Me.txtDefIcon.Location = New System.Drawing.Point(8, 32)
        Me.txtDefIcon.Name = "txtDefIcon"
        Me.txtDefIcon.Size = New System.Drawing.Size(504, 19)
        Me.txtDefIcon.TabIndex = 2
        Me.txtDefIcon.Text = ""
        '
        'cmdDefIcon
        '
        Me.cmdDefIcon.Location = New System.Drawing.Point(520, 24)
        Me.cmdDefIcon.Name = "cmdDefIcon"
        Me.cmdDefIcon.Size = New System.Drawing.Size(72, 24)
        Me.cmdDefIcon.TabIndex = 3
        Me.cmdDefIcon.Text = "参照"
        '
        'TabImport
        '
        Me.TabImport.Controls.Add(Me.Label11)
        Me.TabImport.Controls.Add(Me.cmdOpen)
        Me.TabImport.Controls.Add(Me.cmdAllDelete)
        Me.TabImport.Controls.Add(Me.cmdImport)
        Me.TabImport.Controls.Add(Me.txtShcutImpPath)
        Me.TabImport.Controls.Add(Me.Label1)
        Me.TabImport.Controls.Add(Me.cmdShcutImp)
        Me.TabImport.Location = New System.Drawing.Point(4, 21)
        Me.TabImport.Name = "TabImport"
        Me.TabImport.Size = New System.Drawing.Size(632, 247)
        Me.TabImport.TabIndex = 2
        Me.TabImport.Text = "ｼｮｰﾄｶｯﾄｲﾝﾎﾟｰﾄ"
        '
        'cmdOpen
        '
        Me.cmdOpen.Location = New System.Drawing.Point(8, 64)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(100, 24)
        Me.cmdOpen.TabIndex = 5
        Me.cmdOpen.Text = "フォルダをオープン"
        '
        'cmdAllDelete
        '
        Me.cmdAllDelete.Location = New System.Drawing.Point(520, 96)
        Me.cmdAllDelete.Name = "cmdAllDelete"
        Me.cmdAllDelete.Size = New System.Drawing.Size(88, 24)
        Me.cmdAllDelete.TabIndex = 4
        Me.cmdAllDelete.Text = "全て削除"
        '
        'cmdImport
        '
        Me.cmdImport.Location = New System.Drawing.Point(416, 96)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(88, 24)
        Me.cmdImport.TabIndex = 3
        Me.cmdImport.Text = "インポートする"
        '
        'TabHotKey
        '
        Me.TabHotKey.Controls.Add(Me.GroupBox3)
        Me.TabHotKey.Controls.Add(Me.grpHKProc)
        Me.TabHotKey.Location = New System.Drawing.Point(4, 21)
        Me.TabHotKey.Name = "TabHotKey"
        Me.TabHotKey.Size = New System.Drawing.Size(632, 247)
        Me.TabHotKey.TabIndex = 3
        Me.TabHotKey.Text = "ホットキー"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.cmbHotKey)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Location = New System.Drawing.Point(24, 24)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(376, 64)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "ホットキーの指定"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Gainsboro
        Me.Label9.Location = New System.Drawing.Point(32, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Ctrl　＋　"
        '
        'cmbHotKey
        '
        Me.cmbHotKey.Location = New System.Drawing.Point(120, 24)
        Me.cmbHotKey.Name = "cmbHotKey"
        Me.cmbHotKey.Size = New System.Drawing.Size(88, 20)
        Me.cmbHotKey.TabIndex = 1
        Me.cmbHotKey.Text = "ComboBox1"
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Location = New System.Drawing.Point(232, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 16)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "※再起動後有効"
        '
        'grpHKProc
        '
        Me.grpHKProc.Controls.Add(Me.rdbAcVisible)
        Me.grpHKProc.Controls.Add(Me.rdbActive)
        Me.grpHKProc.Location = New System.Drawing.Point(24, 120)
        Me.grpHKProc.Name = "grpHKProc"
        Me.grpHKProc.Size = New System.Drawing.Size(248, 88)
        Me.grpHKProc.TabIndex = 5
        Me.grpHKProc.TabStop = False
        Me.grpHKProc.Text = "ホットキー処理"
        '
        'rdbAcVisible
        '
        Me.rdbAcVisible.Location = New System.Drawing.Point(24, 56)
        Me.rdbAcVisible.Name = "rdbAcVisible"
        Me.rdbAcVisible.Size = New System.Drawing.Size(184, 16)
        Me.rdbAcVisible.TabIndex = 3
        Me.rdbAcVisible.Text = "アクティブ、表示切り替え"
        '
        'rdbActive
        '
        Me.rdbActive.Location = New System.Drawing.Point(24, 24)
        Me.rdbActive.Name = "rdbActive"
        Me.rdbActive.Size = New System.Drawing.Size(184, 16)
        Me.rdbActive.TabIndex = 2
        Me.rdbActive.Text = "ウインドウをアクティブにする"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(416, 136)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(192, 24)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "保存ボタンを押さなくても保存されます"
        '
        'frmSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(652, 323)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdHozon)
        Me.Controls.Add(Me.cmdClose)
        Me.Name = "frmSetting"
        Me.Opacity = 0
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "設定画面"
        CType(Me.mrcInfoTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabSound.ResumeLayout(False)
        Me.TabWindow.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabImport.ResumeLayout(False)
        Me.TabHotKey.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.grpHKProc.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
