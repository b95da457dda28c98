<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rptPastCutOff
    Inherits DataDynamics.ActiveReports.ActiveReport

    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rptPastCutOff))
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.lblMainHeader = New DataDynamics.ActiveReports.Label
        Me.lblSubHeader = New DataDynamics.ActiveReports.Label
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.fldVendName = New DataDynamics.ActiveReports.TextBox
        Me.fldPrice = New DataDynamics.ActiveReports.TextBox
        Me.fldQty = New DataDynamics.ActiveReports.TextBox
        Me.fldItemName = New DataDynamics.ActiveReports.TextBox
        Me.txtItemNum = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.GroupHeader1 = New DataDynamics.ActiveReports.GroupHeader
        Me.lblItemName = New DataDynamics.ActiveReports.Label
        Me.lblQty = New DataDynamics.ActiveReports.Label
        Me.lblPrice = New DataDynamics.ActiveReports.Label
        Me.lblVendorName = New DataDynamics.ActiveReports.Label
        Me.lblItemNum = New DataDynamics.ActiveReports.Label
        Me.GroupFooter1 = New DataDynamics.ActiveReports.GroupFooter
        Me.txtTotPrice = New DataDynamics.ActiveReports.TextBox
        Me.lblTotalDue = New DataDynamics.ActiveReports.Label
        Me.txtTotQty = New DataDynamics.ActiveReports.TextBox
        CType(Me.lblMainHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fldItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtItemNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblVendorName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblItemNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTotalDue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblMainHeader, Me.lblSubHeader})
        Me.PageHeader1.Height = 0.7395833!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'lblMainHeader
        '
        Me.lblMainHeader.Height = 0.375!
        Me.lblMainHeader.HyperLink = Nothing
        Me.lblMainHeader.Left = 0.07142857!
        Me.lblMainHeader.Name = "lblMainHeader"
        Me.lblMainHeader.Style = "font-family: Times New Roman; font-size: 20.25pt; font-style: italic; font-weight" & _
            ": bold; ddo-char-set: 0"
        Me.lblMainHeader.Text = "Items Sold Past Cut Off"
        Me.lblMainHeader.Top = 0.07142857!
        Me.lblMainHeader.Width = 3.625!
        '
        'lblSubHeader
        '
        Me.lblSubHeader.Height = 0.1875!
        Me.lblSubHeader.HyperLink = Nothing
        Me.lblSubHeader.Left = 0.2857143!
        Me.lblSubHeader.Name = "lblSubHeader"
        Me.lblSubHeader.Style = ""
        Me.lblSubHeader.Text = ""
        Me.lblSubHeader.Top = 0.5!
        Me.lblSubHeader.Width = 6.9375!
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.fldVendName, Me.fldPrice, Me.fldQty, Me.fldItemName, Me.txtItemNum})
        Me.Detail1.Height = 0.3020833!
        Me.Detail1.Name = "Detail1"
        '
        'fldVendName
        '
        Me.fldVendName.DataField = "VendorName"
        Me.fldVendName.Height = 0.2142857!
        Me.fldVendName.Left = 0.07142857!
        Me.fldVendName.Name = "fldVendName"
        Me.fldVendName.Style = "font-size: 9.75pt; font-weight: normal; ddo-char-set: 0"
        Me.fldVendName.Text = "VendName"
        Me.fldVendName.Top = 0.0!
        Me.fldVendName.Width = 1.857143!
        '
        'fldPrice
        '
        Me.fldPrice.DataField = "Price"
        Me.fldPrice.Height = 0.2142857!
        Me.fldPrice.Left = 6.071429!
        Me.fldPrice.Name = "fldPrice"
        Me.fldPrice.Style = "text-align: right"
        Me.fldPrice.Text = "Price"
        Me.fldPrice.Top = 0.0!
        Me.fldPrice.Width = 1.0!
        '
        'fldQty
        '
        Me.fldQty.DataField = "Qty"
        Me.fldQty.Height = 0.2142857!
        Me.fldQty.Left = 5.5!
        Me.fldQty.Name = "fldQty"
        Me.fldQty.Style = "text-align: center"
        Me.fldQty.Text = "Qty"
        Me.fldQty.Top = 0.0!
        Me.fldQty.Width = 0.3571427!
        '
        'fldItemName
        '
        Me.fldItemName.DataField = "Desc1"
        Me.fldItemName.Height = 0.2142857!
        Me.fldItemName.Left = 2.642857!
        Me.fldItemName.Name = "fldItemName"
        Me.fldItemName.Text = "ItemName"
        Me.fldItemName.Top = 0.0!
        Me.fldItemName.Width = 2.785714!
        '
        'txtItemNum
        '
        Me.txtItemNum.DataField = "ItemNumber"
        Me.txtItemNum.Height = 0.2142857!
        Me.txtItemNum.Left = 2.0!
        Me.txtItemNum.Name = "txtItemNum"
        Me.txtItemNum.Style = "text-align: right"
        Me.txtItemNum.Text = "ItemName"
        Me.txtItemNum.Top = 0.0!
        Me.txtItemNum.Width = 0.5714285!
        '
        'PageFooter1
        '
        Me.PageFooter1.Height = 0.0!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblItemName, Me.lblQty, Me.lblPrice, Me.lblVendorName, Me.lblItemNum})
        Me.GroupHeader1.Height = 0.2291667!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'lblItemName
        '
        Me.lblItemName.Height = 0.2142857!
        Me.lblItemName.HyperLink = Nothing
        Me.lblItemName.Left = 2.642857!
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cente" & _
            "r; ddo-char-set: 0"
        Me.lblItemName.Text = "Item Name"
        Me.lblItemName.Top = 0.0!
        Me.lblItemName.Width = 2.785714!
        '
        'lblQty
        '
        Me.lblQty.Height = 0.1875!
        Me.lblQty.HyperLink = Nothing
        Me.lblQty.Left = 5.5!
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cente" & _
            "r; ddo-char-set: 0"
        Me.lblQty.Text = "Qty"
        Me.lblQty.Top = 0.0!
        Me.lblQty.Width = 0.375!
        '
        'lblPrice
        '
        Me.lblPrice.Height = 0.1979167!
        Me.lblPrice.HyperLink = Nothing
        Me.lblPrice.Left = 6.071429!
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cente" & _
            "r; ddo-char-set: 0"
        Me.lblPrice.Text = "Price"
        Me.lblPrice.Top = 0.0!
        Me.lblPrice.Width = 1.0!
        '
        'lblVendorName
        '
        Me.lblVendorName.Height = 0.2142857!
        Me.lblVendorName.HyperLink = Nothing
        Me.lblVendorName.Left = 0.07142857!
        Me.lblVendorName.Name = "lblVendorName"
        Me.lblVendorName.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cente" & _
            "r; ddo-char-set: 0"
        Me.lblVendorName.Text = "Vendor Name"
        Me.lblVendorName.Top = 0.0!
        Me.lblVendorName.Width = 1.857143!
        '
        'lblItemNum
        '
        Me.lblItemNum.Height = 0.2142857!
        Me.lblItemNum.HyperLink = Nothing
        Me.lblItemNum.Left = 2.0!
        Me.lblItemNum.Name = "lblItemNum"
        Me.lblItemNum.Style = "font-family: Arial Narrow; font-size: 9.75pt; font-weight: bold; text-align: cente" & _
            "r; ddo-char-set: 0"
        Me.lblItemNum.Text = "Item Num"
        Me.lblItemNum.Top = 0.0!
        Me.lblItemNum.Width = 0.5714285!
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtTotPrice, Me.lblTotalDue, Me.txtTotQty})
        Me.GroupFooter1.Height = 0.25!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'txtTotPrice
        '
        Me.txtTotPrice.Height = 0.2142857!
        Me.txtTotPrice.Left = 6.071429!
        Me.txtTotPrice.Name = "txtTotPrice"
        Me.txtTotPrice.Style = "font-size: 9.75pt; font-weight: bold; text-align: right; ddo-char-set: 0"
        Me.txtTotPrice.Text = "TotCost"
        Me.txtTotPrice.Top = 0.0!
        Me.txtTotPrice.Width = 1.214286!
        '
        'lblTotalDue
        '
        Me.lblTotalDue.Height = 0.1875!
        Me.lblTotalDue.HyperLink = Nothing
        Me.lblTotalDue.Left = 4.285715!
        Me.lblTotalDue.Name = "lblTotalDue"
        Me.lblTotalDue.Style = "font-size: 9.75pt; font-weight: bold; text-align: right; ddo-char-set: 0"
        Me.lblTotalDue.Text = "TOTAL Sales:"
        Me.lblTotalDue.Top = 0.0!
        Me.lblTotalDue.Width = 1.0625!
        '
        'txtTotQty
        '
        Me.txtTotQty.Height = 0.2142857!
        Me.txtTotQty.Left = 5.5!
        Me.txtTotQty.Name = "txtTotQty"
        Me.txtTotQty.Style = "font-size: 9.75pt; font-weight: bold; text-align: center; ddo-char-set: 0"
        Me.txtTotQty.Text = "Qty"
        Me.txtTotQty.Top = 0.0!
        Me.txtTotQty.Width = 0.3571428!
        '
        'rptPastCutOff
        '
        Me.MasterReport = False
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.3125!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal" & _
                    "; font-size: 10pt; color: Black", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" & _
                    "lic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.lblMainHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSubHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldVendName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fldItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtItemNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblVendorName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblItemNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTotalDue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTotQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents lblMainHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents lblSubHeader As DataDynamics.ActiveReports.Label
    Friend WithEvents GroupHeader1 As DataDynamics.ActiveReports.GroupHeader
    Friend WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Friend WithEvents txtTotPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblTotalDue As DataDynamics.ActiveReports.Label
    Friend WithEvents txtTotQty As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldVendName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldPrice As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldQty As DataDynamics.ActiveReports.TextBox
    Friend WithEvents fldItemName As DataDynamics.ActiveReports.TextBox
    Friend WithEvents lblItemName As DataDynamics.ActiveReports.Label
    Friend WithEvents lblQty As DataDynamics.ActiveReports.Label
    Friend WithEvents lblPrice As DataDynamics.ActiveReports.Label
    Friend WithEvents lblVendorName As DataDynamics.ActiveReports.Label
    Friend WithEvents lblItemNum As DataDynamics.ActiveReports.Label
    Friend WithEvents txtItemNum As DataDynamics.ActiveReports.TextBox
End Class
