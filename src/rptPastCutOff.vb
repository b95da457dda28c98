' Builds a report of sales lines flagged past the cut-off within a date range, with a quantity and
' price total for each group. At ReportStart the query is assembled from app settings and its open
' reader becomes the data source. Detail1_Format then runs once per row: it rewrites the bound
' quantity and price text, with a signed line price, and adds both into running totals.
' GroupFooter1_Format prints those totals and zeroes them, so each group's totals hold only that
' group's rows. The caller must set rptStartDate and rptEndDate before the report runs.
Imports System.Data.SqlClient
Imports System.Data.SQLite

Public Class rptPastCutOff

    Private conn As SQLiteConnection
    ''' <summary>
    ''' Both bounds are inclusive in the query. When the two dates are equal, the subheader shows a
    ''' single date.
    ''' </summary>
    Public rptStartDate As Date
    Public rptEndDate As Date
    ''' <summary>
    ''' Running totals for the current group. Each detail row adds to them, and the group footer
    ''' zeroes them.
    ''' </summary>
    Private TotPrice As Double
    Private TotQty As Long

    Private Sub rptPastCutOff_ReportStart(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyClass.ReportStart
        Dim conn As SQLiteConnection = New SQLiteConnection()

        Me.PageSettings.Margins.Left = 0.2
        Me.PageSettings.Margins.Right = 0.2
        Me.PageSettings.Margins.Top = 0.5
        Me.PageSettings.Margins.Bottom = 0.5

        Try
            conn.ConnectionString = APP_Common.curDatabase
            conn.Open()

            Dim SQL As String
            ' The QuickBooks POS setting decides whether item number and descriptions come from
            ' the Sales columns or the Inventory columns. The other columns are the same in both
            ' cases.
            If APP_Config.getAppSetting("UseQuickBooksPOS") Then
                SQL = "SELECT Sales.txnDate, Sales.ItemNumber, Sales.Desc1, Sales.Desc2, Sales.Qty, Sales.TenderTotal, Sales.TenderType, "
                SQL = SQL & "Sales.Price, Inventory.Price as InvPrice, Sales.PastCutOff, "
                SQL = SQL & "Sales.ItemTotalDiscount, Sales.SalesReceiptType, Sales.ALU, Inventory.VendorName, "
                SQL = SQL & "Inventory.ConCostPer, Inventory.ConCost "
            Else
                SQL = "SELECT Sales.txnDate, Inventory.ItemNumber, Inventory.Desc1, Inventory.Desc2, Sales.Qty, Sales.TenderTotal, Sales.TenderType, "
                SQL = SQL & "Sales.Price, Inventory.Price as InvPrice, Sales.PastCutOff, "
                SQL = SQL & "Sales.ItemTotalDiscount, Sales.SalesReceiptType, Sales.ALU, Inventory.VendorName, "
                SQL = SQL & "Inventory.ConCostPer, Inventory.ConCost "
            End If
            ' With ShowAllSales, a LEFT JOIN keeps sales that have no inventory row. Their
            ' Inventory columns are then null, and Detail1_Format replaces those nulls with 0 or
            ' an empty string.
            If APP_Config.getAppSetting("ShowAllSales") Then
                SQL = SQL & "FROM Sales LEFT JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            Else
                SQL = SQL & "FROM Sales INNER JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
            End If
            ' Dates are bound as text from FormatTextDate, so the comparison is on those strings.
            SQL = SQL & "WHERE @StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND "
            ' Under "departmentnames", rows whose ConCostPer is zero are dropped. Because NULL <>
            ' 0 is not true in SQL, rows with no inventory match are dropped as well.
            If APP_Config.getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                SQL = SQL & "Inventory.ConCostPer <> 0 AND "
            End If
            SQL = SQL & "Sales.PastCutOff = 1 AND "
            ' Only Regular documents of type Sales, Deposit or Return are included.
            SQL = SQL & "(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular')) "
            SQL = SQL & "OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular')) "
            SQL = SQL & "OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular'))) "
            ' Vendor comes first in the ordering, so rows for the same vendor arrive together.
            SQL = SQL & "ORDER BY Inventory.VendorName, Sales.txnDate, Sales.Desc1;"
            Dim rptDL As SQLiteDataReader
            Dim cmdReport As SQLiteCommand
            cmdReport = New SQLiteCommand(SQL, conn)
            cmdReport.Parameters.AddWithValue("@StartDate", clsQBFunctions.FormatTextDate(rptStartDate))
            cmdReport.Parameters.AddWithValue("@EndDate", clsQBFunctions.FormatTextDate(rptEndDate))

            rptDL = cmdReport.ExecuteReader(CommandBehavior.CloseConnection)
            ' The open reader becomes the report's data source, so the rows are read while the
            ' report runs; closing the reader closes the connection.
            Me.DataSource = rptDL

            If rptStartDate = rptEndDate Then
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate)
            Else
                lblSubHeader.Text = FormatDateTime(rptStartDate, DateFormat.LongDate) & "  To  " & FormatDateTime(rptEndDate, DateFormat.LongDate)
            End If

        Catch ex As Exception
            ' The caller shows the error in place of an empty report.
            conn.Close()
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Writes the totals accumulated by Detail1_Format since the last reset. It then zeroes them,
    ''' so the next group starts from zero.
    ''' </summary>
    Private Sub GroupFooter1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        Try

            txtTotQty.Text = TotQty
            txtTotPrice.Text = FormatCurrency(TotPrice, 2, TriState.True, TriState.True, TriState.True)

            TotPrice = 0
            TotQty = 0

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' fldQty and fldPrice arrive holding the bound values as text and are overwritten in place.
    ''' The line price is either invPrice times qty, or Price times qty minus Disc, depending on
    ''' HowToCalcPer. Signs are set by receipt type and quantity sign before the values are added to
    ''' the totals.
    ''' </summary>
    Private Sub Detail1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail1.Format

        Try
            Dim Per As Double
            Dim ConCostPer As Double
            Dim Disc As Double
            Dim TenderType As String
            Dim ReceiptType As String
            Dim invPrice As Double
            Dim Price As Double

            ' Desc2 replaces the item name only when it is not empty.
            If APP_Config.getAppSetting("ShowItemDescription") Then
                Dim str As String = clsQBFunctions.IsNull(DataLayer.Fields("Desc2").Value, "")
                If str.Length > 0 Then
                    Me.fldItemName.Text = str
                End If
            End If

            TenderType = clsQBFunctions.IsNull(DataLayer.Fields("TenderType").Value, "")
            Disc = clsQBFunctions.IsNull(DataLayer.Fields("ItemTotalDiscount").Value, 0)
            ConCostPer = clsQBFunctions.IsNull(DataLayer.Fields("ConCostPer").Value, 0)
            ReceiptType = clsQBFunctions.IsNull(DataLayer.Fields("SalesReceiptType").Value, "")
            ' The inventory price is taken as a positive value, whatever sign is stored.
            invPrice = Math.Abs(clsQBFunctions.IsNull(DataLayer.Fields("InvPrice").Value, 0))
            Price = clsQBFunctions.IsNull(DataLayer.Fields("Price").Value, 0)

            ' Items with no ConCostPer skip the discount cap and HowToCalcPer. The line price is
            ' simply the bound price times qty. For example, 4 at 2.50 gives 10.
            If ConCostPer = 0 Then
                Me.fldPrice.Text = Me.fldPrice.Text * Me.fldQty.Text
                ' Returns count against the totals, as in the branches below.
                If ReceiptType = "Return" Then
                    Me.fldQty.Text = CInt(Me.fldQty.Text) * -1
                    Me.fldPrice.Text = CDbl(Me.fldPrice.Text) * -1
                End If
                TotQty = TotQty + Me.fldQty.Text
                TotPrice = TotPrice + Me.fldPrice.Text
                Me.fldPrice.Text = FormatCurrency(Me.fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
                Exit Sub
            End If

            If APP_Config.getAppSetting("EnableMaxDiscount") Then
                ' A MaxDiscount of 30 becomes 0.3.
                Per = APP_Config.getAppSetting("MaxDiscount") / 100
                If invPrice <> 0 Then
                    ' Caps the discount per unit at MaxDiscount percent of the inventory price. With
                    ' invPrice 20, Price 12, Disc 2, qty 2 and a 30% cap: (2 / 2 + 8) / 20 = 0.45 >
                    ' 0.3, so Price becomes 0.7 * 20 + 2 / 2 = 15. The line later totals 15 * 2 -
                    ' 2 = 28, which is 14 per item. A zero qty has no discount per unit.
                    If (If(CDbl(Me.fldQty.Text) = 0, 0, Disc / Math.Abs(CDbl(Me.fldQty.Text))) + (invPrice - Math.Abs(Price))) / invPrice > Per Then
                        Price = (1 - Per) * invPrice + If(CDbl(Me.fldQty.Text) = 0, 0, Disc / Math.Abs(CDbl(Me.fldQty.Text)))
                    End If
                End If
            End If

            ' A Return with positive qty is priced, then both qty and price are negated. For
            ' example, qty 3, Price 10 and Disc 1 give 10 * 3 - 1 = 29, so the line shows -3 and
            ' -29. A zero qty, or a Deposit with negative qty, matches no branch and keeps the
            ' bound price text.
            If ReceiptType = "Return" And CInt(Me.fldQty.Text) > 0 Then

                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = invPrice * Me.fldQty.Text
                Else
                    Me.fldPrice.Text = Price * CDbl(Me.fldQty.Text) - Disc
                End If

                Me.fldQty.Text = CInt(Me.fldQty.Text) * -1
                Me.fldPrice.Text = CDbl(Me.fldPrice.Text) * -1

            ElseIf ReceiptType = "Sales" And CInt(Me.fldQty.Text) > 0 Then

                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = invPrice * Me.fldQty.Text
                Else
                    Me.fldPrice.Text = Price * CDbl(Me.fldQty.Text) - Disc
                End If
            ElseIf ReceiptType = "Return" And CInt(Me.fldQty.Text) < 0 Then
                ' A Return with negative qty is shown and totalled with a positive qty and price.
                Me.fldQty.Text = Math.Abs(CInt(Me.fldQty.Text))

                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = Math.Abs(invPrice) * Me.fldQty.Text
                Else
                    Me.fldPrice.Text = Math.Abs(Price) * CDbl(Me.fldQty.Text) - Disc
                End If
            ElseIf ReceiptType = "Sales" And CInt(Me.fldQty.Text) < 0 Then
                ' A Sales line with negative qty is priced on its absolute qty and then negated.
                ' For example, -2 at 5 with no discount gives -2 and -10.
                Me.fldQty.Text = Math.Abs(CInt(Me.fldQty.Text))
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = invPrice * Me.fldQty.Text
                Else
                    Me.fldPrice.Text = Price * CDbl(Me.fldQty.Text) - Disc
                End If
                Me.fldQty.Text = CInt(Me.fldQty.Text) * -1
                Me.fldPrice.Text = CDbl(Me.fldPrice.Text) * -1
            ElseIf ReceiptType = "Deposit" And CInt(Me.fldQty.Text) > 0 Then
                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                    Me.fldPrice.Text = invPrice * Me.fldQty.Text
                Else
                    Me.fldPrice.Text = Price * CDbl(Me.fldQty.Text) - Disc
                End If
            End If

            ' The text values are converted back to numbers for the totals before the price is
            ' formatted as currency.
            TotQty = TotQty + Me.fldQty.Text
            TotPrice = TotPrice + Me.fldPrice.Text
            Me.fldPrice.Text = FormatCurrency(Me.fldPrice.Text, 2, TriState.True, TriState.True, TriState.True)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format

    End Sub

End Class
