Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Every test class belongs to this collection: the tests share data.xml beside the test host
''' (Application.StartupPath, as mdlXml uses it) and run one at a time.
''' </summary>
<CollectionDefinition("CRLaunch")>
Public Class CRLaunchCollection
    Implements ICollectionFixture(Of StartupFolder)
End Class

''' <summary>
''' Puts the shipped image\ and sound\ folders beside the test host, as they are beside
''' CRLaunch.exe, and removes everything the program made there when the tests end.
''' </summary>
Public Class StartupFolder
    Implements IDisposable

    Private ReadOnly strMade() As String = {"data.xml", "temp.xml", "rssparsefile", "impshortcut", "image", "sound"}

    Public Sub New()
        Dispose()
        ' An exception in the program's event handlers fails the test that raised it, instead of
        ' Mono's exception dialog (or its Application.Exit, which would close the bar).
        AddHandler Application.ThreadException, Sub(sender, e) Throw New TargetInvocationException(e.Exception)
        For Each strDir As String In {"image", "sound"}
            Directory.CreateDirectory(Path.Combine(Application.StartupPath, strDir))
            For Each strFile As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strDir))
                File.Copy(strFile, Path.Combine(Application.StartupPath, strDir, Path.GetFileName(strFile)))
            Next
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each strName As String In strMade
            Dim strPath As String = Path.Combine(Application.StartupPath, strName)
            If File.Exists(strPath) Then File.Delete(strPath)
            If Directory.Exists(strPath) Then Directory.Delete(strPath, True)
        Next
        If Directory.Exists(strTempRoot) Then Directory.Delete(strTempRoot, True)
    End Sub
End Class

