Option Strict On
Option Explicit On 

Public Class clsSup

    'Object : clsSup
    'Purpose : Support typegin function. Read "shortcuts.xml" and generate appropriate shortcut to command mode.
    'Method to Use : 1. Utilize GetSup(strValue) to check existing Shortcut with command mode input
    '            2-1. If it returned as same as its input, recheck your shortcuts.xml there's no such command 
    '                 mode.
    '            2-2. Otherwise, Edit and go to next;


	Dim intCurrentIdx As Short
	Dim strSupBox() As String

    'Purpose : Initailize strSupBox; strSupBox= mdlXml.GetNodes("shortcuts")
	Public Function GetSup(ByVal strValue As String) As String

		' The first call after SupClear builds the list from strValue; later calls ignore strValue
		' and step to the next entry.
		If strSupBox Is Nothing Then	'Initializing
			init(strValue)
		Else
			NextIndex()
		End If

		' If shortcuts.xml gave no nodes, the input comes back unchanged.
		If strSupBox Is Nothing Then Return strValue
		Return strSupBox(intCurrentIdx)
	End Function

	''' <summary>
	''' Clearing makes the next GetSup rebuild the list from new input.
	''' </summary>
	Public Sub SupClear()
		If Not strSupBox Is Nothing Then
			strSupBox.Initialize()
			strSupBox = Nothing
		End If
	End Sub

	Private Sub init(ByVal strValue As String)
		Dim strOut, strNodes As String()
		Dim strStr As String = strValue
		Dim i As Short

		SupClear()
		mdlXml.GetNodes("shortcuts", strOut, strNodes, strNodes)
		If strOut Is Nothing Then Exit Sub
		For i = 0 To CShort(strOut.Length - 1)
			If StrIn(strValue, strOut(i)) Then
				' Entry 0 is always the typed text, followed by the matching shortcuts in file
				' order.
				strStr += vbLf + strOut(i)
			End If
		Next
		strSupBox = strStr.Split(ControlChars.Lf)

		' Start at the first match, or at the input itself when nothing matched. For example, "no"
		' with shortcuts "notepad" and "note" gives {"no", "notepad", "note"}, so calls return
		' "notepad", "note", "no", then repeat.
		If strSupBox.Length <= 1 Then
			intCurrentIdx = 0
		Else
			intCurrentIdx = 1
		End If
	End Sub

	Private Sub NextIndex()
		' After the last match the cycle wraps back to the typed text.
		If intCurrentIdx = strSupBox.Length - 1 Then
			intCurrentIdx = 0
		Else
			intCurrentIdx += 1S
		End If
	End Sub

	''' <summary>
	''' Case-sensitive prefix test. Empty input matches every command.
	''' </summary>
	Private Function StrIn(ByVal strInput As String, ByVal strCommand As String) As Boolean
		Dim blnReturn As Boolean = True
		Dim strInput_Char, strCommand_Char As Char()
		Dim i As Short

		strInput_Char = strInput.ToCharArray
		strCommand_Char = strCommand.ToCharArray

		' Guards the loop against indexing past the end of a shorter command.
		If strCommand_Char.Length < strInput_Char.Length Then Return False

		For i = 0 To CShort(strInput_Char.Length - 1)
			If strInput_Char(i) <> strCommand_Char(i) Then
				blnReturn = False
				Exit For
			End If
		Next
		Return blnReturn
	End Function

End Class
