' Stand-in for Windows Script Host's COM library (IWshRuntimeLibrary), which has no package and
' no COM off Windows. It holds only what mdlXml.ImpShortcut calls: WshShell.CreateShortcut opens a
' .lnk file, and WshShortcut.TargetPath is its target, read from the Shell Link binary format.
' Nothing is written back.
Imports System.IO
Imports System.Text

Namespace Global.IWshRuntimeLibrary

    Public Class WshShell
        Public Function CreateShortcut(ByVal strPathLink As String) As WshShortcut
            Return New WshShortcut(strPathLink)
        End Function
    End Class

    Public Class WshShortcut
        Private strTargetPath As String = ""

        Public Sub New(ByVal strPathLink As String)
            Dim bytLink() As Byte = File.ReadAllBytes(strPathLink)
            ' The header is 0x4C bytes long, with LinkFlags at 0x14.
            Dim intFlags As Integer = BitConverter.ToInt32(bytLink, &H14)
            Dim intPos As Integer = &H4C
            ' HasLinkTargetIDList: a two-byte size, then the ID list, which is skipped.
            If (intFlags And &H1) <> 0 Then intPos += 2 + BitConverter.ToUInt16(bytLink, intPos)
            ' HasLinkInfo, and in it VolumeIDAndLocalBasePath; otherwise there is no local target.
            If (intFlags And &H2) = 0 Then Exit Sub
            If (BitConverter.ToInt32(bytLink, intPos + 8) And &H1) = 0 Then Exit Sub
            ' LocalBasePath (offset at 16) joined with CommonPathSuffix (offset at 24), both
            ' null-terminated strings in the system code page.
            strTargetPath = ReadString(bytLink, intPos + BitConverter.ToInt32(bytLink, intPos + 16)) _
                & ReadString(bytLink, intPos + BitConverter.ToInt32(bytLink, intPos + 24))
        End Sub

        Public ReadOnly Property TargetPath() As String
            Get
                Return strTargetPath
            End Get
        End Property

        Private Shared Function ReadString(ByVal bytLink() As Byte, ByVal intStart As Integer) As String
            Dim intEnd As Integer = Array.IndexOf(bytLink, CByte(0), intStart)
            Return Encoding.Default.GetString(bytLink, intStart, intEnd - intStart)
        End Function
    End Class

End Namespace
