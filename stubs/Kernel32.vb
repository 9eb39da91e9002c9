' Replacement for kernel32's GetPrivateProfileStringA, a Windows DLL that can't be had here: it
' reads the INI file through the ini-parser package. The file name is used as given.
Imports System.IO
Imports System.Text
Imports IniParser

Public Module Kernel32

	''' <summary>
	''' Copies the key's value, or lpDefault where the file, section or key is missing, into
	''' lpReturnedString, cut to fit nSize with room for the ending NUL, and returns its length.
	''' With no key name it copies the section's key names instead, each ending in NUL; the length
	''' stops before the last one.
	''' </summary>
	Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, _
	ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, _
	ByVal lpFileName As String) As Integer
		Dim result As String = lpDefault
		If File.Exists(lpFileName) Then
			Dim parser As New FileIniDataParser()
			parser.Parser.Configuration.CaseInsensitive = True
			Dim section = parser.ReadFile(lpFileName).Sections(lpApplicationName)
			If section IsNot Nothing AndAlso lpKeyName Is Nothing Then
				result = String.Join(vbNullChar, section.Select(Function(key) key.KeyName))
			ElseIf section IsNot Nothing AndAlso section.ContainsKey(lpKeyName) Then
				result = section(lpKeyName)
			End If
		End If
		result = Left(result, nSize - 1)
		lpReturnedString.Length = 0
		lpReturnedString.Append(result).Append(vbNullChar)
		Return result.Length
	End Function

End Module
