Imports System.IO
Imports System.Windows.Forms
Imports CRLaunch
Imports Xunit

''' <summary>The rules in mdlXml, clsSup, mdlRSS and mdlEtc that the features rest on.</summary>
<Collection("CRLaunch")>
Public Class RuleTests

    ''' <summary>
    ''' CreateXml must leave an existing data file as it is. GetNode sets both out values to empty
    ''' for a missing key instead of keeping the old values, and an empty section gives NodeKeys
    ''' Nothing.
    ''' </summary>
    <Fact>
    Public Sub Xml_CreateKeepsExistingFile_GetNodeClearsBothForMissingKey_GetNodesNothingWhenEmpty()
        FreshData()
        UpdateNode("settings", "opacity", "0.5", "x")
        CreateXml()
        Dim strValue1 As String = "old", strValue2 As String = "old"
        GetNode("settings", "opacity", strValue1, strValue2)
        Assert.Equal({"0.5", "x"}, {strValue1, strValue2})
        GetNode("settings", "nothing", strValue1, strValue2)
        Assert.Equal({"", ""}, {strValue1, strValue2})
        Assert.Null(NodeKeys("shortcuts"))
    End Sub

    ''' <summary>
    ''' Updating an existing key replaces its values and moves it after the others: a, b and then a
    ''' again read back as b, a, with a holding 3.
    ''' </summary>
    <Fact>
    Public Sub Xml_UpdateReplacesTheItemAndMovesItToTheEnd()
        FreshData()
        UpdateNode("shortcuts", "a", "1", "")
        UpdateNode("shortcuts", "b", "2", "")
        UpdateNode("shortcuts", "a", "3", "")
        Dim strKeys(), strValue1(), strValue2() As String
        GetNodes("shortcuts", strKeys, strValue1, strValue2)
        Assert.Equal({"b", "a"}, strKeys)
        Assert.Equal({"2", "3"}, strValue1)
    End Sub

    ''' <summary>
    ''' A year and a month list only that month's entries. A year with an empty month lists all of
    ''' that year's dated entries but none from 2025. everywk2 lists Monday's weekly entries with an
    ''' empty date column.
    ''' </summary>
    <Fact>
    Public Sub Xml_ScheduleListFiltersByMonth_WholeYearWithoutMonth_WeeklyByWeekday()
        FreshData()
        UpdateNode("schedule", "202603051200", "三月", "")
        UpdateNode("schedule", "202604010930", "四月", "")
        UpdateNode("schedule", "202503051200", "去年", "")
        UpdateNode("schedule", "everywk21230", "月曜", "")
        UpdateNode("schedule", "everywk30800", "火曜", "")
        Dim lsv As New ListView
        Dim rows As Func(Of String()) = Function() lsv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Text & "|" & i.SubItems(1).Text & "|" & i.SubItems(2).Text).ToArray()

        GetSheduleNode("2026", "03", lsv)
        Assert.Equal({"03月05日|12：00|三月"}, rows())
        lsv.Items.Clear()
        GetSheduleNode("2026", "", lsv)
        Assert.Equal({"03月05日|12：00|三月", "04月01日|09：30|四月"}, rows())
        lsv.Items.Clear()
        GetSheduleNode("", "everywk2", lsv)
        Assert.Equal({"|12：30|月曜"}, rows())
    End Sub

    ''' <summary>
    ''' GetSup returns the typed text when there are no shortcuts or no match, on repeated calls
    ''' too. SupClear resets the cycle, and an empty prefix matches every key.
    ''' </summary>
    <Fact>
    Public Sub Completion_WithoutMatchOrShortcuts_GivesTheTypedText()
        FreshData()
        Dim sup As New clsSup
        Assert.Equal("no", sup.GetSup("no"))
        UpdateNode("shortcuts", "calc", "/bin/true", "")
        sup.SupClear()
        Assert.Equal("no", sup.GetSup("no"))
        Assert.Equal("no", sup.GetSup("no"))
        sup.SupClear()
        Assert.Equal("calc", sup.GetSup(""))
    End Sub

    ''' <summary>
    ''' A feed with display count 0 is skipped. A second call past the last feed wraps to the first,
    ''' skips it again and lands on the same shown feed.
    ''' </summary>
    <Fact>
    Public Sub Ticker_SkipsFeedsWhoseCountIsZero_AndWrapsToTheFirst()
        FreshData()
        Dim strDir As String = NewTempDir()
        AddFeed(strDir, WriteFeed(strDir, "休み", {"見せない", "http://127.0.0.1/0", "a"}), "休み", 0, "getchildvalue,item,title")
        AddFeed(strDir, WriteFeed(strDir, "表示", {"見せる", "http://127.0.0.1/1", "a"}), "表示", 1, "getchildvalue,item,title")
        Dim strTitle As String = ""
        SetInfoBox(strTitle)
        Assert.Equal("表示", strTitle)
        Assert.Contains("見せる", strInfo)
        SetInfoBox(strTitle)
        Assert.Equal("表示", strTitle)
    End Sub

    ''' <summary>
    ''' Registers a single feed named feed with count 1 and the given commands, reads it from the
    ''' start and checks that parsing has finished.
    ''' </summary>
    Private Shared Sub Parse(ByVal strDir As String, ByVal strFeed As String, ByVal ParamArray strCommands() As String)
        strInfoXmlFiles = {AddFeed(strDir, strFeed, "feed", 1, strCommands)}
        intCurrentReadFile = 0
        ReadInfoXml()
        Assert.False(blnParseing)
    End Sub

    <Fact>
    Public Sub ParseCommands_GetvalueGetchildvalueGetbrothervalue_UnknownAndErrors()
        FreshData()
        Dim strDir As String = NewTempDir()
        ' A line feed inside the first item's text must not split it: Chr(10) separates items.
        Dim strFeed As String = WriteFeed(strDir, "局", {"一" & vbLf & "面", "http://h/1", "経済"}, {"二", "http://h/2", "政治"}, {"三", "http://h/3", "経済"}, {"四", "http://h/4", ""})
        ' getvalue collects every element with the given name, so the channel title 局 comes first.
        ' A line feed inside a value becomes a full-width space.
        Parse(strDir, strFeed, "getvalue,title")
        Assert.Equal("局" & vbLf & "一　面" & vbLf & "二" & vbLf & "三" & vbLf & "四", strInfo)
        Parse(strDir, strFeed, "getvalue,item")
        Assert.StartsWith("一　面http://h/1経済" & vbLf & "二", strInfo)
        Parse(strDir, strFeed, "getchildvalue,item,title")
        Assert.Equal("一　面" & vbLf & "二" & vbLf & "三" & vbLf & "四", strInfo)
        Assert.Equal("http://h/1" & vbLf & "http://h/2" & vbLf & "http://h/3" & vbLf & "http://h/4", strLink)
        ' getbrothervalue keeps the items whose dc:subject is 経済 and takes their title and link,
        ' which picks items 一 and 三.
        Parse(strDir, strFeed, "getbrothervalue,dc:subject,経済,title")
        Assert.Equal("一　面" & vbLf & "三", strInfo)
        Assert.Equal("http://h/1" & vbLf & "http://h/3", strLink)
        ' Items without the asked element are skipped; a command missing its fields is an error.
        Parse(strDir, strFeed, "getchildvalue,item,dc:subject")
        Assert.Equal("経済" & vbLf & "政治" & vbLf & "経済", strInfo)
        Assert.Equal("http://h/1" & vbLf & "http://h/2" & vbLf & "http://h/3", strLink)
        ' Item 四 has no dc:subject, so nothing is found and the no-information message is shown.
        Parse(strDir, strFeed, "getbrothervalue,title,四,dc:subject")
        Assert.Equal("表示する情報はありません。", strInfo)
        ' getvalue without an element name fails parsing. An unknown command is reported with its
        ' name appended.
        Parse(strDir, strFeed, "getvalue")
        Assert.Equal("エラー：解析に失敗しました。", strInfo)
        Parse(strDir, strFeed, "getsomething,item")
        Assert.Equal("命令を認識できませんgetsomething", strInfo)
        Parse(strDir, strFeed, "getchildvalue,nothing,title")
        Assert.Equal("表示する情報はありません。", strInfo)
        Parse(strDir, Path.Combine(strDir, "none.xml"), "getchildvalue,item,title")
        Assert.Equal("RSS（XMLファイル）の読み込みに失敗しました。", strInfo)
        ' A registered parse file that does not exist gives its own error, different from the one
        ' for a missing feed file.
        strInfoXmlFiles = {Path.Combine(strDir, "none.txt")}
        ReadInfoXml()
        Assert.Equal("エラー：解析ファイルが見つかりません。", strInfo)
    End Sub

    ''' <summary>
    ''' DispRss shows the text from intInfoStrStart, clipped at the end, and advances the start by
    ''' one. Start 5 in a 14-letter text shows fghijklmn and leaves the start at 6.
    ''' </summary>
    <Fact>
    Public Sub Ticker_WindowClipsAtTheEnd_ThenReadsAgain_WaitsWhileParsing()
        FreshData()
        Dim strShown As String = "", strTitle As String = ""
        strInfo = "abcdefghijklmn"
        intInfoStrStart = 5
        DispRss(strShown, strTitle)
        Assert.Equal("fghijklmn", strShown)
        Assert.Equal(6, intInfoStrStart)
        ' A start at the text's length means the text is used up, so the next feed is read. With
        ' no feeds registered, the title falls back to CRLaunch and the text is empty.
        intInfoStrStart = 14
        DispRss(strShown, strTitle)
        Assert.Equal("CRLaunch", strTitle)
        Assert.Equal("", strInfo)
        ' While parsing is flagged, the loading message is shown instead of the text.
        blnParseing = True
        DispRss(strShown, strTitle)
        Assert.Equal("読み込み中・・・", strShown)
        blnParseing = False
    End Sub

    ''' <summary>
    ''' In aa LF bb LF cc the line feeds sit at 2 and 5. GetCurrentIndex counts the line feeds at or
    ''' before the start, so 1 gives 0, 5 gives 2 and 8 gives 2.
    ''' </summary>
    <Fact>
    Public Sub Ticker_PreviousStopsBeforeThePreviousItem_IndexCountsLineFeeds()
        strInfo = "aa" & vbLf & "bb" & vbLf & "cc"
        intInfoStrStart = 6
        ' From 6, the first c, previous moves to 1; a further previous stops at 0.
        PreviewRssTitle()
        Assert.Equal(1, intInfoStrStart)
        Assert.Equal(0, GetCurrentIndex())
        PreviewRssTitle()
        Assert.Equal(0, intInfoStrStart)
        ' Next moves the start on to the next line feed: from 0 to 2, and from 3 to 5.
        NextRssTitle()
        Assert.Equal(2, intInfoStrStart)
        intInfoStrStart = 3
        NextRssTitle()
        Assert.Equal(5, intInfoStrStart)
        Assert.Equal(2, GetCurrentIndex())
        ' After the last frame the start is one past the text.
        intInfoStrStart = 8
        Assert.Equal(2, GetCurrentIndex())
        NextRssTitle()
        Assert.Equal(8, intInfoStrStart)
        ' With an empty text the index is -1, and next must not throw.
        strInfo = ""
        Assert.Equal(-1, GetCurrentIndex())
        NextRssTitle()
    End Sub

    ''' <summary>
    ''' Mode 1 expands ./ to the start path. Mode 2 turns a path under the start folder, matched
    ''' without regard to case, back into the ./ form, and the result comes back lower-cased. A
    ''' sibling folder whose name only begins with the start folder's name is left alone, and other
    ''' modes return the path as given.
    ''' </summary>
    <Fact>
    Public Sub Paths_StartRelativeToFullAndBack_OthersUnchanged()
        g_strStartPath = "/opt/CRLaunch"
        Assert.Equal("/opt/CRLaunch/rss/a.txt", strCurrentReplace("1", "./rss/a.txt"))
        Assert.Equal("/etc/a.txt", strCurrentReplace("1", "/etc/a.txt"))
        Assert.Equal("./rss/a.txt", strCurrentReplace("2", "/opt/crlaunch/rss/A.txt"))
        Assert.Equal("/etc/somewhere/a.txt", strCurrentReplace("2", "/etc/somewhere/a.txt"))
        Assert.Equal("/opt/CRLaunch2/a.txt", strCurrentReplace("2", "/opt/CRLaunch2/a.txt"))
        Assert.Equal("./x", strCurrentReplace("3", "./x"))
        ' The start path is restored for the tests that follow.
        g_strStartPath = Application.StartupPath
    End Sub

    ''' <summary>
    ''' StrConvEm2Nom turns full-width letters, digits and brackets into half-width ones.
    ''' GetHotKeyValue upper-cases a letter to its key code and throws for a digit. OrgCInt treats
    ''' an empty string as 0.
    ''' </summary>
    <Fact>
    Public Sub Conversions_FullWidthToHalf_HotkeyLetterOnly_EmptyNumberIsZero()
        Assert.Equal("AB1 [x]", StrConvEm2Nom("ＡＢ１ ［ｘ］"))
        Assert.Equal(70, GetHotKeyValue("f"))
        Assert.Throws(Of InvalidCastException)(Function() GetHotKeyValue("1"))
        Assert.Equal(0, OrgCInt(""))
        Assert.Equal(42, OrgCInt("42"))
    End Sub
End Class
