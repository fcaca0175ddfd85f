' Appends messages to a log file by reading the whole file and rewriting it with the message added
' on a new line.
Imports System.IO

Public Class clsLog

	Private strFilePathName As String

	Public Sub New(ByVal strPFilePathName As String)
		strFilePathName = strPFilePathName
	End Sub

	Public Property FilePathName() As String
		Get
			Return strFilePathName
		End Get
		Set(ByVal Value As String)
			strFilePathName = Value
		End Set
	End Property

	Public Sub write(ByVal strMes As String)
        Dim sr As StreamReader, strRead As String
        If File.Exists(strFilePathName) Then
            sr = New StreamReader(strFilePathName)
            strRead = sr.ReadToEnd
            sr.Close()
        End If

		Dim sw As StreamWriter
		sw = New StreamWriter(strFilePathName)
        ' When the file does not exist, strRead stays Nothing, so the first entry starts after a
        ' line break.
        sw.Write(strRead + vbCrLf + strMes)
        sw.Close()
    End Sub

End Class
