Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントのリストをクリーンアップするために dispose をオーバーライドします。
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
    Friend WithEvents timSc As System.Windows.Forms.Timer
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents cmnu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuScheduleSet As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSetting As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRss As System.Windows.Forms.MenuItem
    Friend WithEvents timInfoDisp As System.Windows.Forms.Timer
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.timSc = New System.Windows.Forms.Timer(Me.components)
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.lblInfo = New System.Windows.Forms.Label
        Me.cmnu = New System.Windows.Forms.ContextMenu
        Me.mnuRss = New System.Windows.Forms.MenuItem
        Me.mnuScheduleSet = New System.Windows.Forms.MenuItem
        Me.mnuSetting = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.timInfoDisp = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'txtInput
        '
        Me.txtInput.AcceptsReturn = True
        Me.txtInput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInput.Location = New System.Drawing.Point(34, 22)
        Me.txtInput.Multiline = True
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(130, 20)
        Me.txtInput.TabIndex = 0
        Me.txtInput.Text = ""
        '
        'picIcon
        '
        Me.picIcon.Location = New System.Drawing.Point(1, 22)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(24, 24)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picIcon.TabIndex = 1
        Me.picIcon.TabStop = False
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInfo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(180, 18)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = "情報表示"
        '
        'cmnu
        '
        Me.cmnu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRss, Me.mnuScheduleSet, Me.mnuSetting, Me.mnuExit})
        '
        'mnuRss
        '
        Me.mnuRss.Index = 0
        Me.mnuRss.Text = "RSS設定"
        '
        'mnuScheduleSet
        '
        Me.mnuScheduleSet.Index = 1
        Me.mnuScheduleSet.Text = "アラーム設定"
        '
        'mnuSetting
        '
        Me.mnuSetting.Index = 2
        Me.mnuSetting.Text = "設定"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 3
        Me.mnuExit.Text = "終了"
        '
        'timInfoDisp
        '
        Me.timInfoDisp.Enabled = True
        Me.timInfoDisp.Interval = 4000
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(172, 48)
        Me.ContextMenu = Me.cmnu
        Me.ControlBox = False
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.txtInput)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Opacity = 0
        Me.ShowInTaskbar = False
        Me.Text = "CRLaunch"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
