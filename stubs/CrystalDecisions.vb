' Stand-in for the Crystal Reports engine and viewer (CrystalDecisions.*), which no registry
' serves: only the members that ReportFenster calls. Its report file is plain text, one database
' table name a line; the viewer shows the report as text, and printing writes a line to standard
' output in place of the printer.
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.[Shared]

	Public Enum OpenReportMethod
		OpenReportByTempCopy
	End Enum

	''' <summary>Keeps the number that the caller gives; ReportFenster gives 4.</summary>
	Public Enum ConnectionInfoType
		Unknown
	End Enum

	Public Class ConnectionInfo
		Public Property AllowCustomConnection As Boolean
		Public Property Type As ConnectionInfoType
		Public Property ServerName As String = ""
		Public Property IntegratedSecurity As Boolean

		Friend Function Copy() As ConnectionInfo
			Return CType(MemberwiseClone(), ConnectionInfo)
		End Function
	End Class

	Public Class TableLogOnInfo
		Public Property ConnectionInfo As New ConnectionInfo()
	End Class

End Namespace

Namespace CrystalDecisions.CrystalReports.Engine

	Public Class ReportDocument
		Inherits System.ComponentModel.Component

		Public ReadOnly Property FileName As String = ""
		Public ReadOnly Property Database As New Database()
		Public ReadOnly Property DataDefinition As New DataDefinition()

		''' <summary>Reads the tables of the report file; a missing file fails.</summary>
		Public Sub Load(ByVal filename As String, ByVal openMethod As OpenReportMethod)
			For Each line As String In File.ReadAllLines(filename)
				If line.Trim() <> "" Then Database.Tables.Add(New Table(line.Trim()))
			Next
			_FileName = filename
		End Sub

		''' <summary>Unloads the report: its file name, tables and formula fields are let go.</summary>
		Public Sub Close()
			_FileName = ""
			Database.Tables.Clear()
			DataDefinition.FormulaFields.Clear()
		End Sub

		Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
			Console.WriteLine($"print {FileName}: {nCopies} copies, collated {collated}, pages {startPageN}-{endPageN}")
		End Sub
	End Class

	Public Class Database
		Public ReadOnly Property Tables As New List(Of Table)
	End Class

	''' <summary>A change to LogOnInfo reaches the table only through ApplyLogOnInfo.</summary>
	Public Class Table
		Private _connection As New ConnectionInfo()
		Public ReadOnly Property Name As String

		Public Sub New(ByVal name As String)
			Me.Name = name
		End Sub

		Public ReadOnly Property LogOnInfo As TableLogOnInfo
			Get
				Return New TableLogOnInfo With {.ConnectionInfo = _connection.Copy()}
			End Get
		End Property

		Public Sub ApplyLogOnInfo(ByVal logonInfo As TableLogOnInfo)
			_connection = logonInfo.ConnectionInfo.Copy()
		End Sub
	End Class

	Public Class DataDefinition
		Public ReadOnly Property FormulaFields As New FormulaFieldDefinitions()
	End Class

	Public Class FormulaFieldDefinitions
		Inherits List(Of FormulaFieldDefinition)

		''' <summary>The formula field of that name; one that the report lacks is added.</summary>
		Default Public Overloads ReadOnly Property Item(ByVal fieldName As String) As FormulaFieldDefinition
			Get
				Dim field = Find(Function(f) f.Name = fieldName)
				If field Is Nothing Then
					field = New FormulaFieldDefinition With {.Name = fieldName}
					Add(field)
				End If
				Return field
			End Get
		End Property
	End Class

	Public Class FormulaFieldDefinition
		Public Property Name As String
		Public Property Text As String = ""
	End Class

End Namespace

Namespace CrystalDecisions.Windows.Forms

	Public Class CrystalReportViewer
		Inherits Global.System.Windows.Forms.TextBox

		Private _reportSource As Object

		Public Sub New()
			Multiline = True
			[ReadOnly] = True
		End Sub

		Public Property ActiveViewIndex As Integer

		''' <summary>Shows the report as text: its file, each table's connection, each formula.</summary>
		Public Property ReportSource As Object
			Get
				Return _reportSource
			End Get
			Set(ByVal value As Object)
				_reportSource = value
				Dim report = CType(value, ReportDocument)
				Dim lines As New List(Of String) From {"Report " & report.FileName}
				For Each reportTable In report.Database.Tables
					Dim info = reportTable.LogOnInfo.ConnectionInfo
					lines.Add($"Table {reportTable.Name}: server {info.ServerName}, integrated security {info.IntegratedSecurity}")
				Next
				For Each field In report.DataDefinition.FormulaFields
					lines.Add($"Formula {field.Name}: {field.Text}")
				Next
				Text = String.Join(Environment.NewLine, lines)
			End Set
		End Property
	End Class

End Namespace
