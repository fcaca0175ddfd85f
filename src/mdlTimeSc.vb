''' <summary>
''' Drives a once-a-minute reminder: setInterval gives the wait until the next minute boundary,
''' ScheduleCheck turns the current time into lookup keys for the schedule category read through
''' GetNode and shows a message for each hit, and GetDispTime builds a short time stamp.
''' </summary>
Module mdlTimeSc
    Public Function setInterval() As Int16
        Dim objIntSec As Int16
        '60秒ー現在秒を計算して返す。
        objIntSec = CType(Format(Date.Now, "ss"), Int16)
        ' At 45 seconds past the minute this returns 15, and at 0 seconds it returns 60, so the
        ' result is 1 to 60.
        Return 60 - objIntSec
    End Function
    ''' <summary>
    ''' スケジュールがあるならば、リマインダーに表示する
    ''' </summary>
    Public Sub ScheduleCheck()
        Dim year, month, day, Hour, minute, week, strSearchstr, strSc As String
        '現在年月日曜日時分を取得
        year = Format(Now, "yyyy")
        month = Format(Now, "MM")
        day = Format(Now, "dd")
        Hour = Format(Now, "HH")
        minute = Format(Now, "mm")
        '年月日曜日時分より検索すべき文字列を設定
        week = strGetWeekNo(Format(Now, "dddd").Substring(0, 1))
        '毎週検索
        strSearchstr = "everywk" & week & Hour & minute
        GetNode("schedule", strSearchstr, strSc, "")
        If strSc <> "" Then
            MsgBox(strSc & "の時間です。", MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, "スケジュール管理")
        End If


        '現在設定する1年検索

        strSearchstr = year & month & day & Hour & minute
        ' GetNode clears strSc before searching, so a weekly hit cannot leak into this check, and
        ' both messages can show in the same minute.
        GetNode("schedule", strSearchstr, strSc, "")
        If strSc <> "" Then
            MsgBox(strSc & "の時間です。", MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, "スケジュール管理")
        End If

    End Sub
    Public Function GetDispTime() As String
        Dim year, month, day, week, Hour, minute As String

        year = Format(Now, "yy")
        month = Format(Now, "MM")
        day = Format(Now, "dd")
        week = Format(Now, "dddd")
        Hour = Format(Now, "HH")
        minute = Format(Now, "mm")
        Return year & "/" & month & "/" & day & "(" & week.Substring(0, 1) & ")" & Hour & ":" & minute

    End Function
    ''' <summary>
    ''' 受け取った曜日により1-7の数字を返す
    ''' </summary>
    ''' <param name="strWeek">日〜土の1文字</param>
    ''' <returns>1-7の数字</returns>
    Private Function strGetWeekNo(ByVal strWeek As String) As String
        ' Any other character returns Nothing.
        Select Case strWeek
            Case "日"
                Return 1
            Case "月"
                Return 2
            Case "火"
                Return 3
            Case "水"
                Return 4
            Case "木"
                Return 5
            Case "金"
                Return 6
            Case "土"
                Return 7
        End Select
    End Function

End Module
