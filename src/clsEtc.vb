' Plays sound files when the blnSound flag is set, either directly through the Windows MCI
' interface or by passing the path to an external playsnd.exe; also declares the user32 hot-key
' calls.
Option Strict On
Option Explicit On 

Imports System.IO

Public Class clsEtc

    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Long, ByVal hwndCallback As Long) As Long
    Declare Function RegisterHotKey Lib "user32" Alias "RegisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Int32, ByVal fsModifier As Int32, ByVal vk As Int32) As Int32
    Declare Function UnregisterHotKey Lib "user32" Alias "UnregisterHotKey" (ByVal hWnd As IntPtr, ByVal id As Int32) As Int32

    Public Shared Sub PlaySound(ByVal strFilePath As String)
        ' A missing file or sound turned off returns silently before anything is opened.
        If Not File.Exists(strFilePath) Or blnSound = False Then Exit Sub

        Dim fs As FileStream = New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
        Dim br As BinaryReader = New BinaryReader(fs)
        Dim e As Exception

        Try
            ' Quoting the path lets MCI accept paths that contain spaces.
            mciSendString("play """ + strFilePath + """", "", 0, 0)
        Catch e
            MsgBox(e.ToString)
        End Try

        br.Close()
        fs.Close()
    End Sub

    Public Shared Sub PlaySound3(ByVal strFilePath As String)
        If blnSound = False Then Exit Sub
        Dim sw As StreamWriter

        ' The path reaches playsnd.exe through playsnd.txt in the startup folder; closing the
        ' writer first ensures the file is complete when the process starts.
        sw = New StreamWriter(Application.StartupPath + "\playsnd.txt")
        sw.WriteLine(strFilePath)
        sw.Close()
        Process.Start(Application.StartupPath + "\playsnd.exe")
    End Sub

End Class
