' Main window: it opens a report window for each .ini command-line argument and collects the log
' lines those windows send back.
Imports System.Windows.Forms
Imports System.Security.Principal
Imports System.Net
Public Class MainForm

	Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load
		Dim loadFromIni As Boolean = False
		For Each commandarg As String In My.Application.CommandLineArgs
			If Strings.Right(LCase(commandarg), 4) = ".ini" Then
				OeffneNeuenReportAusIni(commandarg)
				loadFromIni = True
			End If
		Next
		Dim hostName As String
		hostName = LCase(Dns.GetHostName())
		' A fixed INI file is opened only when no .ini argument was given and the machine has one
		' particular host name.
		If (Not loadFromIni) AndAlso (hostName = "reporthost.example") Then
			OeffneNeuenReportAusIni("c:\temp\print085291,25452.ini")
			loadFromIni = True
		End If
	End Sub

	Public Sub AddLogLine(msg As String)
		TextLog.AppendText(msg)
		TextLog.AppendText(vbCrLf)
	End Sub
End Class
