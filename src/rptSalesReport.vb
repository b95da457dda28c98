' Builds a vendor-grouped sales payout report from the SQLite database, working out for each row
' an extended price and a payout from a percentage or a fixed per-unit cost. ReportStart builds
' and runs one query and hands the open reader to the report as its data source. The report then
' raises GroupHeader1, Detail1 and GroupFooter1 Format events as it walks the rows. The group
' header records a vendor-to-page map in the shared APP_Config.ReportPagesNumbers collection.
' Detail rows add into TotCost and TotQty, which the group footer prints and then resets.
Imports System.Data.SQLite
Imports System.Math
Imports DataDynamics.ActiveReports
Public Class rptSalesReport
    Private conn As SQLiteConnection
    ''' <summary>
    ''' Next string key for ReportPagesNumbers; after an Add, ReportPageIndex - 1 is the key of the
    ''' most recent entry.
    ''' </summary>
    Private ReportPageIndex As Integer
    ''' <summary>
    ''' Inclusive date range for both the Sales rows and the sales-order deposit rows; the caller
    ''' sets both dates before the report runs.
    ''' </summary>
    Public rptStartDate As Date
    Public rptEndDate As Date
    ''' <summary>
    ''' Store number to filter Sales rows by; 0 means no store filter.
    ''' </summary>
    Public StoreFilter As Integer

    ''' <summary>
    ''' Running totals for the current group, added to per detail row and cleared by the group
    ''' footer.
    ''' </summary>
    Private TotCost As Decimal
    Private TotQty As Long

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        ReportPageIndex = 0

        ' Replaces the shared collection, so each new report instance discards any vendor-to-page
        ' map left by an earlier report.
        APP_Config.ReportPagesNumbers = New Microsoft.VisualBasic.Collection
    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        Try
            ' Rows with a null VendorName, such as LEFT JOIN rows with no Inventory match, add no
            ' page entry.
            If Not Me.DataLayer()!VendorName.Value Is DBNull.Value Then
                ' An entry is added only when the vendor differs from the last recorded one, so
                ' consecutive groups for one vendor keep a single entry.
                If APP_Config.ReportPagesNumbers.Count = 0 OrElse APP_Config.ReportPagesNumbers(CStr(ReportPageIndex - 1)).Name <> _
                   Me.DataLayer()!VendorName.Value Then
                    Dim curNameVal As clsQBFunctions.clsNameValuePair
                    If APP_Config.ReportPagesNumbers.Count = 0 Then
                        ' The first entry takes the current page number and each later entry the
                        ' next one; for example, a vendor formatted while PageNumber is 3 is
                        ' recorded as page 4.
                        curNameVal = New clsQBFunctions.clsNameValuePair(Me.PageNumber, _
                            clsQBFunctions.IsNull(Me.DataLayer()!VendorName.Value, String.Empty))
                    Else
                        curNameVal = New clsQBFunctions.clsNameValuePair(Me.PageNumber + 1, _
                            clsQBFunctions.IsNull(Me.DataLayer()!VendorName.Value, String.Empty))
                    End If

                    ' ReportPageIndex is passed as the key and becomes "0", "1" and so on, which
                    ' matches the CStr lookup above.
                    APP_Config.ReportPagesNumbers.Add(curNameVal, ReportPageIndex)
                    ReportPageIndex += 1
                End If
            End If

            ' With the setting on, the second address line reads as "City, ST 12345" built from
            ' the city, state and zip boxes; with it off, both address lines are blanked.
            If APP_Config.getAppSetting("IncludeVendorAddress") Then
                Me.txtVendAddress2.Text = Me.txtVendCity.Text & ", " & Me.txtVendState.Text & " " & Me.txtVendZip.Text
            Else
                Me.txtVendAddress1.Text = ""
                Me.txtVendAddress2.Text = ""
            End If
        Catch ex As Exception
            WriteLocalLog("rptSalesReport.GroupHeader1_Format() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Try
            ' A date that will not convert throws into the empty Catch, so the raw text stays and
            ' the rest of the row is still processed.
            If Not Me.fldtxnDate.Text Is Nothing Then
                Me.fldtxnDate.Text = CDate(Me.fldtxnDate.Text).ToString("d")
            End If
        Catch
        End Try

        Try
            ' With this setting, the item number column shows ALU instead, and a null ALU gives an
            ' empty cell.
            If APP_Config.getAppSetting("UseALUOverItemNum") Then
                Me.fldItemNum.Text = clsQBFunctions.IsNull(Me.DataLayer()!ALU.Value, "")
            End If

            ' The long description replaces the item name only when it is non-empty.
            If APP_Config.getAppSetting("ShowItemDescription") Then
                Dim itemLongDesc As String = clsQBFunctions.IsNull(Me.DataLayer()!Desc2.Value, "")
                If itemLongDesc.Length > 0 Then Me.fldItemName.Text = itemLongDesc
            End If


            Dim TenderTypeStr As String = clsQBFunctions.IsNull(Me.DataLayer()!TenderType.Value, "")

            ' ItemTotalDiscount is a total for the whole line, not per unit; the code divides it
            ' by |qty| wherever it needs a per-unit figure.
            Dim ItemDiscount As Double = CDbl(clsQBFunctions.IsNull(Me.DataLayer()!ItemTotalDiscount.Value, 0))
            Dim curCostPerVal As Double = CDbl(clsQBFunctions.IsNull(Me.DataLayer()!ConCostPer.Value, 0))

            Dim SalesReceiptTypeVal As String = clsQBFunctions.IsNull(Me.DataLayer()!SalesReceiptType.Value, "")
            ' The inventory price is always taken as positive, while the sale price keeps its
            ' sign.
            Dim invPriceVal As Double = CDbl(Math.Abs(clsQBFunctions.IsNull(Me.DataLayer()!InvPrice.Value, 0)))

            Dim PriceVal As Double = CDbl(clsQBFunctions.IsNull(Me.DataLayer()!Price.Value, 0))
            ' A non-numeric cost is read as 0, so a row with ConCostPer 0 and no usable fixed cost
            ' takes the early exit below.
            If Not IsNumeric(Me.fldSaleCost.Text) Then Me.fldSaleCost.Text = "0"
            If curCostPerVal = 0 And Me.fldSaleCost.Text = "0" Then
                If Not Me.fldQty.Text Is Nothing Then
                    ' With no percentage and no fixed cost, the row shows Price * qty with no
                    ' discount and counts its quantity. It then shows "?" for payout and returns
                    ' before the cut-off, fee and TotCost steps.
                    Me.fldPrice.Text = FormatCurrency((PriceVal * Me.fldQty.Text), 2, TriState.True, TriState.True, TriState.True)
                    TotQty = Me.TotQty + CDbl(Me.fldQty.Text)
                End If
                Me.fldSaleCost.Text = "?"
                Exit Sub
            End If

            If APP_Config.getAppSetting("EnableMaxDiscount") Then
                ' MaxDiscount is a percentage, so a setting of 20 becomes 0.2.
                Dim maxDiscount As Double = (CDbl(APP_Config.getAppSetting("MaxDiscount")) / 100)
                ' A zero inventory price is False here, so the cap is skipped and the ratio below
                ' never divides by zero.
                If invPriceVal Then
                    If (If(CDbl(Me.fldQty.Text) = 0, 0, ItemDiscount / Math.Abs(CDbl(Me.fldQty.Text))) + (invPriceVal - Math.Abs(PriceVal))) / invPriceVal > maxDiscount Then
                        ' Adding ItemDiscount / qty back makes the later PriceVal * qty -
                        ' ItemDiscount come out at exactly (1 - max) * InvPrice * qty. Example:
                        ' InvPrice 100, Price 70, no item discount, MaxDiscount 20 gives 30% >
                        ' 20%, so PriceVal becomes 80. A zero qty has no discount per unit.
                        PriceVal = (1 - maxDiscount) * invPriceVal + If(CDbl(Me.fldQty.Text) = 0, 0, ItemDiscount / Math.Abs(CDbl(Me.fldQty.Text)))
                    End If
                End If
            End If

            ' For cut-off rows, prices, discount and percentage are all zeroed, so price, fee and
            ' payout come out 0 and the payout later gets a trailing "*".
            If clsQBFunctions.IsNull(Me.DataLayer()!PastCutOff.Value, 0) = 1 Then
                curCostPerVal = 0
                Me.fldSaleCost.Text = "0"
                invPriceVal = 0
                Me.fldPrice.Text = "0"
                Me.fldSaleCost.Text = "0"
                PriceVal = 0
                ItemDiscount = 0
            End If

            Dim CCtransFeeVal As Double
            ' The fee stays 0 unless the fee setting is numeric.
            If IsNumeric(APP_Config.getAppSetting("CreditCardFeePercent")) Then
                If clsQBFunctions.IsNull(Me.DataLayer()!TenderType.Value, "") = "Credit Card" Then
                    ' The fee is a percent of the net unit price, which has the discount spread
                    ' per unit. Example: 3%, Price 50, discount 10, qty 2 gives 0.03 * (50 - 5) =
                    ' 1.35 per unit; a zero qty has no discount per unit. It applies only when
                    ' TenderType is exactly "Credit Card".
                    CCtransFeeVal = (CDbl(APP_Config.getAppSetting("CreditCardFeePercent")) / 100) * (PriceVal - If(CDbl(Me.fldQty.Text) = 0, 0, ItemDiscount / Math.Abs(CDbl(Me.fldQty.Text))))
                Else
                    CCtransFeeVal = 0
                End If
            Else
                CCtransFeeVal = 0
            End If

            ' With "price", the per-unit fee comes off whichever unit price HowToCalcPer uses,
            ' before extending. For example, Price 50 with fee 1.35 leaves 48.65 per unit.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "price" Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    invPriceVal = invPriceVal - CCtransFeeVal
                Else
                    PriceVal = PriceVal - CCtransFeeVal
                End If
            End If

            ' Branches pick by receipt type and by the sign of qty after CInt rounding. Any other
            ' type, or a Deposit with qty of zero or less, matches no branch and keeps fldPrice
            ' and fldSaleCost as they arrived.
            If SalesReceiptTypeVal = "Return" And CInt(Me.fldQty.Text) > 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    ' HowToCalcPer "inv" extends the absolute inventory price with no discount;
                    ' any other value uses sale price * qty - line discount.
                    Me.fldPrice.Text = (invPriceVal * Me.fldQty.Text)
                Else
                    Me.fldPrice.Text = (PriceVal * Me.fldQty.Text - ItemDiscount)
                End If

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                If (CBool(APP_Config.getAppSetting("ProcessSalesOrders")) And Me.DataLayer()!SOTxnID.Value <> 0) _
                                    AndAlso PayoutOnThisDocumentType(Me.DataLayer()!SOTxnID.Value) Then
                    ' Payout for a row tied to a sales order of type "SalesOrder" is TenderTotal *
                    ' qty * percent. For example, TenderTotal 40, qty 2 and 25% give 20; a nonzero
                    ' fixed cost is instead multiplied by qty.
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        Me.fldSaleCost.Text = CDbl(Me.DataLayer()!TenderTotal.Value) * (CDbl(Me.fldQty.Text)) * (curCostPerVal / 100)
                    Else
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                Else
                    ' The percentage payout follows the same basis as the price. For example,
                    ' Price 20, qty 3, discount 6 and 40% give (60 - 6) * 0.4 = 21.60.
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            Me.fldSaleCost.Text = (invPriceVal * Me.fldQty.Text) * (curCostPerVal / 100)
                        Else
                            Me.fldSaleCost.Text = ((PriceVal * Me.fldQty.Text - ItemDiscount) * (curCostPerVal / 100))
                        End If
                    Else
                        ' A nonzero cost is a fixed per-unit amount; for example, 4 with qty 3
                        ' gives 12.
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                End If
                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

                Me.fldQty.Text = CDbl(Me.fldQty.Text) * (-1)
                ' A return with positive qty is shown with negative qty, payout and price, so it
                ' subtracts from the group totals.
                Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (-1)
                Me.fldPrice.Text = CDbl(Me.fldPrice.Text) * (-1)
            ElseIf SalesReceiptTypeVal = "Sales" And CInt(Me.fldQty.Text) >= 0 Then
                ' A sale with qty of zero or more keeps its signs as computed.
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = (invPriceVal * Me.fldQty.Text)
                Else
                    Me.fldPrice.Text = (PriceVal * Me.fldQty.Text - ItemDiscount)
                End If

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                If (CBool(APP_Config.getAppSetting("ProcessSalesOrders")) And Me.DataLayer()!SOTxnID.Value <> 0) _
                                    AndAlso PayoutOnThisDocumentType(Me.DataLayer()!SOTxnID.Value) Then
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        Me.fldSaleCost.Text = CDbl(Me.DataLayer()!TenderTotal.Value) * (CDbl(Me.fldQty.Text)) * (curCostPerVal / 100)
                        ' A negative sale price flips the TenderTotal-based payout, which does not
                        ' otherwise use the price.
                        If PriceVal < 0 Then Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (-1)
                    Else
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                Else
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            Me.fldSaleCost.Text = (invPriceVal * Me.fldQty.Text) * (curCostPerVal / 100)
                        Else
                            Me.fldSaleCost.Text = ((PriceVal * Me.fldQty.Text - ItemDiscount) * (curCostPerVal / 100))
                        End If
                    Else
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                End If
                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

            ElseIf SalesReceiptTypeVal = "Return" And CInt(Me.fldQty.Text) <= 0 Then
                ' A return already carrying a zero or negative qty is made positive, uses the
                ' absolute sale price, and is never negated.
                Me.fldQty.Text = Math.Abs(CDbl(Me.fldQty.Text))
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = (Math.Abs(invPriceVal) * Me.fldQty.Text)
                Else
                    Me.fldPrice.Text = (Math.Abs(PriceVal) * Me.fldQty.Text - ItemDiscount)
                End If

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                If (CBool(APP_Config.getAppSetting("ProcessSalesOrders")) And Me.DataLayer()!SOTxnID.Value <> 0) _
                                    AndAlso PayoutOnThisDocumentType(Me.DataLayer()!SOTxnID.Value) Then
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        Me.fldSaleCost.Text = CDbl(Me.DataLayer()!TenderTotal.Value) * (CDbl(Me.fldQty.Text)) * (curCostPerVal / 100)
                    Else
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                Else
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            Me.fldSaleCost.Text = ((invPriceVal * Me.fldQty.Text) * (curCostPerVal / 100))
                        Else
                            Me.fldSaleCost.Text = ((PriceVal * Me.fldQty.Text - ItemDiscount) * (curCostPerVal / 100))
                        End If
                    Else
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                End If
                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

            ElseIf SalesReceiptTypeVal = "Sales" And CInt(Me.fldQty.Text) < 0 Then
                ' A sale with negative qty is computed on |qty| and then negated, so it shows the
                ' same way as a positive-qty return.
                Me.fldQty.Text = Math.Abs(CDbl(Me.fldQty.Text))
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = (invPriceVal * Me.fldQty.Text)
                Else
                    Me.fldPrice.Text = (PriceVal * Me.fldQty.Text - ItemDiscount)
                End If

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                If (CBool(APP_Config.getAppSetting("ProcessSalesOrders")) And Me.DataLayer()!SOTxnID.Value <> 0) _
                                    AndAlso PayoutOnThisDocumentType(Me.DataLayer()!SOTxnID.Value) Then
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        Me.fldSaleCost.Text = CDbl(Me.DataLayer()!TenderTotal.Value) * (CDbl(Me.fldQty.Text)) * (curCostPerVal / 100)
                    Else
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                Else
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            Me.fldSaleCost.Text = (invPriceVal * Me.fldQty.Text) * (curCostPerVal / 100)
                        Else
                            Me.fldSaleCost.Text = ((PriceVal * Me.fldQty.Text - ItemDiscount) * (curCostPerVal / 100))
                        End If
                    Else
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                End If
                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

                Me.fldQty.Text = CDbl(Me.fldQty.Text) * (-1)
                Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (-1)
                Me.fldPrice.Text = CDbl(Me.fldPrice.Text) * (-1)
            ElseIf SalesReceiptTypeVal = "Deposit" And CInt(Me.fldQty.Text) > 0 Then
                ' For a deposit, the price follows HowToCalcPer, but the percentage payout always
                ' uses sale price * qty with no discount and no inventory option.
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = (invPriceVal * Me.fldQty.Text)
                Else
                    Me.fldPrice.Text = (PriceVal * Me.fldQty.Text - ItemDiscount)
                End If

                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
                If (CBool(APP_Config.getAppSetting("ProcessSalesOrders")) And Me.DataLayer()!SOTxnID.Value <> 0) _
                                    AndAlso PayoutOnThisDocumentType(Me.DataLayer()!SOTxnID.Value) Then
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        Me.fldSaleCost.Text = CDbl(Me.DataLayer()!TenderTotal.Value) * (CDbl(Me.fldQty.Text)) * (curCostPerVal / 100)
                    Else
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                Else
                    If CDbl(Me.fldSaleCost.Text) = 0 Then
                        Me.fldSaleCost.Text = (PriceVal * Me.fldQty.Text) * (curCostPerVal / 100)
                    Else
                        Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * (CDbl(Me.fldQty.Text))
                    End If
                End If
                '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<
            ElseIf SalesReceiptTypeVal = "SalesOrder" Then
                ' The item name gets " dep on SO#" and the order's TxnNumber appended, marking the
                ' line as a deposit against that order.
                Me.fldItemName.Text = String.Format("{0} dep on SO#{1}", Me.fldItemName.Text, _
                    Me.DataLayer()!TxnNumber.Value)
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = (invPriceVal * Me.fldQty.Text)
                Else
                    Me.fldPrice.Text = (PriceVal * Me.fldQty.Text - ItemDiscount)
                End If

                If CDbl(Me.fldSaleCost.Text) = 0 Then
                    ' Sales-order deposits ignore quantity and use TenderTotal * TotalWeight, with
                    ' TotalWeight taken as 1 when null. A nonzero ConCost is paid per unit times
                    ' qty, as on the other rows.
                    Me.fldSaleCost.Text = CDbl(clsQBFunctions.IsNull(Me.DataLayer()!TenderTotal.Value, 0)) * _
                        clsQBFunctions.IsNull(Me.DataLayer()!TotalWeight.Value, 1) * (curCostPerVal / 100)
                Else
                    Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) * CDbl(Me.fldQty.Text)
                End If
            End If

            ' With "payout", the fee times the possibly negated qty comes off the payout. For
            ' example, payout 21.60, fee 1.35 and qty 3 give 17.55, and a negated return moves by
            ' the same amount toward zero.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "payout" Then
                Me.fldSaleCost.Text = CDbl(Me.fldSaleCost.Text) - (CCtransFeeVal * CDbl(Me.fldQty.Text))
            End If

            ' Each row's payout is rounded to cents before it is added, so the group total matches
            ' the sum of the printed amounts.
            Me.TotCost = Me.TotCost + Math.Round(CDec(Me.fldSaleCost.Text), 2)
            ' TotQty is a Long, so a fractional quantity is rounded to a whole number as it is
            ' stored.
            Me.TotQty = Me.TotQty + CDbl(Me.fldQty.Text)

            ' The TriState arguments add a leading zero, parentheses for negatives and digit
            ' grouping, so -12 shows as ($12.00).
            Me.fldPrice.Text = FormatCurrency(Me.fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
            If Me.fldSaleCost.Text <> "?" Then _
                Me.fldSaleCost.Text = FormatCurrency(Me.fldSaleCost.Text, 2, TriState.True, TriState.True, TriState.True)
            ' Cut-off rows show their zero payout as "$0.00*".
            If clsQBFunctions.IsNull(Me.DataLayer()!PastCutOff.Value, 0) = 1 AndAlso _
                Me.fldSaleCost.Text <> "?" Then Me.fldSaleCost.Text = Me.fldSaleCost.Text & "*"

        Catch ex As Exception
            ' Any conversion or data error is logged and swallowed. Fields changed before the
            ' failure keep their new text, and a failure before the totals step leaves TotCost
            ' unchanged for that row.
            WriteLocalLog("rptSalesReport.Detail1_Format() --- " & ex.Message, "Error")
        End Try
    End Sub


    ''' <summary>
    ''' Looks up the receipt type of the sales order with this ListID. It returns True only when
    ''' that type is "SalesOrder"; no row or an empty type leaves the default False.
    ''' </summary>
    Private Function PayoutOnThisDocumentType(ByVal SalesOrderListID As Long) As Boolean
        PayoutOnThisDocumentType = False
        Dim curSOReceiptType As String = ""

        Dim curCmdStr As String = "SELECT SalesReceiptType FROM SalesOrders WHERE ListID = @ListID"
        ' A new connection is opened and closed on every call, which runs once per qualifying
        ' detail row, apart from the report's own reader connection.
        Dim dbConn As New SQLiteConnection With {.ConnectionString = APP_Common.curDatabase}
        dbConn.Open()

        Dim dbComm As SQLiteCommand = dbConn.CreateCommand

        dbComm.CommandText = curCmdStr
        dbComm.CommandType = CommandType.Text
        dbComm.Parameters.AddWithValue("@ListID", SalesOrderListID)

        Dim dbRead As SQLiteDataReader = dbComm.ExecuteReader
        ' Only the first matching row is read.
        If dbRead.HasRows AndAlso dbRead.Read Then
            curSOReceiptType = CStr(dbRead("SalesReceiptType"))
        End If
        dbRead.Close()
        dbComm.Dispose()

        dbConn.Close()
        dbConn.Dispose()

        If curSOReceiptType = "SalesOrder" Then
            PayoutOnThisDocumentType = True
        ElseIf curSOReceiptType = String.Empty Then

        Else
            PayoutOnThisDocumentType = False
        End If
    End Function

    ''' <summary>
    ''' Builds the report query from settings, opens the reader that feeds the report, and fills the
    ''' heading labels. It runs before any Format event.
    ''' </summary>
    Private Sub SalesReport_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReportStart

        Dim curQueryStr As String
        Dim salesDataReader As SQLiteDataReader
        Dim dbConn As New SQLiteConnection

        ' The margins are set here, before any page is laid out.
        With Me.PageSettings.Margins
            .Left = 0.2
            .Right = 0.2
            .Top = 0.5
            .Bottom = 0.5
        End With

        Try
            dbConn.ConnectionString = APP_Common.curDatabase
            dbConn.Open()

            ' The two select lists differ only in whether ItemNumber, Desc1 and Desc2 come from
            ' the Sales row or from Inventory.
            If APP_Config.getAppSetting("UseQuickBooksPOS") Then
                curQueryStr = "SELECT Sales.txnDate AS txnDate, Sales.TxnNumber AS TxnNumber, Sales.ItemNumber AS ItemNumber, Sales.Desc1 AS Desc1, Sales.Desc2 AS Desc2, Sales.Qty AS Qty, Sales.TenderTotal AS TenderTotal, Sales.TenderType AS TenderType, "
                curQueryStr = curQueryStr & "Sales.Price AS Price, Inventory.Price as InvPrice, Sales.PastCutOff AS PastCutOff, Sales.SOTxnID AS SOTxnID, "
                curQueryStr = curQueryStr & "Sales.ItemTotalDiscount AS ItemTotalDiscount, Sales.SalesReceiptType AS SalesReceiptType, Sales.ALU AS ALU, '' AS TotalWeight, "
                curQueryStr = curQueryStr & "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
            Else
                curQueryStr = "SELECT Sales.txnDate AS txnDate, Sales.TxnNumber AS TxnNumber, Inventory.ItemNumber AS ItemNumber, Inventory.Desc1 AS Desc1, Inventory.Desc2 AS Desc2, Sales.Qty AS Qty, Sales.TenderTotal AS TenderTotal, Sales.TenderType AS TenderType, "
                curQueryStr = curQueryStr & "Sales.Price AS Price, Inventory.Price as InvPrice, Sales.PastCutOff AS PastCutOff, Sales.SOTxnID AS SOTxnID, "
                curQueryStr = curQueryStr & "Sales.ItemTotalDiscount AS ItemTotalDiscount, Sales.SalesReceiptType AS SalesReceiptType, Sales.ALU AS ALU, '' AS TotalWeight, "
                curQueryStr = curQueryStr & "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
            End If

            ' A LEFT JOIN keeps sales whose item has no Inventory match, with null inventory and
            ' vendor columns; an INNER JOIN drops them.
            If APP_Config.getAppSetting("ShowAllSales") Then
                curQueryStr = curQueryStr & "FROM Sales LEFT JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            Else
                curQueryStr = curQueryStr & "FROM Sales INNER JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            End If

            ' Dates are compared as text against FormatTextDate output, and both ends are
            ' inclusive.
            curQueryStr = curQueryStr & "WHERE '" & clsQBFunctions.FormatTextDate(Me.rptStartDate) & "' <= Sales.txnDate AND '" & clsQBFunctions.FormatTextDate(Me.rptEndDate) & "' >= Sales.txnDate AND "
            ' In "departmentnames" mode, items with no percentage are left out entirely, rather
            ' than reaching the "?" path in Detail1_Format.
            If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then curQueryStr = curQueryStr & "Inventory.ConCostPer <> 0 AND "
            ' HideCutOffItems drops cut-off rows here, so they never reach the zeroing logic.
            If APP_Config.getAppSetting("HideCutOffItems") Then curQueryStr = curQueryStr & "Sales.PastCutOff = 0 AND "
            ' StoreFilter is an Integer, so it is appended as a number and needs no quoting.
            If Not Me.StoreFilter = 0 Then curQueryStr = curQueryStr & "Sales.StoreNumber = " & Me.StoreFilter & " AND "
            ' Only Regular-status Sales, Deposit and Return rows are included; any other type or
            ' status never reaches Detail1_Format.
            curQueryStr = curQueryStr & "(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular')) "
            curQueryStr = curQueryStr & "OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular')) "
            curQueryStr = curQueryStr & "OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular'))) "

            ' UNION ALL matches columns by position, so this select keeps the same 23 columns in
            ' the same order as the first. The store and cut-off filters apply only to the first
            ' part.
            If APP_Config.getAppSetting("ProcessSalesOrders") Then
                curQueryStr = curQueryStr & "UNION ALL "
                curQueryStr = curQueryStr & "SELECT Deposits.txnDate AS txnDate, SalesOrders.TxnNumber AS TxnNumber, SalesOrders.ItemNumber AS ItemNumber, SalesOrders.Desc1 AS Desc1, SalesOrders.Desc2 AS Desc2, SalesOrders.Qty AS Qty, "
                ' Sales-order rows get PastCutOff and SOTxnID fixed at '0', so they skip both the
                ' cut-off zeroing and the payout branch that looks up a sales order.
                curQueryStr = curQueryStr & "Deposits.TenderTotal AS TenderTotal, Deposits.TenderType AS TenderType, SalesOrders.Price AS Price, Inventory.Price AS InvPrice , '0' AS PastCutOff,  '0' AS SOTxnID, "
                curQueryStr = curQueryStr & "SalesOrders.ItemTotalDiscount AS ItemTotalDiscount, SalesOrders.SalesReceiptType AS SalesReceiptType, SalesOrders.ALU AS ALU, SalesOrders.TotalWeight AS TotalWeight,"
                curQueryStr = curQueryStr & "VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip "
                curQueryStr = curQueryStr & "FROM SalesOrders INNER JOIN Inventory ON SalesOrders.ItemListID = Inventory.ListID "
                ' Each sales-order line is repeated once per deposit against that order, and the
                ' date range applies to the deposit's date.
                curQueryStr = curQueryStr & "INNER JOIN Deposits ON SalesOrders.ListID = Deposits.SalesOrderListID "
                curQueryStr = curQueryStr & "WHERE '" & clsQBFunctions.FormatTextDate(Me.rptStartDate) & "' <= Deposits.txnDate AND '" & clsQBFunctions.FormatTextDate(Me.rptEndDate) & "' >= Deposits.txnDate "
                curQueryStr = curQueryStr & "AND SalesOrders.SalesReceiptType = 'SalesOrder' "
                If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then curQueryStr = curQueryStr & "AND Inventory.ConCostPer <> 0 "
            End If

            ' The ORDER BY applies to the whole union, so each vendor's rows arrive together
            ' ordered by date and then description, which the group header's change test depends
            ' on.
            curQueryStr = curQueryStr & "ORDER BY VendorName, txnDate, Desc1"

            salesDataReader = New SQLiteCommand(curQueryStr, dbConn).ExecuteReader(CommandBehavior.CloseConnection)
            ' The reader stays open and dbConn is not closed here, because the report pulls rows
            ' from it after ReportStart returns; closing the reader closes dbConn.
            Me.DataSource = salesDataReader

            lblMainHeader.Text = APP_Config.getAppSetting("SalesReportTitle")
            lblDetailLines1.Text = APP_Config.getAppSetting("StoreDetailLines1")
            lblDetailLines2.Text = APP_Config.getAppSetting("StoreDetailLines2")
            lblDetailLines3.Text = APP_Config.getAppSetting("StoreDetailLines3")
            lblDetailLines4.Text = APP_Config.getAppSetting("StoreDetailLines4")

            ' A single-day range shows one long date; otherwise the subheading shows "start  To
            ' end".
            If Me.rptStartDate = Me.rptEndDate Then
                Me.lblSubHeader.Text = FormatDateTime(Me.rptStartDate, DateFormat.LongDate)
            Else
                Me.lblSubHeader.Text = FormatDateTime(Me.rptStartDate, DateFormat.LongDate) & "  To  " & FormatDateTime(Me.rptEndDate, DateFormat.LongDate)
            End If

            ' The logo is loaded only when the path setting is non-empty.
            If APP_Config.getAppSetting("SalesReportImageLoc").ToString <> "" Then
                Me.imgReportImage.Image = Image.FromFile(APP_Config.getAppSetting("SalesReportImageLoc").ToString)
            End If
        Catch ex As Exception
            ' If the reader was created, it owns the connection and closes it; otherwise the
            ' connection is closed here.
            If salesDataReader Is Nothing Then dbConn.Close()
            WriteLocalLog("rptSalesReport.SalesReport_ReportStart() --- " & ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Prints the group's quantity and rounded payout totals. Any exception is swallowed without
    ''' logging.
    ''' </summary>
    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        Try
            Me.txtTotQty.Text = Me.TotQty
            Me.txtTotCost.Text = FormatCurrency(Me.TotCost, 2, TriState.True, TriState.True, TriState.True)
            ' Clearing after printing makes each group's totals start from zero.
            Me.TotCost = 0
            Me.TotQty = 0
        Catch ex As Exception
        End Try
    End Sub
End Class
