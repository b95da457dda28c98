' Builds a landscape sales report from a SQLite query that joins Sales to Inventory over a date
' range, and recomputes each row's extended price, cost and commission from application settings.
' ReportStart builds the SQL and binds the open reader as the data source, after which
' ActiveReports raises the section Format events. GroupHeader1 records in the shared
' APP_Config.ReportPagesNumbers collection the page where each new vendor name starts, and zeroes
' the running totals. Detail1 adds each row into those totals, and GroupFooter1 prints them. The
' constructor gives ReportPagesNumbers a new collection, so each report starts its page list
' empty.
Imports System.Data.SQLite
Imports DDCssLib
Public Class rptDetailedSalesReport
    Private conn As SQLiteConnection
    ''' <summary>
    ''' Key of the next entry in ReportPagesNumbers; the entry keyed ReportPageIndex - 1 holds the
    ''' last vendor recorded.
    ''' </summary>
    Private ReportPageIndex As Integer
    ''' <summary>
    ''' ReportStart reads these bounds, so the caller must set them before the report runs; both
    ''' ends are inclusive.
    ''' </summary>
    Public rptStartDate, rptEndDate As Date
    ''' <summary>
    ''' Zero means every store; any other value restricts rows to that Sales.StoreNumber.
    ''' </summary>
    Public StoreFilter As Integer
    ''' <summary>
    ''' Running totals for the current group: GroupHeader1 zeroes them, Detail1 adds each row
    ''' rounded to cents, and GroupFooter1 prints them.
    ''' </summary>
    Private TotCost As Double
    Private TotQty As Long
    Private TotCommission As Double
    Private TotPrice As Double

    ''' <summary>
    ''' Runs once per row, after the bound text boxes are filled. It reads raw values from
    ''' DataLayer, writes the derived figures back into the text boxes, and those figures feed the
    ''' totals, so the order of steps matters.
    ''' </summary>
    Private Sub Detail1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim dblInvPrice As Double
        Dim dblDiscount As Double
        Dim dblConCostPer As Double
        Dim strTenderType As String
        Dim strSaleType As String
        Dim dblPrice As Double
        Dim dblCCFee As Double
        Dim dblMaxDiscount As Double

        ' Text that is not a date is left as it is.
        If IsDate(fldtxnDate.Text) Then
            fldtxnDate.Text = CDate(fldtxnDate.Text).ToString("d")
        End If

        If APP_Config.getAppSetting("UseALUOverItemNum") = True Then
            fldItemNum.Text = clsQBFunctions.IsNull(DataLayer.Fields("ALU").Value, "")
        End If

        strTenderType = clsQBFunctions.IsNull(DataLayer.Fields("TenderType").Value, "")
        ' Fields are read through clsQBFunctions.IsNull with an empty or zero fallback, so the
        ' arithmetic below works with plain numbers.
        dblDiscount = clsQBFunctions.IsNull(DataLayer.Fields("ItemTotalDiscount").Value, 0)
        dblConCostPer = clsQBFunctions.IsNull(DataLayer.Fields("ConCostPer").Value, 0)
        strSaleType = clsQBFunctions.IsNull(DataLayer.Fields("SalesReceiptType").Value, "")
        dblInvPrice = Math.Abs(clsQBFunctions.IsNull(DataLayer.Fields("InvPrice").Value, 0))
        dblPrice = clsQBFunctions.IsNull(DataLayer.Fields("Price").Value, 0)

        'comment from 8/22/13
        If Not IsNumeric(fldSaleCost.Text) Then
            ' Non-numeric cost text becomes "0" so the check below and the later numeric
            ' conversions work.
            fldSaleCost.Text = "0"
        End If

        ' With no percentage and no fixed cost, the row shows unit price times quantity (12.50 × 2
        ' gives $25.00), a "?" cost and no discount. Only the quantity reaches the totals, and the
        ' cap, cutoff and fee steps are skipped.
        If (dblConCostPer = 0 And fldSaleCost.Text = "0") Then
            fldPrice.Text = dblPrice
            fldPrice.Text = fldPrice.Text * fldQty.Text
            fldPrice.Text = FormatCurrency(fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
            TotQty = TotQty + fldQty.Text
            fldSaleCost.Text = "?"
            fldDiscount.Text = "0.00"
            Exit Sub
        End If

        If APP_Config.getAppSetting("EnableMaxDiscount") = True Then
            dblMaxDiscount = APP_Config.getAppSetting("MaxDiscount") / 100
            ' A zero inventory price skips the cap, since the ratio divides by it.
            If dblInvPrice <> 0 Then
                ' Markdown per unit as a fraction of inventory price. For example, InvPrice 20,
                ' Price 15, discount 1 and qty 1 give (1 + 5) / 20 = 0.30; with MaxDiscount 25 that
                ' exceeds 0.25, so the price becomes 0.75 * 20 + 1 / qty. A zero qty has no
                ' discount per unit.
                If ((If(CDbl(fldQty.Text) = 0, 0, dblDiscount / Math.Abs(CDbl(fldQty.Text))) + (dblInvPrice - Math.Abs(dblPrice))) / dblInvPrice) > dblMaxDiscount Then

                    dblPrice = (1 - dblMaxDiscount) * dblInvPrice + If(CDbl(fldQty.Text) = 0, 0, dblDiscount / Math.Abs(CDbl(fldQty.Text)))
                End If
            End If
        End If

        ' Rows past the cutoff zero every price and cost input. They add nothing to price, cost or
        ' commission but still count in quantity, and are marked with "*" at the end.
        If clsQBFunctions.IsNull(DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
            dblConCostPer = 0
            fldSaleCost.Text = "0"
            dblInvPrice = 0
            fldPrice.Text = "0"
            fldSaleCost.Text = "0"
            dblPrice = 0
            dblDiscount = 0
        End If
        '****10/6
        If IsNumeric(APP_Config.getAppSetting("CreditCardFeePercent")) Then
            ' The fee applies only when the setting is numeric and the tender is exactly "Credit
            ' Card"; otherwise it is 0.
            If clsQBFunctions.IsNull(DataLayer.Fields("TenderType").Value, "") = "Credit Card" Then
                dblCCFee = APP_Config.getAppSetting("CreditCardFeePercent")
                dblCCFee = dblCCFee / 100
                ' The fee is per unit, on price less the per-unit discount. For example, fee 3,
                ' price 10, discount 2 and qty 2 give 0.03 * (10 - 1) = 0.27. A zero qty has no
                ' discount per unit.
                dblCCFee = dblCCFee * (dblPrice - If(CDbl(fldQty.Text) = 0, 0, dblDiscount / Math.Abs(CDbl(fldQty.Text))))
            Else
                dblCCFee = 0
            End If
        Else
            dblCCFee = 0
        End If

        ' Under "price", the per-unit fee is taken off whichever unit price the branches below
        ' use: the inventory price when HowToCalcPer is "inv", else the sale price. Under "payout"
        ' the fee comes off cost instead.
        If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "price" Then
            If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                dblInvPrice = dblInvPrice - dblCCFee
            Else
                dblPrice = dblPrice - dblCCFee
            End If
        End If

        '10//16 edited to handle 0 qty returns
        If strSaleType = "Return" And CInt(fldQty.Text) > 0 Then  'reversing the negatives back to normal
            If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                fldPrice.Text = dblInvPrice * fldQty.Text
            Else
                fldPrice.Text = dblPrice * fldQty.Text - dblDiscount
            End If
            ' The text is compared with 0 numerically. Zero means cost is the percentage of the
            ' extended price; otherwise the fixed cost is per unit and is multiplied by quantity.
            If fldSaleCost.Text = 0 Then
                fldSaleCost.Text = fldPrice.Text * (dblConCostPer / 100)
            Else
                fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
            End If
            fldQty.Text = fldQty.Text * -1
            fldSaleCost.Text = fldSaleCost.Text * -1
            fldPrice.Text = fldPrice.Text * -1
        ElseIf strSaleType = "Sales" And CInt(fldQty.Text) >= 0 Then '9/10/13 QB included 0 qty sales  'changed to >= from >
            If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                fldPrice.Text = dblInvPrice * fldQty.Text
            Else
                fldPrice.Text = dblPrice * fldQty.Text - dblDiscount
            End If
            If fldSaleCost.Text = 0 Then
                fldSaleCost.Text = fldPrice.Text * (dblConCostPer / 100)
            Else
                fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
            End If
            'altered this behaviour from a return to a sale... shows as a negative return
        ElseIf strSaleType = "Return" And CInt(fldQty.Text) <= 0 Then  '10/16 Handling zero qty
            'adding math.abs to change the 0 qty if neg to positive...allows this behavior
            fldQty.Text = Math.Abs(CDbl(fldQty.Text))
            If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                fldPrice.Text = Math.Abs(dblInvPrice) * fldQty.Text
            Else
                fldPrice.Text = Math.Abs(dblPrice) * fldQty.Text - dblDiscount
            End If
            If fldSaleCost.Text = 0 Then
                fldSaleCost.Text = fldPrice.Text * (dblConCostPer / 100)
            Else
                fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
            End If
        ElseIf strSaleType = "Sales" And CInt(fldQty.Text) < 0 Then
            ' A negative-quantity sale is worked out on the absolute quantity and then negated,
            ' giving the same signs as a positive-quantity return.
            fldQty.Text = Math.Abs(CDbl(fldQty.Text))
            If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                fldPrice.Text = dblInvPrice * fldQty.Text
            Else
                fldPrice.Text = dblPrice * fldQty.Text - dblDiscount
            End If
            If fldSaleCost.Text = 0 Then
                fldSaleCost.Text = fldPrice.Text * (dblConCostPer / 100)
            Else
                fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
            End If
            fldQty.Text = fldQty.Text * -1
            fldSaleCost.Text = fldSaleCost.Text * -1
            fldPrice.Text = fldPrice.Text * -1
            'end qty add
        ElseIf strSaleType = "Deposit" And CInt(fldQty.Text) > 0 Then '9/10/13 added positive to deposit
            If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                fldPrice.Text = dblInvPrice * fldQty.Text
            Else
                fldPrice.Text = dblPrice * fldQty.Text - dblDiscount
            End If
            If fldSaleCost.Text = 0 Then
                fldSaleCost.Text = fldPrice.Text * (dblConCostPer / 100)
            Else
                fldSaleCost.Text = fldSaleCost.Text * fldQty.Text
            End If
        End If
        '****

        If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "payout" Then
            ' The fee times quantity is taken off cost, which raises the commission: a per-unit
            ' fee of 0.27 on 2 units lowers cost by 0.54.
            fldSaleCost.Text = fldSaleCost.Text - (dblCCFee * fldQty.Text)
        End If

        If IsNumeric(fldOrigPrice.Text) And IsNumeric(fldPrice.Text) Then
            ' Discount shown is the original price minus the computed extended price.
            fldDiscount.Text = CDbl(fldOrigPrice.Text) - CDbl(fldPrice.Text)
        Else : fldDiscount.Text = "0.00"
        End If
        ' Commission is what remains of the price after cost.
        fldCommission.Text = fldPrice.Text - fldSaleCost.Text

        ' Each value is rounded to cents before it is added, so the footer matches the rows shown.
        TotCost = TotCost + Math.Round(CDbl(fldSaleCost.Text), 2)
        TotQty = TotQty + fldQty.Text
        TotCommission = TotCommission + Math.Round(CDbl(fldCommission.Text), 2)
        TotPrice = TotPrice + Math.Round(CDbl(fldPrice.Text), 2)

        ' The TriState.True arguments give a leading zero, parentheses for negative amounts and
        ' digit grouping.
        fldOrigPrice.Text = FormatCurrency(fldOrigPrice.Text, 2, TriState.True, TriState.True, TriState.True)
        fldDiscount.Text = FormatCurrency(fldDiscount.Text, 2, TriState.True, TriState.True, TriState.True)
        fldPrice.Text = FormatCurrency(fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
        fldCommission.Text = FormatCurrency(fldCommission.Text, 2, TriState.True, TriState.True, TriState.True)

        If fldSaleCost.Text <> "?" Then
            fldSaleCost.Text = FormatCurrency(fldSaleCost.Text, 2, TriState.True, TriState.True, TriState.True)
        End If

        ' Past-cutoff rows get "*" after the formatted cost.
        If clsQBFunctions.IsNull(DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
            If fldSaleCost.Text <> "?" Then
                fldSaleCost.Text = fldSaleCost.Text & "*"
            End If
        End If

    End Sub


    ''' <summary>
    ''' A vendor name that differs from the last one recorded is added with a page number: the
    ''' current page for the first entry, the next page after that. Rows with a null vendor record
    ''' nothing but still reset the totals.
    ''' </summary>
    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        If DataLayer.Fields("VendorName").Value IsNot DBNull.Value Then
            If APP_Config.ReportPagesNumbers.Count = 0 OrElse _
                APP_Config.ReportPagesNumbers.Item(CStr(ReportPageIndex - 1)).Name <> DataLayer.Fields("VendorName").Value Then
                Dim cnp As clsQBFunctions.clsNameValuePair
                If APP_Config.ReportPagesNumbers.Count = 0 Then
                    cnp = New clsQBFunctions.clsNameValuePair(Me.PageNumber, CStr(clsQBFunctions.IsNull(DataLayer.Fields("VendorName").Value, String.Empty)))
                Else
                    cnp = New clsQBFunctions.clsNameValuePair(Me.PageNumber + 1, CStr(clsQBFunctions.IsNull(DataLayer.Fields("VendorName").Value, String.Empty))) 'PageNumber = 1 based!
                End If
                APP_Config.ReportPagesNumbers.Add(Item:=cnp, Key:=CStr(ReportPageIndex))
                ReportPageIndex += 1
            End If
        End If

        ' Resetting here limits each footer to the rows of its own group.
        TotCost = 0
        TotQty = 0
        TotCommission = 0
        TotPrice = 0
    End Sub

    Private Sub rptDetailedSalesReport_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim strSQL As String
        Dim sdrResults As SQLiteDataReader
        Dim conn As SQLiteConnection

        ' The connection uses curDatabase and is handed to the reader below, which closes it.
        conn = New SQLiteConnection
        Me.PageSettings.Orientation = DataDynamics.ActiveReports.Document.PageOrientation.Landscape
        Me.PageSettings.Margins.Left = 0.5
        Me.PageSettings.Margins.Right = 0.5
        Me.PageSettings.Margins.Top = 0.5
        Me.PageSettings.Margins.Bottom = 0.5
        conn.ConnectionString = curDatabase

        conn.Open()

        ' With QuickBooks POS, item number and descriptions come from Sales; otherwise from
        ' Inventory. The other columns are the same.
        If APP_Config.getAppSetting("UseQuickBooksPOS") = True Then
            strSQL = "SELECT Sales.txnDate, Sales.ItemNumber, Sales.Desc1, Sales.Desc2, Sales.Qty, Sales.TenderTotal, Sales.TenderType, "
            strSQL = strSQL & "Sales.Price, Sales.ItemTotalDiscount, Sales.SalesReceiptType, Sales.ALU, Sales.PastCutOff, "
            strSQL = strSQL & "Inventory.ConCostPer, Inventory.ConCost, Inventory.VendorName, Inventory.Price as InvPrice "
        Else
            strSQL = "SELECT Sales.txnDate, Inventory.ItemNumber, Inventory.Desc1, Inventory.Desc2, Sales.Qty, Sales.TenderTotal, Sales.TenderType, "
            strSQL = strSQL & "Sales.Price, Sales.ItemTotalDiscount, Sales.SalesReceiptType, Sales.ALU, Sales.PastCutOff, "
            strSQL = strSQL & "Inventory.ConCostPer, Inventory.ConCost, Inventory.VendorName, Inventory.Price as InvPrice "
        End If

        If APP_Config.getAppSetting("ShowAllSales") Then
            ' The LEFT JOIN keeps sales with no matching inventory row. Their inventory columns
            ' come back null, so vendor name, ConCostPer and InvPrice fall back to empty or zero
            ' in the row handlers.
            strSQL = strSQL & "FROM Sales LEFT JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
        Else
            strSQL = strSQL & "FROM Sales INNER JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
        End If

        ' Dates are compared as text, so FormatTextDate must give a form that sorts like the
        ' stored txnDate. Each optional condition ends in "AND " so the receipt-type clause always
        ' completes the WHERE.
        strSQL = strSQL & "WHERE '" & clsQBFunctions.FormatTextDate(rptStartDate) & "' <= Sales.txnDate AND '" & clsQBFunctions.FormatTextDate(rptEndDate) & "' >= Sales.txnDate AND "
        If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
            ' In the "departmentnames" mode, items with a zero percentage are left out.
            strSQL = strSQL & "Inventory.ConCostPer <> 0 AND "
        End If
        If APP_Config.getAppSetting("HideCutOffItems") = True Then
            strSQL = strSQL & "Sales.PastCutOff = 0 AND "
        End If
        'Filter On Store Number If Set
        If StoreFilter <> 0 Then
            strSQL &= "Sales.StoreNumber = " & StoreFilter & " AND "
        End If


        ' Only Regular documents of the three receipt types are reported.
        strSQL = strSQL & "(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular')) "
        strSQL = strSQL & "OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular')) "
        strSQL = strSQL & "OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular'))) "
        ' Ordering by vendor first keeps each vendor's rows together, which the group sections
        ' depend on.
        strSQL = strSQL & "Order By Inventory.VendorName, Sales.txnDate, Sales.Desc1;"

        ' The open reader is the report's data source, so the connection must stay open while the
        ' report runs; closing the reader closes it.
        sdrResults = New SQLiteCommand(strSQL, conn).ExecuteReader(CommandBehavior.CloseConnection)
        Me.DataSource = sdrResults

        lblMainHeader.Text = APP_Config.getAppSetting("SalesReportTitle")
        lblDetailLines1.Text = APP_Config.getAppSetting("StoreDetailLines1")
        lblDetailLines2.Text = APP_Config.getAppSetting("StoreDetailLines2")
        lblDetailLines3.Text = APP_Config.getAppSetting("StoreDetailLines3")
        lblDetailLines4.Text = APP_Config.getAppSetting("StoreDetailLines4")

        ' A single day shows one long date; a range shows both ends.
        If rptStartDate = rptEndDate Then
            lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate)
        Else
            lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate) + "  To  " + FormatDateTime(rptEndDate, DateFormat.LongDate)
        End If

        ' The image is loaded only when a location is set.
        If APP_Config.getAppSetting("SalesReportImageLoc").ToString <> "" Then
            imgReportImage.Image = System.Drawing.Image.FromFile(APP_Config.getAppSetting("SalesReportImageLoc").ToString)
        End If

    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format

        ' Quantity prints unformatted; the money totals print as currency.
        txtTotQty.Text = TotQty
        txtTotCost.Text = FormatCurrency(TotCost, 2, TriState.True, TriState.True, TriState.True)

        txtTotCommission.Text = FormatCurrency(TotCommission)
        txtTotPrice.Text = FormatCurrency(TotPrice)

    End Sub

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Both are reset before any group header runs, so page entries start at key "0" for this
        ' report.
        ReportPageIndex = 0
        APP_Config.ReportPagesNumbers = New Microsoft.VisualBasic.Collection()
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format

    End Sub
End Class
