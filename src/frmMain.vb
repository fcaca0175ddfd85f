' Implements a small always-on launcher window: a text box that shows the clock when idle and runs
' typed commands or shortcuts on Enter, plus a ticker label that steps through RSS titles.
' Settings are read through GetNode and written through UpdateNode; CreateXml must run in Load
' before any of those reads. A global hotkey and a right-click on the caption go through WndProc.
' A timer checks schedules each minute and plays a chime on the hour. Window position is saved
' both when the form closes and when the Windows session ends.
Imports Microsoft.Win32

Public Class frmMain
    Private clsSup As New clsSup

    Shared Sub Main()
        Application.Run(New frmMain)
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub

#Region " API "
    ''' <summary>
    ''' Win32 modifier bits for RegisterHotKey, mirrored in KeyModifiers so they can be combined
    ''' with Or.
    ''' </summary>
    Const MOD_ALT As Byte = &H1

    Const MOD_CONTROL As Byte = &H2

    Const MOD_SHIFT As Byte = &H4

    <Flags()> Private Enum KeyModifiers
        None = 0
        Alt = MOD_ALT
        Control = MOD_CONTROL
        Shift = MOD_SHIFT
    End Enum
    ''' <summary>
    ''' id and lParam are filled by RegisterHotKey and kept for the life of the form. WndProc
    ''' matches incoming hotkey messages against lParam, and Closing and SessionEnding unregister
    ''' using id.
    ''' </summary>
    Dim id As Integer
    Dim lParam As IntPtr
    Private Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal key As Keys, ByVal modifier As KeyModifiers, ByRef id As Integer, ByRef lParam As IntPtr) As Boolean
        Dim intResult As Integer
        ' Packs the key and modifier into one id, and builds the lParam that WM_HOTKEY will carry
        ' (modifiers in the low word, key in the high word). For example, Keys.F1 (&H70) with
        ' Control (2) gives id &H270 and lParam &H700002.
        id = key Or (modifier * 256)
        lParam = New IntPtr(modifier Or (key * 65536))

        intResult = clsEtc.RegisterHotKey(hWnd, id, modifier, key)

        ' The API returns nonzero on success, so a failed registration gives False; Load ignores
        ' the result.
        Return intResult <> 0

    End Function
    Const WM_HOTKEY As Integer = &H312
    Const WM_NCRBUTTONDOWN As Integer = &HA4
    Const HTCAPTION As Integer = &H2
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Only the message whose lParam equals the one built at registration is treated as this
        ' form's hotkey.
        If m.Msg = WM_HOTKEY AndAlso m.LParam.Equals(lParam) Then
            ' When g_blnVisible is True the hotkey toggles the window: it dims and hides it if
            ' shown, or shows and activates it if hidden. Otherwise the hotkey only shows and
            ' activates.
            If g_blnVisible = True Then
                If Me.Visible = True Then
                    OpacityShow(False, Me)
                    Me.Visible = False
                Else
                    Me.Visible = True
                    Me.Activate()
                End If
            Else
                Me.Visible = True
                Me.Activate()
            End If
        ElseIf m.Msg = WM_NCRBUTTONDOWN And m.WParam.ToInt32 = HTCAPTION Then
            Me.cmnu.Show(Me, Me.PointToClient(Cursor.Position))
        Else
            MyBase.WndProc(m)
        End If
    End Sub
#End Region
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        '***************
        '******xml*****
        '***************
        CreateXml()

        ' SetSttings reads settings, so CreateXml has to run first.
        SetSttings()

        '*************
        '***HotKey***
        '*************
        Dim strhotKey As String
        GetNode("settings", "hotkey", strhotKey)
        ' A hotkey is registered only when one is set and it is not the value 無効. It is always
        ' combined with Control.
        If strhotKey <> "" And strhotKey <> "無効" Then
            RegisterHotKey(Me.Handle, CType(GetHotKeyValue(strhotKey), Keys), KeyModifiers.Control, id, lParam)
        End If

        AddHandler Me.Activated, AddressOf FormEnter
        AddHandler Me.Deactivate, AddressOf FormLeave
        AddHandler SystemEvents.SessionEnding, AddressOf SystemEvents_SessionEnding
        '***************
        '******スケジュール******
        '***************
        Me.timSc.Interval = setInterval() * 1000
        Me.timSc.Enabled = True

        '***************
        '******RSS******
        '***************
        SetInfoBox(Me.Text)

        '***************
        '******起動音******
        '***************
        Dim strPath As String
        GetNode("settings", "bootsound", strPath)
        clsEtc.PlaySound(strPath)

        ' Minimizing and then restoring the window right away puts it back in its normal state
        ' once the form has loaded.
        Me.WindowState = FormWindowState.Minimized
        Me.WindowState = FormWindowState.Normal

    End Sub

    Private Sub timSc_Tick(ByVal sender As System.Object, _
       ByVal e As System.EventArgs) Handles timSc.Tick

        '***Scheduleチェック***
        Me.timSc.Interval = 60000

        ' The clock is not written while the box has focus, so text the user is typing is not
        ' overwritten.
        If Me.txtInput.Focused = False Then
            Me.txtInput.Text = GetDispTime()
        End If

        ScheduleCheck()

        Dim strPath As String
        ' "mm" is the minute part, so the clock sound plays only on ticks that land in minute 00
        ' of an hour.
        If Format(Date.Now, "mm") = "00" Then
            GetNode("settings", "clocksound", strPath)
            clsEtc.PlaySound(strPath)
        End If

    End Sub


    Private Sub timInfoDisp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timInfoDisp.Tick
        ' The interval is kept at 100 ms or more before the next RSS step.
        If intInfoTime < 100 Then intInfoTime = 100
        timInfoDisp.Interval = intInfoTime

        DispRss(Me.lblInfo.Text, Me.Text)
    End Sub

    ''' <summary>
    ''' Runs on activation: clears the clock text so the user can type a command, and restores full
    ''' opacity through OpacityShow(True).
    ''' </summary>
    Private Sub FormEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        '入力中
        Me.txtInput.Clear()

        OpacityShow(True, Me)
        Me.txtInput.Focus()


    End Sub

    Private Sub FormLeave(ByVal sender As Object, ByVal e As System.EventArgs)

        '非入力中
        Me.txtInput.Text = GetDispTime()

        ' Dimming happens only while the window is visible. When the hotkey hides the window,
        ' WndProc has already dimmed it.
        If Me.Visible = True Then
            OpacityShow(False, Me)
        End If


        PicRefresh()
        Dim strPath As String
        GetNode("settings", "deficon", strPath)
        ' With no deficon set, the form's own icon is shown. DispIcon("") then returns at once,
        ' because the file does not exist.
        If strPath = "" Then
            Me.picIcon.Image = Me.Icon.ToBitmap
        End If
        DispIcon(strPath)
    End Sub

    Private Sub txtInput_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyUp

        Dim strText As String
        Select Case e.KeyCode
            Case Keys.Enter
                '*********************************
                '***検索ヒットコマンドを実行する***
                '*********************************
                txtInput.Text = txtInput.Text.Replace(Environment.NewLine, "")

                ' Enter runs the text as a command. It then also looks the same text up under
                ' shortcuts, and if a target is found it starts that target.
                ExeCommand(txtInput.Text, Me)

                GetNode("shortcuts", txtInput.Text, strText)
                If strText <> "" Then
                    System.Diagnostics.Process.Start(strText)
                End If

                PicRefresh()

                txtInput.Clear()

            Case Keys.Up
                clsEtc.PlaySound(Application.StartupPath & "\sound\pi.wav")

                ' Up plays a sound and refreshes the info box. Right and Left move through the RSS
                ' titles.
                SetInfoBox(Me.Text)

            Case Keys.Right
                NextRssTitle()

            Case Keys.Left

                PreviewRssTitle()

            Case Keys.Tab
                '***Tabでのオートコンプリート***
                txtInput.Text = clsSup.GetSup(txtInput.Text)

                strText = SerchCommand(txtInput.Text)

                If strText = "" Then
                    GetNode("shortcuts", txtInput.Text, strText)
                End If

                If strText <> "" Then
                    DispIcon(strText)
                Else

                    PicRefresh()

                    GetNode("settings", "cmdinicon", strText)
                    DispIcon(strText)
                End If

                ' Moves the caret to the end of the completed text so typing continues after it.
                txtInput.SelectionStart = txtInput.Text.Length
            Case Else
                ' Any other key resets clsSup, then shows the icon of the matching command or
                ' shortcut. If there is no match it shows the cmdinicon setting.
                clsSup.SupClear()

                strText = SerchCommand(txtInput.Text)

                If strText = "" Then
                    GetNode("shortcuts", txtInput.Text, strText)
                End If

                If strText <> "" Then
                    '***ヒットコマンドのアイコンを表示***
                    DispIcon(strText)
                Else
                    '***検索文字列がコマンド文字列に含まれるかを調べる

                    PicRefresh()

                    GetNode("settings", "cmdinicon", strText)
                    DispIcon(strText)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Disposes the current image before it is replaced, so old bitmaps do not build up. Does
    ''' nothing when no image is set.
    ''' </summary>
    Private Sub PicRefresh()
        If Me.picIcon.Image Is Nothing Then Exit Sub
        '***前に表示した画像の開放処理***
        Me.picIcon.Image.Dispose()
        Me.picIcon.Image = Nothing
    End Sub

    Private Sub DispIcon(ByVal strPath As String)
        ' Paths that do not exist are ignored, so empty or unmatched lookups leave the current
        ' picture as it is.
        If System.IO.File.Exists(strPath) = False Then Exit Sub

        '***SHGetFileInfo用の情報構造体***
        Dim fi As mdlEtc.SHFILEINFO = New mdlEtc.SHFILEINFO()

        '***拡張子取り出し***
        Dim strFilter As String = strPath.Substring(strPath.LastIndexOf(".") + 1, strPath.Length - strPath.LastIndexOf(".") - 1)

        ' The extension check is case-sensitive. "C:\x\a.gif" gives "gif" and is drawn as a
        ' picture, but "a.GIF" goes to the shell icon branch.
        If strFilter = "jpg" Or strFilter = "jpeg" Or strFilter = "bmp" Or strFilter = "gif" Then
            '***アイコンに使われそうな画像ファイルの場合***

            Dim fs As New System.IO.FileStream(strPath, _
                System.IO.FileMode.Open, _
                System.IO.FileAccess.Read)
            PicRefresh()
            ' The image is drawn scaled into a new bitmap the size of picIcon. The stream can then
            ' be closed without the displayed image depending on it.
            Me.picIcon.Image = New System.Drawing.Bitmap(picIcon.Width, picIcon.Height)
            Dim g As System.Drawing.Graphics
            g = System.Drawing.Graphics.FromImage(Me.picIcon.Image)

            Try
                Using img As System.Drawing.Image = System.Drawing.Image.FromStream(fs)
                    g.DrawImage(img, 0, 0, picIcon.Width, picIcon.Height)
                End Using
            Finally
                g.Dispose()
                fs.Close()
            End Try
        Else

            '***関連付けられたアイコンを取得する***
            Dim result As IntPtr
            ' SHGetFileInfo with SHGFI_ICON returns nonzero on success and puts an icon handle in
            ' fi.hIcon.
            result = mdlEtc.SHGetFileInfo(strPath, 0, fi, System.Runtime.InteropServices.Marshal.SizeOf(fi), mdlEtc.SHGFI_ICON)

            If result.Equals(IntPtr.Zero) = False Then
                Dim ic As System.Drawing.Icon
                ic = System.Drawing.Icon.FromHandle(fi.hIcon)

                '***取得したアイコンをもとにBitmap作成***
                PicRefresh()
                ' ToBitmap copies the pixels, so the handle can be destroyed after this line.
                Me.picIcon.Image = ic.ToBitmap
                ' The shell's icon handle is not owned by ic, so it is destroyed here.
                mdlEtc.DestroyIcon(fi.hIcon)
            End If
        End If
    End Sub

    Private Sub SetSttings()


        '****フォームの位置を取得
        Dim shtX, shtY As Short
        Dim strX, strY As String
        GetNode("settings", "location", strX, strY)
        ' The saved location is converted to Short, then applied to Top and Left.
        shtX = OrgCInt(strX)
        shtY = OrgCInt(strY)
        Me.Top = shtY
        Me.Left = shtX

        '***不透明度設定
        Dim strOpacity, strInfoDispTime, strHotkey, strSound As String
        GetNode("settings", "opacity", strOpacity)

        ' When no opacity is saved, the window is fully opaque.
        If strOpacity = "" Then strOpacity = "1.0"

        sngOpacity = CSng(strOpacity)
        Me.Opacity = sngOpacity

        '***効果音***
        GetNode("settings", "soundswitch", strSound)
        If strSound = "on" Then
            blnSound = True
        Else
            blnSound = False
        End If
        '***Info Disp time***
        GetNode("settings", "InfoDispTime", strInfoDispTime)
        ' A missing value or one below 100 ms becomes 100, the same minimum that timInfoDisp_Tick
        ' enforces.
        If strInfoDispTime = "" Or OrgCInt(strInfoDispTime) < 100 Then
            intInfoTime = 100
        Else
            intInfoTime = CShort(OrgCInt(strInfoDispTime))
        End If

        '***HotKey挙動***
        GetNode("settings", "hotkeyproc", strHotkey)

        ' Only these two values change g_blnVisible. Any other value leaves it as it was.
        If strHotkey = "activeonly" Then
            g_blnVisible = False
        ElseIf strHotkey = "activevisible" Then
            g_blnVisible = True
        End If

        g_strStartPath = Application.StartupPath
    End Sub

    Private Sub mnuScheduleSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScheduleSet.Click, mnuSetting.Click, mnuExit.Click, mnuRss.Click
        ' One handler serves four menu items. The late-bound index picks the command: 0 RSS
        ' settings, 1 schedule, 2 settings, 3 exit.
        Select Case sender.index
            Case 0
                ExeCommand("rsssetting", Me)
            Case 1
                ExeCommand("schedule", Me)
            Case 2
                ExeCommand("setting", Me)
            Case 3
                ExeCommand("exit", Me)
        End Select

    End Sub


    ''' <summary>
    ''' The ticker pauses while the mouse rests on the label and resumes when it leaves, so the
    ''' title being clicked stays in place.
    ''' </summary>
    Private Sub lblInfo_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInfo.MouseHover
        Me.Cursor = Cursors.Hand
        timInfoDisp.Enabled = False
    End Sub

    Private Sub lblInfo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblInfo.MouseLeave
        Me.Cursor = Cursors.Arrow
        timInfoDisp.Enabled = True
    End Sub

    Private Sub lblInfo_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblInfo.MouseDown
        If e.Button <> MouseButtons.Left Then Exit Sub

        Dim shtIndex As Short

        ' GetCurrentIndex returns -1 when no title is selected, and then nothing is opened.
        shtIndex = CShort(GetCurrentIndex())

        If shtIndex <> -1 Then
            Dim MyStr As String
            MyStr = GetStrLink
            Dim Words() As String
            Dim Word As String
            ' The links are split on line feeds, so the title index picks the matching line.
            Words = MyStr.Split(ControlChars.Lf)
            '***引数に区切り文字を指定することも可能！
            Try
                Word = Words(shtIndex).Trim
                Dim uriLink As New Uri(Word)
                ' Only http and https links are opened. Other schemes, like malformed URIs, go to
                ' the message box.
                If uriLink.Scheme <> Uri.UriSchemeHttp AndAlso uriLink.Scheme <> Uri.UriSchemeHttps Then
                    Throw New UriFormatException
                End If
                System.Diagnostics.Process.Start(uriLink.AbsoluteUri)
            Catch
                MsgBox("URLの取得に失敗しました。" & Words(shtIndex), MsgBoxStyle.Information, "エラー")
            End Try

        End If
    End Sub

    Private Sub Form1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        '***ウィンドウ位置の保存***

        OpacityShow(False, Me)

        ' Saves the window position before unregistering the hotkey. End then stops the whole
        ' application.
        UpdateNode("settings", "location", CStr(Me.Left), CStr(Me.Top))

        clsEtc.UnregisterHotKey(Me.Handle, id)

        End

    End Sub

    ''' <summary>
    ''' Saves the position and releases the hotkey when Windows logs off or shuts down, in case
    ''' Closing does not run.
    ''' </summary>
    Private Sub SystemEvents_SessionEnding(ByVal sender As Object, ByVal e As Microsoft.Win32.SessionEndingEventArgs)

        UpdateNode("settings", "location", CStr(Me.Left), CStr(Me.Top))

        clsEtc.UnregisterHotKey(Me.Handle, id)

    End Sub

End Class
