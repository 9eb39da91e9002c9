<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportFenster
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ReportAnsicht = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        '
        'ReportAnsicht
        '
        Me.ReportAnsicht.ActiveViewIndex = -1
        Me.ReportAnsicht.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ReportAnsicht.Cursor = System.Windows.Forms.Cursors.Default
        Me.ReportAnsicht.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportAnsicht.Location = New System.Drawing.Point(0, 0)
        Me.ReportAnsicht.Name = "ReportAnsicht"
        Me.ReportAnsicht.Size = New System.Drawing.Size(440, 339)
        Me.ReportAnsicht.TabIndex = 0
        '
        'ReportFenster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 339)
        Me.Controls.Add(Me.ReportAnsicht)
        Me.Name = "ReportFenster"
        Me.Text = "Ausgabefenster"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents ReportAnsicht As CrystalDecisions.Windows.Forms.CrystalReportViewer

End Class
