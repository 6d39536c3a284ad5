<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Public Class rptProjectTaskListing
	Inherits DataDynamics.ActiveReports.ActiveReport

	Public Sub New()
		MyBase.New()
		'This call is required by the Active Reports Designer
		'DO NOT TOUCH THE REPORT LAYOUT CODE WITH IntelliSense!
		InitializeComponent()
	End Sub
#Region "ActiveReports Designer generated code"
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
	End Sub
	Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
	Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
	Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
	'NOTE: The following procedure is required by the ActiveReports Designer
	'It can be modified using the ActiveReports Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptProjectTaskListing))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.Label6 = New DataDynamics.ActiveReports.Label
        Me.Label5 = New DataDynamics.ActiveReports.Label
        Me.Label1 = New DataDynamics.ActiveReports.Label
        Me.Label3 = New DataDynamics.ActiveReports.Label
        Me.Label4 = New DataDynamics.ActiveReports.Label
        Me.Line1 = New DataDynamics.ActiveReports.Line
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.TextBox2 = New DataDynamics.ActiveReports.TextBox
        Me.CheckBox1 = New DataDynamics.ActiveReports.CheckBox
        Me.TextBox3 = New DataDynamics.ActiveReports.TextBox
        Me.TextBox4 = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.Line2 = New DataDynamics.ActiveReports.Line
        Me.Label7 = New DataDynamics.ActiveReports.Label
        Me.ReportInfo1 = New DataDynamics.ActiveReports.ReportInfo
        Me.GroupHeader1 = New DataDynamics.ActiveReports.GroupHeader
        Me.TextBox1 = New DataDynamics.ActiveReports.TextBox
        Me.Label2 = New DataDynamics.ActiveReports.Label
        Me.GroupFooter1 = New DataDynamics.ActiveReports.GroupFooter
        Me.Line3 = New DataDynamics.ActiveReports.Line
        Me.txtTaskDetails = New DataDynamics.ActiveReports.TextBox
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CheckBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportInfo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTaskDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label6, Me.Label5, Me.Label1, Me.Label3, Me.Label4, Me.Line1})
        Me.PageHeader1.Height = 0.71875!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'Label6
        '
        Me.Label6.Height = 0.2!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 5.167!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "text-align: center"
        Me.Label6.Text = "Due Date"
        Me.Label6.Top = 0.469!
        Me.Label6.Width = 1.0!
        '
        'Label5
        '
        Me.Label5.Height = 0.2!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 4.167!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "text-align: center"
        Me.Label5.Text = "Start Date"
        Me.Label5.Top = 0.469!
        Me.Label5.Width = 1.0!
        '
        'Label1
        '
        Me.Label1.Height = 0.283!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0.052!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-size: 14.25pt; font-family: Tahoma"
        Me.Label1.Text = "Project Task Listing Report"
        Me.Label1.Top = 0.0!
        Me.Label1.Width = 2.969!
        '
        'Label3
        '
        Me.Label3.Height = 0.2!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 0.052!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "font-size: 9.75pt; font-family: Tahoma"
        Me.Label3.Text = "Task Subject"
        Me.Label3.Top = 0.469!
        Me.Label3.Width = 1.0!
        '
        'Label4
        '
        Me.Label4.Height = 0.2!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 6.219!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "text-align: center; font-size: 9.75pt; font-family: Tahoma"
        Me.Label4.Text = "Complete"
        Me.Label4.Top = 0.469!
        Me.Label4.Width = 1.0!
        '
        'Line1
        '
        Me.Line1.Height = 0.0!
        Me.Line1.Left = 0.052!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.669!
        Me.Line1.Width = 7.324!
        Me.Line1.X1 = 0.052!
        Me.Line1.X2 = 7.376!
        Me.Line1.Y1 = 0.669!
        Me.Line1.Y2 = 0.669!
        '
        'Detail1
        '
        Me.Detail1.CanShrink = True
        Me.Detail1.ColumnSpacing = 0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.TextBox2, Me.CheckBox1, Me.TextBox3, Me.TextBox4, Me.txtTaskDetails})
        Me.Detail1.Height = 0.4374999!
        Me.Detail1.Name = "Detail1"
        '
        'TextBox2
        '
        Me.TextBox2.DataField = "TaskSummary"
        Me.TextBox2.Height = 0.2!
        Me.TextBox2.Left = 0.052!
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Style = "font-size: 9.75pt; font-family: Tahoma"
        Me.TextBox2.Text = "TextBox2"
        Me.TextBox2.Top = 0.0!
        Me.TextBox2.Width = 4.0!
        '
        'CheckBox1
        '
        Me.CheckBox1.CheckAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox1.DataField = "HasBeenCompleted"
        Me.CheckBox1.Height = 0.2!
        Me.CheckBox1.Left = 6.219!
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Style = "font-size: 9.75pt; font-family: Tahoma"
        Me.CheckBox1.Text = ""
        Me.CheckBox1.Top = 0.0!
        Me.CheckBox1.Width = 1.0!
        '
        'TextBox3
        '
        Me.TextBox3.DataField = "TaskStartDate"
        Me.TextBox3.Height = 0.2!
        Me.TextBox3.Left = 4.167!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.OutputFormat = resources.GetString("TextBox3.OutputFormat")
        Me.TextBox3.Style = "text-align: center"
        Me.TextBox3.Text = "TextBox3"
        Me.TextBox3.Top = 0.0!
        Me.TextBox3.Width = 1.0!
        '
        'TextBox4
        '
        Me.TextBox4.DataField = "TaskDueDate"
        Me.TextBox4.Height = 0.2!
        Me.TextBox4.Left = 5.167!
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.OutputFormat = resources.GetString("TextBox4.OutputFormat")
        Me.TextBox4.Style = "text-align: center"
        Me.TextBox4.Text = "TextBox4"
        Me.TextBox4.Top = 0.0!
        Me.TextBox4.Width = 1.0!
        '
        'PageFooter1
        '
        Me.PageFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Line2, Me.Label7, Me.ReportInfo1})
        Me.PageFooter1.Height = 0.5416666!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'Line2
        '
        Me.Line2.Height = 0.0!
        Me.Line2.Left = 0.05200007!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.07300001!
        Me.Line2.Width = 7.324!
        Me.Line2.X1 = 0.05200007!
        Me.Line2.X2 = 7.376!
        Me.Line2.Y1 = 0.07300001!
        Me.Line2.Y2 = 0.07300001!
        '
        'Label7
        '
        Me.Label7.Height = 0.2!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 0.052!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "font-size: 9.75pt; font-family: Tahoma"
        Me.Label7.Text = "MissingLink Project Management"
        Me.Label7.Top = 0.167!
        Me.Label7.Width = 2.094!
        '
        'ReportInfo1
        '
        Me.ReportInfo1.FormatString = "Page {PageNumber} of {PageCount} on {RunDateTime}"
        Me.ReportInfo1.Height = 0.2!
        Me.ReportInfo1.Left = 4.460001!
        Me.ReportInfo1.Name = "ReportInfo1"
        Me.ReportInfo1.Style = "text-align: right; font-size: 9.75pt; font-family: Tahoma"
        Me.ReportInfo1.Top = 0.167!
        Me.ReportInfo1.Width = 2.916!
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.TextBox1, Me.Label2})
        Me.GroupHeader1.DataField = "ProjectID"
        Me.GroupHeader1.Height = 0.25!
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.RepeatStyle = DataDynamics.ActiveReports.RepeatStyle.OnPage
        '
        'TextBox1
        '
        Me.TextBox1.DataField = "ProjectDesc"
        Me.TextBox1.Height = 0.2!
        Me.TextBox1.Left = 1.115!
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = "font-size: 9.75pt; font-family: Tahoma"
        Me.TextBox1.Text = Nothing
        Me.TextBox1.Top = 0.0!
        Me.TextBox1.Width = 2.937!
        '
        'Label2
        '
        Me.Label2.Height = 0.2!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0.052!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-size: 9.75pt; font-family: Tahoma"
        Me.Label2.Text = "Project:"
        Me.Label2.Top = 0.0!
        Me.Label2.Width = 1.0!
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Line3})
        Me.GroupFooter1.Height = 0.125!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'Line3
        '
        Me.Line3.Height = 0.0!
        Me.Line3.Left = 0.052!
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.062!
        Me.Line3.Width = 7.324!
        Me.Line3.X1 = 0.052!
        Me.Line3.X2 = 7.376!
        Me.Line3.Y1 = 0.062!
        Me.Line3.Y2 = 0.062!
        '
        'txtTaskDetails
        '
        Me.txtTaskDetails.DataField = "TaskDetails"
        Me.txtTaskDetails.Height = 0.2!
        Me.txtTaskDetails.Left = 0.05200005!
        Me.txtTaskDetails.Name = "txtTaskDetails"
        Me.txtTaskDetails.Text = "TextBox5"
        Me.txtTaskDetails.Top = 0.237!
        Me.txtTaskDetails.Width = 7.167!
        '
        'rptProjectTaskListing
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Left = 0.5!
        Me.PageSettings.Margins.Right = 0.5!
        Me.PageSettings.Margins.Top = 0.5!
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.489583!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: norma" & _
                    "l; font-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" & _
                    "lic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CheckBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportInfo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTaskDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
	Friend WithEvents Line2 As DataDynamics.ActiveReports.Line
	Friend WithEvents Label7 As DataDynamics.ActiveReports.Label
	Friend WithEvents ReportInfo1 As DataDynamics.ActiveReports.ReportInfo
	Private WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader
	Private WithEvents TextBox1 As DataDynamics.ActiveReports.TextBox
	Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
	Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
	Private WithEvents Label3 As DataDynamics.ActiveReports.Label
	Private WithEvents Label4 As DataDynamics.ActiveReports.Label
	Private WithEvents TextBox2 As DataDynamics.ActiveReports.TextBox
	Private WithEvents CheckBox1 As DataDynamics.ActiveReports.CheckBox
	Private WithEvents Label2 As DataDynamics.ActiveReports.Label
	Friend WithEvents Line1 As DataDynamics.ActiveReports.Line
	Friend WithEvents Line3 As DataDynamics.ActiveReports.Line
	Private WithEvents Label6 As DataDynamics.ActiveReports.Label
	Private WithEvents Label5 As DataDynamics.ActiveReports.Label
	Private WithEvents TextBox3 As DataDynamics.ActiveReports.TextBox
	Private WithEvents TextBox4 As DataDynamics.ActiveReports.TextBox
	Private WithEvents txtTaskDetails As DataDynamics.ActiveReports.TextBox
#End Region

    Private mb_ShowDetails As Boolean
    Public Property bShowDetails() As Boolean
        Get
            Return mb_ShowDetails
        End Get
        Set(ByVal Value As Boolean)
            mb_ShowDetails = Value
        End Set
    End Property

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format

    End Sub

    Private Sub rptProjectTaskListing_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Me.txtTaskDetails.Visible = Me.mb_ShowDetails
    End Sub
End Class
