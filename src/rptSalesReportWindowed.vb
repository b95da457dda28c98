' Builds a sales report grouped by vendor from a SQLite Sales and Inventory query and works out
' each line's extended price and cost from row fields and app settings. SalesReport_ReportStart
' must run first: it builds the query from the public date and store fields and settings, and sets
' the open reader as the data source. Detail1_Format adds each line's cost and quantity to TotCost
' and TotQty, and GroupFooter1_Format prints those totals and resets them for the next vendor.
' GroupHeader1_Format adds a page entry to the shared APP_Config.ReportPagesNumbers collection
' each time the vendor changes, keyed by ReportPageIndex, and the constructor empties that
' collection.
Imports System.Data.SQLite
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports System.Math
Imports Microsoft.VisualBasic


Public Class rptSalesReportWindowed
    Private conn As SQLiteConnection
    ''' <summary>
    ''' Counts the entries added to APP_Config.ReportPagesNumbers, and each entry's key is its index
    ''' as a string, so the last entry is found under ReportPageIndex - 1.
    ''' </summary>
    Private ReportPageIndex As Integer = 0


    ''' <summary>
    ''' Set by the caller before the report runs, and read in SalesReport_ReportStart as the
    ''' inclusive date range and for the subheader text.
    ''' </summary>
    Public rptStartDate As Date
    Public rptEndDate As Date
    ''' <summary>
    ''' Zero leaves out the store condition, and any other value limits rows to that
    ''' Sales.StoreNumber.
    ''' </summary>
    Public StoreFilter As Integer
    ''' <summary>
    ''' These hold the running cost and quantity of the current vendor group. Detail1_Format adds to
    ''' them and GroupFooter1_Format clears them.
    ''' </summary>
    Private TotCost As Double
    Private TotQty As Long

    ''' <summary>
    ''' Replaces the shared page collection so that each new report instance starts its vendor page
    ''' list empty.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the ActiveReports designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        APP_Config.ReportPagesNumbers = New Collection
    End Sub

    ''' <summary>
    ''' Turns each row's raw price and cost into the extended amounts shown. Any exception is logged
    ''' and the row keeps whatever values it had reached.
    ''' </summary>
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim CCFee As Double
        Dim MaxDiscoutPercent As Double
        Dim tTotalDiscount As Double
        Dim tSalesItemPrice As Double
        Dim tTenderType As String
        Dim ConCostPer As Double
        Dim tItemPriceBeforeDiscount As Double
        Dim tDesc2 As String
        Dim tSalesReceiptType As String


        Try
            ' Shows the date in short form, and text that cannot convert to a date is left as it
            ' is.
            fldtxnDate.Text = CDate(fldtxnDate.Text).ToString("d")
        Catch
        End Try

        Try

            If CBool(APP_Config.getAppSetting("UseALUOverItemNum")) = True Then
                fldItemNum.Text = clsQBFunctions.IsNull(Me.DataLayer.Fields("ALU").Value, "")
            End If


            ' Desc2 replaces the item name only when it is not empty, so the bound name stays as a
            ' fallback.
            If CBool(APP_Config.getAppSetting("ShowItemDescription")) = True Then
                tDesc2 = clsQBFunctions.IsNull(Me.DataLayer.Fields("Desc2").Value, "")
                If tDesc2.Length > 0 Then
                    fldItemName.Text = tDesc2
                End If
            End If

            tTenderType = clsQBFunctions.IsNull(Me.DataLayer.Fields("TenderType").Value, "")
            tTotalDiscount = clsQBFunctions.IsNull(Me.DataLayer.Fields("ItemTotalDiscount").Value, 0)
            ConCostPer = clsQBFunctions.IsNull(Me.DataLayer.Fields("ConCostPer").Value, 0)
            tSalesReceiptType = clsQBFunctions.IsNull(Me.DataLayer.Fields("SalesReceiptType").Value, "")
            ' The inventory price is taken as an absolute value, so the discount cap and the "inv"
            ' price mode always start from a non-negative figure.
            tSalesItemPrice = Math.Abs(clsQBFunctions.IsNull(Me.DataLayer.Fields("InvPrice").Value, 0))
            tItemPriceBeforeDiscount = CDbl(clsQBFunctions.IsNull(Me.DataLayer.Fields("Price").Value, 0))

            ' This makes sure the CDbl calls below can read the cost text, so a blank or
            ' non-numeric cost counts as zero.
            If Not IsNumeric(fldSaleCost.Text) Then
                fldSaleCost.Text = "0"
            End If

            'when CC=0 and CP=0
            If ConCostPer = 0 And fldSaleCost.Text = "0" Then
                ' The row has no consignment percentage and no cost, so the price shown is the
                ' undiscounted Price times Qty. For example, 12.50 times 3 gives $37.50. The
                ' quantity still counts toward TotQty, the cost shows "?", and the row adds
                ' nothing to TotCost.
                fldPrice.Text = tItemPriceBeforeDiscount
                fldPrice.Text = CDbl(fldPrice.Text) * CDbl(fldQty.Text)
                fldPrice.Text = FormatCurrency(fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
                TotQty = TotQty + CDbl(fldQty.Text)
                fldSaleCost.Text = "?"

                Exit Sub
            End If


            If CBool(APP_Config.getAppSetting("EnableMaxDiscount")) = True Then


                ' The setting holds a whole percentage, so 20 becomes 0.2.
                MaxDiscoutPercent = CDbl(APP_Config.getAppSetting("MaxDiscount")) / 100

                If Not tSalesItemPrice = 0 Then
                    ' The discount share is the line discount per unit plus the gap between the
                    ' inventory price and the sale price, over the inventory price. If it is over
                    ' the cap, the price is rebuilt as the capped price plus the discount per unit.
                    ' For example, with InvPrice 100, Price 70, no discount and MaxDiscount 20, the
                    ' share is 30/100 = 0.3, which is over 0.2, so the price becomes 80. A zero
                    ' quantity has no discount per unit.
                    If ((If(CDbl(fldQty.Text) = 0, 0, tTotalDiscount / Math.Abs(CDbl(fldQty.Text))) + (tSalesItemPrice - Math.Abs((tItemPriceBeforeDiscount)))) / tSalesItemPrice) > MaxDiscoutPercent Then
                        tItemPriceBeforeDiscount = ((1 - MaxDiscoutPercent) * tSalesItemPrice) + If(CDbl(fldQty.Text) = 0, 0, tTotalDiscount / Math.Abs(CDbl(fldQty.Text)))
                    End If
                End If
            End If

            ' A row past the cutoff has its prices, discount, percentage and cost set to zero, so
            ' every branch below gives a price and cost of 0. The quantity stays, and the cost is
            ' marked with "*" near the end.
            If clsQBFunctions.IsNull(Me.DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
                ConCostPer = 0
                fldSaleCost.Text = 0
                tSalesItemPrice = 0
                fldPrice.Text = "0"
                fldSaleCost.Text = "0"
                tItemPriceBeforeDiscount = 0
                tTotalDiscount = 0
            End If


            ' A fee applies only when the setting is numeric and the tender is exactly "Credit
            ' Card", and every other case uses a fee of 0.
            If IsNumeric(APP_Config.getAppSetting("CreditCardFeePercent")) Then
                If clsQBFunctions.IsNull(Me.DataLayer.Fields("TenderType").Value, "") = "Credit Card" Then

                    ' The card fee is taken per unit on the discounted unit price. For example,
                    ' with a 3% fee, Price 50, discount 10 and Qty 2, the fee is 0.03 * (50 -
                    ' 10/2) = 1.35. A zero quantity has no discount per unit.
                    CCFee = (CDbl(APP_Config.getAppSetting("CreditCardFeePercent")) / 100) * (tItemPriceBeforeDiscount - If(CDbl(fldQty.Text) = 0, 0, tTotalDiscount / Math.Abs(CDbl(fldQty.Text))))

                Else
                    CCFee = 0
                End If
            Else
                CCFee = 0
            End If


            ' In "price" mode the per-unit fee comes off the unit price before it is multiplied by
            ' the quantity. With HowToCalcPer set to "inv" it comes off the inventory price, and
            ' otherwise off Price. The "payout" mode further down takes it from the cost instead.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "price" Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    tSalesItemPrice = tSalesItemPrice - CCFee
                Else
                    tItemPriceBeforeDiscount = tItemPriceBeforeDiscount - CCFee
                End If
            End If

            ' These branches set the sign by receipt type and quantity. In "inv" mode the price is
            ' InvPrice times Qty with no discount, and otherwise it is Price times Qty minus the
            ' line discount. A zero cost becomes that price times ConCostPer percent, while a
            ' stored cost is treated as per unit and multiplied by Qty. For example, Price 20, Qty
            ' 2, discount 4 and 40% give a price of 36 and a cost of 14.40.
            If tSalesReceiptType = "Return" And CInt(fldQty.Text) > 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = tSalesItemPrice * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = tItemPriceBeforeDiscount * CDbl(fldQty.Text) - tTotalDiscount
                End If

                If CDbl(fldSaleCost.Text) = 0 Then
                    fldSaleCost.Text = CDbl(fldPrice.Text) * (ConCostPer / 100)
                Else
                    fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                End If

                ' A return entered with a positive quantity is flipped, so it prints as -2, -14.40
                ' and -36.
                fldQty.Text = CDbl(fldQty.Text) * -1
                fldSaleCost.Text = CDbl(fldSaleCost.Text) * -1
                fldPrice.Text = CDbl(fldPrice.Text) * -1
            ElseIf tSalesReceiptType = "Sales" And CInt(fldQty.Text) >= 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = tSalesItemPrice * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = tItemPriceBeforeDiscount * CDbl(fldQty.Text) - tTotalDiscount
                End If

                If CDbl(fldSaleCost.Text) = 0 Then
                    fldSaleCost.Text = CDbl(fldPrice.Text) * (ConCostPer / 100)
                Else
                    fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                End If

            ElseIf tSalesReceiptType = "Return" And CInt(fldQty.Text) <= 0 Then

                ' A return already entered as a negative quantity is made positive and stays
                ' positive, and its unit price is also taken as an absolute value.
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))

                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = Math.Abs(tSalesItemPrice) * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = Math.Abs(tItemPriceBeforeDiscount) * CDbl(fldQty.Text) - tTotalDiscount
                End If

                If CDbl(fldSaleCost.Text) = 0 Then
                    fldSaleCost.Text = CDbl(fldPrice.Text) * (ConCostPer / 100)
                Else
                    fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                End If
            ElseIf tSalesReceiptType = "Sales" And CInt(fldQty.Text) < 0 Then

                ' A sale with a negative quantity is worked out on the absolute quantity and then
                ' negated, so quantity, cost and price all print negative.
                fldQty.Text = Math.Abs(CDbl(fldQty.Text))

                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = tSalesItemPrice * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = tItemPriceBeforeDiscount * CDbl(fldQty.Text) - tTotalDiscount
                End If

                If CDbl(fldSaleCost.Text) = 0 Then
                    fldSaleCost.Text = CDbl(fldPrice.Text) * (ConCostPer / 100)
                Else
                    fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                End If
                'double neg
                fldQty.Text = CDbl(fldQty.Text) * -1
                fldSaleCost.Text = CDbl(fldSaleCost.Text) * -1
                fldPrice.Text = CDbl(fldPrice.Text) * -1
            ElseIf tSalesReceiptType = "Deposit" And CInt(fldQty.Text) > 0 Then

                ' A deposit counts only with a positive quantity. A deposit with zero or less
                ' matches no branch, so its price and cost keep the row's values.
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    fldPrice.Text = tSalesItemPrice * CDbl(fldQty.Text)
                Else
                    fldPrice.Text = tItemPriceBeforeDiscount * CDbl(fldQty.Text) - tTotalDiscount
                End If

                If CDbl(fldSaleCost.Text) = 0 Then
                    fldSaleCost.Text = CDbl(fldPrice.Text) * (ConCostPer / 100)
                Else
                    fldSaleCost.Text = CDbl(fldSaleCost.Text) * CDbl(fldQty.Text)
                End If
            End If


            ' In "payout" mode the fee times the quantity shown comes off the cost, after any sign
            ' change above.
            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "payout" Then
                fldSaleCost.Text = CDbl(fldSaleCost.Text) - (CCFee * CDbl(fldQty.Text))
            End If
            ' The cost is rounded to cents before it is added to the group total. The quantity is
            ' added to TotQty, which is a Long, so the sum is stored as a whole number.
            TotCost = TotCost + Round(CDbl(fldSaleCost.Text), 2)
            TotQty = TotQty + CDbl(fldQty.Text)
            fldPrice.Text = FormatCurrency(fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
            If fldSaleCost.Text <> "?" Then
                fldSaleCost.Text = FormatCurrency(fldSaleCost.Text, 2, TriState.True, TriState.True, TriState.True)
            End If
            ' Marks the cost of rows past the cutoff so the zeroed amounts can be told apart.
            If clsQBFunctions.IsNull(Me.DataLayer.Fields("PastCutOff").Value, 0) = 1 Then
                If fldSaleCost.Text <> "?" Then
                    fldSaleCost.Text = fldSaleCost.Text + "*"
                End If
            End If
        Catch ex As Exception
            WriteLocalLog("rptSalesReportWindowed.Detail1_Format() --- " & ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Records the page where each vendor starts and formats the vendor address lines.
    ''' </summary>
    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader.Format

        ' Rows without a vendor, which the LEFT JOIN can produce, add no page entry.
        If Not Me.DataLayer.Fields("VendorName").Value Is System.DBNull.Value Then
            ' An entry is added only when the list is empty or the vendor differs from the last
            ' entry's Name, so the same vendor is never listed twice in a row. The first entry
            ' uses the current page number and later entries use the next one.
            If APP_Config.ReportPagesNumbers.Count = 0 OrElse APP_Config.ReportPagesNumbers(CStr(ReportPageIndex - 1)).Name <> Me.DataLayer.Fields("VendorName").Value Then

                Dim pageNum As New clsQBFunctions.clsNameValuePair(If(APP_Config.ReportPagesNumbers.Count = 0, Me.PageNumber, Me.PageNumber + 1), IsNull(Me.DataLayer.Fields("VendorName").Value, String.Empty))
                APP_Config.ReportPagesNumbers.Add(pageNum, CStr(ReportPageIndex), Nothing, Nothing)
                ReportPageIndex += 1
            End If
        End If

        ' The second address line becomes "City, State Zip" only when any of the three parts has
        ' text. Otherwise both address lines are cleared, as they are when the setting is off.
        If APP_Config.getAppSetting("IncludeVendorAddress") = True Then
            If Len(txtVendCity.Text & txtVendState.Text & txtVendZip.Text) > 0 Then
                txtVendAddress2.Text = txtVendCity.Text & ", " & txtVendState.Text & " " & txtVendZip.Text
            Else
                txtVendAddress1.Text = ""
                txtVendAddress2.Text = ""
            End If
        Else
            txtVendAddress1.Text = ""
            txtVendAddress2.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds and runs the query that feeds the whole report and fills in the header labels from
    ''' settings.
    ''' </summary>
    Private Sub SalesReport_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart
        Dim cmdStr As String
        Dim conn As New SQLiteConnection
        Dim cmd As SQLiteCommand
        Dim reader As SQLiteDataReader

        Me.PageSettings.Margins.Left = 0.2
        Me.PageSettings.Margins.Right = 0.2
        Me.PageSettings.Margins.Top = 0.5
        Me.PageSettings.Margins.Bottom = 0.5

        Try
            conn.ConnectionString = curDatabase
            conn.Open()

            ' Both column lists are identical apart from the item number and descriptions, which
            ' POS mode takes from Sales and the other mode from Inventory. Inventory.Price is
            ' renamed InvPrice, which is the name Detail1_Format reads.
            If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                cmdStr = "SELECT Sales.txnDate, Sales.ItemNumber, Sales.Desc1, Sales.Desc2, Sales.Qty, Sales.TenderTotal, Sales.TenderType, "
                cmdStr = cmdStr & "Sales.Price, Sales.PastCutOff, Inventory.Price as InvPrice, "
                cmdStr = cmdStr & "Sales.ItemTotalDiscount, Sales.SalesReceiptType, Sales.ALU, Inventory.VendorName, Inventory.VendorStreet, "
                cmdStr = cmdStr & "Inventory.ConCostPer, Inventory.ConCost, Inventory.VendorCity, Inventory.VendorState, Inventory.VendorZip, "
                cmdStr = cmdStr & "Inventory.Attribute, Inventory.Size "

            Else
                cmdStr = "SELECT Sales.txnDate, Inventory.ItemNumber, Inventory.Desc1, Inventory.Desc2, Sales.Qty, Sales.TenderTotal, Sales.TenderType, "
                cmdStr = cmdStr & "Sales.Price, Sales.PastCutOff, Inventory.Price as InvPrice, "
                cmdStr = cmdStr & "Sales.ItemTotalDiscount, Sales.SalesReceiptType, Sales.ALU, Inventory.VendorName, Inventory.VendorStreet, "
                cmdStr = cmdStr & "Inventory.ConCostPer, Inventory.ConCost, Inventory.VendorCity, Inventory.VendorState, Inventory.VendorZip, "
                cmdStr = cmdStr & "Inventory.Attribute, Inventory.Size "
            End If
            ' LEFT JOIN keeps sales that have no matching inventory row and leaves their Inventory
            ' columns null. INNER JOIN drops those sales.
            If CBool(APP_Config.getAppSetting("ShowAllSales")) = True Then
                cmdStr = cmdStr & "FROM Sales LEFT JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            Else
                cmdStr = cmdStr & "FROM Sales INNER JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            End If
            ' Each optional condition below ends in "AND ", so the receipt-type clause that
            ' follows always completes the WHERE.
            cmdStr = cmdStr & "WHERE @StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND "
            ' In "departmentnames" cost mode, items with a zero consignment percentage are left
            ' out.
            If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                cmdStr = cmdStr & "Inventory.ConCostPer <> 0 AND "
            End If
            If CBool(APP_Config.getAppSetting("HideCutOffItems")) = True Then
                cmdStr = cmdStr & "Sales.PastCutOff = 0 AND "
            End If
            If StoreFilter <> 0 Then
                cmdStr = cmdStr & "Sales.StoreNumber = @StoreNumber AND "
            End If

            ' Only Regular documents of the Sales, Deposit and Return types are read, which are
            ' the types Detail1_Format handles.
            cmdStr = cmdStr & "(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular')) "
            cmdStr = cmdStr & "OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular')) "
            cmdStr = cmdStr & "OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular'))) "
            ' Sorting by vendor first keeps each vendor's rows together. GroupHeader1_Format
            ' depends on this because it compares only with the last vendor entry it added.
            cmdStr = cmdStr & "Order By Inventory.VendorName, Sales.txnDate, Sales.Desc1;"
            cmd = New SQLiteCommand(cmdStr, conn)
            cmd.Parameters.AddWithValue("@StartDate", FormatTextDate(rptStartDate))
            cmd.Parameters.AddWithValue("@EndDate", FormatTextDate(rptEndDate))
            If StoreFilter <> 0 Then
                cmd.Parameters.AddWithValue("@StoreNumber", StoreFilter)
            End If
            reader = cmd.ExecuteReader(CommandBehavior.CloseConnection)
            ' The reader is the report's data source for the whole run. Closing conn here would
            ' end the rows the report reads; closing the reader closes conn.
            Me.DataSource = reader


            lblMainHeader.Text = APP_Config.getAppSetting("SalesReportTitle")
            lblDetailLines1.Text = APP_Config.getAppSetting("StoreDetailLines1")
            lblDetailLines2.Text = APP_Config.getAppSetting("StoreDetailLines2")
            lblDetailLines3.Text = APP_Config.getAppSetting("StoreDetailLines3")
            lblDetailLines4.Text = APP_Config.getAppSetting("StoreDetailLines4")
            ' A single day shows one date, and a range shows "start To end".
            If rptStartDate = rptEndDate Then
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.GeneralDate)
            Else
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.GeneralDate) & "  To  " & FormatDateTime(rptEndDate, DateFormat.GeneralDate)
            End If

            ' An empty path means no header image is loaded.
            If APP_Config.getAppSetting("SalesReportImageLoc").ToString <> "" Then
                imgReportImage.Image = System.Drawing.Image.FromFile(APP_Config.getAppSetting("SalesReportImageLoc").ToString)
            End If

        Catch ex As Exception
            ' Until the reader exists, nothing else will close the connection, so it is closed
            ' here. Once the reader exists, closing the reader closes the connection.
            If reader Is Nothing Then conn.Close()
            WriteLocalLog("rptSalesReportWindowed.SalesReport_ReportStart() --- " & ex.Message, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Prints the vendor's totals and then resets them, so the next group starts at zero. Errors
    ''' here are ignored.
    ''' </summary>
    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter.Format
        Try

            txtTotQty.Text = TotQty
            txtTotCost.Text = FormatCurrency(TotCost, 2, TriState.True, TriState.True, TriState.True)
            TotCost = 0
            TotQty = 0
        Catch ex As Exception
        End Try
    End Sub
End Class
