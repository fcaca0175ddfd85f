' Stores the application's settings, shortcuts and schedule as item elements inside category
' elements of one XML file beside the executable, and reads item lists from other XML files or
' URLs. Each reader and writer of data.xml loads the whole file into a new XmlDocument, and each
' change saves the whole document back, so nothing but the path is kept between calls. CreateXml
' must have produced the file first, since the other members call Load without checking for it.
' Shortcut import writes items tagged import through UpdateNode, and RemoveShortcutNode finds
' those items and deletes them through RemoveNode.
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
Imports System.IO
Imports System.Xml

Module mdlXml
    ''' <summary>
    ''' Shared by every data.xml reader and writer; the forward slash works as a separator for the
    ''' Windows file APIs.
    ''' </summary>
    Private strXmlFilePath As String = Application.StartupPath + "/data.xml"


    ''' <summary>
    ''' data.xmlファイル作成
    ''' </summary>
    Public Sub CreateXml()
        ' XmlDocument型オブジェクトの作成
        Dim doc As New XmlDocument()

        ' XML宣言の作成と追加
        Dim xmldecl As XmlDeclaration
        xmldecl = doc.CreateXmlDeclaration("1.0", "Shift-JIS", Nothing)

        ' An existing file is left untouched, so calling this at every start never wipes stored
        ' data.
        If File.Exists(strXmlFilePath) = True Then
            Exit Sub
        End If

        doc.AppendChild(xmldecl)
        'ルート要素の作成と追加
        Dim root As XmlElement = doc.CreateElement("root")
        ' The root holds four empty category elements: settings, shortcuts, schedule and
        ' readxmlfiles. Entries are added later as item elements with a key attribute and value1
        ' and value2 children.
        doc.AppendChild(root)

        '設定要素に追加
        Dim setting As XmlElement = doc.CreateElement("settings")
        root.AppendChild(setting)
        'ショートカット要素に追加
        Dim shortcutElement As XmlElement = doc.CreateElement("shortcuts")
        root.AppendChild(shortcutElement)
        'スケジュール要素に追加
        Dim scheduleElement As XmlElement = doc.CreateElement("schedule")
        root.AppendChild(scheduleElement)
        'Xml読み込みファイル要素
        Dim readxmlfiles As XmlElement = doc.CreateElement("readxmlfiles")
        root.AppendChild(readxmlfiles)
        'XMLファイル作成（保存）
        doc.Save(strXmlFilePath)
    End Sub
#Region "XML読み込み"

    ''' <summary>
    ''' 入力項目により指定された子要素を返す
    ''' </summary>
    ''' <param name="strCat" >設定タイトル(例  shortlink)</param>
    ''' <param name="strKey" >主キー</param>
    ''' <param name="strValue1" >サブＫＥＹ１に該当する内部文字列</param>
    ''' <param name="strValue2" >サブＫＥＹ２に該当する内部文字列</param>
    Public Sub GetNode(ByVal strCat As String, ByVal strKey As String _
                , ByRef strValue1 As String, Optional ByRef strValue2 As String = "")
        Dim RootElem As XmlElement
        Dim ElemElem As XmlElement
        Dim AtrList As XmlNodeList
        Dim aryRootElem As XmlNodeList
        Dim nodeValue1 As XmlNode
        Dim nodeValue2 As XmlNode

        'XmlDocumentオブジェクトの作成
        Dim doc As New XmlDocument()


        ' Both outputs are cleared first, so a missing category or key leaves them as empty
        ' strings rather than the caller's old values.
        strValue1 = ""
        strValue2 = ""
        'XMLファイルの読み込み
        doc.Load(strXmlFilePath)
        'ルート要素を取得
        ElemElem = doc.DocumentElement
        aryRootElem = ElemElem.ChildNodes
        Dim i, m As Int16

        ' Only direct children of root are compared, and the loop does not stop, so if two
        ' categories share a name the last one wins.
        For i = 0 To aryRootElem.Count - 1

            If strCat = aryRootElem.Item(i).Name Then
                RootElem = aryRootElem.Item(i)
            End If
        Next

        If RootElem Is Nothing Then
            'パラメーター確認
            Exit Sub
        End If
        AtrList = RootElem.ChildNodes

        ' The first item whose key attribute equals strKey is used. GetAttribute yields "" when
        ' the attribute is absent, so an empty strKey matches the first item without a key. A
        ' matching item needs both value1 and value2 children for the InnerText reads.
        For m = 0 To AtrList.Count - 1
            ElemElem = AtrList.Item(m)
            If strKey = ElemElem.GetAttribute("key") Then
                nodeValue1 = ElemElem.GetElementsByTagName("value1").Item(0)
                nodeValue2 = ElemElem.GetElementsByTagName("value2").Item(0)
                strValue1 = nodeValue1.InnerText
                strValue2 = nodeValue2.InnerText
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' 子要素をすべて返す
    ''' </summary>
    ''' <param name="strCat">親要素を指定</param>
    ''' <param name="strRtnAtt">読み込んだ子要素の属性値を返す</param>
    ''' <param name="strRtnValue1">読み込んだ子要素の属性.valiue1の内部文字列を返す</param>
    ''' <param name="strRtnValue2">読み込んだ子要素の属性.valiue2の内部文字列を返す</param>
    Public Sub GetNodes(ByVal strCat As String, ByRef strRtnAtt() As String, ByRef strRtnValue1() As String, _
        ByRef strRtnValue2() As String)


        Dim RootElem As XmlElement
        Dim AtrList As XmlNodeList
        Dim strwAtt(), strwValue1(), strwValue2() As String

        'XmlDocumentオブジェクトの作成
        Dim doc As New XmlDocument()
        'XMLファイルの読み込み
        doc.Load(strXmlFilePath)
        'ルート要素を取得
        RootElem = doc.DocumentElement
        'strCatという名前のリストノードを設定
        AtrList = RootElem.GetElementsByTagName(strCat)
        'リスト指定された属性を返す
        RootElem = AtrList.Item(0)
        ' The category is found by tag name anywhere in the document, taking the first match, and
        ' items are all its descendants named item. The category must exist, or RootElem is
        ' Nothing here.
        AtrList = RootElem.GetElementsByTagName("item")
        ' With zero items the bounds 0 To -1 give empty arrays, and the loop below is skipped.
        ReDim strwAtt(0 To AtrList.Count - 1)
        ReDim strwValue1(0 To AtrList.Count - 1)
        ReDim strwValue2(0 To AtrList.Count - 1)
        ' The three arrays are parallel: index i holds the key, value1 and value2 of the same
        ' item.
        For i As Int16 = 0 To AtrList.Count - 1
            RootElem = AtrList.Item(i)
            strwAtt(i) = RootElem.GetAttribute("key")
            strwValue1(i) = RootElem.GetElementsByTagName("value1").Item(0).InnerText
            strwValue2(i) = RootElem.GetElementsByTagName("value2").Item(0).InnerText
        Next

        ' No items yields Nothing in all three outputs rather than empty arrays, so callers must
        ' test for Nothing before use.
        If AtrList.Count = 0 Then
            strRtnAtt = Nothing
            strRtnValue1 = Nothing
            strRtnValue2 = Nothing
            Exit Sub
        End If

        ' Clone hands back shallow copies of the work arrays.
        strRtnAtt = strwAtt.Clone
        strRtnValue1 = strwValue1.Clone
        strRtnValue2 = strwValue2.Clone

    End Sub
    ''' <summary>
    ''' Import指定のファイルから子要素をいずれかもつアイテムの配列を返す
    ''' </summary>
    ''' <param name="strUrl">読み込み対象のURL</param>
    ''' <param name="strParent">親要素</param>
    ''' <param name="strNodeName">対象となる子要素名</param>
    ''' <param name="strRtnValue">子要素の内部文字列の配列を格納</param>
    Public Sub GetChildNode(ByVal strUrl As String, ByVal strParent As String, ByVal strNodeName As String, ByRef strRtnValue() As String)

        Dim RootElem As XmlElement
        Dim ChildElem As XmlElement
        Dim ChildList As XmlNodeList
        Dim ElemList As XmlNodeList
        Dim strwValue As String

        'XmlDocumentオブジェクトの作成
        Dim doc As New XmlDocument()
        strwValue = ""
        'XMLファイルの読み込み
        Try
            ' strUrl goes straight to XmlDocument.Load, so it may be a local path or a URL.
            doc.Load(strUrl)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error")
            ' Splitting the empty string gives a one-element array holding "", the same result as
            ' when no child matches.
            strRtnValue = strwValue.Split(Chr(10))
            Exit Sub
        End Try


        'ルート要素を取得
        RootElem = doc.DocumentElement
        'strParentという名前のリストノードを設定
        ElemList = RootElem.GetElementsByTagName(strParent)
        'リスト指定された属性を返す
        ChildElem = ElemList.Item(0)
        ' When the parent is absent the method returns without assigning strRtnValue, so the
        ' caller keeps whatever array it passed in.
        If ChildElem Is Nothing Then 'Nothing不正（該当なし）情報
            Exit Sub
        End If
        'すべての子要素を返す
        ChildList = ChildElem.ChildNodes
        '子ノードがstrNodeNameならば配列に格納
        For i As Int16 = 0 To ChildList.Count - 1
            If ChildList.Item(i).Name = strNodeName Then
                If strwValue = "" Then
                    strwValue = ChildList.Item(i).InnerText
                Else
                    strwValue = strwValue & Chr(10) & ChildList.Item(i).InnerText
                End If
            End If
        Next
        strRtnValue = strwValue.Split(Chr(10))
    End Sub
    ''' <summary>
    ''' Import指定のファイルから子要素をすべて配列を返す
    ''' </summary>
    ''' <param name="strUrl">読み込み対象のURL</param>
    ''' <param name="strParent">親要素</param>
    ''' <param name="strNodeName">対象となる子要素名</param>
    ''' <param name="strRtnValue">子要素の内部文字列の配列を格納</param>
    Public Sub GetChildAllNode(ByVal strUrl As String, ByVal strParent As String, ByVal strNodeName As String, ByRef strRtnValue() As String)
        Dim RootElem As XmlElement
        Dim ChildElem As XmlElement
        Dim ChildList As XmlNodeList
        Dim ElemList As XmlNodeList
        Dim strwValue As String

        'XmlDocumentオブジェクトの作成
        Dim doc As New XmlDocument()
        strwValue = ""
        'XMLファイルの読み込み
        Try
            doc.Load(strUrl)
        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Error")
            strRtnValue = strwValue.Split(Chr(10))
            Exit Sub
        End Try
        'ルート要素を取得
        RootElem = doc.DocumentElement
        ' An empty strParent searches from the document element itself.
        If strParent = "" Then
            ChildElem = RootElem 'ルートの下にある子要素にアクセス
        Else
            'strParentという名前のリストノードを設定
            ElemList = RootElem.GetElementsByTagName(strParent)
            'リスト指定された属性を返す
            ChildElem = ElemList.Item(0)
        End If

        If ChildElem Is Nothing Then 'Nothing不正(該当なし）情報
            Exit Sub
        End If

        'すべてのstrNodeName要素を返す
        ChildList = ChildElem.GetElementsByTagName(strNodeName)
        '子ノードがstrNodeNameならば配列に格納
        For i As Int16 = 0 To ChildList.Count - 1
            If ChildList.Item(i).Name = strNodeName Then
                If strwValue = "" Then
                    strwValue = ChildList.Item(i).InnerText
                Else
                    strwValue = strwValue & Chr(10) & ChildList.Item(i).InnerText
                End If
            End If
        Next
        ' Same LF join-and-split result as GetChildNode, including a single "" when nothing
        ' matches.
        strRtnValue = strwValue.Split(Chr(10))
    End Sub
    ''' <summary>
    ''' スケジュールの内容をListViewに格納する
    ''' </summary>
    ''' <param name="strYear">読み込み年</param>
    ''' <param name="strMonth">読み込み月</param>
    ''' <param name="RtnListView">読み込んだスケジュールを格納するlistView</param>
    Public Sub GetSheduleNode(ByVal strYear As String, ByVal strMonth As String, ByVal RtnListView As ListView)
        Dim RootElem As XmlElement
        Dim ElemElem As XmlElement
        Dim AtrList As XmlNodeList
        Dim aryRootElem As XmlNodeList
        Dim nodeValue1 As XmlNode
        Dim nodeValue2 As XmlNode
        Dim arytmSchedule(3) As String

        'XmlDocumentオブジェクトの作成
        Dim doc As New XmlDocument()

        'XMLファイルの読み込み
        doc.Load(strXmlFilePath)
        'ルート要素を取得
        ElemElem = doc.DocumentElement
        aryRootElem = ElemElem.ChildNodes
        Dim i, m As Int16

        ' As in GetNode, the last direct child named schedule is used.
        For i = 0 To aryRootElem.Count - 1

            If aryRootElem.Item(i).Name = "schedule" Then
                RootElem = aryRootElem.Item(i)
            End If
        Next

        If RootElem Is Nothing Then
            'パラメーター確認
            Exit Sub
        End If
        AtrList = RootElem.ChildNodes

        ' An empty strYear selects weekly mode, in which strMonth is not a month. Its character at
        ' index 7 is compared with the weekday digit of each everywk key, so strMonth needs at
        ' least 8 characters, e.g. everywk4 for Wednesday.
        If strYear = "" Then
            For m = 0 To AtrList.Count - 1
                ElemElem = AtrList.Item(m)

                'キーが毎週のデータを読み込み
                If ElemElem.GetAttribute("key").Substring(0, 7) = "everywk" _
                    And ElemElem.GetAttribute("key").Substring(7, 1) = strMonth.Substring(7, 1) Then
                    arytmSchedule(0) = ""
                    arytmSchedule(1) = ElemElem.GetAttribute("key").Substring(8, 4)

                    nodeValue1 = ElemElem.GetElementsByTagName("value1").Item(0)
                    nodeValue2 = ElemElem.GetElementsByTagName("value2").Item(0)

                    arytmSchedule(2) = nodeValue1.InnerText
                    ' Column 0 stays empty for weekly rows, and 0930 becomes 09：30 with a
                    ' full-width colon.
                    arytmSchedule(1) = arytmSchedule(1).Substring(0, 2) + "：" + arytmSchedule(1).Substring(2, 2)

                    RtnListView.Items.Add(New ListViewItem(arytmSchedule))

                End If
            Next
            Exit Sub
        End If

        For m = 0 To AtrList.Count - 1
            ElemElem = AtrList.Item(m)
            ' One-off keys are yyyyMMddHHmm. A weekly key splits into everywk4 and 0930 here, so
            ' its year part ever never equals a numeric year and it is skipped. Every key needs at
            ' least 12 characters for these Substring calls.
            arytmSchedule(0) = ElemElem.GetAttribute("key").Substring(0, 8)
            arytmSchedule(1) = ElemElem.GetAttribute("key").Substring(8, 4)

            ' strMonth must be two digits to match, e.g. 03 not 3, and an empty strMonth lists the
            ' whole year.
            If strYear = arytmSchedule(0).Substring(0, 4) _
                And ((strMonth <> "" And strMonth = arytmSchedule(0).Substring(4, 2)) _
                Or strMonth = "") Then
                nodeValue1 = ElemElem.GetElementsByTagName("value1").Item(0)
                nodeValue2 = ElemElem.GetElementsByTagName("value2").Item(0)

                arytmSchedule(2) = nodeValue1.InnerText
                ' A key with month 03 and day 15 shows as 03月15日 in column 0.
                arytmSchedule(0) = arytmSchedule(0).Substring(4, 2) & "月" _
                                    & arytmSchedule(0).Substring(6, 2) & "日"
                arytmSchedule(1) = arytmSchedule(1).Substring(0, 2) + "：" + arytmSchedule(1).Substring(2, 2)

                RtnListView.Items.Add(New ListViewItem(arytmSchedule))

            End If
        Next
    End Sub
#End Region
#Region "XML更新"
    ''' <summary>
    ''' 項目を新規作成もしくは上書き更新
    ''' </summary>
    ''' <param name="strCat">設定タイトル(例  shortlink)</param>
    ''' <param name="strKey">主キー</param>
    ''' <param name="strValue1">サブＫＥＹ１に入力する内容</param>
    ''' <param name="strValue2">サブＫey２に入力する内容</param>
    ''' <remarks>任意の値を格納したノードを作成します。</remarks>
    Public Sub UpdateNode(ByVal strCat As String, ByVal strKey As String, ByVal strValue1 As String, ByVal strValue2 As String)
        ' XmlDocumentオブジェクトの作成
        Dim doc As New XmlDocument()
        Dim root As XmlElement
        Dim RootElem As XmlElement
        Dim ChildElem As XmlNodeList
        Dim RtnAry1 As XmlNodeList
        Dim SubElem As XmlElement
        Dim Value1Elem As XmlElement
        Dim Value2Elem As XmlElement
        Dim Atr As XmlAttribute

        'XMLファイルの読み込み
        doc.Load(strXmlFilePath)
        'ルート要素を取得
        root = doc.DocumentElement
        'rootの下にある子要素にアクセス
        RtnAry1 = root.ChildNodes
        Dim i, m As Int16

        For i = 0 To RtnAry1.Count - 1

            If strCat = RtnAry1.Item(i).Name Then
                RootElem = RtnAry1.Item(i)
            End If
        Next

        ' RootElem is Nothing when strCat names no category, so the category must already exist,
        ' as CreateXml provides for its four categories.
        ChildElem = RootElem.ChildNodes
        ' Only the first item with the same key is removed before the new one is appended. An
        ' update therefore moves the entry to the end of its category, and keys stay unique while
        ' all writes go through here.
        For m = 0 To ChildElem.Count - 1

            If strKey = CType(ChildElem.Item(m), XmlElement).GetAttribute("key") Then
                RootElem.RemoveChild(ChildElem.Item(m))
                Exit For
            End If
        Next

        ' Builds the item, key attribute and value1 and value2 children read by GetNode, GetNodes
        ' and GetSheduleNode.
        SubElem = doc.CreateElement("item")
        Value1Elem = doc.CreateElement("value1")
        Value2Elem = doc.CreateElement("value2")
        Atr = doc.CreateAttribute("key")
        Atr.Value = strKey
        Value1Elem.InnerText = strValue1
        Value2Elem.InnerText = strValue2
        SubElem.AppendChild(Value1Elem)
        SubElem.AppendChild(Value2Elem)
        SubElem.Attributes.Append(Atr)
        RootElem.AppendChild(SubElem)

        'XMLファイル作成（保存）
        doc.Save(strXmlFilePath)

    End Sub
#End Region
#Region "XML削除"
    ''' <summary>
    ''' strCat内のkey項目を検索し、見つかり次第削除する
    ''' </summary>
    ''' <param name="strCat">親要素名</param>
    ''' <param name="strKey">削除する子要素のkey属性</param>
    Public Sub RemoveNode(ByVal strCat As String, ByVal strKey As String)
        Dim RootElem As XmlElement
        Dim CatElem As XmlElement
        Dim ElemElem As XmlElement
        Dim AtrList As XmlNodeList
        Dim aryRootElem As XmlNodeList

        'XmlDocumentオブジェクトの作成
        Dim doc As New XmlDocument()

        'XMLファイルの読み込み
        doc.Load(strXmlFilePath)
        'ルート要素を取得
        CatElem = doc.DocumentElement
        aryRootElem = CatElem.ChildNodes
        Dim i, m As Int16

        For i = 0 To aryRootElem.Count - 1

            If strCat = aryRootElem.Item(i).Name Then
                RootElem = aryRootElem.Item(i)
            End If
        Next
        ' A missing category exits before Save and leaves the file untouched; otherwise the file
        ' is saved even when no key matched.
        If RootElem Is Nothing Then
            'パラメーター確認
            Exit Sub
        End If
        AtrList = RootElem.ChildNodes

        ' Only the first item with the key is removed, and Exit For stops the walk over the live
        ' list right after it shrinks.
        For m = 0 To AtrList.Count - 1
            ElemElem = AtrList.Item(m)
            If strKey = ElemElem.GetAttribute("key") Then
                RootElem.RemoveChild(AtrList.Item(m))
                Exit For
            End If
        Next

        'XMLファイル作成（保存）
        doc.Save(strXmlFilePath)
    End Sub
    ''' <summary>
    ''' ショートカット要素でImport指定されている要素を削除する
    ''' </summary>
    Public Sub RemoveShortcutNode()
        Dim RootElem As XmlElement
        Dim CatElem As XmlElement
        Dim ElemElem As XmlElement
        Dim aryRootElem As XmlNodeList
        Dim aryKey(), strKey As String

        'XmlDocumentオブジェクトの作成
        Dim doc As New XmlDocument()
        strKey = ""
        'XMLファイルの読み込み
        doc.Load(strXmlFilePath)
        'ルート要素を取得
        RootElem = doc.DocumentElement
        aryRootElem = RootElem.ChildNodes
        Dim i, m, l, o As Int16

        'Catがshortcutsの親をCatElemに入れる
        For i = 0 To aryRootElem.Count - 1

            If aryRootElem.Item(i).Name = "shortcuts" Then
                CatElem = aryRootElem.Item(i)
            End If
        Next

        If CatElem Is Nothing Then
            'パラメーター確認
            Exit Sub
        End If
        'Childにショートカット要素にあるデータを入れる
        aryRootElem = CatElem.ChildNodes

        ' Keys are collected first and deleted afterwards, so the live ChildNodes list is not
        ' changed while it is being walked.
        For m = 0 To aryRootElem.Count - 1
            ElemElem = aryRootElem(m)
            If ElemElem Is Nothing Then Exit For
            For l = 0 To ElemElem.ChildNodes.Count - 1
                ' An item qualifies when a value2 child holds exactly import, the tag ImpShortcut
                ' writes.
                If ElemElem.ChildNodes(l).Name = "value2" And _
                   ElemElem.ChildNodes(l).InnerText = "import" Then

                    If strKey = "" Then
                        strKey = ElemElem.GetAttribute("key")
                    Else
                        strKey = strKey & Chr(10) & ElemElem.GetAttribute("key")
                    End If
                End If
            Next
        Next

        ' With no import items the split gives one empty key, so RemoveNode runs once with "" and
        ' can only remove an item whose key is empty or missing.
        aryKey = strKey.Split(Chr(10))

        For o = 0 To aryKey.Length - 1
            ' Each call reloads and rewrites data.xml, so n keys mean n load-save cycles.
            RemoveNode("shortcuts", aryKey(o))
        Next

    End Sub

#End Region
#Region "Import処理"
    ''' <summary>
    ''' importpathに指定されたフォルダ内のショートカットファイルををショートカットに登録
    ''' </summary>
    ''' <remarks>ショートカットをファイルに登録する
    ''' </remarks>
    Public Sub ImpShortcut()

        Dim WshShell As New IWshRuntimeLibrary.WshShell
        Dim strShortcutPathArray() As String
        Dim strImportPath As String
        Dim strShortcut() As String
        Dim strAtt As String

        ' The folder comes from value1 of the settings item impshortcutpath. If that setting is
        ' absent the path is "", Directory.Exists returns False and the import ends.
        GetNode("settings", "impshortcutpath", strImportPath, "")

        'Imppathフォルダ内のショートカットファイルをprintpathに保存する
        If System.IO.Directory.Exists(strImportPath) = False Then Exit Sub
        strShortcutPathArray = System.IO.Directory.GetFiles(strImportPath, "*.lnk")

        Dim intWhiler As Integer

        ' GetFiles returns an empty array when no .lnk file exists, so UBound is -1 and the loop
        ' does not run.
        For intWhiler = 0 To UBound(strShortcutPathArray)
            Dim strShortcutPath As String = strShortcutPathArray(intWhiler)
            ' The key is the file name up to its first dot, lower-cased, so Tools\My.App.lnk gives
            ' my. Two shortcuts with the same prefix share a key, and UpdateNode lets the later
            ' one replace the earlier.
            strShortcut = strShortcutPath.Split("\"c, "/"c)
            Dim strFileName As String = strShortcut(UBound(strShortcut))
            strShortcut = strFileName.Split(".")

            strAtt = strShortcut(0).ToLower
            ' CreateShortcut on an existing .lnk path loads it, so TargetPath is that shortcut's
            ' target, and the array slot is reused to hold it.
            Dim objShortcutlink As IWshRuntimeLibrary.WshShortcut = WshShell.CreateShortcut(strShortcutPathArray(intWhiler))
            strShortcutPathArray(intWhiler) = objShortcutlink.TargetPath
            ' value2 import marks the entry for RemoveShortcutNode, and each shortcut costs one
            ' load-save of data.xml.
            UpdateNode("shortcuts", strAtt, strShortcutPathArray(intWhiler), "import")
        Next
    End Sub

    ''' <summary>
    ''' Import URLより、Cloneファイルを作成する
    ''' </summary>
    ''' <param name="strMakeFileName">作成するXMLファイルの形式の文字列</param>
    ''' <returns>成功=0、失敗=1</returns>
    Public Function CreateCloneXml(ByVal strUrl As String, ByVal strMakeFileName As String) As Int16
        Dim ImpXml As New XmlDocument()
        Try
            ' Only Load failures become the return value 1; an exception from Save reaches the
            ' caller.
            ImpXml.Load(strUrl)
        Catch ex As Exception
            MsgBox("ＸＭＬ解析中にエラーが発生しました。", MsgBoxStyle.Exclamation, "エラー")
            Return 1
        End Try
        ' The loaded document is written unchanged to strMakeFileName, overwriting any file of
        ' that name.
        ImpXml.Save(strMakeFileName)
        Return 0
    End Function
#End Region

End Module
