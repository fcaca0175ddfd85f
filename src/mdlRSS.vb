''' <summary>
''' Drives a scrolling information ticker fed from RSS or other XML documents. SetInfoBox picks the
''' next configured description file with a positive display count, starts ReadInfoXml on a worker
''' thread, and pumps window messages until blnParseing is cleared. ReadInfoXml follows the
''' instruction lines in that file, putting element texts into strInfo and their links into strLink,
''' with line feeds between entries. DispRss is called repeatedly and returns a 12-character window
''' that moves one character per call, reloading through SetInfoBox when it runs off the end.
''' PreviewRssTitle, NextRssTitle and GetCurrentIndex move or read that offset by entry, and all of
''' this state lives in module fields shared by the UI thread and the parsing thread.
''' </summary>
Friend Module mdlRSS
    ''' <summary>
    ''' Index into strInfoXmlFiles of the file to parse next; it is advanced after each load and
    ''' wraps to 0 when it runs past the list.
    ''' </summary>
    Public intCurrentReadFile As Short
    ''' <summary>
    ''' Scroll offset into strInfo, which is the first character DispRss returns.
    ''' </summary>
    Public intInfoStrStart As Short
    ''' <summary>
    ''' Passes left before SetInfoBox loads another file; it is set from the file's display count
    ''' and lowered by one on every SetInfoBox call.
    ''' </summary>
    Public intInfoDispKeep As Short
    Public strInfoXmlFiles() As String
    Public strInfo As String
    ''' <summary>
    ''' Handshake between the threads: SetInfoBox sets it before starting ReadInfoXml, which clears
    ''' it on each of its Exit Sub paths and at its end. While it is True, DispRss only reports that
    ''' loading is in progress.
    ''' </summary>
    Public blnParseing As Boolean = False
    Public strLink As String
    ''' <summary>
    ''' Window width in characters; SpacePlus also uses it to size the padding before each entry.
    ''' </summary>
    Public Const intDispLength As Short = 12
    '********************************************
    '* 概要          情報表示を取得
    '* 返り値　　　　なし
    '* 更新履歴　　　新規作成
    '*               (2005/05/01)
    '********************************************
    Sub SetInfoBox(ByRef strRtnTitle As String)
        '共通
        strRtnTitle = "CRLaunch"
        '表示時間経過
        intInfoDispKeep -= 1
        ' DispRss calls this each time the text has scrolled past its end, so a display count of 3
        ' shows the text three times. Loading sets 3; the next two calls lower it to 2 and 1 and
        ' return, and the third reaches 0 and reloads. A call made while parsing also returns at
        ' once.
        If intInfoDispKeep > 0 Or blnParseing Then Exit Sub
        ' strInfo is cleared only here, so until the count has run down the same text is shown
        ' again.
        strInfo = ""
        '初期化
        intInfoStrStart = 0
        '説明表示終了か、ファイルを読み終えたら次の説明ファイルを読み込む
        Erase strInfoXmlFiles
        Dim strDispTime() As String
        Dim strInfoTitles() As String
        '説明ファイル一式を取得
        mdlXml.GetNodes("readxmlfiles", strInfoXmlFiles, strInfoTitles, strDispTime)
        '説明ファイルがない場合は終了
        If strInfoXmlFiles Is Nothing Then Exit Sub
        '説明ファイル数以上は、超えないようにする↓
        If intCurrentReadFile > strInfoXmlFiles.Length - 1 Then
            intCurrentReadFile = 0
        End If
        ' Searches forward from the current index for the first file whose display count is above
        ' 0, a blank count counting as 0. If none is found before the end, the index falls back to
        ' 0 without a second search. So counts 2, 0, 0 with current index 1 select file 0 with
        ' count 2, and all-zero counts still parse file 0 with a count of 0.
        For intCounter As Short = intCurrentReadFile To strInfoXmlFiles.Length - 1
            If mdlEtc.OrgCInt(strDispTime(intCounter)) > 0 Then
                '表示回数が1回以上、表示対象のXMLファイル番号を取得
                intCurrentReadFile = intCounter
                Exit For
            Else
                If intCounter >= strInfoXmlFiles.Length - 1 Then
                    intCurrentReadFile = 0
                End If
            End If
        Next
        '解析に必要な回数を取得
        intInfoDispKeep = mdlEtc.OrgCInt(strDispTime(intCurrentReadFile))
        '解析スレッドを起動
        blnParseing = True
        ' ReadInfoXml takes its file from intCurrentReadFile, so that index must not change until
        ' the parse finishes.
        Dim tnName As New Threading.Thread(AddressOf ReadInfoXml)
        tnName.Start()
        ' DoEvents keeps the UI responsive while waiting; any DispRss call during this time sees
        ' blnParseing and returns the loading text instead of re-entering here.
        While blnParseing
            System.Threading.Thread.Sleep(5)
            System.Windows.Forms.Application.DoEvents()
        End While
        '引数のタイトルに設定
        strRtnTitle = strInfoTitles(intCurrentReadFile)
        '次の情報ファイル指示
        intCurrentReadFile += 1
        '全角空白を追加
        If strInfo IsNot Nothing Then
            ' Markup is stripped, with each closing > turned into a full-width space. Each entry
            ' is then preceded by 13 full-width spaces so it enters from the right of the
            ' 12-character window, and StrConv widens the remaining half-width characters.
            strInfo = TagReplace(strInfo, "　")
            strInfo = SpacePlus(strInfo, mdlRSS.intDispLength)
            strInfo = StrConv(strInfo, VbStrConv.Wide)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread started by SetInfoBox. The description file holds the XML location
    ''' on its first line and up to ten command lines after it; results go to strInfo and strLink,
    ''' and blnParseing is cleared when done.
    ''' </summary>
    Public Sub ReadInfoXml()
        'メモリの確保
        Dim xmlTempNode, xmlTargetNode As Xml.XmlElement
        Dim XmlNodeList0, XmlNodeList1, XmlNodeList2 As Xml.XmlNodeList
        Dim results() As String
        Dim strArgs(10) As String
        Dim strReadFileName As String
        Dim strTargetFileName As String
        Dim xDoc As New Xml.XmlDocument
        '初期化
        strInfo = ""
        strLink = ""
        '処理パスの確定
        strReadFileName = mdlEtc.strCurrentReplace("1", strInfoXmlFiles(intCurrentReadFile))
        '存在分岐[存在しない場合は以降の処理を行わず終了]
        If System.IO.File.Exists(strReadFileName) = False Then
            strInfo = "エラー：解析ファイルが見つかりません。"
            blnParseing = False
            Exit Sub
        End If
        ' Instruction files are read as code page 932 (Shift_JIS).
        Dim objReadFile As New System.IO.StreamReader(strReadFileName, System.Text.Encoding.GetEncoding(932))
        '命令の読み込み
        For intCounter As Short = 0 To 10
            strArgs(intCounter) = objReadFile.ReadLine
            If strArgs(intCounter) = "" Then Exit For
        Next
        objReadFile.Close()
        'XMLの読み込み
        strTargetFileName = strArgs(0)
        xDoc.XmlResolver = Nothing
        Try
            xDoc.Load(strTargetFileName)
        Catch ex As Exception
            strInfo = "RSS（XMLファイル）の読み込みに失敗しました。"
            blnParseing = False
            Exit Sub
        End Try
        ' Commands start from the root element, but getchildvalue leaves xmlTempNode on the last
        ' element it matched, so later commands search only inside that element.
        xmlTempNode = xDoc.DocumentElement
        For intCommand As Short = 1 To 10
            If xmlTempNode Is Nothing Then
                strInfo = "エラー：解析に失敗しました。"
                blnParseing = False
                Exit Sub
            End If
            If strArgs(intCommand) = "" Then Exit For
            '命令の解析⇒実行 Getnode,id,value,VALUE代入
            results = strArgs(intCommand).Split(","c)
            ' getvalue needs one name, getchildvalue two and getbrothervalue three fields.
            If (results(0) = "getvalue" And results.Length < 2) Or (results(0) = "getchildvalue" And results.Length < 3) Or (results(0) = "getbrothervalue" And results.Length < 4) Then
                strInfo = "エラー：解析に失敗しました。"
                blnParseing = False
                Exit Sub
            End If
            Select Case results(0)
                ' For "getbrothervalue,category,News,title", every category element whose text is
                ' exactly News leads to its parent, and that parent's first title and first link
                ' are collected.
                Case "getbrothervalue"
                    XmlNodeList1 = xmlTempNode.GetElementsByTagName(results(1))
                    For intCount As Short = 0 To XmlNodeList1.Count - 1
                        If XmlNodeList1.Item(intCount).InnerText = results(2) Then
                            xmlTargetNode = XmlNodeList1.Item(intCount).ParentNode
                            XmlNodeList2 = xmlTargetNode.GetElementsByTagName(results(3))
                            XmlNodeList0 = xmlTargetNode.GetElementsByTagName("link")
                            ' An item without a results(3) element is skipped.
                            If XmlNodeList2.Item(0) Is Nothing Then Continue For
                            If strInfo.Length = 0 Then
                                ' Line feeds inside a value become full-width spaces, so a line
                                ' feed in strInfo only ever separates entries; GetCurrentIndex,
                                ' PreviewRssTitle and NextRssTitle rely on this.
                                strInfo = XmlNodeList2.Item(0).InnerText.Replace(Chr(10), "　")
                                If XmlNodeList0.Item(0) IsNot Nothing Then
                                    strLink = XmlNodeList0.Item(0).InnerText
                                End If
                            Else
                                strInfo = strInfo & Chr(10) & XmlNodeList2.Item(0).InnerText.Replace(Chr(10), "　")
                                If XmlNodeList0.Item(0) IsNot Nothing Then
                                    strLink = strLink & Chr(10) & XmlNodeList0.Item(0).InnerText
                                End If
                            End If
                        End If
                    Next
                Case "getvalue"
                    ' Collects every element of the given name anywhere under the current node,
                    ' and pairs the nth match with the nth link element in document order, which
                    ' may belong to a different element.
                    XmlNodeList1 = xmlTempNode.GetElementsByTagName(results(1))
                    XmlNodeList0 = xmlTempNode.GetElementsByTagName("link")
                    For intCount As Short = 0 To XmlNodeList1.Count - 1
                        If strInfo.Length = 0 Then
                            strInfo = XmlNodeList1.Item(intCount).InnerText.Replace(Chr(10), "　")
                            If XmlNodeList0.Item(intCount) IsNot Nothing Then
                                strLink = XmlNodeList0.Item(intCount).InnerText
                            End If
                        Else
                            strInfo = strInfo & Chr(10) & XmlNodeList1.Item(intCount).InnerText.Replace(Chr(10), "　")
                            If XmlNodeList0.Item(intCount) IsNot Nothing Then
                                strLink = strLink & Chr(10) & XmlNodeList0.Item(intCount).InnerText
                            End If
                        End If
                    Next
                Case "getchildvalue"
                    ' Takes the first results(2) element and the first link inside each results(1)
                    ' element.
                    XmlNodeList2 = xmlTempNode.GetElementsByTagName(results(1))
                    For intCount As Short = 0 To XmlNodeList2.Count - 1
                        xmlTempNode = XmlNodeList2.Item(intCount)
                        XmlNodeList1 = xmlTempNode.GetElementsByTagName(results(2))
                        XmlNodeList0 = xmlTempNode.GetElementsByTagName("link")
                        ' An item without a results(2) element is skipped.
                        If XmlNodeList1.Item(0) Is Nothing Then Continue For
                        If strInfo.Length = 0 Then
                            strInfo = XmlNodeList1.Item(0).InnerText.Replace(Chr(10), "　")
                            If XmlNodeList0.Item(0) IsNot Nothing Then
                                strLink = XmlNodeList0.Item(0).InnerText
                            End If
                        Else
                            strInfo = strInfo & Chr(10) & XmlNodeList1.Item(0).InnerText.Replace(Chr(10), "　")
                            If XmlNodeList0.Item(0) IsNot Nothing Then
                                strLink = strLink & Chr(10) & XmlNodeList0.Item(0).InnerText
                            End If
                        End If
                    Next
                Case Else
                    ' An unknown command replaces everything collected so far with an error
                    ' message, and the loop goes on with the next command.
                    strInfo = "命令を認識できません" & results(0)
            End Select
        Next
        ' An empty result still gives the ticker a message to show.
        If strInfo = "" Then strInfo = "表示する情報はありません。"
        ' Cleared last so that the waiting SetInfoBox reads the finished strInfo and strLink.
        blnParseing = False
    End Sub

    ''' <summary>
    ''' Returns the visible slice in strRtnInfo and, when a reload happens, the new title in
    ''' strRtnTitle.
    ''' </summary>
    Public Sub DispRss(ByRef strRtnInfo As String, ByRef strRtnTitle As String)
        '解析スレッド中は処理を行わない
        If blnParseing Then
            strRtnInfo = "読み込み中・・・"
            Exit Sub
        End If
        '初期状態を識別
        If strInfo Is Nothing Or blnParseing Then Exit Sub
        '終端判定
        If intInfoStrStart > strInfo.Length - 1 Then
            intInfoStrStart = 0
            SetInfoBox(strRtnTitle)
        End If
        '文字列の取得
        strRtnInfo = CStr(OrgSubString(strInfo, intInfoStrStart, intDispLength)).Replace(Chr(10), "　")
        '表示位置をずらす
        intInfoStrStart += 1
    End Sub

    ''' <summary>
    ''' Counts the line feeds in characters 0..intInfoStrStart, or up to the last character once the
    ''' start has moved past it. This gives the zero-based item index under the ticker, or -1 when
    ''' there is no text.
    ''' </summary>
    Public Function GetCurrentIndex()
        '一覧表示のインデックスを取得する
        Dim intResult As Short = 0
        '変数初期化
        Dim chrInfo() As Char = strInfo.ToCharArray
        '終端判定
        If chrInfo.Length = 0 Then
            Return -1
        Else
            ' With strInfo "AA[LF]BB[LF]CC" and offset 4, characters 0 to 4 contain one line feed,
            ' so the result is 1.
            For intCount As Short = 0 To Math.Min(intInfoStrStart, chrInfo.Length - 1)
                If chrInfo(intCount) = Chr(10) Then
                    intResult += 1
                End If
            Next
        End If
        Return intResult
    End Function

    Public Sub PreviewRssTitle()
        Dim intSetCount As Short = 0
        '変数初期化
        Dim intCounter As Short = intInfoStrStart
        '情報ストリングがNullもしくは先頭の場合は処理を終了
        If strInfo Is Nothing Then Exit Sub
        Dim chrInfo() As Char = strInfo.ToCharArray
        ' Walks back and stops one character before the second line feed it meets. In
        ' "AA[LF]BB[LF]CC" from offset 7, it passes the line feeds at 5 and 2 and stops at 1, so
        ' scrolling resumes just before BB. From inside the first entry it stops at 0, and an
        ' offset equal to the text length is allowed, with that position not read.
        Do While intSetCount <= 1 And intCounter > 0 And intCounter <= chrInfo.Length
            If intCounter < chrInfo.Length AndAlso chrInfo(intCounter) = Chr(10) Then
                intSetCount += 1
            End If
            intCounter -= 1
        Loop
        intInfoStrStart = intCounter
    End Sub

    Public Sub NextRssTitle()
        '変数初期化
        Dim intCounter As Short = intInfoStrStart
        '情報ストリングがNullもしくは先頭の場合は処理を終了
        If strInfo Is Nothing Then Exit Sub
        Dim chrInfo() As Char = strInfo.ToCharArray
        ' Advances to the next line feed at or after the offset, so offset 0 becomes 2 in
        ' "AA[LF]BB". An offset already on a line feed stays put, with no line feed ahead it stops
        ' on the last character, and an offset past the end is left as it is.
        Do While intCounter >= 0 AndAlso intCounter < chrInfo.Length - 1 AndAlso chrInfo(intCounter) <> Chr(10)
            intCounter += 1
        Loop
        intInfoStrStart = intCounter
    End Sub

    ''' <summary>
    ''' Prefixes the text, and every entry after a line feed, with intLength + 1 full-width spaces
    ''' (13 for a width of 12); empty text returns "".
    ''' </summary>
    Private Function SpacePlus(ByVal strValue As String, ByVal intLength As Short) As String
        Dim strSpace As String
        Dim strRtnValue As String
        '空白の確保
        If strValue.Length <= 0 Then Return ""
        'Charで指定するとなぜか"　"が格納されないので、空白代入に変更
        For intCount As Short = 0 To intLength
            strSpace = strSpace & "　"
        Next
        strValue = strValue.Replace(Chr(10), Chr(10) & strSpace)
        strRtnValue = strSpace & strValue
        Return strRtnValue
    End Function

    ''' <summary>
    ''' A Substring that clips the length at the end of the text, so "abcdef" from 3 with length 12
    ''' gives "def"; intStart must not exceed the text length.
    ''' </summary>
    Private Function OrgSubString(ByVal strValue As String, ByVal intStart As Short, ByVal intLength As Short)
        If intStart + intLength > strValue.Length Then
            Return strValue.Substring(intStart, strValue.Length - intStart)
        Else
            Return strValue.Substring(intStart, intLength)
        End If
    End Function

    ''' <summary>
    ''' Drops everything from each &lt; up to its &gt; and writes the first character of strReplace
    ''' in place of the &gt;, so "a&lt;b&gt;c" becomes "a", a full-width space, then "c". An
    ''' unclosed &lt; drops the rest of the text, and a &gt; with no &lt; before it is still
    ''' replaced.
    ''' </summary>
    Private Function TagReplace(ByVal strValue As String, ByVal strReplace As String) As String
        'メモリの確保
        Dim chrTempInfo() As Char
        Dim blnFlag As Boolean = False
        Dim strReturn As String = ""
        '解析処理
        If strValue Is Nothing Then Return Nothing
        chrTempInfo = strValue.ToCharArray()
        For intCounter As Short = 0 To chrTempInfo.Length - 1
            If chrTempInfo(intCounter) = "<" Then
                blnFlag = True
            ElseIf chrTempInfo(intCounter) = ">" Then
                blnFlag = False
                chrTempInfo(intCounter) = strReplace
            End If
            If blnFlag = False Then
                strReturn = strReturn & chrTempInfo(intCounter).ToString
            End If
        Next
        Return strReturn
    End Function

    ''' <summary>
    ''' A link line is added only when an entry has a link element, so the link lines match the
    ''' entries of strInfo one to one only when every entry had one.
    ''' </summary>
    Public Function GetStrLink() As String
        GetStrLink = strLink
    End Function
End Module
