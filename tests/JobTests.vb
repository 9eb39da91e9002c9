Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The jobs as the program runs them: in this process through OeffneNeuenReportAusIni, or as a
''' started program, which needs a display (xvfb-run -s -ac) and root for a host name of its own.
''' </summary>
Public Class JobTests
	''' <summary>
	''' Each test writes its job and report files into its own fresh temp directory. RunJob runs a
	''' job in this process, capturing the print line the report stub writes to standard output.
	''' StartProgram launches the built program under mono in that directory, and NextLine reads the
	''' lines it prints. The tests then check the report window, the log, printing, the GetSetting
	''' replacement and hand-over between instances.
	''' </summary>
	Private ReadOnly _dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
	''' <summary>
	''' The assembly path of the program, passed to mono by the tests that start it as a separate
	''' process.
	''' </summary>
	Private ReadOnly _program As String = New Uri(GetType(MainForm).Assembly.CodeBase).LocalPath

	''' <summary>Writes a job file and its report file (name.rpt, three tables); returns the job file.</summary>
	Private Function WriteJob(ByVal name As String, ByVal action As String) As String
		Dim ini = Path.Combine(_dir, name)
		' The report stub reads each line as a table name. The job file sets no server for Praxis,
		' so it keeps a default connection.
		File.WriteAllLines(Path.ChangeExtension(ini, ".rpt"), {"Kunden", "Rechnungen", "Praxis"})
		' DB1 and a spaced, lower-case db2 show that key case and spacing don't matter. In the
		' expected window text, the text values and -5 are quoted, so O'Brien becomes 'O''Brien',
		' while 42 stays bare.
		File.WriteAllLines(ini, {"[Report]", $"report={Path.ChangeExtension(ini, ".rpt")}", "DB1=srv1", "db2 = srv2",
			$"action={action}", "[formula]", "Title=Monthly", "count=42", "neg=-5", "name=O'Brien"})
		Return ini
	End Function

	''' <summary>Opens the job as the program does; returns what it wrote to standard output.</summary>
	Private Function RunJob(ByVal ini As String) As String
		Dim printed As New StringWriter()
		Dim standardOutput = Console.Out
		' The Finally block restores the console even if the job throws; otherwise later tests
		' would write into this discarded writer.
		Console.SetOut(printed)
		Try
			OeffneNeuenReportAusIni(ini)
		Finally
			Console.SetOut(standardOutput)
		End Try
		Return printed.ToString()
	End Function

	Private Function StartProgram(ByVal fileName As String, ByVal arguments As String) As Process
		Return Process.Start(New ProcessStartInfo(fileName, arguments) With {
			.WorkingDirectory = _dir, .UseShellExecute = False, .RedirectStandardOutput = True})
	End Function

	Private Shared Function NextLine(ByVal program As Process) As String
		Dim line = program.StandardOutput.ReadLineAsync()
		' The 30-second wait makes a silent or hung program fail the test instead of blocking it
		' forever.
		Assert.True(line.Wait(30000), "the program wrote no line in time")
		Return line.Result
	End Function

	<Fact>
	Public Sub ReportWindowShowsTheJob()
		Dim printed = RunJob(WriteJob("job.ini", "preview"))

		Dim window = Application.OpenForms.OfType(Of ReportFenster)().Last()
		Assert.Equal("Monthly", window.Text)
		Assert.Equal(String.Join(Environment.NewLine, {
			$"Report {_dir}/job.rpt",
			"Table Kunden: server srv1, integrated security True",
			"Table Rechnungen: server srv2, integrated security True",
			"Table Praxis: server , integrated security False",
			"Formula Title: 'Monthly'",
			"Formula count: 42",
			"Formula neg: '-5'",
			"Formula name: 'O''Brien'"}), window.ReportAnsicht.Text)
		Assert.EndsWith($"preview Monthly {_dir}/job.rpt" & vbCrLf, Global.at.avalon.nReport.My.MyProject.Forms.MainForm.TextLog.Text)
		Assert.Equal("", printed)

		' Closing the window closes its report.
		Dim report = CType(window.ReportAnsicht.ReportSource, CrystalDecisions.CrystalReports.Engine.ReportDocument)
		window.Close()
		Assert.Empty(report.Database.Tables)

		' An empty formula section sets no formula.
		Dim bare = WriteJob("bare.ini", "preview")
		' Take(6) keeps [Report], its four keys and the bare [formula] header, leaving that
		' section with no keys.
		File.WriteAllLines(bare, File.ReadAllLines(bare).Take(6))
		RunJob(bare)
		Assert.DoesNotContain("Formula", Application.OpenForms.OfType(Of ReportFenster)().Last().ReportAnsicht.Text)
	End Sub

	<Fact>
	Public Sub PrintActionPrintsTheShownReport()
		Dim printed = RunJob(WriteJob("job.ini", "Print"))

		' The print action is matched whatever its case, here "Print". It prints one collated copy
		' of pages 1 to 999.
		Assert.Equal($"print {_dir}/job.rpt: 1 copies, collated True, pages 1-999" & Environment.NewLine, printed)
		Assert.StartsWith($"Report {_dir}/job.rpt", Application.OpenForms.OfType(Of ReportFenster)().Last().ReportAnsicht.Text)
	End Sub

	<Fact>
	Public Sub GetSettingReadsJobFiles()
		Dim ini = Path.Combine(_dir, "settings.ini")
		' "Name =  value  " is expected back as "value", trimmed. The 2000-character value checks
		' that long values are cut.
		File.WriteAllLines(ini, {"[Report]", "Name =  value  ", $"long={New String("x"c, 2000)}", "[formula]", "a=1", "B=2"})

		Assert.Equal("value", GetSetting("report", "NAME", "default", ini))
		Assert.Equal("default", GetSetting("report", "missing", "default", ini))
		Assert.Equal("default", GetSetting("missing", "name", "default", ini))
		Assert.Equal("default", GetSetting("report", "name", "default", Path.Combine(_dir, "missing.ini")))
		' 1023 is the length left after the Kernel32 replacement cuts the value to nSize - 1.
		Assert.Equal(1023, GetSetting("report", "long", "", ini).Length)
		' With no key name, the section's key names come back joined by NUL, in their written
		' case.
		Assert.Equal("a" & vbNullChar & "B", GetSetting("formula", Nothing, "", ini))
	End Sub

	<Fact>
	Public Sub LaterLaunchHandsItsJobsToTheRunningInstance()
		Dim first = StartProgram("mono", $"""{_program}"" {WriteJob("a.ini", "print")}")
		Try
			Assert.StartsWith($"print {_dir}/a.rpt:", NextLine(first))

			' The later launch has an upper-case .INI job and an extra argument. It must exit with
			' 0 and leave its job to the first instance, which prints it.
			Dim later = StartProgram("mono", $"""{_program}"" {WriteJob("b.INI", "print")} other.txt")
			Assert.True(later.WaitForExit(30000))
			Assert.Equal(0, later.ExitCode)
			Assert.StartsWith($"print {_dir}/b.rpt:", NextLine(first))
		Finally
			' The first instance keeps running, so it is killed here even when an assertion fails.
			first.Kill()
		End Try
	End Sub

	<Fact>
	Public Sub OnTheReportHostTheFixedJobFileOpens()
		' On Linux the backslashes are ordinary characters, so this copies to a single file inside
		' _dir.
		File.Copy(WriteJob("fixed.ini", "print"), Path.Combine(_dir, "c:\temp\print085291,25452.ini"))
		' unshare -u gives the shell its own host name, so setting it leaves the machine's host
		' name alone.
		Dim program = StartProgram("unshare", $"-u sh -c ""hostname reporthost.example && exec mono '{_program}' other.txt""")
		Try
			Assert.StartsWith($"print {_dir}/fixed.rpt:", NextLine(program))
		Finally
			program.Kill()
		End Try
	End Sub
End Class
