Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

''' <summary>
''' Consigned inventory report, with totals summed in code as each detail row is formatted.
''' </summary>
Public Class rptInventoryList

Private Const HowToCalcPer As String = "Per"
Private conn As SQLite.SQLiteConnection
Private TotExtCost, TotCost, TotPrice As Double
Private TotQty As Long

Private Sub rptInventoryList_ReportStart(sender As Object, e As EventArgs) Handles MyBase.ReportStart
  
' Set the left and right margins to .2 inches and the top and bottom margins to .5 inches
  Me.PageSettings.Margins.Left = 0.2
  Me.PageSettings.Margins.Right = 0.2
  Me.PageSettings.Margins.Top = 0.5
  Me.PageSettings.Margins.Bottom = 0.5

  'Init Vars
  TotExtCost = 0.0
  TotCost = 0.0
  TotQty = 0
  TotPrice = 0.0

  lblSubHeader.Text = "This report is a inventory Snapshot from " & APP_Config.getAppSetting("LastDataImportDate")

  Dim cmd As SQLite.SQLiteCommand
  Dim dr As SQLite.SQLiteDataReader
  Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection()
  conn.ConnectionString = APP_Common.curDatabase

  conn.Open()

  Dim SQLSelect As String

  SQLSelect = "SELECT ConCost, ConCostPer, Price, Qty, Desc1, DepartmentCode, VendorName FROM Inventory "

  ' Keeps only items with a fixed or a percentage consignment cost.
  SQLSelect &= "WHERE (ConCost <> 0 OR ConCostPer <> 0) "

  'Show Zero On Hand Items ?
  If Not CBool(APP_Config.getAppSetting("ShowZeroOnHandInventory")) Then
    SQLSelect &= "AND Qty > 0 "
  End If

  SQLSelect &= "ORDER BY VendorName;"
  
  cmd = New SQLite.SQLiteCommand(SQLSelect, conn)
  dr = cmd.ExecuteReader(CommandBehavior.CloseConnection)   ' closing the reader closes the connection
  
  Me.DataSource = dr


End Sub

Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format

  'Determine if Contract Cost is based on Price Modifier or fixed
  If Me.txtCost.Text = "0" Then
    ' A zero fixed cost means the cost is a percentage of price, e.g. price 20.00 at ConCostPer 40
    ' gives 8.00.
    Me.txtCost.Text = Me.txtPrice.Text * (DataLayer.Fields("ConCostPer").Value / 100)
  End If
  Me.txtExtCost.Text = FormatCurrency(Me.txtQty.Text * Me.txtCost.Text)

  ' Each row is rounded to cents before it is added, so the totals follow the printed rows, e.g. 3
  ' × 8.333 adds 25.00.
  Me.TotExtCost += Math.Round((Me.txtQty.Text * Me.txtCost.Text), 2)
  Me.TotCost += Math.Round(CDbl(Me.txtCost.Text), 2)
  Me.TotQty += Me.txtQty.Text
  Me.TotPrice += Math.Round(CDbl(Me.txtPrice.Text), 2)

  'Re-Format Values with Currency Symbol
  Me.txtPrice.Text = FormatCurrency(Me.txtPrice.Text)
  Me.txtCost.Text = FormatCurrency(Me.txtCost.Text)
    
End Sub

Private Sub ReportFooter1_Format(sender As Object, e As EventArgs) Handles ReportFooter1.Format

'Add the Formatted Totals for each of the Value columns
Me.txtTotExtCost.Text = FormatCurrency(Me.TotExtCost)
Me.txtTotCost.Text = FormatCurrency(Me.TotCost)
Me.txtTotPrice.Text = FormatCurrency(Me.TotPrice)
Me.txtTotQty.Text = Me.TotQty

End Sub
End Class
