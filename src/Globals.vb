' Helpers shared by the startup code and the report windows: reading INI values through
' GetPrivateProfileString, opening one report window per INI file, and splitting Windows paths at
' the last backslash. Each .ini command-line argument goes to OeffneNeuenReportAusIni, and the
' window it opens reads its settings through GetSetting.
Imports System.Runtime.InteropServices
Imports System.Text
Module Globals

	Public Function GetSetting(ByVal appname As String, ByVal keyname As String, _
   ByVal defval As String, ByVal filename As String) As String

		Dim s As New StringBuilder(1024)
		Dim Length As Integer = 0
		' An empty section asks for the list of section names, and an empty key asks for the
		' section's key names; both lists are NUL-separated, and ReportFenster relies on the key
		' list.
		If appname Is Nothing OrElse appname = "" Then
			Length = GetPrivateProfileString(0&, keyname, defval, s, s.Capacity, filename)

		ElseIf keyname Is Nothing OrElse keyname = "" Then
			Length = GetPrivateProfileString(appname, vbNullString, defval, s, s.Capacity, filename)

		Else : Length = GetPrivateProfileString(appname, keyname, defval, s, s.Capacity, filename)

		End If
		' The buffer holds at most 1024 characters; only the returned length is kept and trimmed,
		' so a length of zero returns the caller's default.
		If Length > 0 Then defval = Trim(Left(s.ToString, Length))
		GetSetting = defval
	End Function

	Public Sub OeffneNeuenReportAusIni(ByVal inifile As String)
		Dim ReportFenster As New ReportFenster(inifile)
		' Show is non-modal and returns at once, so the window stays open after the local
		' reference is dropped.
		ReportFenster.Show()
		ReportFenster = Nothing
	End Sub

	Function Main(cmdArgs() As String) As Integer
		If cmdArgs.Length > 0 Then
			For i As Integer = 0 To UBound(cmdArgs)
				Dim s As String = cmdArgs(i).ToString()
				If Right(LCase(s), 4) = ".ini" Then
					OeffneNeuenReportAusIni(s)
				End If
			Next
		End If
		Return 0
	End Function
	Function PathOfFilename(ByVal aPath As String) As String
		Dim nPos As Integer
		Dim LastPos As Integer = 0
		Do
			' Each search starts past the previous hit, so the loop stops on the last backslash;
			' for c:\a\b.ini LastPos is 5, which gives c:\a here and b.ini in FilenameOf.
			nPos = InStr(LastPos + 1, aPath, "\")
			If (nPos <= 0) Then Exit Do
			LastPos = nPos
		Loop
		If LastPos > 0 Then
			PathOfFilename = Left(aPath, LastPos - 1)
		Else
			PathOfFilename = ""
		End If
	End Function
	Function FilenameOf(ByVal apath As String) As String
		Dim nPos As Integer
		Dim LastPos As Integer = 0
		Do
			nPos = InStr(LastPos + 1, apath, "\")
			If (nPos <= 0) Then Exit Do
			LastPos = nPos
		Loop
		If LastPos > 0 Then
			FilenameOf = Mid(apath, LastPos + 1)
		Else
			FilenameOf = apath
		End If
	End Function
End Module
