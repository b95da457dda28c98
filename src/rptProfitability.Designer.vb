<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptProfitability
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Designer

    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter
    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptProfitability))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.lblRptDate = New DataDynamics.ActiveReports.Label
        Me.lblRptTime = New DataDynamics.ActiveReports.Label
        Me.lblHeader = New DataDynamics.ActiveReports.Label
        Me.lblSubHeader = New DataDynamics.ActiveReports.Label
        Me.lblDepartmentName = New DataDynamics.ActiveReports.Label
        Me.lblQtySold = New DataDynamics.ActiveReports.Label
        Me.lblExtPrice = New DataDynamics.ActiveReports.Label
        Me.lblExtCost = New DataDynamics.ActiveReports.Label
        Me.lblMarginPer = New DataDynamics.ActiveReports.Label
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.txtDepartmentName = New DataDynamics.ActiveReports.TextBox
        Me.txtQtySold = New DataDynamics.ActiveReports.TextBox
        Me.txtExtPrice = New DataDynamics.ActiveReports.TextBox
        Me.txtExtCost = New DataDynamics.ActiveReports.TextBox
        Me.txtMarginPer = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.ReportHeader1 = New DataDynamics.ActiveReports.ReportHeader
        Me.ReportFooter1 = New DataDynamics.ActiveReports.ReportFooter
        Me.txtTotQtySold = New DataDynamics.ActiveReports.TextBox
        Me.txtTotExtPrice = New DataDynamics.ActiveReports.TextBox
        Me.txtTotExtCost = New DataDynamics.ActiveReports.TextBox
        Me.txtTotMarginPer = New DataDynamics.ActiveReports.TextBox
        CType(Me.lblRptDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblRptTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblDepartmentName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblQtySold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblExtPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblExtCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblMarginPer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDepartmentName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtQtySold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExtPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtExtCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMarginPer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotQtySold, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotExtPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotExtCost, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotMarginPer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblRptDate, Me.lblRptTime, Me.lblHeader, Me.lblSubHeader, Me.lblDepartmentName, Me.lblQtySold, Me.lblExtPrice, Me.lblExtCost, Me.lblMarginPer})
        Me.PageHeader1.Height = 0.8229167!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'lblRptDate
        '
        Me.lblRptDate.Border.BottomColor = System.Drawing.Color.Black
        Me.lblRptDate.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblRptDate.Border.LeftColor = System.Drawing.Color.Black
        Me.lblRptDate.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblRptDate.Border.RightColor = System.Drawing.Color.Black
        Me.lblRptDate.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblRptDate.Border.TopColor = System.Drawing.Color.Black
        Me.lblRptDate.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblRptDate.Height = 0.1979167!
        Me.lblRptDate.HyperLink = Nothing
        Me.lblRptDate.Left = 0.0625!
        Me.lblRptDate.Name = "lblRptDate"
        Me.lblRptDate.Style = ""
        Me.lblRptDate.Text = ""
        Me.lblRptDate.Top = 0.0625!
        Me.lblRptDate.Width = 1.0!
        '
        'lblRptTime
        '
        Me.lblRptTime.Border.BottomColor = System.Drawing.Color.Black
        Me.lblRptTime.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblRptTime.Border.LeftColor = System.Drawing.Color.Black
        Me.lblRptTime.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblRptTime.Border.RightColor = System.Drawing.Color.Black
        Me.lblRptTime.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblRptTime.Border.TopColor = System.Drawing.Color.Black
        Me.lblRptTime.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblRptTime.Height = 0.1979167!
        Me.lblRptTime.HyperLink = Nothing
        Me.lblRptTime.Left = 0.0625!
        Me.lblRptTime.Name = "lblRptTime"
        Me.lblRptTime.Style = ""
        Me.lblRptTime.Text = ""
        Me.lblRptTime.Top = 0.25!
        Me.lblRptTime.Width = 1.0!
        '
        'lblHeader
        '
        Me.lblHeader.Border.BottomColor = System.Drawing.Color.Black
        Me.lblHeader.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblHeader.Border.LeftColor = System.Drawing.Color.Black
        Me.lblHeader.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblHeader.Border.RightColor = System.Drawing.Color.Black
        Me.lblHeader.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblHeader.Border.TopColor = System.Drawing.Color.Black
        Me.lblHeader.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblHeader.Height = 0.1875!
        Me.lblHeader.HyperLink = Nothing
        Me.lblHeader.Left = 1.5!
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Style = "color: DarkBlue; ddo-char-set: 0; text-align: center; font-weight: bold; font-size:" & _
            " 12pt; "
        Me.lblHeader.Text = "Department Sales Summary"
        Me.lblHeader.Top = 0.0625!
        Me.lblHeader.Width = 3.5!
        '
        'lblSubHeader
        '
        Me.lblSubHeader.Border.BottomColor = System.Drawing.Color.Black
        Me.lblSubHeader.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSubHeader.Border.LeftColor = System.Drawing.Color.Black
        Me.lblSubHeader.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSubHeader.Border.RightColor = System.Drawing.Color.Black
        Me.lblSubHeader.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSubHeader.Border.TopColor = System.Drawing.Color.Black
        Me.lblSubHeader.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblSubHeader.Height = 0.1875!
        Me.lblSubHeader.HyperLink = Nothing
        Me.lblSubHeader.Left = 1.5!
        Me.lblSubHeader.Name = "lblSubHeader"
        Me.lblSubHeader.Style = "color: DarkBlue; ddo-char-set: 0; text-align: center; font-weight: bold; font-size:" & _
            " 9.75pt; "
        Me.lblSubHeader.Text = "Date:"
        Me.lblSubHeader.Top = 0.375!
        Me.lblSubHeader.Width = 3.5!
        '
        'lblDepartmentName
        '
        Me.lblDepartmentName.Border.BottomColor = System.Drawing.Color.Black
        Me.lblDepartmentName.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDepartmentName.Border.LeftColor = System.Drawing.Color.Black
        Me.lblDepartmentName.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDepartmentName.Border.RightColor = System.Drawing.Color.Black
        Me.lblDepartmentName.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDepartmentName.Border.TopColor = System.Drawing.Color.Black
        Me.lblDepartmentName.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblDepartmentName.Height = 0.1875!
        Me.lblDepartmentName.HyperLink = Nothing
        Me.lblDepartmentName.Left = 0.0625!
        Me.lblDepartmentName.Name = "lblDepartmentName"
        Me.lblDepartmentName.Style = "ddo-char-set: 0; font-weight: bold; font-size: 9.75pt; "
        Me.lblDepartmentName.Text = "Department Name"
        Me.lblDepartmentName.Top = 0.625!
        Me.lblDepartmentName.Width = 2.0625!
        '
        'lblQtySold
        '
        Me.lblQtySold.Border.BottomColor = System.Drawing.Color.Black
        Me.lblQtySold.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblQtySold.Border.LeftColor = System.Drawing.Color.Black
        Me.lblQtySold.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblQtySold.Border.RightColor = System.Drawing.Color.Black
        Me.lblQtySold.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblQtySold.Border.TopColor = System.Drawing.Color.Black
        Me.lblQtySold.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblQtySold.Height = 0.1875!
        Me.lblQtySold.HyperLink = Nothing
        Me.lblQtySold.Left = 2.1875!
        Me.lblQtySold.Name = "lblQtySold"
        Me.lblQtySold.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.lblQtySold.Text = "Qty Sold"
        Me.lblQtySold.Top = 0.625!
        Me.lblQtySold.Width = 0.6875!
        '
        'lblExtPrice
        '
        Me.lblExtPrice.Border.BottomColor = System.Drawing.Color.Black
        Me.lblExtPrice.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblExtPrice.Border.LeftColor = System.Drawing.Color.Black
        Me.lblExtPrice.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblExtPrice.Border.RightColor = System.Drawing.Color.Black
        Me.lblExtPrice.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblExtPrice.Border.TopColor = System.Drawing.Color.Black
        Me.lblExtPrice.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblExtPrice.Height = 0.1875!
        Me.lblExtPrice.HyperLink = Nothing
        Me.lblExtPrice.Left = 2.9375!
        Me.lblExtPrice.Name = "lblExtPrice"
        Me.lblExtPrice.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.lblExtPrice.Text = "Ext Price"
        Me.lblExtPrice.Top = 0.625!
        Me.lblExtPrice.Width = 1.125!
        '
        'lblExtCost
        '
        Me.lblExtCost.Border.BottomColor = System.Drawing.Color.Black
        Me.lblExtCost.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblExtCost.Border.LeftColor = System.Drawing.Color.Black
        Me.lblExtCost.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblExtCost.Border.RightColor = System.Drawing.Color.Black
        Me.lblExtCost.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblExtCost.Border.TopColor = System.Drawing.Color.Black
        Me.lblExtCost.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblExtCost.Height = 0.1875!
        Me.lblExtCost.HyperLink = Nothing
        Me.lblExtCost.Left = 4.125!
        Me.lblExtCost.Name = "lblExtCost"
        Me.lblExtCost.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.lblExtCost.Text = "Ext Cost"
        Me.lblExtCost.Top = 0.625!
        Me.lblExtCost.Width = 1.125!
        '
        'lblMarginPer
        '
        Me.lblMarginPer.Border.BottomColor = System.Drawing.Color.Black
        Me.lblMarginPer.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblMarginPer.Border.LeftColor = System.Drawing.Color.Black
        Me.lblMarginPer.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblMarginPer.Border.RightColor = System.Drawing.Color.Black
        Me.lblMarginPer.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblMarginPer.Border.TopColor = System.Drawing.Color.Black
        Me.lblMarginPer.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.lblMarginPer.Height = 0.1875!
        Me.lblMarginPer.HyperLink = Nothing
        Me.lblMarginPer.Left = 5.3125!
        Me.lblMarginPer.Name = "lblMarginPer"
        Me.lblMarginPer.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.lblMarginPer.Text = "Margin %"
        Me.lblMarginPer.Top = 0.625!
        Me.lblMarginPer.Width = 1.125!
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtDepartmentName, Me.txtQtySold, Me.txtExtPrice, Me.txtExtCost, Me.txtMarginPer})
        Me.Detail1.Height = 0.1979167!
        Me.Detail1.Name = "Detail1"
        '
        'txtDepartmentName
        '
        Me.txtDepartmentName.Border.BottomColor = System.Drawing.Color.Black
        Me.txtDepartmentName.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtDepartmentName.Border.LeftColor = System.Drawing.Color.Black
        Me.txtDepartmentName.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtDepartmentName.Border.RightColor = System.Drawing.Color.Black
        Me.txtDepartmentName.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtDepartmentName.Border.TopColor = System.Drawing.Color.Black
        Me.txtDepartmentName.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtDepartmentName.DataField = "DepartmentName"
        Me.txtDepartmentName.Height = 0.1875!
        Me.txtDepartmentName.Left = 0.0625!
        Me.txtDepartmentName.Name = "txtDepartmentName"
        Me.txtDepartmentName.Style = ""
        Me.txtDepartmentName.Text = Nothing
        Me.txtDepartmentName.Top = 0.0!
        Me.txtDepartmentName.Width = 2.0625!
        '
        'txtQtySold
        '
        Me.txtQtySold.Border.BottomColor = System.Drawing.Color.Black
        Me.txtQtySold.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtQtySold.Border.LeftColor = System.Drawing.Color.Black
        Me.txtQtySold.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtQtySold.Border.RightColor = System.Drawing.Color.Black
        Me.txtQtySold.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtQtySold.Border.TopColor = System.Drawing.Color.Black
        Me.txtQtySold.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtQtySold.DataField = "Qty"
        Me.txtQtySold.Height = 0.1875!
        Me.txtQtySold.Left = 2.1875!
        Me.txtQtySold.Name = "txtQtySold"
        Me.txtQtySold.Style = "text-align: right; "
        Me.txtQtySold.Text = Nothing
        Me.txtQtySold.Top = 0.0!
        Me.txtQtySold.Width = 0.6875!
        '
        'txtExtPrice
        '
        Me.txtExtPrice.Border.BottomColor = System.Drawing.Color.Black
        Me.txtExtPrice.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtExtPrice.Border.LeftColor = System.Drawing.Color.Black
        Me.txtExtPrice.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtExtPrice.Border.RightColor = System.Drawing.Color.Black
        Me.txtExtPrice.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtExtPrice.Border.TopColor = System.Drawing.Color.Black
        Me.txtExtPrice.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtExtPrice.DataField = "Price"
        Me.txtExtPrice.Height = 0.1875!
        Me.txtExtPrice.Left = 2.9375!
        Me.txtExtPrice.Name = "txtExtPrice"
        Me.txtExtPrice.Style = "text-align: right; "
        Me.txtExtPrice.Text = Nothing
        Me.txtExtPrice.Top = 0.0!
        Me.txtExtPrice.Width = 1.125!
        '
        'txtExtCost
        '
        Me.txtExtCost.Border.BottomColor = System.Drawing.Color.Black
        Me.txtExtCost.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtExtCost.Border.LeftColor = System.Drawing.Color.Black
        Me.txtExtCost.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtExtCost.Border.RightColor = System.Drawing.Color.Black
        Me.txtExtCost.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtExtCost.Border.TopColor = System.Drawing.Color.Black
        Me.txtExtCost.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtExtCost.Height = 0.1875!
        Me.txtExtCost.Left = 4.125!
        Me.txtExtCost.Name = "txtExtCost"
        Me.txtExtCost.Style = "text-align: right; "
        Me.txtExtCost.Text = Nothing
        Me.txtExtCost.Top = 0.0!
        Me.txtExtCost.Width = 1.125!
        '
        'txtMarginPer
        '
        Me.txtMarginPer.Border.BottomColor = System.Drawing.Color.Black
        Me.txtMarginPer.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtMarginPer.Border.LeftColor = System.Drawing.Color.Black
        Me.txtMarginPer.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtMarginPer.Border.RightColor = System.Drawing.Color.Black
        Me.txtMarginPer.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtMarginPer.Border.TopColor = System.Drawing.Color.Black
        Me.txtMarginPer.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtMarginPer.Height = 0.1875!
        Me.txtMarginPer.Left = 5.3125!
        Me.txtMarginPer.Name = "txtMarginPer"
        Me.txtMarginPer.Style = "text-align: right; "
        Me.txtMarginPer.Text = Nothing
        Me.txtMarginPer.Top = 0.0!
        Me.txtMarginPer.Width = 1.125!
        '
        'PageFooter1
        '
        Me.PageFooter1.Height = 0.0!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Height = 0.0!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtTotQtySold, Me.txtTotExtPrice, Me.txtTotExtCost, Me.txtTotMarginPer})
        Me.ReportFooter1.Height = 0.1979167!
        Me.ReportFooter1.Name = "ReportFooter1"
        '
        'txtTotQtySold
        '
        Me.txtTotQtySold.Border.BottomColor = System.Drawing.Color.Black
        Me.txtTotQtySold.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotQtySold.Border.LeftColor = System.Drawing.Color.Black
        Me.txtTotQtySold.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotQtySold.Border.RightColor = System.Drawing.Color.Black
        Me.txtTotQtySold.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotQtySold.Border.TopColor = System.Drawing.Color.Black
        Me.txtTotQtySold.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotQtySold.DataField = "Qty"
        Me.txtTotQtySold.Height = 0.1875!
        Me.txtTotQtySold.Left = 2.1875!
        Me.txtTotQtySold.Name = "txtTotQtySold"
        Me.txtTotQtySold.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.txtTotQtySold.Text = Nothing
        Me.txtTotQtySold.Top = 0.0!
        Me.txtTotQtySold.Width = 0.6875!
        '
        'txtTotExtPrice
        '
        Me.txtTotExtPrice.Border.BottomColor = System.Drawing.Color.Black
        Me.txtTotExtPrice.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotExtPrice.Border.LeftColor = System.Drawing.Color.Black
        Me.txtTotExtPrice.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotExtPrice.Border.RightColor = System.Drawing.Color.Black
        Me.txtTotExtPrice.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotExtPrice.Border.TopColor = System.Drawing.Color.Black
        Me.txtTotExtPrice.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotExtPrice.Height = 0.1875!
        Me.txtTotExtPrice.Left = 2.9375!
        Me.txtTotExtPrice.Name = "txtTotExtPrice"
        Me.txtTotExtPrice.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.txtTotExtPrice.Text = Nothing
        Me.txtTotExtPrice.Top = 0.0!
        Me.txtTotExtPrice.Width = 1.125!
        '
        'txtTotExtCost
        '
        Me.txtTotExtCost.Border.BottomColor = System.Drawing.Color.Black
        Me.txtTotExtCost.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotExtCost.Border.LeftColor = System.Drawing.Color.Black
        Me.txtTotExtCost.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotExtCost.Border.RightColor = System.Drawing.Color.Black
        Me.txtTotExtCost.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotExtCost.Border.TopColor = System.Drawing.Color.Black
        Me.txtTotExtCost.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotExtCost.Height = 0.1875!
        Me.txtTotExtCost.Left = 4.125!
        Me.txtTotExtCost.Name = "txtTotExtCost"
        Me.txtTotExtCost.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.txtTotExtCost.Text = Nothing
        Me.txtTotExtCost.Top = 0.0!
        Me.txtTotExtCost.Width = 1.125!
        '
        'txtTotMarginPer
        '
        Me.txtTotMarginPer.Border.BottomColor = System.Drawing.Color.Black
        Me.txtTotMarginPer.Border.BottomStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotMarginPer.Border.LeftColor = System.Drawing.Color.Black
        Me.txtTotMarginPer.Border.LeftStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotMarginPer.Border.RightColor = System.Drawing.Color.Black
        Me.txtTotMarginPer.Border.RightStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotMarginPer.Border.TopColor = System.Drawing.Color.Black
        Me.txtTotMarginPer.Border.TopStyle = DataDynamics.ActiveReports.BorderLineStyle.None
        Me.txtTotMarginPer.Height = 0.1875!
        Me.txtTotMarginPer.Left = 5.3125!
        Me.txtTotMarginPer.Name = "txtTotMarginPer"
        Me.txtTotMarginPer.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-size: 9.75pt; "
        Me.txtTotMarginPer.Text = Nothing
        Me.txtTotMarginPer.Top = 0.0!
        Me.txtTotMarginPer.Width = 1.125!
        '
        'rptProfitability
        '
        Me.MasterReport = False
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.Sections.Add(Me.ReportHeader1)
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        Me.Sections.Add(Me.ReportFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight:" & _
                    " normal; font-size: 10pt; color: Black; ", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style:" & _
                    " italic; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ", "Heading3", "Normal"))
        CType(Me.lblRptDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblRptTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblDepartmentName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblQtySold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblExtPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblExtCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMarginPer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDepartmentName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtQtySold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExtPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtExtCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMarginPer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotQtySold, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotExtPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotExtCost, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotMarginPer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents lblRptDate As DataDynamics.ActiveReports.Label
    Friend WithEvents lblRptTime As DataDynamics.ActiveReports.Label
    Friend WithEvents lblHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblSubHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblDepartmentName As DataDynamics.ActiveReports.Label
    Friend WithEvents lblQtySold As DataDynamics.ActiveReports.Label
    Friend WithEvents lblExtPrice As DataDynamics.ActiveReports.Label
    Friend WithEvents lblExtCost As DataDynamics.ActiveReports.Label
    Friend WithEvents lblMarginPer As DataDynamics.ActiveReports.Label
    Friend WithEvents txtDepartmentName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtQtySold As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtExtPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtExtCost As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtMarginPer As DataDynamics.ActiveReports.TextBox
    Friend WithEvents ReportHeader1 As DataDynamics.ActiveReports.ReportHeader
    Friend WithEvents ReportFooter1 As DataDynamics.ActiveReports.ReportFooter
    Friend WithEvents txtTotQtySold As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtTotExtPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtTotExtCost As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtTotMarginPer As DataDynamics.ActiveReports.TextBox
End Class
