' Manages a list of RSS parse files, each shown as a row of title, repeat count and file path
' taken from the "readxmlfiles" nodes through GetNodes. Selecting a row fills the edit fields and
' reads the feed URL back from the first line of that file. cmdParse downloads the feed into
' temp.xml and uses it to suggest a title and a list of dc:subject choices. cmdAdd writes the
' parse file, records it with UpdateNode and refreshes the list, while cmdDelete removes the node
' and then the file.
Partial Public Class frmInfo

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' blnParseing is set here and cleared only in cmdClose_Click.
        blnParseing = True

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle

        lsvInfoFile.FullRowSelect = True
        lsvInfoFile.GridLines = True
        lsvInfoFile.View = View.Details
        lsvInfoFile.Columns.Add("タイトル", 100, HorizontalAlignment.Center)
        lsvInfoFile.Columns.Add("繰り返し回数", 90, HorizontalAlignment.Center)
        ' The path column takes whatever width the first two columns (100 + 90) leave, less a
        ' further 10 pixels.
        lsvInfoFile.Columns.Add("解析ファイルのパス", lsvInfoFile.Width - 200, HorizontalAlignment.Left)

        ' DropDownList allows only listed items to be chosen, and those items are filled only by
        ' cmdParse_Click.
        cmbSubject.DropDownStyle = ComboBoxStyle.DropDownList

        ShowListView()

        OpacityShow(True, Me)
    End Sub

    Private Sub ShowListView()
        Dim strTitle() As String
        Dim strRepeat() As String
        Dim strParseFileNmae() As String
        Dim strListMember(2) As String

        lsvInfoFile.Items.Clear()
        ' The loop below indexes all three arrays with the same i, so they must be parallel and of
        ' equal length; only the path array is checked for Nothing.
        GetNodes("readxmlfiles", strParseFileNmae, strTitle, strRepeat)
        If strParseFileNmae Is Nothing Then Exit Sub
        For i As Int16 = 0 To strParseFileNmae.Length - 1
            strListMember(0) = strTitle(i)
            strListMember(1) = strRepeat(i)
            strListMember(2) = strParseFileNmae(i)
            lsvInfoFile.Items.Add(New ListViewItem(strListMember))
        Next
        ' Ascending sort orders the rows by their item text, which is the title column.
        lsvInfoFile.Sorting = SortOrder.Ascending
        lsvInfoFile.Sort()
        For i As Int16 = 0 To lsvInfoFile.Items.Count - 1
            ' The check compares text, so only the exact string "0" greys a row.
            If lsvInfoFile.Items(i).SubItems(1).Text = "0" Then
                lsvInfoFile.Items(i).ForeColor = Color.Gray
            Else
                lsvInfoFile.Items(i).ForeColor = Color.Black
            End If
        Next

    End Sub

    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Dim strFileNmae As String

        ' Each selected file is opened with Process.Start, and a missing file is reported for that
        ' row alone.
        For i As Int16 = 0 To lsvInfoFile.SelectedItems.Count - 1
            strFileNmae = lsvInfoFile.SelectedItems(i).SubItems(2).Text
            If System.IO.File.Exists(strFileNmae) = False Then
                MsgBox("解析ファイル" & strFileNmae & "ファイルが見つかりません")
            Else
                System.Diagnostics.Process.Start(strFileNmae)
            End If
        Next
    End Sub

    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        ControlClear()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click

        If InputCheck() = False Then
            MsgBox("ＲＳＳのＵＲＬ、タイトルは必須です。", MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, "入力エラー")
            Exit Sub
        End If

        ' WriteParseFile must run first, because with an empty path it generates one into txtPath,
        ' which UpdateNode then records.
        WriteParseFile()

        UpdateNode("readxmlfiles", Me.txtPath.Text, Me.txtTitle.Text, Me.mudInfoKeepDisp.Value.ToString)
        ShowListView()

        ControlClear()

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim strFileName As String
        Dim objException As Exception

        For i As Int16 = 0 To lsvInfoFile.SelectedItems.Count - 1
            strFileName = lsvInfoFile.SelectedItems(i).SubItems(2).Text
            ' The node is removed before the delete is attempted, so if the delete fails the file
            ' stays on disk but no longer appears in the list.
            RemoveNode("readxmlfiles", strFileName)
            Try
                System.IO.File.Delete(strFileName)
            Catch objException
                MsgBox("解析ファイル削除に失敗しました。", MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, "エラー")
            End Try
        Next

        ShowListView()
    End Sub

    Private Sub lsvInfoFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvInfoFile.SelectedIndexChanged
        If lsvInfoFile.SelectedItems.Count <= 0 Then
            ControlClear()
            Exit Sub
        End If
        ' With several rows selected, the last selected row fills the fields.
        Me.txtTitle.Text = lsvInfoFile.SelectedItems(lsvInfoFile.SelectedItems.Count - 1).SubItems(0).Text
        Me.mudInfoKeepDisp.Value = OrgCInt(lsvInfoFile.SelectedItems(lsvInfoFile.SelectedItems.Count - 1).SubItems(1).Text)
        Me.txtPath.Text = lsvInfoFile.SelectedItems(lsvInfoFile.SelectedItems.Count - 1).SubItems(2).Text
        ' GetUrl reads txtPath, so the path has to be set before this line.
        Me.txtUrl.Text = GetUrl()
        ' Subject choices are dropped on every selection, so a subject can be chosen again only
        ' after cmdParse_Click.
        cmbSubject.Items.Clear()
    End Sub

    ''' <summary>
    ''' Returns the first line of the file read as code page 932, which is where WriteParseFile puts
    ''' the URL; a missing file gives an empty string.
    ''' </summary>
    Private Function GetUrl()
        Dim fsStreamRead As System.IO.StreamReader
        Dim strFilePath As String
        Dim strUrl As String
        strFilePath = txtPath.Text

        If System.IO.File.Exists(strFilePath) = True Then
            fsStreamRead = New System.IO.StreamReader(strFilePath, System.Text.Encoding.GetEncoding(932))
            strUrl = fsStreamRead.ReadLine
            fsStreamRead.Close()
        Else
            strUrl = ""
        End If
        Return strUrl

    End Function

    Private Sub WriteParseFile()

        Dim strSetupwrite As String
        Dim strFileName As String
        Dim fsSteamWrite As System.IO.StreamWriter

        '第一引数が空ならその場所に入れる
        If Me.txtPath.Text = "" Then
            If System.IO.Directory.Exists(Application.StartupPath & "/rssparsefile") = False Then
                System.IO.Directory.CreateDirectory(Application.StartupPath & "/rssparsefile")
            End If

            ' The generated name joins the converted URL, the subject text and ".txt", so choosing
            ' "全て" puts that text into the file name as well.
            strFileName = Application.StartupPath & "/rssparsefile/" & strConvFileName(Me.txtUrl.Text) & Me.cmbSubject.Text & ".txt"
            Me.txtPath.Text = strCurrentReplace("2", strFileName)
        End If

        strFileName = Me.txtPath.Text
        strSetupwrite = ""
        ' With "全て" or no subject, the rule reads the title of every item; otherwise, for example,
        ' subject "News" gives "getbrothervalue,dc:subject,News,title".
        If Me.cmbSubject.Text = "全て" Or Me.cmbSubject.Text = "" Then
            strSetupwrite = "getchildvalue,item,title"
        Else
            strSetupwrite = "getbrothervalue,dc:subject," & Me.cmbSubject.Text & ",title"
        End If
        ' Append is False, so the file is overwritten with exactly two lines: the URL, then the
        ' rule.
        fsSteamWrite = New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.GetEncoding(932))
        fsSteamWrite.Write(Me.txtUrl.Text & vbCrLf & strSetupwrite)
        fsSteamWrite.Close()
    End Sub

    Private Sub ControlClear()
        Me.txtUrl.Clear()
        Me.txtTitle.Clear()
        Me.txtPath.Clear()


    End Sub

    Private Function InputCheck() As Boolean
        If Me.txtUrl.Text = "" Or Me.txtTitle.Text = "" Then Return False
        Return True
    End Function

    Private Sub cmdParse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdParse.Click
        Dim strChannelTitle() As String
        Dim strSubject() As String
        Dim blnExist As Boolean
        Dim strTempXmlPath As String

        Cursor.Current = Cursors.WaitCursor

        If Me.txtUrl.Text = "" Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        strTempXmlPath = Application.StartupPath & "/temp.xml"
        ' A return value of 1 from CreateCloneXml stops the parse here.
        If CreateCloneXml(Me.txtUrl.Text, strTempXmlPath) = 1 Then Exit Sub
        'ここより上で取ってきたXMLから解析
        GetChildNode(strTempXmlPath, "channel", "title", strChannelTitle)
        If strChannelTitle.Length >= 1 Then
            ' The title comes from the first channel/title value found.
            Me.txtTitle.Text = strChannelTitle(0)
        End If
        Me.cmbSubject.Items.Clear()
        ' "全て" is always the first choice and the default.
        Me.cmbSubject.Items.Add("全て")
        Me.cmbSubject.Text = "全て"
        GetChildAllNode(strTempXmlPath, "", "dc:subject", strSubject)
        If strSubject.Length < 1 Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If
        ' Each subject is added only if it is non-empty and not already listed, so ["A", "", "A",
        ' "B"] gives 全て, A, B.
        For i As Int16 = 0 To strSubject.Length - 1
            blnExist = True
            For ii As Int16 = 0 To Me.cmbSubject.Items.Count - 1
                If Me.cmbSubject.Items(ii) = strSubject(i) Or strSubject(i) = "" Then
                    blnExist = False
                    Exit For
                End If
            Next
            If blnExist = True Then
                Me.cmbSubject.Items.Add(strSubject(i))
            End If
        Next
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        blnParseing = False
        Me.Close()
    End Sub


End Class
