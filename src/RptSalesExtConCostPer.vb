' Builds a consignment sales report grouped by vendor, listing each sold item's price and the
' consignor's payout, computed either as a percent of price or from a fixed per-unit cost.
' ReportStart assembles one SQL query over Sales joined to Inventory, optionally unioned with
' sales-order deposits, and hands the open reader to the report as its data source. For each
' vendor group, the header records the vendor's starting page. Each detail row turns the raw
' fields into price and payout text and adds them to running totals, and the footer prints those
' totals and resets them. Many steps are switched by app settings read through getAppSetting.
Imports System.Drawing
Imports DataDynamics
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports QBPOSConsignment.clsQBFunctions
Imports QBPOSConsignment.APP_Common
Imports QBPOSConsignment.APP_Config
Imports QBPOSConsignment.clsUpgradeDB

Public Class rptSalesExtConCostPer
    Private conn As SQLiteConnection
    ''' <summary>
    ''' Count of vendor start-page entries recorded so far; it also serves as the key of the next
    ''' entry in ReportPagesNumbers.
    ''' </summary>
    Private ReportPageIndex As Integer
    ''' <summary>
    ''' Both bounds are inclusive and are compared as formatted text against txnDate.
    ''' </summary>
    Public rptStartDate As Date
    Public rptEndDate As Date
    ''' <summary>
    ''' 0 selects every store; any other value restricts the Sales rows to that store number.
    ''' </summary>
    Public StoreFilter As Integer
    ''' <summary>
    ''' Running totals for the current vendor group: Detail1_Format adds to them, and
    ''' GroupFooter1_Format prints and then zeroes them.
    ''' </summary>
    Private TotCost As Double
    Private TotQty As Long
