Imports VB = Microsoft.VisualBasic
Public Class frmSetting
    Inherits System.Windows.Forms.Form

    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strOpacity As String

        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        'コンボボックス用
        '*見た目がコンボになるだけ
        cmbHotKey.DropDownStyle = ComboBoxStyle.DropDownList

        ' The hotkey list is filled before the stored hotkey is applied further down, so that
        ' assigning cmbHotKey.Text can select a matching entry in this drop-down-only list.
        SetCmdHotKey()

        '透明度取得
        Call GetNode("settings", "opacity", strOpacity, "")
        ' An empty result means no stored opacity, so it falls back to "1.0", which is full
        ' opacity on the scrollbar.
        If strOpacity = "" Then
            strOpacity = "1.0"
        End If
        ' The setting is kept as a fraction but the scrollbar works in tenths, so "0.7" becomes 7
        ' and the "1.0" default becomes 10.
        hsbOpacity.Value = CSng(strOpacity) * 10            '派生関数はdoubleで返すから
        ' The label shows the scrollbar's tenths value, for example 7, not the stored fraction.
        lblOpacity.Text = hsbOpacity.Value
        '起動時サウンド絶対パス
        Call GetNode("settings", "bootsound", txtSoundPath1.Text, "")
        '時計サウンド絶対パス
        Call GetNode("settings", "clocksound", txtSoundPath2.Text, "")

        Dim strSoundSW As String
        Call GetNode("settings", "soundswitch", strSoundSW, "")
        ' Only the exact text "on" turns sound on; "off", a missing node or any other value leaves
        ' it off.
        If strSoundSW = "on" Then
            chkSoundOn.Checked = True                       'チェックをいれる
            ' SndCtrl is called directly because setting Checked raises CheckedChanged only when
            ' the value actually changes, so the enabled state of the sound controls could
            ' otherwise stay out of step.
            Call SndCtrl(True)                              'True
        Else
            chkSoundOn.Checked = False                      'チェックをはずす
            Call SndCtrl(False)                             'False
        End If
        'ショートカットインポートパス
        Call GetNode("settings", "impshortcutpath", txtShcutImpPath.Text, "")
        'もしパスのノードが無かったら
        If txtShcutImpPath.Text = "" Then
            ' With no stored path, the folder "impshortcut" under g_strStartPath is created and
            ' shown as the default; it is written to the settings only by Save or Import.
            If Not System.IO.Directory.Exists(g_strStartPath & "/impshortcut") Then
                System.IO.Directory.CreateDirectory(g_strStartPath & "/impshortcut")
            End If
            txtShcutImpPath.Text = g_strStartPath & "/impshortcut"
        End If
        '情報表示時間
        Dim strinfotime As String
        Call GetNode("settings", "InfoDispTime", strinfotime, "")
        ' A missing value or one under 100 is raised to 100: "50" gives 100, while "250" stays
        ' 250.
        If strinfotime = "" Or OrgCInt(strinfotime) < 100 Then
            mrcInfoTime.Value = 100
        Else
            mrcInfoTime.Value = OrgCInt(strinfotime)
        End If
        'ホットキー取得
        Dim strHotKey As String
        Call GetNode("settings", "hotkey", strHotKey, "")
        If strHotKey = "" Then
            cmbHotKey.Text = "無効"
        Else
            cmbHotKey.Text = strHotKey
        End If

        'ホットキー処理
        Dim strProc As String
        Call GetNode("settings", "hotkeyproc", strProc, "")
        ' Any other value, or none, leaves both radio buttons as designed and g_blnVisible
        ' unchanged.
        If strProc = "activeonly" Then
            rdbActive.Checked = True
            g_blnVisible = False
        ElseIf strProc = "activevisible" Then
            rdbAcVisible.Checked = True
            g_blnVisible = True
        End If

        'デフォルトアイコン
        Call GetNode("settings", "deficon", txtDefIcon.Text, "")
        '選択中アイコン
        Call GetNode("settings", "cmdinicon", txtCmdInIcon.Text, "")

        Call OpacityShow(True, Me)

    End Sub

    Private Sub hsbOpacity_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hsbOpacity.Scroll
        lblOpacity.Text = hsbOpacity.Value
    End Sub

    Private Sub cmdHozon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHozon.Click
        ' This is the reverse of the load step: a scrollbar value of 7 is stored as 0.7.
        sngOpacity = Me.hsbOpacity.Value / 10
        Call UpdateNode("settings", "opacity", sngOpacity, "")          '透明度

        ' The "on" and "off" strings match the check in the load handler, and blnSound is updated
        ' so running code sees the change without reading the settings again.
        If Me.chkSoundOn.Checked = True Then                        'チェックが入っていたら
            Call UpdateNode("settings", "soundswitch", "on", "")        'グロ変←on
            blnSound = True
        Else                                                        'チェックが外されていたら
            Call UpdateNode("settings", "soundswitch", "off", "")       'グロ変←off
            blnSound = False
        End If
        Call UpdateNode("settings", "bootsound", Me.txtSoundPath1.Text, "")                 '起動時サウンド
        Call UpdateNode("settings", "clocksound", Me.txtSoundPath2.Text, "")                '時計サウンド
        Call UpdateNode("settings", "impshortcutpath", Me.txtShcutImpPath.Text, "")         'ショートカットインポートパス
        ' intInfoTime is updated along with the stored node, just as blnSound is for sound.
        intInfoTime = Me.mrcInfoTime.Value
        Call UpdateNode("settings", "InfoDispTime", CInt(Me.mrcInfoTime.Value), "")         '情報表示時間

        ' Choosing "無効" deletes the hotkey node, so the next load reads an empty value and shows
        ' "無効" again.
        If cmbHotKey.Text = "無効" Then
            Call RemoveNode("settings", "hotkey")                                       'ホットキーのノードを削除
        Else
            Call UpdateNode("settings", "hotkey", cmbHotKey.SelectedItem, "")           'ホットキーの値を入れる
        End If

        'ホットキーの処理
        If rdbActive.Checked = True Then
            Call UpdateNode("settings", "hotkeyproc", "activeonly", "") 'アクティブにする
        ElseIf rdbAcVisible.Checked = True Then
            Call UpdateNode("settings", "hotkeyproc", "activevisible", "") 'アクティブ表示切替
        End If

        Call UpdateNode("settings", "deficon", Me.txtDefIcon.Text, "")                       'デフォルトアイコン
        Call UpdateNode("settings", "cmdinicon", Me.txtCmdInIcon.Text, "")                   '選択中アイコン

    End Sub

    ''' <summary>
    ''' Closing does not save, so edits made since the last Save click are discarded.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Callers pass a TextBox.Text property ByRef, so Visual Basic writes strRtn back into the box
    ''' on return; when the dialog is cancelled, the box keeps its old text.
    ''' </summary>
    Private Sub strGetFilePath(ByVal strMethod As String, ByRef strRtn As String)
        'ファイル取得メソッド
        'strMethod<-使用タイプ
        'strRtn<-ファイルパス

        Dim objFileDialog As New OpenFileDialog
        Dim strType As String

        ' The only callers pass "sound" or "picture", which choose the file filter.
        If strMethod = "sound" Then
            strType = "WAVEファイル(*.wav)|*.wav"
        ElseIf strMethod = "picture" Then
            strType = "画像ファイル(*.jpg;*.jpeg;*.bmp;*gif;*.ico)|*.jpg;*.jpeg;*.bmp;*.gif;*.ico"
        End If

        With objFileDialog                                      'ダイアログに設定する
            .Filter = strType
            .Title = "開くファイルを選択して開いてください。"
            ' The path is returned only when the user confirms with OK and a file name is present.
            If .ShowDialog() = DialogResult.OK And .FileName.Length > 0 Then
                If .FileName <> "" Then
                    strRtn = .FileName
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Opens at the current import folder if it exists, otherwise at the application's startup
    ''' folder, and returns the chosen folder through strRtn.
    ''' </summary>
    Private Sub strGetFolder(ByRef strRtn As String)
        '*フォルダを取得
        'strRtn<-パスをリターンする

        Dim objFolder As New FolderBrowserDialog

        'デスクトップに選択フォルダーダイアログboxの説明を表示します
        objFolder.Description = "インポートするショートカットが格納されているフォルダを指定してください。"
        'もし空でなければ
        If System.IO.Directory.Exists(txtShcutImpPath.Text) Then
            objFolder.SelectedPath = txtShcutImpPath.Text   'ショートカットインポートパスをデフォルト選択にする
            objFolder.RootFolder = Environment.SpecialFolder.Personal
        Else
            objFolder.RootFolder = Environment.SpecialFolder.Desktop
            objFolder.SelectedPath = Application.StartupPath
        End If

        'フォルダー新規作成ボタンを表示しない
        objFolder.ShowNewFolderButton = False
        ' This runs after the branch above, so the browse root is My Computer in both cases; only
        ' the preselected SelectedPath differs.
        objFolder.RootFolder = Environment.SpecialFolder.MyComputer

        'Box表示
        If objFolder.ShowDialog(Me) = DialogResult.OK And objFolder.SelectedPath <> "" Then
            strRtn = objFolder.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' One handler serves six buttons and picks the action from the late-bound Name of the sender,
    ''' so renaming a button in the designer quietly stops its case from matching.
    ''' </summary>
    Private Sub cmdSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSound1.Click, cmdSound2.Click, cmdSound3.Click, cmdShcutImp.Click, cmdDefIcon.Click, cmdCmdInIcon.Click
        Select Case sender.name
            Case "cmdSound1"
                Call strGetFilePath("sound", txtSoundPath1.Text)
            Case "cmdSound2"
                Call strGetFilePath("sound", txtSoundPath2.Text)
            Case "cmdSound3"
                Call strGetFilePath("sound", txtSoundPath3.Text)
            Case "cmdShcutImp"
                Call strGetFolder(txtShcutImpPath.Text)
            Case "cmdDefIcon"
                Call strGetFilePath("picture", txtDefIcon.Text)
            Case "cmdCmdInIcon"
                Call strGetFilePath("picture", txtCmdInIcon.Text)
        End Select
    End Sub

    Private Sub chkSoundOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSoundOn.CheckedChanged
        '*サウンドの入力をコントロールする
        If Me.chkSoundOn.Checked Then
            Call SndCtrl(True)
        Else
            Call SndCtrl(False)
        End If
    End Sub

    ''' <summary>
    ''' Enables or disables the three path boxes, their browse buttons and their play buttons
    ''' together.
    ''' </summary>
    Private Sub SndCtrl(ByVal blnEnable As Boolean)
        '*サウンドをコントロールする
        If blnEnable = False Then
            txtSoundPath1.Enabled = False
            txtSoundPath2.Enabled = False
            txtSoundPath3.Enabled = False
            cmdSound1.Enabled = False
            cmdSound2.Enabled = False
            cmdSound3.Enabled = False
            cmdPlay1.Enabled = False
            cmdPlay2.Enabled = False
            cmdPlay3.Enabled = False
        Else
            txtSoundPath1.Enabled = True
            txtSoundPath2.Enabled = True
            txtSoundPath3.Enabled = True
            cmdSound1.Enabled = True
            cmdSound2.Enabled = True
            cmdSound3.Enabled = True
            cmdPlay1.Enabled = True
            cmdPlay2.Enabled = True
            cmdPlay3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Plays whatever path is in the box now, even if it has not been saved.
    ''' </summary>
    Private Sub cmdPlay1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlay1.Click, cmdPlay2.Click, cmdPlay3.Click
        '*現在設定されているサウンドを再生する
        Select Case sender.name
            Case "cmdPlay1"
                Call clsEtc.PlaySound(txtSoundPath1.Text)
            Case "cmdPlay2"
                Call clsEtc.PlaySound(txtSoundPath2.Text)
            Case "cmdPlay3"
                Call clsEtc.PlaySound(txtSoundPath3.Text)
        End Select
    End Sub

    ''' <summary>
    ''' The list holds "無効" at index 0, followed by the 26 letters A to Z added as Char values, 27
    ''' items in all.
    ''' </summary>
    Private Sub SetCmdHotKey()
        '*コンボボックスに値をセット
        Dim Alfa() As Char = {"A"C, "B"C, "C"C, "D"C, "E"C, "F"C, "G"C, "H"C, "I"C, "J"C, "K"C, "L"C, "M"C, "N"C, "O"C, "P"C, "Q"C, "R"C, "S"C, "T"C, "U"C, "V"C, "W"C, "X"C, "Y"C, "Z"C}
        Dim i As Int16


        cmbHotKey.Items.Add("無効")
        For i = 0 To Alfa.Length - 1
            cmbHotKey.Items.Add(Alfa(i))
        Next i
    End Sub

    ''' <summary>
    ''' This also fires when the load handler sets cmbHotKey.Text, so the group's enabled state
    ''' follows the stored hotkey as soon as the form opens.
    ''' </summary>
    Private Sub cmbHotKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHotKey.SelectedIndexChanged
        '*無効が選択された場合処理を選択できないようにする
        Select Case cmbHotKey.SelectedItem
            Case "無効"
                grpHKProc.Enabled = False               '無効にする
            Case Else
                grpHKProc.Enabled = True                '有効にする
        End Select
    End Sub

    ''' <summary>
    ''' The path is saved first, so the impshortcutpath node already holds the box's current value
    ''' when ImpShortcut runs.
    ''' </summary>
    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        '*ショートカットインポート処理開始

        Call UpdateNode("settings", "impshortcutpath", txtShcutImpPath.Text, "")    'ノードアップデート
        Call ImpShortcut()                                                          'ショートカットインポートへ

    End Sub

    ''' <summary>
    ''' Runs RemoveShortcutNode directly when clicked.
    ''' </summary>
    Private Sub cmdAllDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAllDelete.Click
        Call RemoveShortcutNode()   '全てのショートカットノードを削除する
    End Sub

    ''' <summary>
    ''' Opens the folder only if it exists; otherwise a warning box is shown and nothing is started.
    ''' </summary>
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        '*フォルダが存在する場合はオープンする
        If System.IO.Directory.Exists(txtShcutImpPath.Text) = True Then
            System.Diagnostics.Process.Start(txtShcutImpPath.Text)
        Else
            MsgBox("フォルダが存在しません。", MsgBoxStyle.Exclamation, "エラー")
        End If
    End Sub
End Class
