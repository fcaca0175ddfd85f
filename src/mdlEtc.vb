''' <summary>
''' Shared helpers and global settings used by the forms: converting paths between "./" form and
''' full paths based on g_strStartPath, making text usable as a file name, mapping a letter to a key
''' code, converting full-width text to half-width, parsing integers that may be blank, and
''' dispatching menu commands. ExeCommand and SerchCommand take the same command names. One runs the
''' matching dialog or action, and the other gives that command's image path under the startup
''' folder. OpacityShow fades a form in to full opacity or out to the opacity stored in sngOpacity,
''' blocking the calling thread between steps. The shell32 and user32 declarations let callers fetch
''' a file's icon handle and release it afterwards.
''' </summary>
Friend Module mdlEtc
#Region "API"
    ''' <summary>
    ''' The path is marshalled as an ANSI string (LPStr) and the result is written into psfi, so
    ''' cbFileInfo must be the marshalled size of SHFILEINFO, for example
    ''' Marshal.SizeOf(GetType(SHFILEINFO)).
    ''' </summary>
    Declare Function SHGetFileInfo Lib "shell32.dll" Alias "SHGetFileInfo" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    ''' <summary>
    ''' Field order and the fixed 260 and 80 character buffers mirror the native SHFILEINFO layout,
    ''' so fields must not be reordered or resized.
    ''' </summary>
    Public Structure SHFILEINFO
        Public hIcon As IntPtr ' Handle To Icon
        Public iIcon As Integer ' Index Of Icon Within Image List
        Public dwAttributes As Integer
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure
    ''' <summary>
    ''' An icon handle returned in hIcon when SHGFI_ICON is requested belongs to the caller and has
    ''' to be released with this function.
    ''' </summary>
    Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    Public Const SHGFI_ICON = &H100
    ''' <summary>
    ''' LARGEICON is zero, so SHGFI_ICON alone gives the large icon; Or in SHGFI_SMALLICON to get
    ''' the small one.
    ''' </summary>
    Public Const SHGFI_LARGEICON = &H0
    Public Const SHGFI_SMALLICON = &H1
#End Region

    ''' <summary>
    ''' Resting opacity of the form; OpacityShow fades out down to this value after multiplying it
    ''' by ten and rounding.
    ''' </summary>
    Public sngOpacity As Single
    Public blnSound As Boolean
    Public intInfoTime As Short
    ''' <summary>
    ''' Base folder that strCurrentReplace puts in place of a leading "./" and strips from full
    ''' paths.
    ''' </summary>
    Public g_strStartPath As String
    Public g_blnVisible As Boolean

    Public Function strConvFileName(ByVal strValue As String) As String
        strValue = strValue.Replace(".", "_")
        strValue = strValue.Replace("/", "_")
        strValue = strValue.Replace(":", "_")
        strValue = strValue.Replace("%", "_")
        strValue = strValue.Replace("&", "_")
        strValue = strValue.Replace("=", "_")
        strValue = strValue.Replace("?", "_")
        Return strValue
    End Function

    ''' <summary>
    ''' Method "1" expands a "./" prefix against g_strStartPath, and method "2" turns a full path
    ''' inside that folder into a "./" path; any other method returns strValue untouched.
    ''' </summary>
    Public Function strCurrentReplace(ByVal strMethod As String, ByVal strValue As String) As String
        '処理1　①CRLaunch.exeを基点としたパスの場合は、フルパスに変換
        '処理2　②フルパスで表記されている場合ば、相対パスへの変換
        Dim blnCheckRtn As Boolean = True
        Dim chrLaunchFullPath() As Char
        Dim chrOriginFullPath() As Char
        Dim strStartPath As String = g_strStartPath
        Dim strReturn As String = strValue
        If strMethod = "1" Then
            '先頭が"./"であれば、"."を起動フォルダのパスに置き換える
            chrOriginFullPath = strValue.ToCharArray
            ' Both characters are read even when the first does not match, because And does not
            ' short-circuit, so method "1" needs a value of at least two characters. With start
            ' path "C:\App", "./data/x.xml" becomes "C:\App/data/x.xml", and a value without the
            ' prefix is returned as given.
            If chrOriginFullPath(0) = "." And chrOriginFullPath(1) = "/" Then
                strReturn = strStartPath & "/" & strValue.Substring(2, strValue.Length - 2)
            End If
        ElseIf strMethod = "2" Then
            '文字列の大文字、小文字は区別されないため、小文字に置き換える
            strValue = strValue.ToLower()
            ' Because strValue itself is lowered, a converted result is lowercase even if the
            ' input was not; a value that does not match is returned in its original case.
            chrOriginFullPath = strValue.ToCharArray
            strStartPath = strStartPath.ToLower
            chrLaunchFullPath = strStartPath.ToCharArray
            '記録ファイル(origin)先頭部分が、起動フォルダのフルパスと同じかどうか調べて
            '同じ値で無ければ処理を終了し、記録ファイルフルパスを返す
            For intCount As Short = 0 To chrLaunchFullPath.Length - 1
                ' Compares one character at a time over the length of the start path; the first
                ' mismatch ends the scan and keeps the original value.
                If chrLaunchFullPath(intCount) <> chrOriginFullPath(intCount) Then
                    blnCheckRtn = False
                    Exit For
                End If
            Next
            '一致した場合、相対パスを作成
            If blnCheckRtn = True AndAlso (chrOriginFullPath(chrLaunchFullPath.Length) = "\" Or chrOriginFullPath(chrLaunchFullPath.Length) = "/") Then
                ' The +1 skips the separator after the start path. "c:\app\data\x.xml" becomes
                ' "./data\x.xml". The value must be longer than the start path; "c:\app2\x.xml" lies
                ' in another folder and is returned unchanged.
                strReturn = "./" & strValue.Substring(chrLaunchFullPath.Length + 1, (chrOriginFullPath.Length) - (chrLaunchFullPath.Length + 1))
            End If
        End If
        Return strReturn
    End Function

    Public Function GetHotKeyValue(ByVal strValue As String) As Integer
        Select Case strValue
            ' Returns the virtual-key code of the letter, which equals its upper-case ASCII code
            ' (A=65 through Z=90) whichever case is passed.
            Case "a", "A" : Return 65
            Case "b", "B" : Return 66
            Case "c", "C" : Return 67
            Case "d", "D" : Return 68
            Case "e", "E" : Return 69
            Case "f", "F" : Return 70
            Case "g", "G" : Return 71
            Case "h", "H" : Return 72
            Case "i", "I" : Return 73
            Case "j", "J" : Return 74
            Case "k", "K" : Return 75
            Case "l", "L" : Return 76
            Case "m", "M" : Return 77
            Case "n", "N" : Return 78
            Case "o", "O" : Return 79
            Case "p", "P" : Return 80
            Case "q", "Q" : Return 81
            Case "r", "R" : Return 82
            Case "s", "S" : Return 83
            Case "t", "T" : Return 84
            Case "u", "U" : Return 85
            Case "v", "V" : Return 86
            Case "w", "W" : Return 87
            Case "x", "X" : Return 88
            Case "y", "Y" : Return 89
            Case "z", "Z" : Return 90
            Case Else
                ' Any other string, including Nothing or more than one character, reaches
                ' CInt(""), which throws InvalidCastException, so callers must pass a single
                ' letter.
                Return CInt("")
        End Select
    End Function

    Public Function StrConvEm2Nom(ByVal strValue As String) As String
        ' Two parallel 80-entry tables: each chrKey(i) in the text is replaced by chrValue(i).
        Dim chrKey(79) As Char
        Dim chrValue(79) As Char
        '全角文字を半角に変換するための変換表設定
        chrKey(0) = "１" : chrKey(1) = "２" : chrKey(2) = "３" : chrKey(3) = "４" : chrKey(4) = "５"
        chrKey(5) = "６" : chrKey(6) = "７" : chrKey(7) = "８" : chrKey(8) = "９" : chrKey(9) = "０"
        chrKey(10) = "ａ" : chrKey(11) = "ｂ" : chrKey(12) = "ｃ" : chrKey(13) = "ｄ" : chrKey(14) = "ｅ"
        chrKey(15) = "ｆ" : chrKey(16) = "ｇ" : chrKey(17) = "ｈ" : chrKey(18) = "ｉ" : chrKey(19) = "ｊ"
        chrKey(20) = "ｋ" : chrKey(21) = "ｌ" : chrKey(22) = "ｍ" : chrKey(23) = "ｎ" : chrKey(24) = "ｏ"
        chrKey(25) = "ｐ" : chrKey(26) = "ｑ" : chrKey(27) = "ｒ" : chrKey(28) = "ｓ" : chrKey(29) = "ｔ"
        chrKey(30) = "ｕ" : chrKey(31) = "ｖ" : chrKey(32) = "ｗ" : chrKey(33) = "ｘ" : chrKey(34) = "ｙ"
        chrKey(35) = "ｚ" : chrKey(36) = "Ａ" : chrKey(37) = "Ｂ" : chrKey(38) = "Ｃ" : chrKey(39) = "Ｄ"
        chrKey(40) = "Ｅ" : chrKey(41) = "Ｆ" : chrKey(42) = "Ｇ" : chrKey(43) = "Ｈ" : chrKey(44) = "Ｉ"
        chrKey(45) = "Ｊ" : chrKey(46) = "Ｋ" : chrKey(47) = "Ｌ" : chrKey(48) = "Ｍ" : chrKey(49) = "Ｎ"
        chrKey(50) = "Ｏ" : chrKey(51) = "Ｐ" : chrKey(52) = "Ｑ" : chrKey(53) = "Ｒ" : chrKey(54) = "Ｓ"
        chrKey(55) = "Ｔ" : chrKey(56) = "Ｕ" : chrKey(57) = "Ｖ" : chrKey(58) = "Ｗ" : chrKey(59) = "Ｘ"
        chrKey(60) = "Ｙ" : chrKey(61) = "Ｚ" : chrKey(62) = "！" : chrKey(63) = "＃" : chrKey(64) = "＄"
        chrKey(65) = "％" : chrKey(66) = "＆" : chrKey(67) = "（" : chrKey(68) = "）" : chrKey(69) = "＝"
        chrKey(70) = "～" : chrKey(71) = "｜" : chrKey(72) = " " : chrKey(73) = "、" : chrKey(74) = "．"
        chrKey(75) = "。" : chrKey(76) = "「" : chrKey(77) = "」" : chrKey(78) = "［" : chrKey(79) = "］"
        chrValue(0) = "1" : chrValue(1) = "2" : chrValue(2) = "3" : chrValue(3) = "4" : chrValue(4) = "5"
        chrValue(5) = "6" : chrValue(6) = "7" : chrValue(7) = "8" : chrValue(8) = "9" : chrValue(9) = "0"
        chrValue(10) = "a" : chrValue(11) = "b" : chrValue(12) = "c" : chrValue(13) = "d" : chrValue(14) = "e"
        chrValue(15) = "f" : chrValue(16) = "g" : chrValue(17) = "h" : chrValue(18) = "i" : chrValue(19) = "j"
        chrValue(20) = "k" : chrValue(21) = "l" : chrValue(22) = "m" : chrValue(23) = "n" : chrValue(24) = "o"
        chrValue(25) = "p" : chrValue(26) = "q" : chrValue(27) = "r" : chrValue(28) = "s" : chrValue(29) = "t"
        chrValue(30) = "u" : chrValue(31) = "v" : chrValue(32) = "w" : chrValue(33) = "x" : chrValue(34) = "y"
        chrValue(35) = "z" : chrValue(36) = "A" : chrValue(37) = "B" : chrValue(38) = "C" : chrValue(39) = "D"
        chrValue(40) = "E" : chrValue(41) = "F" : chrValue(42) = "G" : chrValue(43) = "H" : chrValue(44) = "I"
        chrValue(45) = "J" : chrValue(46) = "K" : chrValue(47) = "L" : chrValue(48) = "M" : chrValue(49) = "N"
        chrValue(50) = "O" : chrValue(51) = "P" : chrValue(52) = "Q" : chrValue(53) = "R" : chrValue(54) = "S"
        chrValue(55) = "T" : chrValue(56) = "U" : chrValue(57) = "V" : chrValue(58) = "W" : chrValue(59) = "X"
        chrValue(60) = "Y" : chrValue(61) = "Z" : chrValue(62) = "!" : chrValue(63) = "#" : chrValue(64) = "$"
        chrValue(65) = "%" : chrValue(66) = "&" : chrValue(67) = "(" : chrValue(68) = ")" : chrValue(69) = "="
        ' The ideographic comma, full stop and corner brackets map to their half-width katakana
        ' forms rather than to ASCII punctuation.
        chrValue(70) = "~" : chrValue(71) = "|" : chrValue(72) = " " : chrValue(73) = "､" : chrValue(74) = "."
        chrValue(75) = "｡" : chrValue(76) = "｢" : chrValue(77) = "｣" : chrValue(78) = "[" : chrValue(79) = "]"
        ' One Replace pass per table entry, each scanning the whole string; no value reappears as
        ' a later key, so the order of the passes does not change the result.
        For intCount As Short = 0 To chrKey.Length - 1
            strValue = strValue.Replace(chrKey(intCount), chrValue(intCount))
        Next
        Return strValue
    End Function

    Public Function OrgCInt(ByVal strValue As String) As Integer
        'Null文字列を処理するため
        If strValue = "" Then Return 0
        ' In Visual Basic Nothing compares equal to "", so a missing value also gives 0 above.
        ' Other non-numeric text throws, and CInt rounds fractions to even, so "2.5" gives 2.
        Return CInt(strValue)
    End Function

    ''' <summary>
    ''' The three dialogs are shown modally and disposed once closed, "exit" closes the given form,
    ''' and an unknown name does nothing.
    ''' </summary>
    Public Sub ExeCommand(ByVal strCommand As String, ByVal frm As Form)
        Dim tgtPath As String
        Select Case strCommand
            Case "setting"
                Dim frmSettingForm As New frmSetting
                frmSettingForm.ShowDialog()
                frmSettingForm.Dispose()
            Case "schedule"
                Dim frmScheduleForm As New frmSchedule
                frmScheduleForm.ShowDialog()
                frmScheduleForm.Dispose()
            Case "exit"
                frm.Close()
            Case "shortcutfolder"
                ' tgtPath starts as Nothing; the folder opens in the shell only if the value left
                ' in it names an existing directory, and otherwise the command does nothing.
                mdlXml.GetNode("settings", "impshortcutpath", tgtPath, "")
                If System.IO.Directory.Exists(tgtPath) Then
                    System.Diagnostics.Process.Start(tgtPath)
                End If
            Case "rsssetting"
                Dim frmInfoForm As New frmInfo
                frmInfoForm.ShowDialog()
                frmInfoForm.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' Maps the same command names as ExeCommand to an image under the image folder beside the
    ''' executable; "exit" and unknown names return Nothing, because strImagePath is never assigned
    ''' for them.
    ''' </summary>
    Public Function SerchCommand(ByVal strCommand As String) As String
        Dim strImagePath As String
        Select Case strCommand
            Case "setting"
                strImagePath = System.Windows.Forms.Application.StartupPath & "\image\setting.gif"
            Case "schedule"
                strImagePath = System.Windows.Forms.Application.StartupPath & "\image\clock.gif"
            Case "shortcutfolder"
                strImagePath = System.Windows.Forms.Application.StartupPath & "\image\ﾌｫﾙﾀﾞ_ｵｰﾌﾟﾝ黄色.ico"
            Case "rsssetting"
                strImagePath = System.Windows.Forms.Application.StartupPath & "\image\rss.gif"
            Case "exit"
        End Select
        Return strImagePath
    End Function

    ''' <summary>
    ''' Fades in (blnOpen True) from the current opacity up to 1.0, or out from 1.0 down to
    ''' sngOpacity, in steps of one tenth with a 15 ms pause per step on the calling thread.
    ''' </summary>
    Public Sub OpacityShow(ByVal blnOpen As Boolean, ByVal form As Form)
        Dim shtStart As Short
        Dim shtEnd As Short
        Dim shtStep As Short
        If blnOpen = True Then
            ' CShort rounds to even, so an opacity of 0.25 starts at 2. Starting from 0, the step
            ' of 2 runs 0, 0.2, 0.4 up to 1.0.
            shtStart = CShort(form.Opacity * 10)
            shtEnd = 10
            If shtStart <= 1 Then
                shtStep = 2
            Else
                shtStep = 1
            End If
        Else
            shtStart = 10
            ' With sngOpacity at 0.7 the loop runs 10, 9, 8, 7 and leaves the form at 0.7.
            shtEnd = CShort(sngOpacity * 10)
            shtStep = -1
        End If
        ' Show comes first so the form is visible while its opacity changes; Refresh repaints each
        ' step because the loop keeps the message pump from running.
        form.Show()
        For i As Short = shtStart To shtEnd Step shtStep
            Threading.Thread.Sleep(15)
            form.Opacity = i * 0.1
            form.Refresh()
        Next
    End Sub
End Module