#Region "Report Setup and Format"

    ''' <summary>
    ''' Each optional filter clause ends in "AND ", so the receipt-type clause that follows always
    ''' closes the first WHERE. If anything throws, the error is logged and the report may be left
    ''' without a data source.
    ''' </summary>
    Private Sub rptSalesExtConCostPer_ReportStart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ReportStart
        Dim strSQL As String
        Dim objCommand As SQLiteCommand
        Dim reader As SQLiteDataReader
        ' This connection is not disposed here, because closing the reader closes it.
        Dim SQLiteConn As New SQLiteConnection
        '****Define the report margins.
        Me.PageSettings.Margins.Left = 0.2
        Me.PageSettings.Margins.Right = 0.2
        Me.PageSettings.Margins.Top = 0.5
        Me.PageSettings.Margins.Bottom = 0.5
        Try

            SQLiteConn.ConnectionString = APP_Common.curDatabase
            SQLiteConn.Open()

            ' The two select lists differ only in where ItemNumber, Desc1 and Desc2 come from:
            ' Sales when QuickBooks POS is used, Inventory otherwise. Both must keep the same
            ' column count and order as the sales-order select, because UNION ALL matches columns
            ' by position.
            If CBool(getAppSetting("UseQuickBooksPOS")) Then
                strSQL = "SELECT Sales.txnDate AS txnDate, Sales.TxnNumber AS TxnNumber, Sales.ItemNumber AS ItemNumber, Sales.Desc1 AS Desc1, Sales.Desc2 AS Desc2, Sales.Qty AS Qty, Sales.TenderTotal AS TenderTotal, Sales.TenderType AS TenderType, "
                strSQL &= "Sales.Price AS Price, Inventory.Price as InvPrice, Sales.PastCutOff AS PastCutOff, Sales.SOTxnID AS SOTxnID, "
                ' The empty TotalWeight column pads this select so it lines up with the
                ' sales-order select, which returns a real TotalWeight.
                strSQL &= "Sales.ItemTotalDiscount AS ItemTotalDiscount, Sales.SalesReceiptType AS SalesReceiptType, Sales.ALU AS ALU, '' AS TotalWeight, "
                strSQL &= "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
            Else
                strSQL = "SELECT Sales.txnDate AS txnDate, Sales.TxnNumber AS TxnNumber, Inventory.ItemNumber AS ItemNumber, Inventory.Desc1 AS Desc1, Inventory.Desc2 AS Desc2, Sales.Qty AS Qty, Sales.TenderTotal AS TenderTotal, Sales.TenderType AS TenderType, "
                strSQL &= "Sales.Price AS Price, Inventory.Price as InvPrice, Sales.PastCutOff AS PastCutOff, Sales.SOTxnID AS SOTxnID, "
                strSQL &= "Sales.ItemTotalDiscount AS ItemTotalDiscount, Sales.SalesReceiptType AS SalesReceiptType, Sales.ALU AS ALU, '' AS TotalWeight, "
                strSQL &= "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
            End If

            ' The LEFT JOIN keeps sales whose item has no Inventory row. Their vendor and cost
            ' columns come back null, so Detail1_Format treats ConCostPer as 0 and shows "?" as
            ' the cost.
            If CBool(getAppSetting("ShowAllSales")) Then
                strSQL &= "FROM Sales LEFT JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            Else
                strSQL &= "FROM Sales INNER JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            End If
            ' The text comparison works only if FormatTextDate yields the same sortable form in
            ' which txnDate is stored.
            strSQL &= "WHERE '" & FormatTextDate(rptStartDate) & "' <= Sales.txnDate AND '" & FormatTextDate(rptEndDate) & "' >= Sales.txnDate AND "
            ' In SQL, a null ConCostPer makes "<> 0" not true, so under this setting the LEFT JOIN
            ' rows without an Inventory match are dropped as well.
            If getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                strSQL &= "Inventory.ConCostPer <> 0 AND "
            End If
            If CBool(getAppSetting("HideCutOffItems")) Then
                strSQL &= "Sales.PastCutOff = 0 AND "
            End If
            ' StoreFilter is an Integer, so only digits are concatenated into the SQL.
            If StoreFilter <> 0 Then     '0 = all stores
                strSQL &= "Sales.StoreNumber = " & StoreFilter & " AND "
            End If
            ' The outer parentheses keep the three OR alternatives from escaping the ANDed filters
            ' before them; each alternative requires Regular status.
            strSQL &= "(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular')) "
            strSQL &= "OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular')) "
            strSQL &= "OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular'))) "
            'We will now append the sales order items if enabled
            If CBool(getAppSetting("ProcessSalesOrders")) Then
                ' Sales-order rows take their date, tender total and tender type from the joined
                ' deposit, so an order with two deposits yields two rows. They carry a fixed '0'
                ' for PastCutOff and SOTxnID, and the store and cut-off filters apply only to the
                ' first select.
                strSQL &= "UNION ALL "
                strSQL &= "SELECT Deposits.txnDate AS txnDate, SalesOrders.TxnNumber AS TxnNumber, SalesOrders.ItemNumber AS ItemNumber, SalesOrders.Desc1 AS Desc1, SalesOrders.Desc2 AS Desc2, SalesOrders.Qty AS Qty, "
                strSQL &= "Deposits.TenderTotal AS TenderTotal, Deposits.TenderType AS TenderType, SalesOrders.Price AS Price, Inventory.Price AS InvPrice , '0' AS PastCutOff,  '0' AS SOTxnID, "
                strSQL &= "SalesOrders.ItemTotalDiscount AS ItemTotalDiscount, SalesOrders.SalesReceiptType AS SalesReceiptType, SalesOrders.ALU AS ALU, SalesOrders.TotalWeight AS TotalWeight,"
                strSQL &= "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
                strSQL &= "FROM SalesOrders INNER JOIN Inventory ON SalesOrders.ItemListID = Inventory.ListID "
                strSQL &= "INNER JOIN Deposits ON SalesOrders.ListID = Deposits.SalesOrderListID "
                strSQL &= "WHERE '" & FormatTextDate(rptStartDate) & "' <= Deposits.txnDate AND '" & FormatTextDate(rptEndDate) & "' >= Deposits.txnDate "
                strSQL &= "AND SalesOrders.SalesReceiptType = 'SalesOrder' "
                If getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                    strSQL &= "AND Inventory.ConCostPer <> 0 "
                End If
            End If
            ' The ORDER BY applies to the whole union, and sorting by vendor first keeps each
            ' vendor's rows together.
            strSQL &= "ORDER BY Inventory.VendorName, txnDate, Desc1"

            objCommand = New SQLiteCommand(strSQL, SQLiteConn)
            reader = objCommand.ExecuteReader(CommandBehavior.CloseConnection)
            ' The connection stays open because the reader feeds the report for the whole run;
            ' closing the reader closes it.
            Me.DataSource = reader
            '----Set the text portion of the Header labels from the app.config
            lblMainHeader.Text = getAppSetting("SalesReportTitle")
            lblDetailLines1.Text = getAppSetting("StoreDetailLines1")
            lblDetailLines2.Text = getAppSetting("StoreDetailLines2")
            lblDetailLines3.Text = getAppSetting("StoreDetailLines3")
            lblDetailLines4.Text = getAppSetting("StoreDetailLines4")
            ' A single-day range shows one long date instead of a "From To" pair.
            If rptStartDate = rptEndDate Then
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate)
            Else
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate) & "  To  " & FormatDateTime(rptEndDate, DateFormat.LongDate)
            End If
            ' A missing image file throws into the catch block, which only logs it; by then
            ' DataSource is already set, so the report still has its data.
            If getAppSetting("SalesReportImageLoc").ToString <> "" Then
                imgReportImage.Image = Drawing.Image.FromFile(getAppSetting("SalesReportImageLoc").ToString)
            End If

        Catch ex As Exception
            ' The reader exists only after ExecuteReader succeeds, so this closes the connection
            ' only when no reader took ownership of it.
            If reader Is Nothing Then SQLiteConn.Close()
            WriteLocalLog("rptSalesExtConCostPer.rptSalesExtConCostPer_ReportStart() --- " & ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Starts with no vendor start-page entries, so the first group header takes the
    ''' empty-collection path.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the designer.
        InitializeComponent()
        ReportPageIndex = 0
        ReportPagesNumbers = New Collection
    End Sub

    ''' <summary>
    ''' Records the page on which each vendor's group begins. The key CStr(ReportPageIndex - 1)
    ''' names the last entry added, and a new entry is added only when the vendor differs from it,
    ''' so a header repeated on a following page for the same vendor adds nothing. The first entry
    ''' uses the current page number, while later entries use the next page number. Rows with a null
    ''' vendor record nothing.
    ''' </summary>
    Private Sub GroupHeader1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        Try
            If Not Me.DataLayer.Fields("VendorName").Value Is DBNull.Value Then
                If ReportPagesNumbers.Count = 0 OrElse ReportPagesNumbers(CStr(ReportPageIndex - 1)).Name <> Me.DataLayer.Fields("VendorName").Value Then
                    Dim vl As clsQBFunctions.clsNameValuePair
                    If ReportPagesNumbers.Count = 0 Then
                        vl = New clsQBFunctions.clsNameValuePair(Me.PageNumber, clsQBFunctions.IsNull(Me.DataLayer.Fields("VendorName").Value, String.Empty))
                    Else
                        vl = New clsQBFunctions.clsNameValuePair(Me.PageNumber + 1, clsQBFunctions.IsNull(Me.DataLayer.Fields("VendorName").Value, String.Empty))
                    End If
                    ReportPagesNumbers.Add(vl, ReportPageIndex)
                    ReportPageIndex += 1
                End If
            End If

            ' When the address is shown, the second line is composed from the city, state and zip
            ' text boxes; otherwise both address lines are blanked.
            If CBool(getAppSetting("IncludeVendorAddress")) Then
                txtVendAddress2.Text = txtVendCity.Text & ", " & txtVendState.Text & " " & txtVendZip.Text
            Else
                txtVendAddress1.Text = ""
                txtVendAddress2.Text = ""
            End If

        Catch ex As Exception
            WriteLocalLog("rptSalesReport.GroupHeader1_Format() --- " & ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' fldSaleCost arrives holding a fixed per-unit cost: non-zero means the payout is that cost
    ''' times qty, and zero means the percent ConCostPer is applied to a price base. The steps run
    ''' in a fixed order: unknown cost, discount cap, cut-off zeroing, card fee, the receipt-type
    ''' and qty-sign branch, then totals and formatting.
    ''' </summary>
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim DiscountAmt As Double, DiscMaxPer As Double, ItemMaxCost As Double
        Dim Disc As Double, CutOff As Double
        Dim TenderType As String
        Dim ConCostPer As Double
        Dim SRT As String  'Sales Receipt Type
        Dim InvPrice As Double
        Dim SalesPrice As Double 'Price that the item sold for
        Dim ItemDesc As String
        Dim CreditCardFee As Double

        Try
            ' If the date text does not parse, it is left as it came.
            fldtxnDate.Text = CDate(fldtxnDate.Text).ToString("d")
        Catch
        End Try

        Try
            'If the UseALUOverItemNumber is set to true then replace the reports ItemNumber field with the items ALU
            If CBool(getAppSetting("UseALUOverItemNum")) = True Then
                fldItemNum.Text = IsNull(Me.DataLayer.Fields("ALU").Value, "")
            End If
            If CBool(getAppSetting("ShowItemDescription")) = True Then
                ItemDesc = IsNull(Me.DataLayer.Fields("Desc2").Value, "")
                If ItemDesc.Length > 0 Then
                    fldItemName.Text = ItemDesc
                End If
            End If
            TenderType = IsNull(Me.DataLayer.Fields("TenderType").Value, "")

            Disc = IsNull(Me.DataLayer.Fields("ItemTotalDiscount").Value, 0)
            ConCostPer = IsNull(Me.DataLayer.Fields("ConCostPer").Value, 0)
            SRT = IsNull(Me.DataLayer.Fields("SalesReceiptType").Value, "")
            ' The absolute value keeps the discount-cap ratio and the "inv" base positive even on
            ' return rows that store negative prices.
            InvPrice = Math.Abs(IsNull(Me.DataLayer.Fields("InvPrice").Value, 0))
            SalesPrice = IsNull(Me.DataLayer.Fields("Price").Value, 0)

            ' Any non-numeric cost text, including an empty one, counts as having no fixed cost.
            If Not IsNumeric(fldSaleCost.Text) Then
                fldSaleCost.Text = "0"
            End If
            ' With no percent and no fixed cost, the row shows only price and qty and adds its qty
            ' to TotQty. Its cost reads "?" and nothing is added to TotCost.
            If ConCostPer = 0 And fldSaleCost.Text = "0" Then
                If Not fldQty.Text Is Nothing Then
                    fldPrice.Text = FormatCurrency(SalesPrice * fldQty.Text, 2, TriState.True, TriState.True, TriState.True)
                    TotQty += fldQty.Text
                End If
                fldSaleCost.Text = "?"
                Exit Sub  ' If DepartmentNumber not in table then skip
            End If
            ' ItemMaxCost is the per-unit base used whenever HowToCalcPer is "inv".
            ItemMaxCost = InvPrice  'Set the Item Correctly
            '---- Reduce price if the reduction is greater than the department has set up
            If CBool(getAppSetting("EnableMaxDiscount")) Then
                DiscMaxPer = CDbl(getAppSetting("MaxDiscount")) / 100
                ' Caps the discount at MaxDiscount percent of the inventory price. The discount
                ' share is the line discount per unit plus the markdown from the inventory price.
                ' When the cap applies, Disc per unit is added back because the net-price steps
                ' below subtract Disc again. Example: InvPrice 100, MaxDiscount 30, sold at 60 with
                ' Disc 5, qty 1: (5 + 40) / 100 = 0.45 > 0.30, so SalesPrice = 70 + 5 = 75, and 75 *
                ' 1 - 5 leaves the capped 70. A zero qty has no discount per unit.
                If ItemMaxCost <> 0 AndAlso (((If(CDbl(fldQty.Text) = 0, 0, Disc / Math.Abs(CDbl(fldQty.Text))) + (ItemMaxCost - Math.Abs(SalesPrice))) / ItemMaxCost) > DiscMaxPer) Then
                    SalesPrice = ((1 - DiscMaxPer) * ItemMaxCost) + If(CDbl(fldQty.Text) = 0, 0, Disc / Math.Abs(CDbl(fldQty.Text)))
                End If
            End If

            ' A past-cut-off row is forced to pay nothing: the percent, fixed cost, bases and
            ' discount are all zeroed, and a "*" is appended at the end.
            If IsNull(DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
                ConCostPer = 0
                fldSaleCost.Text = "0"
                ItemMaxCost = 0
                fldPrice.Text = "0"
                fldSaleCost.Text = "0"
                SalesPrice = 0
                Disc = 0
            End If

            ' The fee applies only when the setting is numeric and the tender is exactly "Credit
            ' Card"; otherwise it is 0.
            If IsNumeric(getAppSetting("CreditCardFeePercent")) Then
                If IsNull(DataLayer.Fields("TenderType").Value, "") = "Credit Card" Then
                    ' The card fee is per unit: a percent of the unit price net of the per-unit
                    ' discount. Example: 3 percent, price 50, Disc 10, qty 2: 0.03 * (50 - 5) =
                    ' 1.35 per unit. A zero qty has no discount per unit.
                    CreditCardFee = CDbl(getAppSetting("CreditCardFeePercent")) / 100 * (SalesPrice - If(CDbl(fldQty.Text) = 0, 0, Disc / Math.Abs(CDbl(fldQty.Text))))
                Else
                    CreditCardFee = 0
                End If
            Else
                CreditCardFee = 0
            End If

            ' In "price" mode, the fee lowers the per-unit base before the percent is applied; in
            ' "payout" mode, fee times qty is subtracted after the cost is computed. Example with
            ' price 50, a fee of 1.5, 40 percent and qty 1: price mode pays 48.5 * 0.4 = 19.4, and
            ' payout mode pays 20 - 1.5 = 18.5.
            If LCase(getAppSetting("CCPaymentReductionFrom")) = "price" Then
                If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    ItemMaxCost -= CreditCardFee
                Else
                    SalesPrice -= CreditCardFee
                End If
            End If
            '---- Compute price if the reduction is greater than the department has set up    
            If SRT = "Return" And CInt(fldQty.Text) > 0 Then
                If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = ItemMaxCost * fldQty.Text
                Else
                    fldPrice.Text = ((SalesPrice * fldQty.Text) - Disc) ' For Return tickets have all of the prices negetave so add -
                End If

                ' The first two conditions are both evaluated, and only if they hold is the
                ' sales-order type looked up. A row linked to a SalesOrder-type document is paid
                ' on the tender total instead of the item price.
                If CBool(getAppSetting("ProcessSalesOrders")) And DataLayer.Fields("SOTxnID").Value <> 0 AndAlso _
                        PayoutOnThisDocumentType(DataLayer.Fields("SOTxnID").Value) Then
                    ' The text is compared numerically, so "0" and "0.00" both select the percent
                    ' path.
                    If fldSaleCost.Text = 0 Then
                        fldSaleCost.Text = CDbl(DataLayer.Fields("TenderTotal").Value) * fldQty.Text * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                Else
                    If fldSaleCost.Text = 0 Then
                        If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = ItemMaxCost * fldQty.Text * (ConCostPer / 100)
                        Else
                            fldSaleCost.Text = ((SalesPrice * fldQty.Text) - Disc) * (ConCostPer / 100)
                        End If
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                End If

                fldQty.Text = (fldQty.Text * -1)
                fldSaleCost.Text = (fldSaleCost.Text * -1)
                fldPrice.Text = (fldPrice.Text * -1)
            ElseIf SRT = "Sales" And CInt(fldQty.Text) >= 0 Then
                If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = ItemMaxCost * fldQty.Text
                Else
                    fldPrice.Text = (SalesPrice * fldQty.Text) - Disc
                End If
                If CBool(getAppSetting("ProcessSalesOrders")) And DataLayer.Fields("SOTxnID").Value <> 0 AndAlso _
                        PayoutOnThisDocumentType(DataLayer.Fields("SOTxnID").Value) Then
                    If fldSaleCost.Text = 0 Then
                        fldSaleCost.Text = CDbl(DataLayer.Fields("TenderTotal").Value) * fldQty.Text * (ConCostPer / 100)
                        ' The cost is flipped to follow the sign of a negative sale price, since
                        ' the tender total alone would not carry it.
                        If SalesPrice < 0 Then
                            fldSaleCost.Text = fldSaleCost.Text * -1
                        End If
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                Else
                    If fldSaleCost.Text = 0 Then
                        If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = ItemMaxCost * fldQty.Text * (ConCostPer / 100)
                        Else
                            fldSaleCost.Text = ((SalesPrice * fldQty.Text) - Disc) * (ConCostPer / 100)
                        End If
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                End If

            ElseIf SRT = "Return" And CInt(fldQty.Text) <= 0 Then
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))
                If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = (Math.Abs(ItemMaxCost) * fldQty.Text)
                Else
                    fldPrice.Text = ((Math.Abs(SalesPrice) * fldQty.Text) - Disc)
                End If

                If CBool(getAppSetting("ProcessSalesOrders")) And DataLayer.Fields("SOTxnID").Value <> 0 AndAlso PayoutOnThisDocumentType(DataLayer.Fields("SOTxnID").Value) Then
                    If fldSaleCost.Text = 0 Then
                        fldSaleCost.Text = (CDbl(DataLayer.Fields("TenderTotal").Value) * fldQty.Text) * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                Else
                    If fldSaleCost.Text = 0 Then
                        If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = ((ItemMaxCost * fldQty.Text)) * (ConCostPer / 100)
                        Else
                            fldSaleCost.Text = ((((SalesPrice * fldQty.Text) - Disc) * (ConCostPer / 100)))
                        End If
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                End If
            ElseIf SRT = "Sales" And CInt(fldQty.Text) < 0 Then
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))
                If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = (ItemMaxCost * fldQty.Text)
                Else
                    fldPrice.Text = ((SalesPrice * fldQty.Text) - Disc)
                End If
                If CBool(getAppSetting("ProcessSalesOrders")) And DataLayer.Fields("SOTxnID").Value <> 0 AndAlso PayoutOnThisDocumentType(DataLayer.Fields("SOTxnID").Value) Then
                    If fldSaleCost.Text = 0 Then
                        fldSaleCost.Text = CDbl(DataLayer.Fields("TenderTotal").Value) * fldQty.Text * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                Else
                    If fldSaleCost.Text = 0 Then
                        If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = ((ItemMaxCost * fldQty.Text) * (ConCostPer / 100))
                        Else
                            fldSaleCost.Text = ((((SalesPrice * fldQty.Text) - Disc) * (ConCostPer / 100)))
                        End If
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                End If
                fldQty.Text = (fldQty.Text * -1)
                fldSaleCost.Text = (fldSaleCost.Text * -1)
                fldPrice.Text = (fldPrice.Text * -1)
            ElseIf SRT = "Deposit" And CInt(fldQty.Text) > 0 Then
                If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = (ItemMaxCost * fldQty.Text)
                Else
                    fldPrice.Text = ((SalesPrice * fldQty.Text) - Disc)
                End If
                If CBool(getAppSetting("ProcessSalesOrders")) And DataLayer.Fields("SOTxnID").Value <> 0 AndAlso PayoutOnThisDocumentType(DataLayer.Fields("SOTxnID").Value) Then
                    If fldSaleCost.Text = 0 Then
                        fldSaleCost.Text = CDbl(DataLayer.Fields("TenderTotal").Value) * fldQty.Text * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                Else
                    If fldSaleCost.Text = 0 Then
                        fldSaleCost.Text = SalesPrice * fldQty.Text * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = (fldSaleCost.Text * fldQty.Text)
                    End If
                End If

            ElseIf SRT = "SalesOrder" Then
                'The table will display the remaining value of the sales order.
                fldItemName.Text = String.Format("{0} dep on SO#{1}", fldItemName.Text, DataLayer.Fields("TxnNumber").Value)
                If getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = ItemMaxCost * fldQty.Text
                Else
                    fldPrice.Text = (SalesPrice * fldQty.Text) - Disc
                End If
                If fldSaleCost.Text = 0 Then
                    ' A sales-order deposit pays on the deposit tender total times TotalWeight,
                    ' with TotalWeight taken as 1 when null, times the percent when no fixed
                    ' ConCost is set; a fixed ConCost is paid per unit times qty, as on the other
                    ' rows.
                    fldSaleCost.Text = (CDbl(IsNull(DataLayer.Fields("TenderTotal").Value, 0)) * IsNull(DataLayer.Fields("TotalWeight").Value, 1) * (ConCostPer / 100))
                Else
                    fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                End If
            End If
            ' The fee is multiplied by the displayed qty, which the positive-qty Return and
            ' negative-qty Sales branches have already negated.
            If LCase(getAppSetting("CCPaymentReductionFrom")) = "payout" Then
                fldSaleCost.Text = fldSaleCost.Text - (CreditCardFee * fldQty.Text)
            End If
            ' Each cost is rounded to cents before it is summed, so the group total equals the sum
            ' of the printed row costs.
            TotCost += Math.Round(CDbl(fldSaleCost.Text), 2)
            TotQty += fldQty.Text
            ' The TriState arguments give a leading zero, parentheses for negatives and digit
            ' grouping.
            fldPrice.Text = FormatCurrency(fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
            If fldSaleCost.Text <> "?" Then
                fldSaleCost.Text = FormatCurrency(fldSaleCost.Text, 2, TriState.True, TriState.True, TriState.True)
            End If
            ' The "*" is appended after formatting, so it follows the currency text.
            If IsNull(DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
                If fldSaleCost.Text <> "?" Then
                    fldSaleCost.Text = fldSaleCost.Text & "*"
                End If
            End If
        Catch ex As Exception
            ' An exception leaves the row with whatever text it had reached, and its amounts may
            ' be missing from the totals.
            WriteLocalLog("rptSalesExtConCostPer.Detail1_Format() --- " & ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the SalesOrders row with this ListID has the type "SalesOrder", and
    ''' False for any other type. When no row is found, the empty branch returns nothing explicitly,
    ''' so the function yields its default of False. A connection is opened and closed on every
    ''' call.
    ''' </summary>
    Private Function PayoutOnThisDocumentType(ByVal SalesOrderListID As Long) As Boolean
        Dim strSQL As String
        Dim SRT As String = ""
        strSQL = "SELECT SalesReceiptType FROM SalesOrders WHERE ListID = @ListID"

        ' A second connection is opened because the report's connection stays held by its data
        ' reader for the whole run.
        Dim cn As New SQLiteConnection
        cn.ConnectionString = APP_Common.curDatabase
        cn.Open()
        Dim command As SQLiteCommand = cn.CreateCommand()
        command.CommandText = strSQL
        command.CommandType = CommandType.Text
        ' The ListID is passed as a parameter rather than concatenated into the SQL.
        command.Parameters.AddWithValue("@ListID", SalesOrderListID)

        Dim reader As SQLiteDataReader
        reader = command.ExecuteReader()
        If reader.HasRows Then
            If reader.Read Then
                ' Only the first matching row is read.
                SRT = reader("SalesReceiptType")

            End If
        End If
        reader.Close()
        command.Dispose()
        command = Nothing
        cn.Close()
        cn.Dispose()
        If SRT = "SalesOrder" Then
            Return True
        ElseIf SRT = String.Empty Then
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Prints the vendor group's quantity and cost totals, then zeroes them so the next vendor
    ''' starts fresh; any error here is silently ignored.
    ''' </summary>
    Private Sub GroupFooter1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        Try
            txtTotQty.Text = TotQty
            txtTotCost.Text = FormatCurrency(TotCost, 2, TriState.True, TriState.True, TriState.True)
            TotCost = 0
            TotQty = 0
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
