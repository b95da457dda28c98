' Builds a sales report grouped by vendor that shows each sale line's price, the vendor's cost and
' a credit card fee. SalesReport_ReportStart runs first. It queries the SQLite Sales and Inventory
' tables for the date range and optional store, binds the reader as the data source and fills the
' headings. For each row, Detail1_Format works out the fee, price and cost and adds them to
' running totals, which GroupFooter1_Format prints and clears for each vendor. GroupHeader1_Format
' records in the shared APP_Config.ReportPagesNumbers collection the page where each vendor
' begins.
Imports DataDynamics.ActiveReports

Public Class rptSalesReportCCFees
    ' -- Variable --------------------------------------------------------------
    Dim conn As SQLite.SQLiteConnection
    ''' <summary>
    ''' Counts the entries added to APP_Config.ReportPagesNumbers. Entry n is stored under the key
    ''' n, so the latest entry is found under ReportPageIndex - 1.
    ''' </summary>
    Dim ReportPageIndex As Integer
    ''' <summary>
    ''' The caller sets this inclusive date range and the store number before the report runs. A
    ''' StoreFilter of 0 means no store condition is added to the query.
    ''' </summary>
    Public rptStartDate, rptEndDate As Date
    Public StoreFilter As Integer
    ''' <summary>
    ''' Running totals for the current vendor group, together with TotQty. Detail1_Format adds to
    ''' them, and GroupFooter1_Format prints and zeroes them.
    ''' </summary>
    Dim TotCost, TotCCFees As Double
    Dim TotQty As Long

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ReportPageIndex = 0
        ' Starts a fresh collection so that page entries from an earlier report run do not mix
        ' with this run's vendors.
        APP_Config.ReportPagesNumbers = New Microsoft.VisualBasic.Collection
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Try
            ' Shows the date in short form. A value that cannot be read as a date is left as it
            ' is.
            fldtxnDate.Text = CDate(fldtxnDate.Text).ToString("d")
        Catch exDate As Exception
            'Do Nothing
        End Try


        Try
            Dim MaxDiscount As Double
            Dim ItemDiscVal As Double
            Dim ItemTotalDiscount As Double
            Dim SaleCostPer As Double

            If APP_Config.getAppSetting("UseALUOverItemNum") = True Then fldItemNum.Text = clsQBFunctions.IsNull(DataLayer.Fields("ALU").Value, "")

            If APP_Config.getAppSetting("ShowItemDescription") = True Then
                Dim tmpItemName As String = clsQBFunctions.IsNull(DataLayer.Fields("Desc2").Value, "")
                ' The item name is replaced only when Desc2 is not empty.
                If tmpItemName.Length > 0 Then fldItemName.Text = tmpItemName
            End If

            Dim TenderType As String = clsQBFunctions.IsNull(DataLayer.Fields("TenderType").Value, "")
            ItemTotalDiscount = clsQBFunctions.IsNull(DataLayer.Fields("ItemTotalDiscount").Value, 0)
            SaleCostPer = clsQBFunctions.IsNull(DataLayer.Fields("ConCostPer").Value, 0)
            Dim SalesReceiptType As String = clsQBFunctions.IsNull(DataLayer.Fields("SalesReceiptType").Value, "")
            Dim InvPrice As Double = Math.Abs(clsQBFunctions.IsNull(DataLayer.Fields("InvPrice").Value, 0))
            Dim Price As Double = clsQBFunctions.IsNull(DataLayer.Fields("Price").Value, 0)
            ' A blank or non-numeric cost is treated as 0, so the line counts as having no fixed
            ' unit cost.
            If Not IsNumeric(fldSaleCost.Text) Then fldSaleCost.Text = "0"
            ' With neither a cost percentage nor a fixed cost, no cost can be worked out. The line
            ' shows Price × Qty, counts its quantity, shows "?" for the cost and returns before
            ' the card fee and the cost and fee totals.
            If SaleCostPer = 0 And fldSaleCost.Text = "0" Then
                fldPrice.Text = Price
                fldPrice.Text = fldPrice.Text * fldQty.Text
                fldPrice.Text = FormatCurrency(fldPrice.Text, 2, True, True, True)
                TotQty += fldQty.Text
                fldSaleCost.Text = "?"
                Return
            End If
            'Override the price
            If APP_Config.getAppSetting("EnableMaxDiscount") = True Then
                ' The cap is a fraction, e.g. a setting of 25 gives 0.25. The item's discount is
                ' the line discount per unit plus the markdown from the inventory price. For
                ' example, InvPrice 20, Price 15 and a line discount of 2 on one unit give (2 + 5)
                ' / 20 = 0.35. A zero quantity has no discount per unit.
                MaxDiscount = CDbl(APP_Config.getAppSetting("MaxDiscount")) / 100
                If InvPrice <> 0 Then
                    ItemDiscVal = (If(CDbl(fldQty.Text) = 0, 0, ItemTotalDiscount / Math.Abs(CDbl(fldQty.Text))) + (InvPrice - Math.Abs(Price))) / InvPrice
                    ' The price is reset so that, once the line discount is taken off later, the
                    ' net unit price equals the capped price. With InvPrice 20, a cap of 0.25 and
                    ' a discount of 2 on one unit, Price becomes 15 + 2 = 17, and the line later
                    ' nets 17 × 1 − 2 = 15.
                    If ItemDiscVal > MaxDiscount Then Price = InvPrice * (1 - MaxDiscount) + If(CDbl(fldQty.Text) = 0, 0, ItemTotalDiscount / Math.Abs(CDbl(fldQty.Text)))
                End If
            End If
            'Override the item totals if past the cut off date and it is set to do this.
            If clsQBFunctions.IsNull(DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
                ' A line past the cut-off keeps its quantity, but every amount is zeroed, so its
                ' card fee also comes out 0. It adds nothing to the cost or fee totals and is
                ' marked with "*" further down.
                SaleCostPer = 0
                fldSaleCost.Text = "0"
                InvPrice = 0
                fldPrice.Text = "0"
                fldSaleCost.Text = "0"
                Price = 0
                ItemTotalDiscount = 0
            End If
            Dim CCFee As Double
            If IsNumeric(APP_Config.getAppSetting("CreditCardFeePercent")) Then
                If clsQBFunctions.IsNull(DataLayer.Fields("TenderType").Value, "") = "Credit Card" Then
                    ' The card fee is per unit, taken on the discounted unit price. For example,
                    ' 3% of (17 - 2 / 1) = 0.45; a zero quantity has no discount per unit. Any
                    ' other tender, or a setting that is not a number, gives no fee.
                    CCFee = (CDbl(APP_Config.getAppSetting("CreditCardFeePercent")) / 100) * (Price - If(CDbl(fldQty.Text) = 0, 0, ItemTotalDiscount / Math.Abs(CDbl(fldQty.Text))))
                Else
                    CCFee = 0
                End If
            Else
                CCFee = 0
            End If
            ' In "price" mode the fee comes off the unit price that the line total is built from:
            ' the inventory price when HowToCalcPer is "inv", otherwise the sale price. In
            ' "payout" mode the fee comes off the cost further down instead.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "price" Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    InvPrice = InvPrice - CCFee
                Else
                    Price = Price - CCFee
                End If
            End If

            ' Each branch builds the line price from the unit price chosen by HowToCalcPer. The
            ' line discount is taken off only when the sale price is used. The cost is then a
            ' percentage of that line price when there is no fixed cost, or else the fixed unit
            ' cost times the quantity. A return with a positive quantity and a sale with a
            ' negative one are shown negated.
            If SalesReceiptType = "Return" And CInt(fldQty.Text) > 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = InvPrice * fldQty.Text
                Else
                    fldPrice.Text = Price * fldQty.Text - ItemTotalDiscount
                End If
                ' With Price 15, quantity 2, a discount of 3, no fixed cost and a percentage of
                ' 60, the price is 27 and the cost is 16.2. Both are then shown negated.
                If fldSaleCost.Text = 0 Then
                    fldSaleCost.Text = fldPrice.Text * (SaleCostPer / 100)
                Else
                    fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
                End If
                ' Negation comes after the cost is worked out, so the percentage and fixed-cost
                ' sums run on positive amounts.
                fldQty.Text = fldQty.Text * -1
                fldSaleCost.Text = fldSaleCost.Text * -1
                fldPrice.Text = fldPrice.Text * -1
            ElseIf SalesReceiptType = "Sales" And CInt(fldQty.Text) >= 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = InvPrice * fldQty.Text
                Else
                    fldPrice.Text = Price * fldQty.Text - ItemTotalDiscount
                End If
                If fldSaleCost.Text = 0 Then
                    fldSaleCost.Text = fldPrice.Text * (SaleCostPer / 100)
                Else
                    fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
                End If
            ElseIf SalesReceiptType = "Return" And CInt(fldQty.Text) <= 0 Then
                ' The quantity is made positive first, so a return entered with zero or a negative
                ' quantity shows positive amounts; for example, −2 becomes 2.
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = Math.Abs(InvPrice) * fldQty.Text
                Else
                    fldPrice.Text = Math.Abs(Price) * fldQty.Text - ItemTotalDiscount
                End If
                If fldSaleCost.Text = 0 Then
                    fldSaleCost.Text = fldPrice.Text * (SaleCostPer / 100)
                Else
                    fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
                End If
            ElseIf SalesReceiptType = "Sales" And CInt(fldQty.Text) < 0 Then
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = InvPrice * fldQty.Text
                Else
                    fldPrice.Text = Price * fldQty.Text - ItemTotalDiscount
                End If
                If fldSaleCost.Text = 0 Then
                    fldSaleCost.Text = fldPrice.Text * (SaleCostPer / 100)
                Else
                    fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
                End If
                fldQty.Text = fldQty.Text * -1
                fldSaleCost.Text = fldSaleCost.Text * -1
                fldPrice.Text = fldPrice.Text * -1
            ElseIf SalesReceiptType = "Deposit" And CInt(fldQty.Text) > 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = InvPrice * fldQty.Text
                Else
                    fldPrice.Text = Price * fldQty.Text - ItemTotalDiscount
                End If
                If fldSaleCost.Text = 0 Then
                    fldSaleCost.Text = fldPrice.Text * (SaleCostPer / 100)
                Else
                    fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
                End If
            End If
            ' The fee for the whole line comes off the cost. For a negated line the quantity is
            ' negative, so a fee of 0.45 on quantity −2 raises the negative cost by 0.90.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "payout" Then fldSaleCost.Text = fldSaleCost.Text - (CCFee * fldQty.Text)

            fldCCFee.Text = FormatCurrency(CCFee, 2, True, True, True)
            ' The totals use the quantity after any sign change, so negated lines reduce the
            ' group's fee and quantity totals. Each line's cost is rounded to cents before it is
            ' added.
            TotCCFees += CCFee * fldQty.Text
            TotCost += Math.Round(CDbl(fldSaleCost.Text), 2)
            TotQty += fldQty.Text
            ' Amounts are shown with two decimals, a leading zero, digit grouping and parentheses
            ' for negatives.
            fldPrice.Text = FormatCurrency(fldPrice.Text, 2, True, True, True)
            If fldSaleCost.Text <> "?" Then fldSaleCost.Text = FormatCurrency(fldSaleCost.Text, 2, True, True, True)
            If clsQBFunctions.IsNull(DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
                If fldSaleCost.Text <> "?" Then fldSaleCost.Text = fldSaleCost.Text & "*"
            End If
        Catch ex As Exception
            ' Any failure is logged, and the row prints with whatever its fields held at that
            ' point.
            WriteLocalLog("rptSalesReportCCFees.Detail1_Format() --- " & ex.Message, "Error")
        End Try


    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        ' A null vendor name adds no page entry; with the left join in the query, a sale line
        ' without an inventory match has one.
        If DataLayer.Fields("VendorName").Value IsNot System.DBNull.Value Then
            ' An entry is added only when the vendor differs from the last one recorded, so a
            ' header that formats again for the same vendor does not add a duplicate.
            If APP_Config.ReportPagesNumbers.Count = 0 OrElse APP_Config.ReportPagesNumbers.Item(CStr(ReportPageIndex - 1)).Name <> DataLayer.Fields("VendorName").Value Then
                Dim NewVendorPage As clsQBFunctions.clsNameValuePair
                If APP_Config.ReportPagesNumbers.Count = 0 Then
                    ' The first vendor is recorded at the current page number, and each later
                    ' vendor at the page after it.
                    NewVendorPage = New clsQBFunctions.clsNameValuePair(PageNumber, clsQBFunctions.IsNull(DataLayer.Fields("VendorName").Value, String.Empty))

                Else
                    NewVendorPage = New clsQBFunctions.clsNameValuePair(PageNumber + 1, clsQBFunctions.IsNull(DataLayer.Fields("VendorName").Value, String.Empty))
                End If
                APP_Config.ReportPagesNumbers.Add(NewVendorPage, ReportPageIndex)
                ReportPageIndex += 1
            End If
        End If


        ' With vendor addresses on, the second address line is rebuilt as city, state and zip;
        ' otherwise both address lines are blanked.
        If APP_Config.getAppSetting("IncludeVendorAddress") = True Then
            txtVendAddress2.Text = txtVendCity.Text & ", " & txtVendState.Text & " " & txtVendZip.Text
        Else
            txtVendAddress1.Text = ""
            txtVendAddress2.Text = ""
        End If
    End Sub

    Private Sub SalesReport_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        ' This local connection is the one handed to the reader, and it stays open while the
        ' report reads rows.
        Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection
        Dim SQL As String
        Dim dr As SQLite.SQLiteDataReader

        'Make sure all the margins are perfect.
        Me.PageSettings.Margins.Left = 0.2
        Me.PageSettings.Margins.Right = 0.2
        Me.PageSettings.Margins.Top = 0.5
        Me.PageSettings.Margins.Bottom = 0.5

        Try
            conn.ConnectionString = APP_Common.curDatabase
            conn.Open()

            'Add the information needed to the Data layers Select Command Text Property
            If APP_Config.getAppSetting("UseQuickBooksPOS") = True Then
                sql = "SELECT Sales.txnDate, Sales.ItemNumber, Sales.Desc1, Sales.Desc2, Sales.Qty, Sales.TenderTotal, Sales.TenderType, "
                sql &= "Sales.Price, Inventory.Price as InvPrice, Sales.PastCutOff, "
                sql &= "Sales.ItemTotalDiscount, Sales.SalesReceiptType, Sales.ALU, Inventory.VendorName, Inventory.VendorStreet, "
                sql &= "Inventory.ConCostPer, Inventory.ConCost, Inventory.VendorCity, Inventory.VendorState, Inventory.VendorZip "
            Else
                sql = "SELECT Sales.txnDate, Inventory.ItemNumber, Inventory.Desc1, Inventory.Desc2, Sales.Qty, Sales.TenderTotal, Sales.TenderType, "
                sql &= "Sales.Price, Inventory.Price as InvPrice, Sales.PastCutOff, "
                sql &= "Sales.ItemTotalDiscount, Sales.SalesReceiptType, Sales.ALU, Inventory.VendorName, Inventory.VendorStreet, "
                sql &= "Inventory.ConCostPer, Inventory.ConCost, Inventory.VendorCity, Inventory.VendorState, Inventory.VendorZip "
            End If

            If APP_Config.getAppSetting("ShowAllSales") = True Then
                ' The left join keeps sale lines with no matching inventory item, and their
                ' inventory and vendor columns come back null. The inner join drops them.
                sql &= "FROM Sales LEFT JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            Else
                sql &= "FROM Sales INNER JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            End If

            ' Each optional condition ends in "AND ", so the receipt-type clause that always
            ' follows completes the WHERE. Both ends of the date range are included, and the dates
            ' are passed as text from FormatTextDate.
            sql &= "WHERE @StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND "
            If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                sql &= "Inventory.ConCostPer <> 0 AND "
            End If

            If APP_Config.getAppSetting("HideCutOffItems") = True Then
                sql &= "Sales.PastCutOff = 0 AND "
            End If

            If StoreFilter <> 0 Then sql &= "Sales.StoreNumber = @StoreNumber AND "
            sql &= "(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular')) "
            sql &= "OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular')) "
            sql &= "OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular'))) "
            ' Rows are sorted by vendor so that each vendor's lines are adjacent for the vendor
            ' header and footer totals.
            sql &= "ORDER BY Inventory.VendorName, Sales.txnDate, Sales.Desc1;"

            Dim comm As New SQLite.SQLiteCommand(sql, conn)
            comm.Parameters.AddWithValue("@StartDate", clsQBFunctions.FormatTextDate(rptStartDate))
            comm.Parameters.AddWithValue("@EndDate", clsQBFunctions.FormatTextDate(rptEndDate))
            If StoreFilter <> 0 Then comm.Parameters.AddWithValue("@StoreNumber", StoreFilter)

            ' CloseConnection ties the connection to the reader, so closing the reader also closes
            ' the connection.
            dr = comm.ExecuteReader(CommandBehavior.CloseConnection)

            'Register the datasource to the report
            Me.DataSource = dr
            lblMainHeader.Text = APP_Config.getAppSetting("SalesReportTitle")
            lblDetailLines1.Text = APP_Config.getAppSetting("StoreDetailLines1")
            lblDetailLines2.Text = APP_Config.getAppSetting("StoreDetailLines2")
            lblDetailLines3.Text = APP_Config.getAppSetting("StoreDetailLines3")
            lblDetailLines4.Text = APP_Config.getAppSetting("StoreDetailLines4")
            If rptStartDate = rptEndDate Then
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate)
            Else
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate) & "  To  " & FormatDateTime(rptEndDate, DateFormat.LongDate)
            End If

            ' A bad image path throws after the data source is set. The error is logged, and the
            ' report still runs on its data.
            If APP_Config.getAppSetting("SalesReportImageLoc").ToString <> "" Then imgReportImage.Image = Image.FromFile(APP_Config.getAppSetting("SalesReportImageLoc").ToString)
        Catch ex As Exception
            ' Once the reader exists it owns the connection, so the connection is closed here only
            ' when the reader was never created.
            If dr Is Nothing Then conn.Close()
            WriteLocalLog("rptSalesReportCCFees.SalesReport_ReportStart() --- " & ex.Message, "Error")
        End Try

    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        Try
            ' Prints the group's totals, then zeroes them so the next vendor group starts from
            ' nothing.
            Me.txtTotQty.Text = TotQty
            Me.txtTotCost.Text = FormatCurrency(TotCost, 2, True, True, True)
            Me.txtTotCCFees.Text = FormatCurrency(TotCCFees, 2, True, True, True)
            TotCost = 0
            TotQty = 0
            TotCCFees = 0
        Catch ex As Exception
        End Try
    End Sub

End Class
