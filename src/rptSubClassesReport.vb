' Builds a sales report grouped by vendor, with a second inner group whose footer shows a class
' name. For each line it shows a quantity, an extended price and a cost worked out from a cost
' percent. ReportStart builds one SQL query over Sales joined to Inventory, optionally adds
' sales-order deposit rows with UNION ALL, and gives the open reader to the report as its data
' source. Each detail Format event then recomputes price and cost from the row and the app
' settings, flips signs for some returns and sales, and adds the results to running totals kept in
' fields. The group footers print those totals and reset them, so totals are only right if a
' group's detail rows are formatted before its footer. GroupHeader1 records the page where each
' vendor starts, in a collection the constructor creates.
Imports System.Data.SQLite
Imports System.Text.RegularExpressions

Public Class rptSubClassesReport
    Inherits DataDynamics.ActiveReports.ActiveReport

    Private conn As SQLiteConnection
    ''' <summary>
    ''' Key of the next entry added to ReportPagesNumbers; GroupHeader1 reads the entry keyed
    ''' ReportPageIndex - 1 to find the last vendor it recorded.
    ''' </summary>
    Private ReportPageIndex As Integer = 0

    Public Sub New()

        'This is the initial setup call to complete the setup of the report.
        'Please do NOT remove this call
        InitializeComponent()
        ' A fresh collection for each report instance, so vendor page entries from an earlier run
        ' do not affect GroupHeader1's comparison.
        APP_Config.ReportPagesNumbers = New Microsoft.VisualBasic.Collection

    End Sub

    ''' <summary>
    ''' The date range is inclusive at both ends and StoreFilter 0 means no store filter;
    ''' ReportStart reads all three, so they must be set before the report runs.
    ''' </summary>
    Public rptStartDate As DateTime
    Public rptEndDate As DateTime
    Public StoreFilter As Integer
    ''' <summary>
    ''' The Tot* fields hold the running totals of the current vendor group and are reset in
    ''' GroupFooter1.
    ''' </summary>
    Private TotCost As Decimal
    Private TotQty As Decimal
    Private TotPrice As Decimal
    ''' <summary>
    ''' The Sub* fields hold the running totals of the inner group and are reset in GroupFooter2.
    ''' </summary>
    Private SubQty As Decimal
    Private SubCost As Decimal

    ''' <summary>
    ''' Runs once per detail row and rewrites the bound price, cost and quantity text. Settings
    ''' choose the base price: the inventory price (HowToCalcPer "inv") or the row price net of the
    ''' line discount. A credit card fee can be taken from the price or from the cost. The receipt
    ''' type and the sign of the quantity choose how cost is derived and whether the values are
    ''' negated. The rounded results are then added to both groups' totals.
    ''' </summary>
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format

        Dim lineDiscount As Decimal
        Dim maxDiscount As Decimal
        Dim priceToUse As Decimal
        Dim CCDiscount As Decimal
        Dim inPrice As Decimal

        Try
            ' Shows the transaction date as a short date; if the text is not a date, the error is
            ' ignored and the text stays as it was.
            If fldtxnDate.Text IsNot Nothing Then
                fldtxnDate.Text = CDate(fldtxnDate.Text).ToString("d")
            End If
        Catch
        End Try

        ' Any failure in this block is swallowed, so a row that fails a conversion keeps whatever
        ' fields were already set and may add only some of its values to the totals.
        Try
            'dataBind all variables
            If APP_Config.getAppSetting("UseALUOverItemNum") Then fldItemNum.Text = IsNull(DataLayer.Fields("ALU").Value, "")
            ' When the bound name is empty, the Alt columns are used; the query fills these from
            ' the other table (Sales or Inventory), so they act as a fallback description.
            If fldItemName.Text = String.Empty Then
                fldItemName.Text = IsNull(DataLayer.Fields("AltDesc1").Value, String.Empty)
                fldItemDescription.Text = IsNull(DataLayer.Fields("AltDesc2").Value, String.Empty)
            End If

            Dim SalesTenderType As String = IsNull(DataLayer.Fields("TenderType").Value, String.Empty)

            ' Null numeric fields count as 0 in all later arithmetic.
            lineDiscount = IsNull(DataLayer.Fields("ItemTotalDiscount").Value, 0)
            Dim CostPercent As Decimal = IsNull(DataLayer.Fields("ConCostPer").Value, 0)
            Dim SalesReceiptType As String = IsNull(DataLayer.Fields("SalesReceiptType").Value, String.Empty)
            ' The inventory price is taken as an absolute value, so the max-discount check and the
            ' "inv" price calculations work on a positive base.
            inPrice = Math.Abs(IsNull(DataLayer.Fields("InvPrice").Value, 0))
            priceToUse = IsNull(DataLayer.Fields("Price").Value, 0)

            ' A non-numeric cost becomes "0", so the later CDbl conversions of this field do not
            ' throw and the zero-cost branches apply.
            If Not IsNumeric(fldSaleCost.Text) Then fldSaleCost.Text = "0"

            '"?" is shown instead of a value so that we dont try and calc the cost when there is no ConCostPer and ConCost value.
            If (CostPercent = 0 And fldSaleCost.Text = "0") Then
                ' This early exit uses the raw row price with no discount or sign handling; the
                ' quantity goes into TotQty but not SubQty, and no cost enters either total.
                fldPrice.Text = FormatCurrency(priceToUse * fldQty.Text, 2, TriState.True, TriState.True, TriState.True)
                TotPrice += CDec(Math.Round(CDbl(fldPrice.Text), 2))
                TotQty += fldQty.Text
                fldSaleCost.Text = "?"
                Exit Sub
            End If

            If APP_Config.getAppSetting("EnableMaxDiscount") = True Then
                ' The MaxDiscount setting is a percent, so 20 becomes the fraction 0.2 used in the
                ' check below.
                maxDiscount = APP_Config.getAppSetting("MaxDiscount") / 100
                'skip the check when inPrice is zero.
                If inPrice <> 0 Then
                    ' The discount fraction is (line discount / |qty| + markdown from the inventory
                    ' price) / inventory price, a zero qty having no discount per unit. Above the
                    ' limit, the unit price is reset so that the later price × qty − line discount
                    ' nets (1 − max) × inventory price per unit.
                    ' For example, inventory price 100, limit 0.2, qty 2, line discount 10 gives
                    ' 80 + 10/2 = 85, and 85 × 2 − 10 = 160 = 80 × 2.
                    If ((If(CDbl(fldQty.Text) = 0, 0, lineDiscount / Math.Abs(CDbl(fldQty.Text))) + (inPrice - (Math.Abs(priceToUse)))) / inPrice) > maxDiscount Then
                        priceToUse = ((1 - maxDiscount) * inPrice) + If(CDbl(fldQty.Text) = 0, 0, lineDiscount / Math.Abs(CDbl(fldQty.Text)))
                    End If
                End If
            End If

            ' Past-cut-off rows have price, discount and cost percent zeroed, so their computed
            ' cost is 0 rather than "?" (the "?" check has already passed), and they are marked
            ' with an asterisk at the end.
            If IsNull(DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
                CostPercent = 0
                fldSaleCost.Text = "0"
                inPrice = 0
                fldPrice.Text = "0"
                fldSaleCost.Text = "0"
                priceToUse = 0
                lineDiscount = 0
            End If

            ' The fee is a percent of the net unit price: the unit price, after any max-discount
            ' reset, minus the per-unit line discount. For example, fee 3, price 50, line discount
            ' 10, qty 2 gives 0.03 × (50 − 5) = 1.35 per unit; any other tender type gets no fee.
            If IsNumeric(APP_Config.getAppSetting("CreditCardFeePercent")) Then
                If IsNull(DataLayer.Fields("TenderType").Value, "") = "Credit Card" Then
                    CCDiscount = CDec(APP_Config.getAppSetting("CreditCardFeePercent") / 100 * (priceToUse - If(CDbl(fldQty.Text) = 0, 0, lineDiscount / Math.Abs(CDbl(fldQty.Text)))))
                Else
                    CCDiscount = 0
                End If
            Else
                CCDiscount = 0
            End If

            ' With "price", the fee is taken from whichever price HowToCalcPer uses, before price
            ' and cost are computed. With "payout", it is taken from the cost near the end. With
            ' any other value, the fee changes neither price nor cost.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "price" Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower() = "inv" Then
                    inPrice = inPrice - CCDiscount
                Else
                    priceToUse = priceToUse - CCDiscount
                End If
            End If

            ' Branches are chosen by receipt type and the sign of CInt of the quantity. Returns
            ' with positive quantity and sales with negative quantity are computed on a positive
            ' quantity and then negated. A zero-quantity return falls to the third branch, and a
            ' zero-quantity sale falls to the second.
            If SalesReceiptType = "Return" And CInt(fldQty.Text) > 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    ' In "inv" mode the price is the inventory price times quantity, and the line
                    ' discount is not subtracted; otherwise it is unit price × quantity − line
                    ' discount.
                    fldPrice.Text = CDbl(inPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(priceToUse) * CDbl(fldQty.Text) - CDbl(lineDiscount)
                End If

                ' SalesOrderListID is only non zero when the return is from a deposit tied to a SO 
                If APP_Config.getAppSetting("ProcessSalesOrders") Then
                    ' A zero stored cost is derived from the tender total: for example,
                    ' TenderTotal 40, qty 2, percent 25 gives 40 × 2 × 0.25 = 20. A nonzero stored
                    ' cost is treated as per unit and multiplied by the quantity.
                    If CDbl(fldSaleCost.Text) = 0 Then
                        fldSaleCost.Text = CDbl(DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (CostPercent / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                Else
                    If CDbl(fldSaleCost.Text) = 0 Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = CDbl(inPrice) * CDbl(fldQty.Text) * (CostPercent / 100)
                        Else
                            fldSaleCost.Text = (CDbl(priceToUse) * CDbl(fldQty.Text) - CDbl(lineDiscount)) * (CostPercent / 100)
                        End If

                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                End If
                ' All three values are negated together, so this row lowers the quantity, price
                ' and cost totals: qty 2, price 60, cost 20 are shown and summed as −2, −60, −20.
                fldQty.Text = CDbl(fldQty.Text) * -1
                fldSaleCost.Text = CDbl(fldSaleCost.Text) * -1
                fldPrice.Text = CDbl(fldPrice.Text) * -1
            ElseIf SalesReceiptType = "Sales" And CInt(fldQty.Text) >= 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(inPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(priceToUse) * CDbl(fldQty.Text) - CDbl(lineDiscount)
                End If

                'check the Process Sales Orders setting and, for a sales order, calc the cost on the deposit total
                'only pay out on the document types that allow it
                If (APP_Config.getAppSetting("ProcessSalesOrders") = True And DataLayer.Fields("SOTxnID").Value <> 0) AndAlso PayoutOnThisDocumentType(DataLayer.Fields("SOTxnID").Value) Then
                    ' Only rows tied to a sales order whose lookup returns true reach here. A cost
                    ' derived from the tender total is negated when the unit price is negative, so
                    ' it takes the price's sign.
                    If CDbl(fldSaleCost.Text) = 0 Then
                        fldSaleCost.Text = CDbl(DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (CostPercent / 100)
                        If priceToUse < 0 Then
                            fldSaleCost.Text = CDbl(fldSaleCost.Text) * -1
                        End If
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                Else
                    ' Other sales use the stored cost per unit, or a percent of the chosen price
                    ' when no cost is stored.
                    If CDbl(fldSaleCost.Text) = 0 Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = CDbl(inPrice) * CDbl(fldQty.Text) * (CostPercent / 100)
                        Else
                            fldSaleCost.Text = (CDbl(priceToUse) * CDbl(fldQty.Text) - CDbl(lineDiscount)) * (CostPercent / 100)
                        End If

                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                End If
            ElseIf SalesReceiptType = "Return" And CInt(fldQty.Text) <= 0 Then
                'this will prevent a negative sum of qty
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))

                ' Price and inventory price are taken as absolute values, so this return is
                ' reported with positive amounts. Unlike the positive-quantity return, nothing is
                ' negated afterwards, though the line discount is still subtracted as stored.
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(Math.Abs(inPrice)) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(Math.Abs(priceToUse)) * CDbl(fldQty.Text) - CDbl(lineDiscount)
                End If

                ' SalesOrderListID is only non zero when the return is from a deposit tied to a SO in which case cost is calced at the header level
                If APP_Config.getAppSetting("ProcessSalesOrders") Then
                    ' Same choice as above: with sales orders enabled, a zero cost comes from the
                    ' tender total; otherwise it comes from the stored cost or the price.
                    If CDbl(fldSaleCost.Text) = 0 Then
                        fldSaleCost.Text = CDbl(DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (CostPercent / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If

                Else
                    If CDbl(fldSaleCost.Text) = 0 Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = CDbl(inPrice) * CDbl(fldQty.Text) * (CostPercent / 100)
                        Else
                            fldSaleCost.Text = (CDbl(priceToUse) * CDbl(fldQty.Text) - CDbl(lineDiscount)) * (CostPercent / 100)
                        End If

                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                End If

            ElseIf SalesReceiptType = "Sales" And CInt(fldQty.Text) < 0 Then

                ' The quantity is made positive for the calculation and negated again at the end,
                ' so qty −2 at price 30 with no discount gives 60, shown as −60 with qty −2.
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(inPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(priceToUse) * CDbl(fldQty.Text) - CDbl(lineDiscount)
                End If
                '9/20/2012 added a check for the Process Sales orders setting and if sales order and inv payout caculate cost on invoice total not so
                If APP_Config.getAppSetting("ProcessSalesOrders") = True Then
                    If CDbl(fldSaleCost.Text) = 0 Then
                        fldSaleCost.Text = CDbl(DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (CostPercent / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                Else
                    If CDbl(fldSaleCost.Text) = 0 Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            fldSaleCost.Text = CDbl(inPrice) * CDbl(fldQty.Text) * (CostPercent / 100)
                        Else
                            fldSaleCost.Text = (CDbl(priceToUse) * CDbl(fldQty.Text) - CDbl(lineDiscount)) * (CostPercent / 100)
                        End If

                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If

                End If

                fldQty.Text = CDbl(fldQty.Text) * -1
                fldSaleCost.Text = CDbl(fldSaleCost.Text) * -1
                fldPrice.Text = CDbl(fldPrice.Text) * -1
            ElseIf SalesReceiptType = "Deposit" And CInt(fldQty.Text) > 0 Then
                ' A Deposit with zero or negative quantity matches no branch, so its bound price
                ' and cost pass to the totals unchanged.
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(inPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(priceToUse) * CDbl(fldQty.Text) - CDbl(lineDiscount)
                End If

                If APP_Config.getAppSetting("ProcessSalesOrders") = True Then
                    If CDbl(fldSaleCost.Text) = 0 Then
                        fldSaleCost.Text = CDbl(DataLayer.Fields("TenderTotal").Value) * CDbl(fldQty.Text) * (CostPercent / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                Else
                    If CDbl(fldSaleCost.Text) = 0 Then
                        ' Unlike the other branches, this cost ignores HowToCalcPer and the line
                        ' discount: unit price × quantity × percent.
                        fldSaleCost.Text = CDbl(priceToUse) * CDbl(fldQty.Text) * (CostPercent / 100)
                    Else
                        fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                    End If
                End If

            ElseIf SalesReceiptType = "SalesOrder" Then

                ' Sales-order rows come only from the UNION half of the query; the SO number is
                ' appended to the item name to show that the line is a deposit on that order.
                fldItemName.Text = String.Format("{0} dep on SO#{1}", fldItemName.Text, DataLayer.Fields("TxnNumber").Value)

                '4/19/2011 the amount of the SO is reported per the weight of the item and the price of the deposit
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = CDbl(inPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = CDbl(priceToUse) * CDbl(fldQty.Text) - CDbl(lineDiscount)
                End If

                If CDbl(fldSaleCost.Text) = 0 Then
                    ' a Null Total Weight counts as 1
                    fldSaleCost.Text = CDbl(IsNull(DataLayer.Fields("TenderTotal").Value, 0)) * IsNull(DataLayer.Fields("TotalWeight").Value, 1) * (CostPercent / 100)
                Else
                    ' A stored cost is still treated as per unit and multiplied by the quantity,
                    ' while the derived cost above uses TotalWeight in place of quantity.
                    fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                End If

            End If


            ' The fee is taken per unit from the finished cost: cost 20, fee 1.35, qty 2 gives 20
            ' − 2.70 = 17.30.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "payout" Then
                fldSaleCost.Text = CDbl(fldSaleCost.Text) - CDbl(CCDiscount) * CDbl(fldQty.Text)
            End If

            ' Each value is rounded to 2 places before it is added, so the group totals match the
            ' sum of the printed two-place amounts.
            TotPrice += CDec(Math.Round(CDbl(fldPrice.Text), 2))
            TotCost += CDec(Math.Round(CDbl(fldSaleCost.Text), 2))
            TotQty += CDec(fldQty.Text)

            SubCost += CDec(Math.Round(CDbl(fldSaleCost.Text), 2))
            SubQty += CDec(fldQty.Text)

            ' Currency formatting comes after the totals are added, because the totals convert the
            ' unformatted numeric text.
            fldPrice.Text = FormatCurrency(fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
            If fldSaleCost.Text <> "?" Then fldSaleCost.Text = FormatCurrency(fldSaleCost.Text, 2, TriState.True, TriState.True, TriState.True)
            'If the item is past the cut-off add an asterisk to the end of the cost
            If IsNull(DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
                ' The asterisk is added after formatting, so the cost text of a past-cut-off row
                ' is no longer a plain number.
                If fldSaleCost.Text <> "?" Then fldSaleCost.Text = fldSaleCost.Text + "*"
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the SalesReceiptType of the SalesOrders row with this ListID and returns true only
    ''' for "SalesOrder". A missing row leaves the type empty and returns false. It is called with
    ''' the row's SOTxnID.
    ''' </summary>
    Private Function PayoutOnThisDocumentType(ByVal SalesOrderListID As Int64) As Boolean
        Dim DocType As String = ""

        ' Opens and closes its own connection on each call, which is once per qualifying detail
        ' row.
        Dim conn As New SQLiteConnection With {.ConnectionString = curDatabase}
        conn.Open()

        Dim SQL As String = String.Empty
        SQL = "SELECT SalesReceiptType FROM SalesOrders WHERE ListID = @ListID"
        Dim cmd As SQLiteCommand

        cmd = conn.CreateCommand
        cmd.CommandText = SQL
        cmd.CommandType = CommandType.Text

        With cmd
            .Parameters.AddWithValue("@ListID", SalesOrderListID)
        End With

        Dim rData As SQLiteDataReader
        rData = cmd.ExecuteReader
        ' Only the first matching row is read; any further rows with the same ListID are ignored.
        If rData.HasRows Then
            If rData.Read Then
                DocType = CStr(rData("SalesReceiptType"))
            End If
        End If
        rData.Close()
        cmd.Dispose()
        conn.Close()
        conn.Dispose()
        'return true only when the document is a regular SO
        If DocType = "SalesOrder" Then Return True
        If DocType = String.Empty Then Return False
        Return False
    End Function
    ''' <summary>
    ''' Runs at the start of each vendor group. It adds a page-number and vendor-name pair to the
    ''' shared collection when the vendor changes, and fills or clears the vendor address lines.
    ''' </summary>
    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        'Assign the page numbers on the new page
        If DataLayer.Fields("VendorName").Value IsNot DBNull.Value Then
            Dim curValue As String
            curValue = IsNull(DataLayer.Fields("VendorName").Value, String.Empty)
            ' Strips every character that is not a letter, digit, underscore or dot, so "Smith &
            ' Co." becomes "SmithCo.", and names are compared in that reduced form.
            Dim r As New Regex("[^A-Za-z0-9_.]*")
            Dim vname As String = r.Replace(curValue, String.Empty)
            ' OrElse stops the keyed lookup when the collection is empty, so key "-1" is never
            ' read. A header that repeats for the same vendor adds no new entry.
            If APP_Config.ReportPagesNumbers.Count = 0 OrElse APP_Config.ReportPagesNumbers(CType(ReportPageIndex - 1, String)).Name <> vname Then
                Dim temp As clsQBFunctions.clsNameValuePair
                If APP_Config.ReportPagesNumbers.Count = 0 Then
                    ' The first vendor is recorded on the current page number, and each later
                    ' vendor on the current page number plus one.
                    temp = New clsQBFunctions.clsNameValuePair(Me.PageNumber, vname)
                Else
                    temp = New clsQBFunctions.clsNameValuePair(Me.PageNumber + 1, vname)
                End If
                ' The entry is keyed by the string form of the index, which is the key the lookup
                ' above uses to read the previous entry.
                APP_Config.ReportPagesNumbers.Add(temp, CType(ReportPageIndex, String), Nothing, Nothing)
                ReportPageIndex += 1
            End If
        End If

        If APP_Config.getAppSetting("IncludeVendorAddress") = True Then
            ' With addresses on, the second line becomes "city, state zip"; otherwise both lines
            ' are cleared.
            txtVendAddress2.Text = txtVendCity.Text + ", " + txtVendState.Text + " " + txtVendZip.Text
        Else
            txtVendAddress1.Text = ""
            txtVendAddress2.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Builds the data query from the report dates, the store filter and the settings, opens the
    ''' reader as the data source, and fills the static header labels.
    ''' </summary>
    Private Sub SalesReport_ReportStart(ByVal sender As Object, ByVal e As EventArgs) _
            Handles MyBase.ReportStart
        ' This is the handler which is raised only once per report at start.
        ' It's a good place to initialize a database connection and make file connections 

        Dim SQL As String
        Dim rData As SQLiteDataReader
        Dim conn As SQLiteConnection = New SQLiteConnection()

        'add report margin adjustments
        Me.PageSettings.Margins.Left = 0.2
        Me.PageSettings.Margins.Right = 0.2
        Me.PageSettings.Margins.Top = 0.5
        Me.PageSettings.Margins.Bottom = 0.5

        Try

            conn.ConnectionString = curDatabase
            conn.Open()

            ' The two forms swap which table supplies the shown item number and descriptions and
            ' which supplies the Alt fallback. Only the second form selects ClassName. The empty
            ' TotalWeight keeps the column list in line with the sales-order half of the UNION.
            If APP_Config.getAppSetting("UseQuickBooksPOS") Then
                SQL = "SELECT Sales.txnDate AS txnDate, Sales.TxnNumber AS TxnNumber, Sales.ItemNumber AS ItemNumber, Sales.Desc1 AS Desc1, Inventory.Desc1 AS AltDesc1, Sales.Desc2 AS Desc2, Inventory.Desc2 AS AltDesc2, Sales.Qty AS Qty, Sales.TenderTotal AS TenderTotal, "
                SQL = SQL + "Sales.TenderType AS TenderType, Sales.Price AS Price, Inventory.Price as InvPrice, Inventory.DepartmentName AS DepartmentName, Sales.PastCutOff AS PastCutOff, Sales.SOTxnID AS SOTxnID, "
                SQL = SQL + "Sales.ItemTotalDiscount AS ItemTotalDiscount, Sales.SalesReceiptType AS SalesReceiptType, Sales.ALU AS ALU, '' AS TotalWeight, "
            Else
                SQL = "SELECT Sales.txnDate AS txnDate, Sales.TxnNumber AS TxnNumber, Inventory.ItemNumber AS ItemNumber, Inventory.Desc1 AS Desc1, Sales.Desc1 AS AltDesc1, Inventory.Desc2 AS Desc2, Sales.Desc2 AS AltDesc2, Sales.Qty AS Qty, Sales.TenderTotal AS TenderTotal, "
                SQL = SQL + "Sales.TenderType AS TenderType, Sales.Price AS Price, Inventory.Price as InvPrice, Inventory.DepartmentName AS DepartmentName, Sales.PastCutOff AS PastCutOff, Sales.SOTxnID AS SOTxnID, "
                SQL = SQL + "Sales.ItemTotalDiscount AS ItemTotalDiscount, Sales.SalesReceiptType AS SalesReceiptType, Sales.ALU AS ALU, '' AS TotalWeight, Sales.ClassName AS ClassName, "
            End If
            SQL = SQL + "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
            If APP_Config.getAppSetting("ShowAllSales") = True Then
                ' A LEFT JOIN keeps sales with no matching inventory item, and their Inventory
                ' columns come back null.
                SQL = SQL + "FROM Sales LEFT JOIN Inventory ON Sales.ItemListID = Inventory.ListID "

            Else
                SQL = SQL + "FROM Sales INNER JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            End If

            ' Dates are compared as text, so this works as a date range only when FormatTextDate
            ' produces the same format as the stored txnDate values; both ends are inclusive.
            SQL = SQL + "WHERE '" & FormatTextDate(rptStartDate) & "' <= Sales.txnDate AND '" & FormatTextDate(rptEndDate) & "' >= Sales.txnDate AND "
            '4/21/2011 add filter for no 0% consign items
            If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                ' With department-name costing, items with a zero cost percent are left out.
                SQL = SQL + "Inventory.ConCostPer <> 0 AND "
            End If
            If APP_Config.getAppSetting("HideCutOffItems") Then
                SQL = SQL + "Sales.PastCutOff = 0 AND "
            End If

            ' this is the condition to add the store filter to the select cmd
            ' 0 means that the filter is not applied
            If StoreFilter <> 0 Then
                SQL = SQL + "Sales.StoreNumber = " & StoreFilter & " AND "
            End If

            ' Each optional filter above ends in AND, so this group of three receipt types, each
            ' with Regular status, completes the WHERE clause.
            SQL = SQL + "(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular')) "
            SQL = SQL + "OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular')) "
            SQL = SQL + "OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular'))) "
            '5/24/2011 this is for Sales Orders
            If APP_Config.getAppSetting("ProcessSalesOrders") Then
                ' Sales-order lines are dated by their deposits, with PastCutOff and SOTxnID fixed
                ' at 0, and the join gives one row per deposit. The ClassName placeholder below is
                ' added only in the form that selects ClassName, so both halves have the same
                ' number of columns.
                SQL = SQL + "UNION ALL "
                SQL = SQL + "SELECT Deposits.txnDate AS txnDate, SalesOrders.TxnNumber AS TxnNumber, SalesOrders.ItemNumber AS ItemNumber, SalesOrders.Desc1 AS Desc1, Inventory.Desc1 AS AltDesc1, SalesOrders.Desc2 AS Desc2, Inventory.Desc2 AS AltDesc2, SalesOrders.Qty AS Qty, Deposits.TenderTotal AS TenderTotal, Deposits.TenderType AS TenderType, "
                SQL = SQL + "SalesOrders.Price AS Price, Inventory.Price AS InvPrice, Inventory.DepartmentName AS DepartmentName, '0' AS PastCutOff, '0' AS SOTxnID, "
                SQL = SQL + "SalesOrders.ItemTotalDiscount AS ItemTotalDiscount, SalesOrders.SalesReceiptType AS SalesReceiptType, SalesOrders.ALU AS ALU, SalesOrders.TotalWeight AS TotalWeight, "
                If APP_Config.getAppSetting("UseQuickBooksPOS") = False Then
                    SQL = SQL + "'' AS ClassName, "
                End If
                SQL = SQL + "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
                SQL = SQL + "FROM SalesOrders INNER JOIN Inventory ON SalesOrders.ItemListID = Inventory.ListID "
                SQL = SQL + "INNER JOIN Deposits ON SalesOrders.ListID = Deposits.SalesOrderListID "
                SQL = SQL + "WHERE '" & FormatTextDate(rptStartDate) & "' <= Deposits.txnDate AND '" & FormatTextDate(rptEndDate) & "' >= Deposits.txnDate "

                SQL = SQL + "AND SalesOrders.SalesReceiptType = 'SalesOrder' "
                If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                    SQL = SQL + "AND Inventory.ConCostPer <> 0 "
                End If

            End If

            If APP_Config.getAppSetting("UseQuickBooksPOS") Then
                ' The ORDER BY applies to the whole union; grouping relies on rows arriving sorted
                ' by vendor and, in the second form, by ClassName.
                SQL = SQL + "ORDER BY Inventory.VendorName, txnDate, Desc1"
            Else
                SQL = SQL + "ORDER BY Inventory.VendorName, ClassName, txnDate, Inventory.Desc1"
            End If
            ' The reader stays open as the data source, so the connection has to stay open while
            ' the report runs; closing the reader closes it.
            rData = New SQLiteCommand(SQL, conn).ExecuteReader(CommandBehavior.CloseConnection)
            ' The report reads rows straight from this open reader, so it must not be closed here.
            Me.DataSource = rData

            'Some static data control
            lblMainHeader.Text = APP_Config.getAppSetting("SalesReportTitle")

            lblDetailLines1.Text = APP_Config.getAppSetting("StoreDetailLines1")
            lblDetailLines2.Text = APP_Config.getAppSetting("StoreDetailLines2")
            lblDetailLines3.Text = APP_Config.getAppSetting("StoreDetailLines3")
            lblDetailLines4.Text = APP_Config.getAppSetting("StoreDetailLines4")

            ' A one-day range shows a single long date; otherwise the header shows "start  To
            ' end".
            If rptStartDate = rptEndDate Then
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate)
            Else
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate) & "  To  " & FormatDateTime(rptEndDate, DateFormat.LongDate)
            End If


            ' The header image is loaded from the configured file path only when the setting is
            ' not empty.
            If APP_Config.getAppSetting("SalesReportImageLoc").ToString() <> "" Then
                imgReportImage.Image = System.Drawing.Bitmap.FromFile(APP_Config.getAppSetting("SalesReportImageLoc").ToString())
            End If

        Catch ex As Exception
            ' If the reader was created, it still owns the connection and closes it; only when the
            ' error came before the reader was created is the connection closed here.
            If rData Is Nothing Then conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Prints the vendor group's quantity and cost totals, then zeros all three totals so the next
    ''' vendor starts fresh.
    ''' </summary>
    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        Try
            txtTotQty.Text = TotQty
            txtTotCost.Text = FormatCurrency(TotCost, 2, TriState.True, TriState.True, TriState.True)
            TotCost = 0
            TotQty = 0
            TotPrice = 0

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Labels the inner-group subtotal with the class name when there is one, prints quantity and
    ''' cost, and resets both. Errors are logged instead of being ignored.
    ''' </summary>
    Private Sub GroupFooter2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter2.Format
        Try
            If Not DataLayer.Fields Is Nothing Then
                If IsNull(txtClassName.Text, String.Empty) <> String.Empty Then
                    ' The extra empty argument has no matching placeholder and does not appear in
                    ' the text.
                    lblSubTotalDue.Text = String.Format("Subtotal {0}", txtClassName.Text, String.Empty)
                Else
                    lblSubTotalDue.Text = "Subtotal"
                End If
                txtSubQty.Text = SubQty
                txtSubCost.Text = FormatCurrency(SubCost, 2, TriState.True, TriState.True, TriState.True)
                SubQty = 0
                SubCost = 0
            End If
        Catch ex As Exception
            WriteLocalLog(String.Format(" ---rptSubClassesReport.GroupFooter2.Format {0}", ex.Message), "Info")
        End Try
    End Sub

    ''' <summary>
    ''' This handler does no work, so formatting the inner group header changes no state.
    ''' </summary>
    Private Sub GroupHeader2_Format(sender As Object, e As EventArgs) Handles GroupHeader2.Format

    End Sub
End Class
