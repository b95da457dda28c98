' Produces a sales report whose rows arrive ordered by vendor. ReportStart builds one SQLite query
' over sales, deposits and returns, plus sales-order deposits when that option is on, for the
' chosen date range and store, then hands the open reader to the report as its data source. For
' each row, Detail1_Format turns price, discount, inventory price and cost percent into a signed
' line amount and payout, applying an optional discount cap, cut-off zeroing and credit-card fee,
' and adds the results to running totals. GroupFooter1_Format prints those totals and zeroes them,
' so each footer covers one group. GroupHeader1_Format records the page where each vendor begins
' in a shared collection, which the constructor empties at the start of each run.
Imports System.Math
Imports System.Text.RegularExpressions
Public Partial Class rptDepartmentSalesReport

    Private conn As SQLite.SQLiteConnection
    ''' <summary>
    ''' Key counter for entries in APP_Config.ReportPagesNumbers: the entry for index n is stored
    ''' under the string form of n, so the newest entry is found at ReportPageIndex - 1.
    ''' </summary>
    Private ReportPageIndex As Integer = 0
    ''' <summary>
    ''' Inclusive date range that the caller sets before the report runs; both ends go into the
    ''' query as parameters and into the subheader.
    ''' </summary>
    Public rptStartDate, rptEndDate As Date
    ''' <summary>
    ''' Store number to filter on; 0 leaves the store condition out of the query and binds no
    ''' parameter.
    ''' </summary>
    Public StoreFilter As Integer

    '----------------------------------------------------------------------------------------------------------
    Private TotCost As Decimal
    ''' <summary>
    ''' Running totals for the current group, together with TotCost: Detail1_Format adds each row's
    ''' rounded amounts, and GroupFooter1_Format prints them and sets them back to zero.
    ''' </summary>
    Private TotQty As Decimal
    Private TotPrice As Decimal
    '----------------------------------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        'reset field
        ReportPageIndex = 0
        ' Replacing the shared collection drops vendor page entries left from an earlier run;
        ' GroupHeader1_Format needs an empty collection and index 0 together, so both are reset
        ' here.
        APP_Config.ReportPagesNumbers = New Collection

    End Sub
    '----------------------------------------------------------------------------------------------------------
    Private Sub Detail1_Format(sender As Object, e As System.EventArgs) Handles Detail1.Format
        Try
            ' Reformats the date to the current culture's short date pattern; text that CDate
            ' cannot read throws and is left as it was.
            If fldtxnDate.Text IsNot Nothing Then
                fldtxnDate.Text = CDate(fldtxnDate.Text).ToString("d")
            End If
        Catch ex As Exception
        End Try
        Try
            Try
                ' With UseALUOverItemNum on, the item number column shows the ALU field instead; a
                ' missing setting or field is ignored by the inner Try.
                If CBool(APP_Config.getAppSetting("UseALUOverItemNum")) = True Then fldItemNum.Text = clsQBFunctions.IsNull(Me.DataLayer.Fields("ALU").Value, "")
            Catch
            End Try
            Dim TenderType As String = clsQBFunctions.IsNull(Me.DataLayer.Fields("TenderType").Value, "")
            Dim ItemTotalDiscount As Decimal = CDec(clsQBFunctions.IsNull(Me.DataLayer.Fields("ItemTotalDiscount").Value, 0))
            Dim MaxDiscount As Decimal
            Dim ConCostPer As Decimal = CDec(clsQBFunctions.IsNull(Me.DataLayer.Fields("ConCostPer").Value, 0))
            Dim ReceiptType As String = clsQBFunctions.IsNull(Me.DataLayer.Fields("SalesReceiptType").Value, "")
            Dim InvPrice As Decimal = Math.Abs(CDec(clsQBFunctions.IsNull(Me.DataLayer.Fields("InvPrice").Value, 0)))
            Dim Price As Decimal = CDec(clsQBFunctions.IsNull(Me.DataLayer.Fields("Price").Value, 0))

            ' A cost that is not numeric, such as empty text, counts as zero so the no-cost test
            ' below and the later CDbl calls can read it.
            If Not IsNumeric(fldSaleCost.Text) Then
                fldSaleCost.Text = "0"
            End If

            ' With neither a cost percent nor a unit cost there is no payout to figure, so the row
            ' shows raw Price times qty and '?' as its cost, and it adds to the price and quantity
            ' totals only. Price 12.50 and qty 2 give $25.00. This exit comes before the cap,
            ' cut-off and fee steps, so none of them touch such a row.
            If ConCostPer = 0 And fldSaleCost.Text = "0" Then
                fldPrice.Text = FormatCurrency(CDbl(Price) * CDbl(fldQty.Text), 2, TriState.True, TriState.True, TriState.True)
                TotPrice = TotPrice + Math.Round(CDec(fldPrice.Text), 2)
                TotQty = TotQty + CDbl(fldQty.Text)
                fldSaleCost.Text = "?"
                Exit Sub
            End If

            If CBool(APP_Config.getAppSetting("EnableMaxDiscount")) = True Then
                MaxDiscount = CDec(APP_Config.getAppSetting("MaxDiscount") / 100)
                ' The cap compares the whole discount per unit, line discount per unit plus
                ' markdown from the inventory price, with MaxDiscount as a fraction. With
                ' MaxDiscount 30, InvPrice 100, Price 70, ItemTotalDiscount 20 and qty 1, the ratio
                ' is (20 + 30) / 100 = 0.5, so Price becomes 70 + 20 / 1 = 90. The branches below
                ' subtract the 20 again, leaving 70, the capped amount. The InvPrice check keeps
                ' the ratio from dividing by zero; a zero qty has no discount per unit.
                If InvPrice <> 0 AndAlso CDec(((If(CDbl(fldQty.Text) = 0, 0, CDbl(ItemTotalDiscount) / Math.Abs(CDbl(fldQty.Text))) + (InvPrice - Math.Abs(Price))) / InvPrice)) > MaxDiscount Then
                    Price = ((1 - MaxDiscount) * InvPrice) + If(CDbl(fldQty.Text) = 0, 0, ItemTotalDiscount / (Math.Abs(CDbl(fldQty.Text))))
                End If
            End If

            ' Rows flagged past the cut-off keep their quantity but have every amount and rate set
            ' to zero, so the branches below compute zero price and zero payout; an asterisk is
            ' added at the end.
            If clsQBFunctions.IsNull(Me.DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
                ConCostPer = 0
                fldSaleCost.Text = "0"
                InvPrice = 0
                fldPrice.Text = "0"
                fldSaleCost.Text = "0"
                Price = 0
                ItemTotalDiscount = 0
            End If
            ' Fee per unit, taken on the unit price after the per-unit line discount. With
            ' CreditCardFeePercent 3, Price 50, ItemTotalDiscount 10 and qty 2, it is 0.03 * (50 -
            ' 5) = 1.35. It is nonzero only for tender type 'Credit Card' with a numeric setting,
            ' and it uses Price after the cap and cut-off steps.
            Dim CreditCardPercentDeduction As Decimal
            If IsNumeric(APP_Config.getAppSetting("CreditCardFeePercent")) = True Then
                If clsQBFunctions.IsNull(Me.DataLayer.Fields("TenderType").Value, "") = "Credit Card" Then
                    CreditCardPercentDeduction = CDec((CDbl(APP_Config.getAppSetting("CreditCardFeePercent")) / 100 * (CDbl(Price) - If(CDbl(fldQty.Text) = 0, 0, CDbl(ItemTotalDiscount) / Math.Abs(CDbl(fldQty.Text))))))
                Else
                    CreditCardPercentDeduction = 0
                End If
            Else
                CreditCardPercentDeduction = 0
            End If
            ' In 'price' mode the fee comes off the unit price used for the line amount (InvPrice
            ' or Price, as HowToCalcPer selects), so it also lowers a payout taken as a percent of
            ' that price. In 'payout' mode it is taken from the payout at the end instead.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "price" Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    InvPrice = InvPrice - CreditCardPercentDeduction
                Else
                    Price = Price - CreditCardPercentDeduction
                End If
            End If
            ' Each branch handles one receipt type and sign of qty. The line amount is InvPrice
            ' times qty in 'inv' mode, otherwise Price times qty less the line discount. With no
            ' unit cost, the payout is ConCostPer percent of TenderTotal times qty when
            ' ProcessSalesOrders is on, or else of that line amount; with a unit cost it is cost
            ' times qty. A return with positive qty is figured positive, then all three fields are
            ' negated.
            If ReceiptType = "Return" And CInt(fldQty.Text) > 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(InvPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(Price) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)
                End If

                If APP_Config.getAppSetting("ProcessSalesOrders") = True Then
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        ' Example: TenderTotal 40, qty 1 and ConCostPer 60 give a payout of 40 * 1
                        ' * 0.60 = 24.
                        fldSaleCost.Text = CDbl(Me.DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                Else
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = CDbl(InvPrice) * CDbl(fldQty.Text) * (ConCostPer / 100)
                        Else
                            fldSaleCost.Text = (CDbl(Price) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)) * (ConCostPer / 100)
                        End If
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                End If

                ' Negating last keeps the arithmetic above positive while the return shows as a
                ' reduction in the group totals.
                fldQty.Text = CDbl(fldQty.Text) * -1
                fldSaleCost.Text = CDbl(fldSaleCost.Text) * -1
                fldPrice.Text = CDbl(fldPrice.Text) * -1

            ElseIf ReceiptType = "Sales" And CInt(fldQty.Text) >= 0 Then
                ' A sale with zero or positive qty stays positive. CInt rounds the qty for the
                ' branch tests, so -0.4 counts as 0 and lands here rather than in the
                ' negative-sale branch.
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(InvPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(Price) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)
                End If
                ' The payout comes from TenderTotal only when the row links to a sales order whose
                ' own type is 'SalesOrder'. Because And and AndAlso group left to right, the
                ' lookup, which opens a connection per row, is skipped unless the setting is on
                ' and SOTxnID is nonzero.
                If (CBool(APP_Config.getAppSetting("ProcessSalesOrders")) = True _
                    And Me.DataLayer.Fields("SOTxnID").Value <> 0 AndAlso PayoutOnThisDocumentType(Me.DataLayer.Fields("SOTxnID").Value) = True) Then
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        fldSaleCost.Text = CDbl(Me.DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (ConCostPer / 100)
                        ' The TenderTotal payout does not involve Price, so its sign is flipped
                        ' here to follow a negative Price.
                        If Price < 0 Then
                            fldSaleCost.Text = CDbl(fldSaleCost.Text) * -1
                        End If
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                Else
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = CDbl(InvPrice) * CDbl(fldQty.Text) * (ConCostPer / 100)
                        Else
                            fldSaleCost.Text = (CDbl(Price) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)) * (ConCostPer / 100)
                        End If
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If

                End If
            ElseIf ReceiptType = "Return" And CInt(fldQty.Text) <= 0 Then
                ' A return entered with zero or negative qty is figured on the positive quantity
                ' and is not negated afterwards, unlike the positive-qty return above.
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(Math.Abs(InvPrice)) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(Math.Abs(Price)) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)
                End If

                If APP_Config.getAppSetting("ProcessSalesOrders") = True Then
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        fldSaleCost.Text = CDbl(Me.DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                Else
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = CDbl(InvPrice) * CDbl(fldQty.Text) * (ConCostPer / 100)
                        Else
                            fldSaleCost.Text = (CDbl(Price) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)) * (ConCostPer / 100)
                        End If

                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If

                End If
            ElseIf ReceiptType = "Sales" And CInt(fldQty.Text) < 0 Then
                ' A sale with negative qty is figured on the positive quantity and then all three
                ' fields are negated, so it reduces the totals the way a positive-qty return does.
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(InvPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(Price) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)
                End If
                If APP_Config.getAppSetting("ProcessSalesOrders") = True Then
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        fldSaleCost.Text = CDbl(Me.DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                Else
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = CDbl(InvPrice) * CDbl(fldQty.Text) * (ConCostPer / 100)
                        Else
                            fldSaleCost.Text = (CDbl(Price) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)) * (ConCostPer / 100)
                        End If

                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If

                End If

                fldQty.Text = CDbl(fldQty.Text) * -1
                fldSaleCost.Text = CDbl(fldSaleCost.Text) * -1
                fldPrice.Text = CDbl(fldPrice.Text) * -1
            ElseIf ReceiptType = "Deposit" And CInt(fldQty.Text) > 0 Then
                ' Deposits are handled only with positive qty; a deposit with zero or negative
                ' qty, or any unlisted type, matches no branch and keeps the field text it already
                ' had. Without ProcessSalesOrders, this payout is a percent of Price times qty,
                ' with no discount and no 'inv' option.
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(InvPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(Price) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)
                End If
                If APP_Config.getAppSetting("ProcessSalesOrders") = True Then
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        fldSaleCost.Text = CDbl(Me.DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                Else
                    If (CDbl(fldSaleCost.Text) = 0) Then
                        fldSaleCost.Text = CDbl(Price) * CDbl(fldQty.Text) * (ConCostPer / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                End If
            ElseIf ReceiptType = "SalesOrder" Then
                ' These rows come from the UNION ALL half of the query: a deposit against a sales
                ' order, dated by the deposit. When ConCost is zero the payout is TenderTotal times
                ' TotalWeight times the ConCostPer percent, a null TotalWeight counting as 1;
                ' otherwise ConCost per unit times qty, as on the other rows.
                fldItemName.Text = String.Format("{0} dep on SO#{1}", fldItemName.Text, Me.DataLayer.Fields("TxnNumber").Value)

                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(InvPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(Price) * CDbl(fldQty.Text) - CDbl(ItemTotalDiscount)
                End If

                If (CDbl(fldSaleCost.Text) = 0) Then
                    fldSaleCost.Text = CDbl(clsQBFunctions.IsNull(Me.DataLayer.Fields("TenderTotal").Value, 0)) * clsQBFunctions.IsNull(Me.DataLayer.Fields("TotalWeight").Value, 1) * (ConCostPer / 100)
                Else
                    fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                End If
            End If

            ' In 'payout' mode the fee times qty comes off the payout. For negative rows, qty and
            ' payout were negated together, so the subtraction shrinks the payout either way: -24
            ' - (1.35 * -1) = -22.65.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "payout" Then
                fldSaleCost.Text = CDbl(fldSaleCost.Text) - (CDbl(CreditCardPercentDeduction) * CDbl(fldQty.Text))
            End If
            ' Each amount is rounded to cents before it is added, so the footer totals match the
            ' sum of the printed values; the quantity is added unrounded.
            TotPrice = TotPrice + Math.Round(CDec(fldPrice.Text), 2)
            TotCost = TotCost + Math.Round(CDec(fldSaleCost.Text), 2)
            TotQty = TotQty + CDec(fldQty.Text)
            ' Formatting comes after totalling because the totals read the plain numeric text. The
            ' TriState options show a leading zero, negatives in parentheses and grouped digits.
            fldPrice.Text = FormatCurrency(fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
            If fldSaleCost.Text <> "?" Then
                fldSaleCost.Text = FormatCurrency(fldSaleCost.Text, 2, TriState.True, TriState.True, TriState.True)
            End If

            ' The asterisk marks a payout zeroed by the cut-off step. It is added after
            ' formatting, so it follows the currency text, as in $0.00*.
            If clsQBFunctions.IsNull(Me.DataLayer.Fields("PastCutOff").Value, 0) = 1 _
                AndAlso fldSaleCost.Text <> "?" Then
                fldSaleCost.Text = fldSaleCost.Text & "*"
            End If

            Exit Sub
        Catch ex As Exception
        End Try
    End Sub
    '----------------------------------------------------------------------------------------------------------
    Private Function PayoutOnThisDocumentType(ByVal SalesOrderListID As Long) As Boolean
        Dim ReceiptType As String = ""
        Dim Query As String = "SELECT SalesReceiptType FROM SalesOrders WHERE ListID = @ListID"
        Dim dbConn As New SQLite.SQLiteConnection
        dbConn.ConnectionString = APP_Common.curDatabase
        dbConn.Open()
        Dim dbCmd As SQLite.SQLiteCommand = dbConn.CreateCommand
        dbCmd.CommandText = Query
        dbCmd.CommandType = CommandType.Text
        dbCmd.Parameters.AddWithValue("@ListID", SalesOrderListID)
        Dim rst As SQLite.SQLiteDataReader = dbCmd.ExecuteReader

        ' Only the first matching row is read.
        If rst.HasRows AndAlso rst.Read() Then
            ReceiptType = rst.Item("SalesReceiptType")
        End If
        rst.Close()
        dbCmd.Dispose()
        dbConn.Close()
        dbConn.Dispose()
        If ReceiptType = "SalesOrder" Then
            Return True
        ElseIf ReceiptType <> String.Empty Then
            Return False
        End If
    End Function
    '----------------------------------------------------------------------------------------------------------
    Private Sub GroupHeader1_Format(sender As Object, e As System.EventArgs) Handles GroupHeader1.Format
        If Me.DataLayer.Fields("VendorName").Value IsNot DBNull.Value Then
            ' An entry is added only when the cleaned vendor name differs from the name in the last
            ' entry, since the header also repeats on each page of a group. The stored name keeps
            ' only letters, digits, underscore and dot.
            Dim VendorName As String = clsQBFunctions.IsNull(Me.DataLayer.Fields("VendorName").Value, String.Empty)
            Dim VendorNameClean As String
            ' For example, 'North-East Goods 2' is stored as 'NorthEastGoods2'.
            Dim Reg As Regex = New Regex("[^A-Za-z0-9_.]*")
            VendorNameClean = Reg.Replace(VendorName, String.Empty)
            ' The newest entry is looked up by the string key of ReportPageIndex - 1, the key
            ' given to the entry added most recently. The first entry takes the current
            ' PageNumber, and later ones take PageNumber + 1, so a header formatted while
            ' PageNumber is 3 is recorded as page 4.
            If APP_Config.ReportPagesNumbers.Count = 0 OrElse APP_Config.ReportPagesNumbers(CStr(ReportPageIndex - 1)).Name <> VendorNameClean Then
                Dim PageNumberName As clsQBFunctions.clsNameValuePair
                If APP_Config.ReportPagesNumbers.Count = 0 Then
                    PageNumberName = New clsQBFunctions.clsNameValuePair(Me.PageNumber, VendorNameClean)
                Else
                    PageNumberName = New clsQBFunctions.clsNameValuePair(Me.PageNumber + 1, VendorNameClean)
                End If

                APP_Config.ReportPagesNumbers.Add(PageNumberName, CStr(ReportPageIndex))
                ReportPageIndex += 1
            End If
        End If
        ' With IncludeVendorAddress on, the second address line is built as city, a comma and
        ' space, state, a space and zip; otherwise both lines are blanked so no address prints.
        If CBool(APP_Config.getAppSetting("IncludeVendorAddress")) = True Then

            txtVendAddress2.Text = txtVendCity.Text + ", " + txtVendState.Text + " " + txtVendZip.Text
        Else
            txtVendAddress1.Text = ""
            txtVendAddress2.Text = ""

        End If

    End Sub
    '----------------------------------------------------------------------------------------------------------
    Private Sub SalesReport_ReportStart(sender As Object, e As System.EventArgs) Handles Me.ReportStart
        Dim ReportQuery As String

        Dim dbConnection As New SQLite.SQLiteConnection
        Dim dbCommand As SQLite.SQLiteCommand
        Dim RST As SQLite.SQLiteDataReader

        'Set the page margins
        Me.PageSettings.Margins.Left = 0.2!
        Me.PageSettings.Margins.Right = 0.2!
        Me.PageSettings.Margins.Top = 0.5!
        Me.PageSettings.Margins.Bottom = 0.5!

        Try
            'Create the connection.
            dbConnection.ConnectionString = APP_Common.curDatabase

            'Open the connection.
            dbConnection.Open()

            ' The two SELECT lists differ only in taking the item number and descriptions from
            ' Sales in this mode and from Inventory otherwise. Both must list the same columns in
            ' the same order as the sales-order SELECT below, because UNION ALL matches columns by
            ' position. TotalWeight is empty text here; only the sales-order half supplies a real
            ' value.
            If APP_Config.getAppSetting("UseQuickBooksPOS") = True Then
                ReportQuery = "SELECT Sales.txnDate AS txnDate, Sales.TxnNumber AS TxnNumber, Sales.ItemNumber AS ItemNumber, Sales.Desc1 AS Desc1, Sales.Desc2 AS Desc2, Sales.Qty AS Qty, Sales.TenderTotal AS TenderTotal, "
                ReportQuery = ReportQuery & "Sales.TenderType AS TenderType, Sales.Price AS Price, Inventory.Price as InvPrice, Inventory.DepartmentName AS DepartmentName, Sales.PastCutOff AS PastCutOff, Sales.SOTxnID AS SOTxnID, "
                ReportQuery = ReportQuery & "Sales.ItemTotalDiscount AS ItemTotalDiscount, Sales.SalesReceiptType AS SalesReceiptType, Sales.ALU AS ALU, '' AS TotalWeight, "
                ReportQuery = ReportQuery & "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
            Else
                ReportQuery = "SELECT Sales.txnDate AS txnDate, Sales.TxnNumber AS TxnNumber, Inventory.ItemNumber AS ItemNumber, Inventory.Desc1 AS Desc1, Inventory.Desc2 AS Desc2, Sales.Qty AS Qty, Sales.TenderTotal AS TenderTotal, "
                ReportQuery = ReportQuery & "Sales.TenderType AS TenderType, Sales.Price AS Price, Inventory.Price as InvPrice, Inventory.DepartmentName AS DepartmentName, Sales.PastCutOff AS PastCutOff, Sales.SOTxnID AS SOTxnID, "
                ReportQuery = ReportQuery & "Sales.ItemTotalDiscount AS ItemTotalDiscount, Sales.SalesReceiptType AS SalesReceiptType, Sales.ALU AS ALU, '' AS TotalWeight, "
                ReportQuery = ReportQuery & "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
            End If
            ' ShowAllSales keeps sales whose item has no Inventory row, with their inventory
            ' columns returned as null, which Detail1_Format reads as 0 or empty; the inner join
            ' drops such sales.
            If CBool(APP_Config.getAppSetting("ShowAllSales")) = True Then
                ReportQuery = ReportQuery & "FROM Sales LEFT JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            Else
                ReportQuery = ReportQuery & "FROM Sales INNER JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            End If
            ' Dates are compared as the text FormatTextDate produces, with both ends inclusive.
            ' Every optional condition ends in AND, so the receipt-type clause below always closes
            ' the chain, whichever filters were added.
            ReportQuery = ReportQuery & "WHERE @StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND "

            ' In 'departmentnames' cost mode, items with a zero cost percent are left out here and
            ' again in the sales-order half.
            If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                ReportQuery = ReportQuery & "Inventory.ConCostPer <> 0 AND "
            End If
            If CBool(APP_Config.getAppSetting("HideCutOffItems")) = True Then
                ReportQuery = ReportQuery & "Sales.PastCutOff = 0 AND "
            End If
            If StoreFilter <> 0 Then
                ReportQuery = ReportQuery & "Sales.StoreNumber = @StoreFilter AND "
            End If
            ' Keeps only documents with status 'Regular' of the three types that Detail1_Format
            ' handles with these names.
            ReportQuery = ReportQuery & "(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular')) "
            ReportQuery = ReportQuery & "OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular')) "
            ReportQuery = ReportQuery & "OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular'))) "

            ' The second SELECT adds sales-order items once per deposit joined to the order, dated
            ' by the deposit. PastCutOff and SOTxnID are fixed at '0', so these rows skip the
            ' cut-off zeroing and the sales-order lookup. The store and cut-off filters are not
            ' applied to this half.
            If APP_Config.getAppSetting("ProcessSalesOrders") = True Then

                ReportQuery = ReportQuery & "UNION ALL "
                ReportQuery = ReportQuery & "SELECT Deposits.txnDate AS txnDate, SalesOrders.TxnNumber AS TxnNumber, SalesOrders.ItemNumber AS ItemNumber, SalesOrders.Desc1 AS Desc1, SalesOrders.Desc2 AS Desc2, SalesOrders.Qty AS Qty, Deposits.TenderTotal AS TenderTotal, Deposits.TenderType AS TenderType, "
                ReportQuery = ReportQuery & "SalesOrders.Price AS Price, Inventory.Price AS InvPrice, Inventory.DepartmentName AS DepartmentName, '0' AS PastCutOff, '0' AS SOTxnID, "
                ReportQuery = ReportQuery & "SalesOrders.ItemTotalDiscount AS ItemTotalDiscount, SalesOrders.SalesReceiptType AS SalesReceiptType, SalesOrders.ALU AS ALU, SalesOrders.TotalWeight AS TotalWeight,"
                ReportQuery = ReportQuery & "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
                ReportQuery = ReportQuery & "FROM SalesOrders INNER JOIN Inventory ON SalesOrders.ItemListID = Inventory.ListID "
                ReportQuery = ReportQuery & "INNER JOIN Deposits ON SalesOrders.ListID = Deposits.SalesOrderListID "

                ReportQuery = ReportQuery & "WHERE @StartDate <= Deposits.txnDate AND @EndDate >= Deposits.txnDate "
                ReportQuery = ReportQuery & "AND SalesOrders.SalesReceiptType = 'SalesOrder' "
                If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                    ReportQuery = ReportQuery & "AND Inventory.ConCostPer <> 0 "
                End If
            End If

            ' The ORDER BY applies to the whole union; sorting by vendor first keeps each vendor's
            ' rows together for the group header and footer.
            If APP_Config.getAppSetting("UseQuickBooksPOS") = True Then
                ReportQuery = ReportQuery + "ORDER BY Inventory.VendorName, txnDate, Desc1"
            Else
                ReportQuery = ReportQuery + "ORDER BY Inventory.VendorName, txnDate, Inventory.Desc1"
            End If
            dbCommand = New SQLite.SQLiteCommand(ReportQuery, dbConnection)
            ' Both ends go through FormatTextDate so they match the text form the WHERE clauses
            ' compare against.
            dbCommand.Parameters.AddWithValue("@StartDate", clsQBFunctions.FormatTextDate(rptStartDate))
            dbCommand.Parameters.AddWithValue("@EndDate", clsQBFunctions.FormatTextDate(rptEndDate))
            ' StoreFilter is bound only when the query contains its placeholder.
            If StoreFilter <> 0 Then
                dbCommand.Parameters.AddWithValue("@StoreFilter", StoreFilter)
            End If

            'Execute the reader and store the results in a data reader.
            RST = dbCommand.ExecuteReader(CommandBehavior.CloseConnection)

            ' The reader stays open as the data source because the report reads rows while it
            ' prints, so the connection is not closed here; closing the reader closes it.
            Me.DataSource = RST

            lblMainHeader.Text = APP_Config.getAppSetting("SalesReportTitle")
            lblDetailLines1.Text = APP_Config.getAppSetting("StoreDetailLines1")
            lblDetailLines2.Text = APP_Config.getAppSetting("StoreDetailLines2")
            lblDetailLines3.Text = APP_Config.getAppSetting("StoreDetailLines3")
            lblDetailLines4.Text = APP_Config.getAppSetting("StoreDetailLines4")

            ' A one-day range prints a single long date; otherwise the header shows both dates
            ' joined by 'To'.
            If rptStartDate = rptEndDate Then
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate)
            Else
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate) & "  To  " & FormatDateTime(rptEndDate, DateFormat.LongDate)
            End If

            ' An empty image setting leaves the picture as designed. A path that cannot be loaded
            ' throws into the Catch below, after the data source has already been set.
            If APP_Config.getAppSetting("SalesReportImageLoc").ToString <> "" Then

                imgReportImage.Image = Image.FromFile(APP_Config.getAppSetting("SalesReportImageLoc").ToString)

            End If
        Catch ex As Exception
            ' Once the reader exists it owns the connection through CloseConnection, so the
            ' connection is closed here only when the reader was never created.
            If RST Is Nothing Then dbConnection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Prints the totals gathered by Detail1_Format for the group just ended and zeroes them, so
    ''' each footer counts only its own rows.
    ''' </summary>
    Private Sub GroupFooter1_Format(sender As Object, e As System.EventArgs) Handles GroupFooter1.Format
        Try
            txtTotPrice.Text = FormatCurrency(TotPrice, 2, TriState.True, TriState.True, TriState.True)
            txtTotQty.Text = TotQty
            txtTotCost.Text = FormatCurrency(TotCost, 2, TriState.True, TriState.True, TriState.True)
            TotCost = 0
            TotQty = 0
            TotPrice = 0
        Catch ex As Exception
        End Try
    End Sub
End Class
