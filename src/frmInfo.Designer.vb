Partial Public Class frmInfo
    Inherits System.Windows.Forms.Form

    'Form はコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents lsvInfoFile As System.Windows.Forms.ListView
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents grpAdd As System.Windows.Forms.GroupBox
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents mudInfoKeepDisp As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents cmdParse As System.Windows.Forms.Button
    Friend WithEvents cmbSubject As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lsvInfoFile = New System.Windows.Forms.ListView
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.grpAdd = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbSubject = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtUrl = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.mudInfoKeepDisp = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.cmdParse = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdNew = New System.Windows.Forms.Button
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.grpAdd.SuspendLayout()
        CType(Me.mudInfoKeepDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lsvInfoFile
        '
        Me.lsvInfoFile.Location = New System.Drawing.Point(8, 16)
        Me.lsvInfoFile.Name = "lsvInfoFile"
        Me.lsvInfoFile.Size = New System.Drawing.Size(660, 120)
        Me.lsvInfoFile.TabIndex = 0
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(520, 384)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(70, 24)
        Me.cmdAdd.TabIndex = 6
        Me.cmdAdd.Text = "保存"
        '
        'cmdDelete
        '
        Me.cmdDelete.Location = New System.Drawing.Point(608, 384)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(70, 24)
        Me.cmdDelete.TabIndex = 7
        Me.cmdDelete.Text = "削除"
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(576, 416)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(104, 24)
        Me.cmdClose.TabIndex = 9
        Me.cmdClose.Text = "閉じる"
        '
        'grpAdd
        '
        Me.grpAdd.Controls.Add(Me.Label6)
        Me.grpAdd.Controls.Add(Me.cmbSubject)
        Me.grpAdd.Controls.Add(Me.Label5)
        Me.grpAdd.Controls.Add(Me.txtUrl)
        Me.grpAdd.Controls.Add(Me.Label4)
        Me.grpAdd.Controls.Add(Me.Label3)
        Me.grpAdd.Controls.Add(Me.mudInfoKeepDisp)
        Me.grpAdd.Controls.Add(Me.Label1)
        Me.grpAdd.Controls.Add(Me.txtTitle)
        Me.grpAdd.Controls.Add(Me.cmdParse)
        Me.grpAdd.Location = New System.Drawing.Point(8, 208)
        Me.grpAdd.Name = "grpAdd"
        Me.grpAdd.Size = New System.Drawing.Size(680, 168)
        Me.grpAdd.TabIndex = 4
        Me.grpAdd.TabStop = False
        Me.grpAdd.Text = "RSS設定"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(208, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(336, 16)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "表示するカテゴリ（解析ボタンを押下するとリストが取得されます）"
        '
        'cmbSubject
        '
        Me.cmbSubject.Location = New System.Drawing.Point(208, 88)
        Me.cmbSubject.Name = "cmbSubject"
        Me.cmbSubject.Size = New System.Drawing.Size(136, 20)
        Me.cmbSubject.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "RSSのURL"
        '
        'txtUrl
        '
        Me.txtUrl.Location = New System.Drawing.Point(8, 40)
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.Size = New System.Drawing.Size(592, 19)
        Me.txtUrl.TabIndex = 3
        Me.txtUrl.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(72, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "回"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "繰り返し回数　（0で非表示）"
        '
        'mudInfoKeepDisp
        '
        Me.mudInfoKeepDisp.Location = New System.Drawing.Point(8, 136)
        Me.mudInfoKeepDisp.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.mudInfoKeepDisp.Name = "mudInfoKeepDisp"
        Me.mudInfoKeepDisp.Size = New System.Drawing.Size(56, 19)
        Me.mudInfoKeepDisp.TabIndex = 5
        Me.mudInfoKeepDisp.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "タイトル"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(8, 88)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(170, 19)
        Me.txtTitle.TabIndex = 4
        Me.txtTitle.Text = ""
        '
        'cmdParse
        '
        Me.cmdParse.Location = New System.Drawing.Point(608, 40)
        Me.cmdParse.Name = "cmdParse"
        Me.cmdParse.Size = New System.Drawing.Size(56, 24)
        Me.cmdParse.TabIndex = 14
        Me.cmdParse.Text = "解析"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 160)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "解析ファイルのパス"
        '
        'cmdNew
        '
        Me.cmdNew.Location = New System.Drawing.Point(632, 174)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(48, 24)
        Me.cmdNew.TabIndex = 2
        Me.cmdNew.Text = "新規"
        '
        'txtPath
        '
        Me.txtPath.BackColor = System.Drawing.Color.Gainsboro
        Me.txtPath.Location = New System.Drawing.Point(16, 176)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(600, 19)
        Me.txtPath.TabIndex = 99
        Me.txtPath.Text = ""
        '
        'cmdOpen
        '
        Me.cmdOpen.Location = New System.Drawing.Point(16, 384)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(120, 24)
        Me.cmdOpen.TabIndex = 8
        Me.cmdOpen.Text = "解析ファイルを編集"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lsvInfoFile)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(680, 144)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "登録されているRSS"
        '
        'frmInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(692, 445)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpAdd)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdAdd)
        Me.Name = "frmInfo"
        Me.Opacity = 0
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RSS設定画面"
        Me.grpAdd.ResumeLayout(False)
        CType(Me.mudInfoKeepDisp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
