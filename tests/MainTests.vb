Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml
Imports CRLaunch
Imports Xunit

''' <summary>The bar's features, each driven through frmMain as the program runs it.</summary>
<Collection("CRLaunch")>
Public Class MainTests

    ''' <summary>
    ''' Writes a 4×4 bitmap filled with one colour and named after that colour. A stretched copy of
    ''' a solid image keeps that colour at any pixel.
    ''' </summary>
    Private Shared Function ColorFile(ByVal strDir As String, ByVal clr As Color) As String
        Dim strPath As String = Path.Combine(strDir, clr.Name & ".bmp")
        Using bmp As New Bitmap(4, 4)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(clr)
            End Using
            bmp.Save(strPath, ImageFormat.Bmp)
        End Using
        Return strPath
    End Function

    ''' <summary>The colour at the icon box's centre, near enough for a stretched picture.</summary>
    Private Shared Sub AssertIcon(ByVal clr As Color, ByVal frm As frmMain)
        ' Each channel may differ by less than 8 to allow for blending when the picture is scaled.
        ' The shown colour becomes the failure message.
        Dim clrShown As Color = CType(frm.picIcon.Image, Bitmap).GetPixel(12, 12)
        Assert.True(Math.Abs(CInt(clr.R) - clrShown.R) < 8 AndAlso Math.Abs(CInt(clr.G) - clrShown.G) < 8 AndAlso Math.Abs(CInt(clr.B) - clrShown.B) < 8, clrShown.ToString)
    End Sub

    ''' <summary>
    ''' Sends a WM_HOTKEY message (0x312) straight into the form's protected WndProc through
    ''' reflection. lParam carries the modifiers in its low word and the key code in its high word,
    ''' so 2 Or (70 * 65536) means modifier 2 with key 70, F.
    ''' </summary>
    Private Shared Sub HotKey(ByVal frm As frmMain, ByVal intLParam As Integer)
        Dim msg As Message = Message.Create(frm.Handle, &H312, IntPtr.Zero, New IntPtr(intLParam))
        GetType(frmMain).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {msg})
    End Sub

    ''' <summary>
    ''' Starting without a data file must create one with the four sections in this order. A second
    ''' start must then place the bar at the saved location and take the saved opacity.
    ''' </summary>
    <Fact>
    Public Sub Start_CreatesDataXml_ThenTakesSavedLocationAndOpacity()
        FreshData()
        ' The file is deleted after FreshData so the start has no file to read.
        File.Delete(strDataXml)
        ShowMain()
        Dim doc As New XmlDocument
        doc.Load(strDataXml)
        Assert.Equal({"settings", "shortcuts", "schedule", "readxmlfiles"}, doc.DocumentElement.ChildNodes.Cast(Of XmlNode).Select(Function(n) n.Name))

        UpdateNode("settings", "location", "120", "80")
        UpdateNode("settings", "opacity", "0.5", "")
        Dim frm As frmMain = ShowMain()
        Assert.Equal(New Point(120, 80), frm.Location)
        Assert.Equal(0.5F, sngOpacity)
    End Sub

    ''' <summary>
    ''' Starting with saved sound, ticker and hotkey settings must apply each of them, register the
    ''' hotkey and play the boot sound.
    ''' </summary>
    <Fact>
    Public Sub Start_AppliesSoundTickerAndHotkeySettings_RegistersCtrlLetter_PlaysBootSound()
        FreshData()
        ' The boot sound is a copy of the bundled pi.wav in a temp folder, so the play call can be
        ' matched by its exact path.
        Dim strWav As String = Path.Combine(NewTempDir(), "boot.wav")
        File.Copy(Path.Combine(Application.StartupPath, "sound", "pi.wav"), strWav)
        UpdateNode("settings", "soundswitch", "on", "")
        UpdateNode("settings", "bootsound", strWav, "")
        UpdateNode("settings", "InfoDispTime", "300", "")
        UpdateNode("settings", "hotkey", "F", "")
        UpdateNode("settings", "hotkeyproc", "activevisible", "")
        ' This is cleared first so that a true value afterwards can only come from the
        ' activevisible mode being applied.
        g_blnVisible = False

        Dim strCalls As String = WindowsCalls(Sub() ShowMain())

        ' The hotkey letter F is registered as key code 70 with modifier 2 under id 582.
        Assert.Contains("RegisterHotKey: id=582 modifiers=2 key=70", strCalls)
        Assert.Contains("mciSendStringA: play """ & strWav & """", strCalls)
        Assert.True(blnSound)
        Assert.Equal(300S, intInfoTime)
        Assert.True(g_blnVisible)
    End Sub

    ''' <summary>
    ''' Neither a missing hotkey nor the saved 無効 entry may lead to a hotkey registration.
    ''' </summary>
    <Fact>
    Public Sub Start_WithoutHotkeyOrWithMuki_RegistersNothing()
        FreshData()
        Assert.DoesNotContain("RegisterHotKey", WindowsCalls(Sub() ShowMain()))
        UpdateNode("settings", "hotkey", "無効", "")
        Assert.DoesNotContain("RegisterHotKey", WindowsCalls(Sub() ShowMain()))
    End Sub

    ''' <summary>
    ''' Enter on a shortcut key must start its target and clear the box, and Enter on the setting
    ''' command must open the settings dialog.
    ''' </summary>
    <Fact>
    Public Sub Enter_RunsCommandDialogAndStartsShortcutTarget()
        FreshData()
        Dim strDir As String = NewTempDir()
        Dim strScript As String = Path.Combine(strDir, "run.sh")
        ' The shortcut target is a shell script that creates a marker file, so its start shows up
        ' in the file system. chmod makes the script executable first.
        File.WriteAllText(strScript, "#!/bin/sh" & vbLf & "touch '" & strDir & "/started'" & vbLf)
        Process.Start("chmod", "+x " & strScript).WaitForExit()
        UpdateNode("shortcuts", "marker", strScript, "")
        Dim frm As frmMain = ShowMain()

        ' The text carries a trailing newline, as an Enter in the box would leave it, and the
        ' shortcut must still be found.
        frm.txtInput.Text = "marker" & Environment.NewLine
        KeyUp(frm, Keys.Enter)
        ' The process starts asynchronously, so the test waits for the marker file instead of
        ' checking at once.
        Assert.True(WaitForFile(Path.Combine(strDir, "started")))
        Assert.Equal("", frm.txtInput.Text)

        frm.txtInput.Text = "setting"
        Assert.Equal({"設定画面"}, CloseDialogs(Sub() KeyUp(frm, Keys.Enter)))
    End Sub

    ''' <summary>
    ''' The icon box must show the command's own picture for a command, the image itself for a
    ''' shortcut to an image, and the cmdinicon picture for unknown text.
    ''' </summary>
    <Fact>
    Public Sub Typing_ShowsCommandPicture_ShortcutPicture_ElseCommandInputIcon()
        FreshData()
        Dim strDir As String = NewTempDir()
        UpdateNode("shortcuts", "pic", ColorFile(strDir, Color.Red), "")
        UpdateNode("shortcuts", "tool", "/bin/true", "")
        UpdateNode("settings", "cmdinicon", ColorFile(strDir, Color.Blue), "")
        Dim frm As frmMain = ShowMain()

        ' The setting command's picture is expected to be white at its centre.
        frm.txtInput.Text = "setting"
        KeyUp(frm, Keys.G)
        AssertIcon(Color.White, frm)
        ' A shortcut whose target is an image shows that image itself.
        frm.txtInput.Text = "pic"
        KeyUp(frm, Keys.C)
        AssertIcon(Color.Red, frm)
        ' Text matching neither a command nor a shortcut shows the cmdinicon picture.
        frm.txtInput.Text = "zz"
        KeyUp(frm, Keys.Z)
        AssertIcon(Color.Blue, frm)
        ' Any other file goes to the shell for its icon; with none given, the picture stays.
        frm.txtInput.Text = "tool"
        Assert.Contains("SHGetFileInfo: /bin/true", WindowsCalls(Sub() KeyUp(frm, Keys.L)))
        AssertIcon(Color.Blue, frm)
    End Sub

    ''' <summary>
    ''' The shortcutfolder command looks up its icon through a path under the image folder that
    ''' contains half-width katakana. The bar must still answer a later command.
    ''' </summary>
    <Fact>
    Public Sub Typing_ShortcutFolder_GetsIconForJapanesePath_BarStillWorks()
        FreshData()
        Dim frm As frmMain = ShowMain()

        frm.txtInput.Text = "shortcutfolder"
        Assert.Contains("SHGetFileInfo: " & Application.StartupPath & "\image\ﾌｫﾙﾀﾞ_ｵｰﾌﾟﾝ黄色.ico", WindowsCalls(Sub() KeyUp(frm, Keys.R)))
        frm.txtInput.Text = "setting"
        Assert.Contains("設定画面", CloseDialogs(Sub() KeyUp(frm, Keys.Enter)))
    End Sub

    ''' <summary>
    ''' Tab must cycle through the shortcuts whose keys start with the typed text, in section order,
    ''' then return to the typed text and start over. calc never appears because it does not start
    ''' with no.
    ''' </summary>
    <Fact>
    Public Sub Tab_CyclesMatchingShortcutsThenBackToText()
        FreshData()
        UpdateNode("shortcuts", "notepad", "/bin/true", "")
        UpdateNode("shortcuts", "calc", "/bin/true", "")
        UpdateNode("shortcuts", "note", "/bin/true", "")
        Dim frm As frmMain = ShowMain()

        frm.txtInput.Text = "no"
        Dim lstSeen As New List(Of String)
        For i As Integer = 1 To 4
            KeyUp(frm, Keys.Tab)
            lstSeen.Add(frm.txtInput.Text)
        Next
        Assert.Equal({"notepad", "note", "no", "notepad"}, lstSeen)
        ' Any other key starts a new completion from the text as it stands.
        frm.txtInput.Text = "c"
        KeyUp(frm, Keys.C)
        KeyUp(frm, Keys.Tab)
        Assert.Equal("calc", frm.txtInput.Text)
    End Sub

    ''' <summary>
    ''' A clock tick while another window has the focus must write date, weekday and time into the
    ''' box and set the timer to one minute. A tick that meets schedule entries for now must show
    ''' one reminder per entry.
    ''' </summary>
    <Fact>
    Public Sub ClockTick_ShowsTimeAndRemindsDatedAndWeeklySchedules()
        FreshData()
        Dim frm As frmMain = ShowMain()
        ' Another window takes the focus, as when the bar sits idle.
        Dim txtOther As New TextBox
        ' A second form takes the focus, so the bar's box is not focused when the tick runs.
        Dim frmOther As New Form
        frmOther.Controls.Add(txtOther)
        frmOther.Show()
        txtOther.Focus()
        Application.DoEvents()
        Assert.False(frm.txtInput.Focused)
        frm.txtInput.Text = ""
        ' The expected text is taken before and after the tick, so a minute that changes in
        ' between still matches. The weekday is picked from 日月火水木金土 by DayOfWeek, with Sunday as
        ' 0.
        Dim strBefore As String = Date.Now.ToString("yy/MM/dd(") & "日月火水木金土".Chars(Date.Now.DayOfWeek) & Date.Now.ToString(")HH:mm")
        Raise(frm.timSc, "Tick", EventArgs.Empty)
        Dim strAfter As String = Date.Now.ToString("yy/MM/dd(") & "日月火水木金土".Chars(Date.Now.DayOfWeek) & Date.Now.ToString(")HH:mm")
        Assert.Contains(frm.txtInput.Text, {strBefore, strAfter})
        Assert.Equal(60000, frm.timSc.Interval)

        ' The entries cover this minute and the next, so a tick on either side of a minute's end
        ' meets one of each.
        For Each dtm As Date In {Date.Now, Date.Now.AddMinutes(1)}
            UpdateNode("schedule", dtm.ToString("yyyyMMddHHmm"), "会議", "")
            ' Weekly keys number the weekday from 1, so Sunday, DayOfWeek 0, becomes everywk1.
            UpdateNode("schedule", "everywk" & (dtm.DayOfWeek + 1) & dtm.ToString("HHmm"), "朝礼", "")
        Next
        ' One weekly reminder and one dated reminder are expected, and the weekly one comes first.
        Assert.Equal({"スケジュール管理|朝礼の時間です。", "スケジュール管理|会議の時間です。"},
                     CloseDialogs(Sub() Raise(frm.timSc, "Tick", EventArgs.Empty)))
        frmOther.Close()
    End Sub

    <Fact>
    Public Sub Ticker_ScrollsFeedHeadlines_UpBeepsAndMovesToNextFeed()
        FreshData()
        Dim strDir As String = NewTempDir()
        ' AddFeed registers a feed file with a title, display count 1 and the parse commands that
        ' pull each item's title.
        AddFeed(strDir, WriteFeed(strDir, "一番", {"株高", "http://127.0.0.1/1", "経済"}), "一番", 1, "getchildvalue,item,title")
        AddFeed(strDir, WriteFeed(strDir, "二番", {"優勝", "http://127.0.0.1/2", "スポーツ"}), "二番", 1, "getchildvalue,item,title")
        UpdateNode("settings", "soundswitch", "on", "")
        Dim frm As frmMain = ShowMain()
        Assert.Equal("一番", frm.Text)

        ' Each tick moves the 12-character window one character on, through the padding.
        Dim lstShown As New List(Of String)
        For i As Integer = 1 To 14
            Raise(frm.timInfoDisp, "Tick", EventArgs.Empty)
            lstShown.Add(frm.lblInfo.Text)
        Next
        ' The headline is preceded by twelve full-width spaces. The first frame is all padding,
        ' the third shows the first character entering at the right, and by the fourteenth only 株高
        ' is left.
        Assert.Equal(New String("　"c, 12), lstShown(0))
        Assert.Equal(New String("　"c, 11) & "株", lstShown(2))
        Assert.Equal("株高", lstShown(13))

        ' With sound on, Up must play the bundled pi.wav from the sound folder and load the next
        ' feed, whose title and headline replace the first.
        Dim strCalls As String = WindowsCalls(Sub() KeyUp(frm, Keys.Up))
        Assert.Contains("mciSendStringA: play """ & Application.StartupPath & "\sound\pi.wav""", strCalls)
        Assert.Equal("二番", frm.Text)
        Assert.Contains("優勝", strInfo)
    End Sub

    ''' <summary>
    ''' Right and Left must move the current headline index, and a left click must open the link of
    ''' the headline under it. Hovering must pause the ticker and leaving must resume it.
    ''' </summary>
    <Fact>
    Public Sub Ticker_RightLeftMoveBetweenHeadlines_HoverPauses_ClickPicksLinkUnderIt()
        FreshData()
        Dim strDir As String = NewTempDir()
        ' ftp links are used so that opening them fails with an error dialog naming the link,
        ' which tells which headline was picked.
        AddFeed(strDir, WriteFeed(strDir, "一番", {"株高", "ftp://127.0.0.1/1", "経済"}, {"優勝", "ftp://127.0.0.1/2", "スポーツ"}), "一番", 1, "getchildvalue,item,title")
        Dim frm As frmMain = ShowMain()

        ' One tick loads the feed before the keys move within it.
        Raise(frm.timInfoDisp, "Tick", EventArgs.Empty)
        KeyUp(frm, Keys.Right)
        Assert.Equal(1, GetCurrentIndex())
        Assert.Equal({"エラー|URLの取得に失敗しました。ftp://127.0.0.1/2"},
                     CloseDialogs(Sub() Raise(frm.lblInfo, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))))
        KeyUp(frm, Keys.Left)
        Assert.Equal(0, GetCurrentIndex())
        ' Only the left button opens a link.
        Assert.Empty(CloseDialogs(Sub() Raise(frm.lblInfo, "MouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))))
        Assert.Equal({"エラー|URLの取得に失敗しました。ftp://127.0.0.1/1"},
                     CloseDialogs(Sub() Raise(frm.lblInfo, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))))

        ' The timer is switched on by hand so the hover can be seen turning it off. It is switched
        ' off again at the end so it does not keep ticking after the test.
        frm.timInfoDisp.Enabled = True
        Raise(frm.lblInfo, "MouseHover", EventArgs.Empty)
        Assert.False(frm.timInfoDisp.Enabled)
        Raise(frm.lblInfo, "MouseLeave", EventArgs.Empty)
        Assert.True(frm.timInfoDisp.Enabled)
        frm.timInfoDisp.Enabled = False
    End Sub

    ''' <summary>
    ''' With activevisible the registered hotkey toggles the bar's visibility, and a hotkey message
    ''' for another key is ignored. With activeonly the hotkey always leaves the bar visible.
    ''' </summary>
    <Fact>
    Public Sub HotKey_TogglesOrActivatesAsHotkeyprocSays_OtherLParamIgnored()
        FreshData()
        UpdateNode("settings", "hotkey", "F", "")
        UpdateNode("settings", "hotkeyproc", "activevisible", "")
        Dim frm As frmMain = ShowMain()
        HotKey(frm, 2 Or (70 * 65536))
        Assert.False(frm.Visible)
        ' Key 71, G, is not the registered F, so visibility stays as it was.
        HotKey(frm, 2 Or (71 * 65536))
        Assert.False(frm.Visible)
        HotKey(frm, 2 Or (70 * 65536))
        Assert.True(frm.Visible)

        ' A new bar started after the setting changed reads activeonly.
        UpdateNode("settings", "hotkeyproc", "activeonly", "")
        frm = ShowMain()
        HotKey(frm, 2 Or (70 * 65536))
        Assert.True(frm.Visible)
        ' The bar is hidden by hand, and the hotkey must bring it back.
        frm.Visible = False
        HotKey(frm, 2 Or (70 * 65536))
        Assert.True(frm.Visible)
    End Sub

    ''' <summary>
    ''' Each menu item must open its own dialog, in menu order, and the RSS dialog must leave no
    ''' parse running.
    ''' </summary>
    <Fact>
    Public Sub Menu_OpensRssAlarmAndSettingDialogs()
        FreshData()
        Dim frm As frmMain = ShowMain()
        Assert.Equal({"RSS設定画面", "アラーム設定", "設定画面"},
                     CloseDialogs(Sub()
                                      frm.mnuRss.PerformClick()
                                      frm.mnuScheduleSet.PerformClick()
                                      frm.mnuSetting.PerformClick()
                                  End Sub))
        Assert.False(blnParseing)
    End Sub

    ''' <summary>
    ''' Activation must clear the box and make the bar opaque. Deactivation must put the time back,
    ''' return to the saved opacity and show the default icon.
    ''' </summary>
    <Fact>
    Public Sub FadeIn_ClearsBox_FadeOut_ShowsTimeOpacityAndDefaultIcon()
        FreshData()
        UpdateNode("settings", "opacity", "0.4", "")
        UpdateNode("settings", "deficon", ColorFile(NewTempDir(), Color.Green), "")
        Dim frm As frmMain = ShowMain()

        frm.txtInput.Text = "typed"
        Raise(frm, "Activated", EventArgs.Empty)
        Assert.Equal("", frm.txtInput.Text)
        Assert.Equal(1.0, frm.Opacity, 2)

        Raise(frm, "Deactivate", EventArgs.Empty)
        ' GetDispTime gives the date and time text the box is expected to hold after deactivation.
        Assert.Equal(GetDispTime(), frm.txtInput.Text)
        Assert.Equal(0.4, frm.Opacity, 2)
        AssertIcon(Color.Green, frm)
    End Sub

    ''' <summary>
    ''' The session-ending handler is private, so it is invoked by reflection. It must save the
    ''' current location and release the hotkey registered at start.
    ''' </summary>
    <Fact>
    Public Sub SessionEnding_SavesLocationAndReleasesHotkey()
        FreshData()
        UpdateNode("settings", "hotkey", "F", "")
        Dim frm As frmMain = ShowMain()
        frm.Location = New Point(33, 44)

        Dim strCalls As String = WindowsCalls(
            Sub() GetType(frmMain).GetMethod("SystemEvents_SessionEnding", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {Nothing, New Microsoft.Win32.SessionEndingEventArgs(Microsoft.Win32.SessionEndReasons.Logoff)}))

        Dim strX As String = "", strY As String = ""
        GetNode("settings", "location", strX, strY)
        Assert.Equal({"33", "44"}, {strX, strY})
        Assert.Contains("UnregisterHotKey: id=582", strCalls)
    End Sub
End Class