Public Module TestSupport
    Public ReadOnly strDataXml As String = Application.StartupPath & "/data.xml"
    Public ReadOnly strTempRoot As String = Path.Combine(Path.GetTempPath(), "crlaunch-tests")

    ''' <summary>Starts every test from an empty data.xml and an idle ticker.</summary>
    Public Sub FreshData()
        If File.Exists(strDataXml) Then File.Delete(strDataXml)
        CRLaunch.mdlXml.CreateXml()
        CRLaunch.mdlRSS.intCurrentReadFile = 0
        CRLaunch.mdlRSS.intInfoDispKeep = 0
        CRLaunch.mdlRSS.intInfoStrStart = 0
        CRLaunch.mdlRSS.strInfo = Nothing
        CRLaunch.mdlRSS.blnParseing = False
        CRLaunch.mdlEtc.g_strStartPath = Application.StartupPath
        CRLaunch.mdlEtc.blnSound = False
    End Sub

    Public Function NodeValue(ByVal strCat As String, ByVal strKey As String) As String
        Dim strValue As String = ""
        CRLaunch.mdlXml.GetNode(strCat, strKey, strValue)
        Return strValue
    End Function

    Public Function NodeKeys(ByVal strCat As String) As String()
        Dim strKeys(), strValue1(), strValue2() As String
        CRLaunch.mdlXml.GetNodes(strCat, strKeys, strValue1, strValue2)
        Return strKeys
    End Function

    Public Function NewTempDir() As String
        Dim strDir As String = Path.Combine(strTempRoot, Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    ''' <summary>Shows the bar as Main does, with its timers stopped so that only the test drives them.</summary>
    Public Function ShowMain() As CRLaunch.frmMain
        Dim frm As New CRLaunch.frmMain
        frm.Show()
        frm.timInfoDisp.Enabled = False
        frm.timSc.Enabled = False
        Return frm
    End Function

    ''' <summary>Raises a control's, form's or timer's event through its protected On... method.</summary>
    Public Sub Raise(ByVal objTarget As Object, ByVal strEvent As String, ByVal e As EventArgs)
        objTarget.GetType().GetMethod("On" & strEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objTarget, New Object() {e})
    End Sub

    Public Sub KeyUp(ByVal frm As CRLaunch.frmMain, ByVal key As Keys)
        Raise(frm.txtInput, "KeyUp", New KeyEventArgs(key))
    End Sub

    ''' <summary>
    ''' Runs the action while a timer closes every form that it opens (dialogs through their own
    ''' 閉じる button), and returns what each showed: the title, and for a message box its text.
    ''' </summary>
    Public Function CloseDialogs(ByVal action As Action) As List(Of String)
        Dim lstSeen As New List(Of String)
        Dim lstBefore As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Dim tim As New Timer With {.Interval = 100}
        AddHandler tim.Tick,
            Sub()
                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If lstBefore.Contains(frm) OrElse Not frm.Visible Then Continue For
                    Dim fldText As FieldInfo = frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    lstSeen.Add(frm.Text & If(fldText Is Nothing, "", "|" & CStr(fldText.GetValue(frm))))
                    Dim ctlClose() As Control = frm.Controls.Find("cmdClose", False)
                    If ctlClose.Length > 0 Then
                        CType(ctlClose(0), Button).PerformClick()
                    Else
                        frm.Close()
                    End If
                Next
            End Sub
        tim.Start()
        Try
            action()
            Application.DoEvents()
        Finally
            tim.Stop()
            tim.Dispose()
        End Try
        Return lstSeen
    End Function

    <DllImport("libc")> Private Function dup(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function dup2(ByVal fd As Integer, ByVal fd2 As Integer) As Integer
    End Function
    <DllImport("libc", EntryPoint:="open")> Private Function open_(ByVal strPath As String, ByVal intFlags As Integer, ByVal intMode As Integer) As Integer
    End Function
    <DllImport("libc")> Private Function close(ByVal fd As Integer) As Integer
    End Function

    ''' <summary>
    ''' Returns what the action wrote to the process's standard error: the Windows stand-in names
    ''' there each call that the program makes to Windows.
    ''' </summary>
    Public Function WindowsCalls(ByVal action As Action) As String
        Dim strFile As String = Path.GetTempFileName()
        Dim fdSaved As Integer = dup(2)
        Dim fdFile As Integer = open_(strFile, &H241, &H1A4)
        dup2(fdFile, 2)
        close(fdFile)
        Try
            action()
        Finally
            dup2(fdSaved, 2)
            close(fdSaved)
        End Try
        Dim strOut As String = File.ReadAllText(strFile)
        File.Delete(strFile)
        Return strOut
    End Function

    ''' <summary>Waits for a file that a started program makes.</summary>
    Public Function WaitForFile(ByVal strPath As String) As Boolean
        For i As Integer = 1 To 100
            If File.Exists(strPath) Then Return True
            Threading.Thread.Sleep(50)
        Next
        Return False
    End Function

    ''' <summary>
    ''' Writes an RSS 2.0 feed with one item per (title, link, category) triple and returns its path.
    ''' An empty category leaves the item without one.
    ''' </summary>
    Public Function WriteFeed(ByVal strDir As String, ByVal strChannel As String, ByVal ParamArray strItems()() As String) As String
        Dim strXml As String = "<?xml version=""1.0"" encoding=""utf-8""?><rss version=""2.0"" xmlns:dc=""http://purl.org/dc/elements/1.1/""><channel><title>" & strChannel & "</title>"
        For Each strItem As String() In strItems
            strXml &= "<item><title>" & strItem(0) & "</title><link>" & strItem(1) & "</link>" & If(strItem(2) = "", "", "<dc:subject>" & strItem(2) & "</dc:subject>") & "</item>"
        Next
        Dim strPath As String = Path.Combine(strDir, strChannel & ".xml")
        File.WriteAllText(strPath, strXml & "</channel></rss>")
        Return strPath
    End Function

    ''' <summary>Registers a feed as frmInfo does: a parse file (URL, then commands) and its readxmlfiles item.</summary>
    Public Function AddFeed(ByVal strDir As String, ByVal strFeed As String, ByVal strTitle As String, ByVal intCount As Integer, ByVal ParamArray strCommands() As String) As String
        Dim strParse As String = Path.Combine(strDir, strTitle & ".txt")
        File.WriteAllText(strParse, strFeed & vbCrLf & String.Join(vbCrLf, strCommands), Text.Encoding.GetEncoding(932))
        CRLaunch.mdlXml.UpdateNode("readxmlfiles", strParse, strTitle, intCount.ToString)
        Return strParse
    End Function
End Module
