''' <summary>
''' Shows a schedule list in one of two modes, a calendar month or a weekly weekday slot, and adds
''' or deletes entries under "schedule" through UpdateNode and RemoveNode. The year, month and
''' weekday are kept in fields, and ShowListView turns them into the strYear and strMonth key prefix
''' that GetSheduleNode uses to fill the list. The add and delete handlers reuse that prefix, so
''' ShowListView must run after any change to those fields. Keys take the form
''' year+month+day+hour+minute, or "everywk"+weekday+hour+minute.
''' </summary>
Public Class frmSchedule

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        '初期化処理を InitializeComponent() 呼び出しの後に追加します。

    End Sub

    ''' <summary>
    ''' intYear and intMonth hold the month shown in date mode, and intWeek holds a weekday from 1
    ''' to 7, where 1 is Sunday in strGetMonth.
    ''' </summary>
    Private intYear, intMonth As Short
    Private intWeek As Short
    ''' <summary>
    ''' These are set only by ShowListView. In week mode strYear is empty and strMonth holds
    ''' "everywk"+n, so joining the two always gives the current key prefix.
    ''' </summary>
    Private strYear, strMonth As String
    '-- フォームロード --
    Private Sub frmSchedule_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.FormBorderStyle = FormBorderStyle.FixedSingle

        ' DropDownList lets the user pick only the listed padded values and stops free typing.
        cmbDay.DropDownStyle = ComboBoxStyle.DropDownList
        cmbHour.DropDownStyle = ComboBoxStyle.DropDownList
        cmbMinute.DropDownStyle = ComboBoxStyle.DropDownList

        ' Values are zero-padded to two digits, so 5 becomes "05" and every key part has a fixed
        ' width.
        For i As Short = 1 To 31
            cmbDay.Items.Add(Format(i, "0#"))
        Next

        For i As Short = 0 To 23
            cmbHour.Items.Add(Format(i, "0#"))
        Next

        For i As Short = 0 To 59
            cmbMinute.Items.Add(Format(i, "0#"))
        Next

        Me.lsvSchedule.FullRowSelect = True
        Me.lsvSchedule.GridLines = True
        Me.lsvSchedule.View = View.Details

        Me.lsvSchedule.Columns.Add("日付", 80, HorizontalAlignment.Center)
        Me.lsvSchedule.Columns.Add("時刻", 80, HorizontalAlignment.Center)
        ' The subject column takes the width left after the two 80-pixel columns, less 5 pixels.
        Me.lsvSchedule.Columns.Add("件名", Me.lsvSchedule.Width - 165, HorizontalAlignment.Center)

        intYear = CShort(Format(Date.Now, "yyyy"))
        intMonth = CShort(Format(Date.Now, "MM"))
        intWeek = 1
        Me.rdbDay.Checked = True

        Call ShowListView()

        OpacityShow(True, Me)

    End Sub
    '-- ListView表示 --
    Private Sub ShowListView()
        If rdbDay.Checked Then
            strYear = intYear.ToString

            ' The month is padded to two characters, so month 3 becomes "03", which matches the
            ' day, hour and minute parts.
            If intMonth < 10 Then
                strMonth = "0" + intMonth.ToString
            Else
                strMonth = intMonth.ToString
            End If
            lblYM.Text = strYear + "年" + strMonth + "月"
        ElseIf rdbWeek.Checked Then
            strYear = ""
            strMonth = "everywk" + intWeek.ToString
            lblYM.Text = strGetMonth()
        End If

        ' The list is cleared first because GetSheduleNode adds rows to it.
        lsvSchedule.Items.Clear()
        Call GetSheduleNode(strYear, strMonth, lsvSchedule)

    End Sub
    '-- コマンドボタンクリック処理 --
    Private Sub cmdNextPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click, cmdPreview.Click

        If rdbDay.Checked Then
            Select Case sender.name
                Case "cmdNext"
                    intMonth += 1S
                Case "cmdPreview"
                    intMonth -= 1S
            End Select

            ' Going next from December gives 13, which wraps to month 1 of the next year. Going
            ' back from January gives 0, which wraps to 12 of the previous year.
            If intMonth = 13 Then
                intMonth = 1
                intYear += 1S
            ElseIf intMonth = 0 Then
                intMonth = 12
                intYear -= 1S
            End If
        ElseIf rdbWeek.Checked Then
            Select Case sender.name
                Case "cmdNext"
                    intWeek += 1S
                Case "cmdPreview"
                    intWeek -= 1S
            End Select

            ' The weekday wraps, so next from 7 goes to 1 and previous from 1 goes to 7.
            If intWeek >= 8 Then
                intWeek = 1
            ElseIf intWeek <= 0 Then
                intWeek = 7
            End If
        End If

        Call ShowListView()

    End Sub
    '-- スケジュール追加ボタンクリック --
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim flg As Boolean = False
        Dim strDay As String

        If rdbDay.Checked Then
            ' The day is checked against the real length of the shown month, taken from the last
            ' ShowListView, so month "02" in a non-leap year rejects 29 to 31. The combo strings
            ' are compared as numbers.
            If cmbDay.SelectedItem < 1 Or cmbDay.SelectedItem > Date.DaysInMonth(strYear, strMonth) Then
                flg = True
            End If

            If cmbHour.SelectedItem Is Nothing Or cmbHour.SelectedItem < 0 Or cmbHour.SelectedItem > 23 Then
                flg = True
            End If

            If cmbMinute.SelectedItem Is Nothing Or cmbMinute.SelectedItem < 0 Or cmbMinute.SelectedItem > 59 Then
                flg = True
            End If

            If flg = True Then
                MsgBox("日付・時刻に誤りがあります。", MsgBoxStyle.Exclamation, "Error")
                Exit Sub
            End If

            ' The key is built from the prefix plus the padded day, hour and minute, for example
            ' year+"03"+"15"+"09"+"30".
            strDay = strYear + strMonth & cmbDay.SelectedItem & cmbHour.SelectedItem & cmbMinute.SelectedItem
        ElseIf rdbWeek.Checked Then
            ' Week mode ignores the day combo and needs only an hour and a minute.
            If cmbHour.SelectedItem Is Nothing Or cmbMinute.SelectedItem Is Nothing Then
                MsgBox("日付・時刻に誤りがあります。", MsgBoxStyle.Exclamation, "Error")
                Exit Sub
            End If

            strDay = "everywk" + intWeek.ToString & cmbHour.SelectedItem & cmbMinute.SelectedItem
        End If

        Call UpdateNode("schedule", strDay, txtTitle.Text, "")
        Call ShowListView()

    End Sub
    '-- 閉じるボタンクリック処理 --
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click

        Me.Close()

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        Dim NodeName As String
        Dim a As Short

        If rdbDay.Checked Then
            For a = 0 To Me.lsvSchedule.SelectedItems.Count - 1
                ' The key is rebuilt from the displayed text. The day is read from characters 3–4
                ' of the date column, and the hour and minute from characters 0–1 and 3–4 of the
                ' time column.
                NodeName = strYear + strMonth + lsvSchedule.SelectedItems(a).SubItems(0).Text.Substring(3, 2) + lsvSchedule.SelectedItems(a).SubItems(1).Text.Substring(0, 2) + lsvSchedule.SelectedItems(a).SubItems(1).Text.Substring(3, 2)

                Call RemoveNode("schedule", NodeName)
            Next
        ElseIf rdbWeek.Checked Then
            For a = 0 To Me.lsvSchedule.SelectedItems.Count - 1
                ' This is the weekly key, which has no day part.
                NodeName = "everywk" + intWeek.ToString + lsvSchedule.SelectedItems(a).SubItems(1).Text.Substring(0, 2) + lsvSchedule.SelectedItems(a).SubItems(1).Text.Substring(3, 2)

                Call RemoveNode("schedule", NodeName)
            Next
        End If


        Call ShowListView()

    End Sub
    '-- 日付指定ラジオボタン処理 --
    Private Sub rdbDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDay.CheckedChanged
        ' Switching modes raises this event on both uncheck and check, so the list reloads with
        ' the right prefix either way.
        Call ShowListView()
    End Sub
    '-- 曜日の年月文字列取得 --
    Private Function strGetMonth() As String
        ' Maps 1 to 7 to labels from Sunday to Saturday. The wraparound in cmdNextPrev_Click keeps
        ' intWeek inside this range.
        Select Case intWeek
            Case 1
                Return "毎週　日曜日"
            Case 2
                Return "毎週　月曜日"
            Case 3
                Return "毎週　火曜日"
            Case 4
                Return "毎週　水曜日"
            Case 5
                Return "毎週　木曜日"
            Case 6
                Return "毎週　金曜日"
            Case 7
                Return "毎週　土曜日"
        End Select

    End Function

    ''' <summary>
    ''' Dispatches on the sender's name. The rdbWeek CheckedChanged event also fires when rdbWeek is
    ''' unchecked, so the day combo is re-enabled in date mode by the rdbDay Click handler.
    ''' </summary>
    Private Sub rdbWeek_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbWeek.CheckedChanged, rdbDay.Click
        If sender.name = "rdbWeek" Then
            cmbDay.Enabled = False
        ElseIf sender.name = "rdbDay" Then
            cmbDay.Enabled = True
        End If
    End Sub

End Class
