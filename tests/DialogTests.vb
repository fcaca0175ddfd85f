Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports CRLaunch
Imports Xunit

''' <summary>The alarm, RSS and settings dialogs, driven through their own buttons.</summary>
<Collection("CRLaunch")>
Public Class DialogTests

    ''' <summary>
    ''' Flattens a list view into one string per row, with every subitem's text joined by "|". An
    ''' empty last subitem therefore leaves a trailing "|", as in the schedule rows below.
    ''' </summary>
    Private Shared Function Rows(ByVal lsv As ListView) As String()
        Return lsv.Items.Cast(Of ListViewItem).Select(Function(item) String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(subItem) subItem.Text))).ToArray()
    End Function

    ''' <summary>
    ''' Shows a fresh frmSchedule without blocking, so the test can set its controls and press its
    ''' buttons directly.
    ''' </summary>
    Private Shared Function ShowSchedule() As frmSchedule
        Dim frm As New frmSchedule
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Adds one dated alarm and one weekly alarm. Each must land in the schedule section under the
    ''' key its list row stands for, and deleting a selected row must remove exactly that key.
    ''' </summary>
    <Fact>
    Public Sub Schedule_AddsDatedAndWeekly_DeleteRemovesTheSameKey()
        FreshData()
        Dim frm As frmSchedule = ShowSchedule()
        ' The dialog opens on the current month, so the expected row and key are built from
        ' today's month. For example, day 05 at 09:30 in month 07 gives the key yyyy07 followed by
        ' 050930, and the row "07月05日|09：30|歯医者|".
        Dim strMonth As String = Date.Now.ToString("MM")
        frm.cmbDay.SelectedItem = "05"
        frm.cmbHour.SelectedItem = "09"
        frm.cmbMinute.SelectedItem = "30"
        frm.txtTitle.Text = "歯医者"
        frm.cmdAdd.PerformClick()
        Assert.Equal("歯医者", NodeValue("schedule", Date.Now.ToString("yyyyMM") & "050930"))
        Assert.Equal({strMonth & "月05日|09：30|歯医者|"}, Rows(frm.lsvSchedule))

        ' In the weekly view the day box is disabled. The view opens on Sunday, and one press of
        ' next moves it to Monday, so 07:05 is stored as everywk2 followed by 0705.
        frm.rdbWeek.Checked = True
        Assert.False(frm.cmbDay.Enabled)
        frm.cmdNext.PerformClick()
        frm.cmbHour.SelectedItem = "07"
        frm.cmbMinute.SelectedItem = "05"
        frm.txtTitle.Text = "ごみ出し"
        frm.cmdAdd.PerformClick()
        Assert.Equal("ごみ出し", NodeValue("schedule", "everywk20705"))
        ' Only the weekly entry is listed here, with an empty date column, because the weekly view
        ' leaves dated entries out.
        Assert.Equal({"|07：05|ごみ出し|"}, Rows(frm.lsvSchedule))
        frm.lsvSchedule.Items(0).Selected = True
        frm.cmdDelete.PerformClick()
        Assert.Equal("", NodeValue("schedule", "everywk20705"))
        Assert.Empty(Rows(frm.lsvSchedule))

        ' Going back to the dated view must list the dated entry again, so both views read the
        ' same section with different filters.
        frm.rdbDay.Checked = True
        Assert.Equal({strMonth & "月05日|09：30|歯医者|"}, Rows(frm.lsvSchedule))
        frm.lsvSchedule.Items(0).Selected = True
        frm.cmdDelete.PerformClick()
        Assert.Equal("", NodeValue("schedule", Date.Now.ToString("yyyyMM") & "050930"))
        Assert.Empty(Rows(frm.lsvSchedule))
        frm.cmdClose.PerformClick()
    End Sub

    ''' <summary>
    ''' Stepping back from January must cross into December of the previous year, and stepping
    ''' forward from there must return to this year's January. Weekdays must wrap both ways.
    ''' </summary>
    <Fact>
    Public Sub Schedule_MonthWrapsTheYear_WeekdayWraps()
        FreshData()
        ' Last year's December entry is seeded before the dialog opens, so it can only appear once
        ' the month view reaches it.
        UpdateNode("schedule", (Date.Now.Year - 1) & "12241900", "前年", "")
        Dim frm As frmSchedule = ShowSchedule()
        ' Pressing previous as many times as the current month number lands on last December. In
        ' March, for example, three presses go to February, January and then December.
        For i As Integer = 1 To Date.Now.Month
            frm.cmdPreview.PerformClick()
        Next
        Assert.Equal((Date.Now.Year - 1) & "年12月", frm.lblYM.Text)
        Assert.Equal({"12月24日|19：00|前年|"}, Rows(frm.lsvSchedule))
        frm.cmdNext.PerformClick()
        Assert.Equal(Date.Now.Year & "年01月", frm.lblYM.Text)

        ' The weekly label starts on Sunday; previous wraps it to Saturday and next brings it
        ' back.
        frm.rdbWeek.Checked = True
        Assert.Equal("毎週　日曜日", frm.lblYM.Text)
        frm.cmdPreview.PerformClick()
        Assert.Equal("毎週　土曜日", frm.lblYM.Text)
        frm.cmdNext.PerformClick()
        Assert.Equal("毎週　日曜日", frm.lblYM.Text)
        frm.cmdClose.PerformClick()
    End Sub

    ''' <summary>
    ''' An add is refused while the day, hour or minute box has no selection. Each refusal shows
    ''' exactly one error dialog and leaves the schedule section empty, which NodeKeys reports as
    ''' Nothing.
    ''' </summary>
    <Fact>
    Public Sub Schedule_MissingDayHourOrMinuteIsRefused()
        FreshData()
        Dim frm As frmSchedule = ShowSchedule()
        frm.cmbHour.SelectedItem = "09"
        frm.cmbMinute.SelectedItem = "30"
        frm.txtTitle.Text = "歯医者"
        Assert.Equal({"Error|日付・時刻に誤りがあります。"}, CloseDialogs(Sub() frm.cmdAdd.PerformClick()))
        Assert.Null(NodeKeys("schedule"))
        frm.cmbDay.SelectedItem = "05"
        ' Setting SelectedIndex to -1 clears a box's selection, so here the day is given and only
        ' the hour is missing.
        frm.cmbHour.SelectedIndex = -1
        Assert.Equal({"Error|日付・時刻に誤りがあります。"}, CloseDialogs(Sub() frm.cmdAdd.PerformClick()))
        Assert.Null(NodeKeys("schedule"))

        ' The weekly view does not need the day box, so only the missing minute triggers the
        ' refusal.
        frm.rdbWeek.Checked = True
        frm.cmbHour.SelectedItem = "07"
        frm.cmbMinute.SelectedIndex = -1
        Assert.Equal({"Error|日付・時刻に誤りがあります。"}, CloseDialogs(Sub() frm.cmdAdd.PerformClick()))
        Assert.Null(NodeKeys("schedule"))
        frm.cmdClose.PerformClick()
    End Sub

    ''' <summary>Runs frmInfo from the program's folder, as the program is started, and closes it.</summary>
    Private Shared Sub WithRssDialog(ByVal action As Action(Of frmInfo))
        ' frmInfo stores its parse files under the relative ./rssparsefile folder, so the current
        ' directory is moved to the program folder first. The Finally closes the dialog and
        ' restores the directory even when an assertion inside the action fails.
        Dim strCurrent As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = Application.StartupPath
        Dim frm As New frmInfo
        Try
            frm.Show()
            action(frm)
        Finally
            frm.cmdClose.PerformClick()
            Environment.CurrentDirectory = strCurrent
        End Try
    End Sub

    ''' <summary>
    ''' Resets the ticker to the first feed with no display time left, then lets SetInfoBox load
    ''' that feed and returns the text it produced. The title passed by reference is not checked
    ''' here.
    ''' </summary>
    Private Shared Function TickerText() As String
        intInfoDispKeep = 0
        intCurrentReadFile = 0
        Dim strTitle As String = ""
        SetInfoBox(strTitle)
        Return strInfo
    End Function

    ''' <summary>
    ''' A feed saved with one category chosen must put only that category's headlines into the
    ''' ticker. Saved again with no category chosen, it must pass all three through.
    ''' </summary>
    <Fact>
    Public Sub Rss_ParseThenSaveWithCategory_TickerShowsOnlyThatCategory()
        FreshData()
        Dim strFeed As String = WriteFeed(NewTempDir(), "ニュース", {"株高", "http://127.0.0.1/1", "経済"}, {"優勝", "http://127.0.0.1/2", "スポーツ"}, {"円安", "http://127.0.0.1/3", "経済"})
        WithRssDialog(
            Sub(frm)
                frm.txtUrl.Text = strFeed
                frm.cmdParse.PerformClick()
                Assert.Equal("ニュース", frm.txtTitle.Text)
                ' The category list starts with 全て, followed by each distinct dc:subject once, in
                ' feed order.
                Assert.Equal({"全て", "経済", "スポーツ"}, frm.cmbSubject.Items.Cast(Of Object).Select(Function(o) o.ToString))
                frm.cmbSubject.SelectedItem = "経済"
                frm.cmdAdd.PerformClick()
                ' The saved row holds the title, the display count 1 and the parse-file path. That
                ' path is ./rssparsefile/ followed by the lower-cased converted URL, the category
                ' and .txt. After saving, the path box is cleared.
                Assert.Equal({"ニュース|1|./rssparsefile/" & strConvFileName(strFeed).ToLower & "経済.txt"}, Rows(frm.lsvInfoFile))
                Assert.Equal("", frm.txtPath.Text)
            End Sub)
        Dim strInfoNow As String = TickerText()
        Assert.Contains(StrConv("株高", VbStrConv.Wide), strInfoNow)
        Assert.Contains("円安", strInfoNow)
        Assert.DoesNotContain("優勝", strInfoNow)

        ' FreshData wipes the registration from the first half, so the feed is saved anew without
        ' a category being picked.
        FreshData()
        WithRssDialog(
            Sub(frm)
                frm.txtUrl.Text = strFeed
                frm.cmdParse.PerformClick()
                frm.cmdAdd.PerformClick()
            End Sub)
        ' Headlines are separated by line feeds, so three parts means all three items were kept.
        Assert.Equal(3, TickerText().Split(ChrW(10)).Length)
    End Sub

    ''' <summary>
    ''' Walks the RSS dialog through a refused save, a real save, filling the fields by selecting
    ''' the row, clearing them with new, and deleting the row together with its parse file.
    ''' </summary>
    <Fact>
    Public Sub Rss_SaveNeedsUrlAndTitle_SelectFills_NewClears_DeleteUnregisters()
        FreshData()
        Dim strFeed As String = WriteFeed(NewTempDir(), "ニュース", {"株高", "http://127.0.0.1/1", "経済"})
        WithRssDialog(
            Sub(frm)
                ' Only a title is given, so the missing URL triggers the input error and nothing
                ' is registered under readxmlfiles.
                frm.txtTitle.Text = "題"
                Assert.Equal({"入力エラー|ＲＳＳのＵＲＬ、タイトルは必須です。"}, CloseDialogs(Sub() frm.cmdAdd.PerformClick()))
                Assert.Null(NodeKeys("readxmlfiles"))

                frm.txtUrl.Text = strFeed
                frm.mudInfoKeepDisp.Value = 3
                frm.cmdAdd.PerformClick()
                ' Selecting the saved row copies its title, display count, URL and parse-file path
                ' back into the fields. The path points at a file the save wrote.
                frm.lsvInfoFile.Items(0).Selected = True
                Assert.Equal("題", frm.txtTitle.Text)
                Assert.Equal(3D, frm.mudInfoKeepDisp.Value)
                Assert.Equal(strFeed, frm.txtUrl.Text)
                Dim strPath As String = frm.txtPath.Text
                Assert.True(File.Exists(strPath))

                frm.cmdNew.PerformClick()
                Assert.Equal({"", "", ""}, {frm.txtUrl.Text, frm.txtTitle.Text, frm.txtPath.Text})

                ' The row is still marked selected after new cleared the fields. It is deselected
                ' and selected again so the list raises its selection change once more before
                ' delete.
                frm.lsvInfoFile.Items(0).Selected = False
                frm.lsvInfoFile.Items(0).Selected = True
                ' Delete must remove both the registration and the parse file on disk, leaving the
                ' list empty.
                frm.cmdDelete.PerformClick()
                Assert.Null(NodeKeys("readxmlfiles"))
                Assert.False(File.Exists(strPath))
                Assert.Empty(Rows(frm.lsvInfoFile))
            End Sub)
    End Sub

    ''' <summary>
    ''' Shows a fresh frmSetting without blocking, so it can be driven directly like the other
    ''' dialogs.
    ''' </summary>
    Private Shared Function ShowSetting() As frmSetting
        Dim frm As New frmSetting
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Saves one value on every tab. The test checks what reaches the settings section and that a
    ''' new dialog reads every value back into the same control.
    ''' </summary>
    <Fact>
    Public Sub Setting_SavesThenLoadsEverySetting()
        FreshData()
        Dim frm As frmSetting = ShowSetting()
        frm.hsbOpacity.Value = 7
        frm.chkSoundOn.Checked = True
        frm.txtSoundPath1.Text = "/snd/boot.wav"
        frm.txtSoundPath2.Text = "/snd/clock.wav"
        frm.mrcInfoTime.Value = 500
        frm.cmbHotKey.SelectedItem = "G"c
        frm.rdbAcVisible.Checked = True
        frm.txtDefIcon.Text = "/img/def.gif"
        frm.txtCmdInIcon.Text = "/img/cmd.gif"
        frm.txtShcutImpPath.Text = "/links"
        frm.cmdHozon.PerformClick()
        frm.cmdClose.PerformClick()
        ' The opacity scroll value is stored in tenths, so 7 becomes 0.7. The checked rdbAcVisible
        ' option is stored as activevisible, and the ticker time 500 is stored under InfoDispTime.
        Assert.Equal({"0.7", "on", "G", "activevisible", "500"}, {NodeValue("settings", "opacity"), NodeValue("settings", "soundswitch"), NodeValue("settings", "hotkey"), NodeValue("settings", "hotkeyproc"), NodeValue("settings", "InfoDispTime")})

        ' Reopening exercises the load path. Besides the values, the dependent state must follow
        ' them: the label beside the opacity bar, the play button enabled while sound is on, and
        ' the mode group enabled while a hotkey letter is chosen.
        frm = ShowSetting()
        Assert.Equal(7, frm.hsbOpacity.Value)
        Assert.Equal("7", frm.lblOpacity.Text)
        Assert.True(frm.chkSoundOn.Checked)
        Assert.True(frm.cmdPlay1.Enabled)
        Assert.Equal({"/snd/boot.wav", "/snd/clock.wav", "/img/def.gif", "/img/cmd.gif", "/links", "G"},
                     {frm.txtSoundPath1.Text, frm.txtSoundPath2.Text, frm.txtDefIcon.Text, frm.txtCmdInIcon.Text, frm.txtShcutImpPath.Text, frm.cmbHotKey.Text})
        Assert.Equal(500D, frm.mrcInfoTime.Value)
        Assert.True(frm.rdbAcVisible.Checked)
        Assert.True(frm.grpHKProc.Enabled)
        frm.cmdClose.PerformClick()
    End Sub

    ''' <summary>
    ''' Choosing the first hotkey entry, 無効, disables the mode group, and saving it stores an empty
    ''' hotkey. A new data file then shows the defaults.
    ''' </summary>
    <Fact>
    Public Sub Setting_MukiRemovesHotkeyAndDisablesMode_DefaultsLoadEmpty()
        FreshData()
        UpdateNode("settings", "hotkey", "F", "")
        Dim frm As frmSetting = ShowSetting()
        frm.cmbHotKey.SelectedIndex = 0
        Assert.False(frm.grpHKProc.Enabled)
        frm.cmdHozon.PerformClick()
        frm.cmdClose.PerformClick()
        Assert.Equal("", NodeValue("settings", "hotkey"))

        ' With nothing saved: 無効, full opacity, sound off, 100 ms and the impshortcut folder.
        FreshData()
        frm = ShowSetting()
        Assert.Equal("無効", frm.cmbHotKey.Text)
        Assert.False(frm.grpHKProc.Enabled)
        Assert.Equal(10, frm.hsbOpacity.Value)
        Assert.False(frm.cmdPlay1.Enabled)
        Assert.Equal(100D, frm.mrcInfoTime.Value)
        Assert.Equal(Application.StartupPath & "/impshortcut", frm.txtShcutImpPath.Text)
        ' When the dialog loads, the default import folder is actually created, not just filled
        ' into the box.
        Assert.True(Directory.Exists(frm.txtShcutImpPath.Text))
        frm.cmdClose.PerformClick()
    End Sub

    ''' <summary>
    ''' Each browse button must open one dialog, and play must send the chosen sound file to the
    ''' native player.
    ''' </summary>
    <Fact>
    Public Sub Setting_BrowseButtonsOpenDialogs_PlayPlaysTheSound()
        FreshData()
        Dim frm As frmSetting = ShowSetting()
        frm.chkSoundOn.Checked = True
        ' The sound browse button opens a file dialog with this caption. The import tab's browse
        ' button is only checked to open exactly one dialog.
        Assert.Equal({"開くファイルを選択して開いてください。"}, CloseDialogs(Sub() frm.cmdSound1.PerformClick()))
        frm.TabControl1.SelectedTab = frm.TabImport
        Assert.Single(CloseDialogs(Sub() frm.cmdShcutImp.PerformClick()))

        ' blnSound is set directly and a real file from the program's sound folder is chosen. The
        ' recorded mciSendStringA call must name that file in quotes.
        blnSound = True
        frm.TabControl1.SelectedTab = frm.TabSound
        frm.txtSoundPath2.Text = Path.Combine(Application.StartupPath, "sound", "pi.wav")
        Assert.Contains("mciSendStringA: play """ & frm.txtSoundPath2.Text & """", WindowsCalls(Sub() frm.cmdPlay2.PerformClick()))
        frm.cmdClose.PerformClick()
    End Sub

    ''' <summary>Writes a Shell Link (.lnk) file whose LinkInfo names strBase and strSuffix.</summary>
    Private Shared Sub WriteLink(ByVal strPath As String, ByVal strBase As String, ByVal strSuffix As String, ByVal blnIdList As Boolean)
        ' Builds the file in the order the Shell Link format lays it out: the header, an optional
        ' ID list, then LinkInfo.
        Using bw As New BinaryWriter(File.Create(strPath))
            ' The header opens with its own size, 0x4C, and a 16-byte class identifier, which puts
            ' the flags at offset 0x14 = 4 + 16.
            bw.Write(&H4C)
            bw.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray())
            ' Flag bit 1 announces LinkInfo and bit 0 announces an ID list, so 3 gives both and 2
            ' gives only LinkInfo.
            bw.Write(If(blnIdList, &H3, &H2))
            ' The array bound 0x4C - 25 makes 52 zero bytes, which fill the header out to 0x4C: 4
            ' + 16 + 4 + 52 = 76.
            bw.Write(New Byte(&H4C - 24 - 1) {})
            If blnIdList Then
                ' A two-byte size of 6 is followed by six bytes, so a reader skips 2 + 6 bytes to
                ' reach LinkInfo.
                bw.Write(CShort(6))
                bw.Write(New Byte() {4, 0, 1, 2, 0, 0})
            End If
            Dim bytBase() As Byte = Encoding.ASCII.GetBytes(strBase & vbNullChar)
            Dim bytSuffix() As Byte = Encoding.ASCII.GetBytes(strSuffix & vbNullChar)
            ' LinkInfo: a 0x1C header, a 0x11 VolumeID, then LocalBasePath and CommonPathSuffix.
            bw.Write(&H1C + &H11 + bytBase.Length + bytSuffix.Length)
            ' These are the LinkInfo header fields in order: header size, flags with bit 0 set for
            ' a local base path, the VolumeID offset, the LocalBasePath offset, a zero network
            ' offset and the CommonPathSuffix offset. Offsets count from the start of LinkInfo, so
            ' the base path begins right after the 0x1C header and the 0x11 VolumeID.
            bw.Write(&H1C)
            bw.Write(1)
            bw.Write(&H1C)
            bw.Write(&H1C + &H11)
            bw.Write(0)
            bw.Write(&H1C + &H11 + bytBase.Length)
            ' The VolumeID takes 0x11 bytes: four 4-byte fields and one zero byte for an empty
            ' label.
            bw.Write(&H11)
            bw.Write(3)
            bw.Write(0)
            bw.Write(&H10)
            bw.Write(CByte(0))
            ' A reader gets the target as the base followed by the suffix, so "/usr/bin/" and
            ' "xeyes" give /usr/bin/xeyes.
            bw.Write(bytBase)
            bw.Write(bytSuffix)
            ' Four zero bytes close the file after the strings.
            bw.Write(0)
        End Using
    End Sub

    ''' <summary>
    ''' Imports a folder holding two links and a non-link file, next to a hand-made shortcut. The
    ''' test checks the keys, targets and import marks, and that delete-all removes only the
    ''' imported shortcuts.
    ''' </summary>
    <Fact>
    Public Sub Import_RegistersEveryLinkByFileName_DeleteAllKeepsHandMadeShortcuts()
        FreshData()
        ' The folder name holds a dot and one link's name holds two. The expected keys show that
        ' the key is the lower-cased file name up to its first dot: XEyes.App.lnk gives xeyes.
        Dim strDir As String = Path.Combine(NewTempDir(), "links.d")
        Directory.CreateDirectory(strDir)
        ' One link carries an ID list and one does not, so both layouts must lead the reader to
        ' LinkInfo.
        WriteLink(Path.Combine(strDir, "XEyes.App.lnk"), "/usr/bin/", "xeyes", True)
        WriteLink(Path.Combine(strDir, "true.lnk"), "/bin/true", "", False)
        File.WriteAllText(Path.Combine(strDir, "note.txt"), "")
        UpdateNode("shortcuts", "mine", "/bin/false", "")

        Dim frm As frmSetting = ShowSetting()
        frm.TabControl1.SelectedTab = frm.TabImport
        frm.txtShcutImpPath.Text = strDir
        frm.cmdImport.PerformClick()
        ' Import remembers the folder it read under impshortcutpath.
        Assert.Equal(strDir, NodeValue("settings", "impshortcutpath"))
        Dim strKeys(), strTargets(), strMarks() As String
        GetNodes("shortcuts", strKeys, strTargets, strMarks)
        ' Results are sorted before comparing, so their order in the section is not part of the
        ' check. note.txt must produce no entry, and the hand-made shortcut keeps an empty mark.
        Assert.Equal({"mine|/bin/false|", "true|/bin/true|import", "xeyes|/usr/bin/xeyes|import"},
                     strKeys.Select(Function(s, i) s & "|" & strTargets(i) & "|" & strMarks(i)).OrderBy(Function(s) s))

        frm.cmdAllDelete.PerformClick()
        Assert.Equal({"mine"}, NodeKeys("shortcuts"))
        frm.cmdClose.PerformClick()
    End Sub
End Class
