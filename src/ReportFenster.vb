' Report window driven by one INI file: the report section names the report file, two database
' servers and an action, and the formula section sets the report's formula fields. Load does all
' the work, then shows the report and prints it when the action is print; closing the window
' closes and disposes the report.
Imports System.Windows.Forms

Public Class ReportFenster
	Dim _iniFile As String = ""
	Dim _report As CrystalDecisions.CrystalReports.Engine.ReportDocument = Nothing

	''' <summary>
	''' The INI path is stored before the form loads, because Load reads everything from it.
	''' </summary>
	Sub New(ByVal inifile As String)
		MyBase.New()
		_iniFile = inifile
		InitializeComponent()
	End Sub

	Private Sub ReportFenster_Load(sender As Object, e As EventArgs) Handles Me.Load
		Dim ReportName As String
		Dim Table As CrystalDecisions.CrystalReports.Engine.Table
		Dim dbinfo As CrystalDecisions.Shared.TableLogOnInfo
		Dim db1 As String
		Dim db2 As String
		Dim Formulas As String
		Dim pos As Integer
		Dim i As Integer

		Me.Text = "Ausgabe " & _iniFile
		ReportName = GetSetting("report", "report", "", _iniFile)
		db1 = GetSetting("report", "db1", "", _iniFile)
		db2 = GetSetting("report", "db2", "", _iniFile)
		Dim sAction = GetSetting("report", "action", "preview", _iniFile)
		i = 0
		Dim title As String = ""
		_report = New CrystalDecisions.CrystalReports.Engine.ReportDocument()
		_report.Load(ReportName, CrystalDecisions.Shared.OpenReportMethod.OpenReportByTempCopy)
		i = 1
		' Only the first table gets server db1 and only the second gets db2, both with integrated
		' security; any further tables keep their stored logon.
		For Each Table In _report.Database.Tables
			dbinfo = Table.LogOnInfo
			If i = 1 Then
				dbinfo.ConnectionInfo.AllowCustomConnection = True
				dbinfo.ConnectionInfo.Type = CType(4, CrystalDecisions.[Shared].ConnectionInfoType)
				dbinfo.ConnectionInfo.ServerName = db1
				dbinfo.ConnectionInfo.IntegratedSecurity = True
				Table.ApplyLogOnInfo(dbinfo)
			ElseIf i = 2 Then
				dbinfo.ConnectionInfo.AllowCustomConnection = True
				dbinfo.ConnectionInfo.Type = CType(4, CrystalDecisions.[Shared].ConnectionInfoType)
				dbinfo.ConnectionInfo.ServerName = db2
				dbinfo.ConnectionInfo.IntegratedSecurity = True
				Table.ApplyLogOnInfo(dbinfo)
			End If
			i = i + 1
		Next
		' The added NUL ends the last key name, so the loop below also picks it up; an empty name,
		' as with no formula keys, ends the loop.
		Formulas = GetSetting("formula", Nothing, "", _iniFile) & vbNullChar
		pos = 0
		Dim varName As String
		Dim varValue As String
		Dim intValue As Boolean

		Do
			' Each pass cuts the first name off the front: a, NUL, b, NUL yields a, then b, and
			' then the empty rest gives pos 0.
			pos = InStr(Formulas, vbNullChar)
			If pos <= 1 Then Exit Do
			varName = Strings.Left(Formulas, pos - 1).Trim()
			Formulas = Mid(Formulas, pos + 1)
			varValue = GetSetting("formula", varName, "", _iniFile).Trim()

			' All-digit values are assigned as they are; an empty value also passes this check and
			' is set as empty text.
			intValue = True
			For Each ch As Char In varValue
				If Not Char.IsDigit(ch) Then
					intValue = False
					Exit For
				End If
			Next
			If intValue Then
				' numerisch
				_report.DataDefinition.FormulaFields(varName).Text = varValue
			Else
				If LCase(varName) = "title" Then
					title = varValue
					Me.Text = varValue
				End If
				' Any other value becomes a quoted string literal with its quotes doubled, so
				' O'Neil becomes 'O''Neil'.
				varValue = "'" & Replace(varValue, "'", "''") & "'"
				_report.DataDefinition.FormulaFields(varName).Text = varValue
			End If

		Loop
		ReportAnsicht.ReportSource = _report
		If LCase(sAction) = "print" Then
			' Prints one collated copy of pages 1 to 999.
			_report.PrintToPrinter(1, True, 1, 999)
		End If
		MainForm.AddLogLine(sAction & " " & title & " " & ReportName)
	End Sub

	Private Sub ReportFenster_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
		_report.Close()
		_report.Dispose()
	End Sub


End Class
