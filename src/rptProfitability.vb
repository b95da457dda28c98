' Builds a profitability report by department for a date range. ReportStart queries sales joined
' to inventory, grouped by department name, and binds the reader as the data source. Each detail
' row nets the discount out of the price, works out cost according to the HowToCalcCost setting,
' derives a margin percent and adds into class-level running totals, which the report footer
' prints. rptStartDate and rptEndDate must be set before the report runs, since both the query and
' the page header read them.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports.Toc
Imports System.Data.SQLite

Public Class rptProfitability

    Dim conn As SQLiteConnection
    ''' <summary>
    ''' Running totals filled by Detail1_Format and printed by ReportFooter1_Format; totMarginCount
    ''' counts rows, so the footer margin is a plain average of the department margins, not weighted
    ''' by sales.
    ''' </summary>
    Dim totQtySold, totExtPrice, totExtCost, totMargin, totMarginCount As Double
    Public rptStartDate, rptEndDate As Date

    Private Sub rptProfitability_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportStart

        Dim strSQL As String
        Dim rs2 As SQLiteDataReader
        ' This local connection is closed together with the reader, because
        ' CommandBehavior.CloseConnection ties it to the reader's lifetime.
        Dim conn As New SQLiteConnection

        PageSettings.Margins.Left = 0.75
        PageSettings.Margins.Right = 0.75
        PageSettings.Margins.Top = 0.5
        PageSettings.Margins.Bottom = 0.5

        conn.ConnectionString = curDatabase
        conn.Open()

        strSQL = "SELECT SUM(Sales.Qty) AS Qty, SUM(Sales.Price * Sales.Qty) AS Price, SUM(Sales.ItemTotalDiscount) as ItemTotalDiscount, "
        strSQL &= "Inventory.DepartmentName AS DepartmentName, Inventory.DepartmentCode AS DepartmentCode, Inventory.ConCostPer AS ConCostPer, Inventory.ConCost AS ConCost, "
        ' Each item's own cost, summed: its percent of the net line, or with no percent its fixed
        ' cost per unit.
        strSQL &= "SUM(CASE WHEN Inventory.ConCostPer = 0 THEN Inventory.ConCost * Sales.Qty ELSE Inventory.ConCostPer / 100.0 * (Sales.Price * Sales.Qty - IFNULL(Sales.ItemTotalDiscount, 0)) END) AS ItemCost "
        strSQL &= "FROM Sales INNER JOIN Inventory ON Sales.ItemListID = Inventory.ListID "
        ' Both dates are passed as text from FormatTextDate, so the range is inclusive at both
        ' ends and relies on txnDate being stored in that same text form.
        strSQL &= "WHERE @StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate "
        ' Grouping is by name only, so the unaggregated columns such as ConCostPer and ConCost
        ' come from one row of each group.
        strSQL &= "GROUP By Inventory.DepartmentName "
        Dim cmd As New SQLiteCommand(strSQL, conn)
        cmd.Parameters.AddWithValue("@StartDate", clsQBFunctions.FormatTextDate(rptStartDate))
        cmd.Parameters.AddWithValue("@EndDate", clsQBFunctions.FormatTextDate(rptEndDate))
        rs2 = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        Me.DataSource = rs2
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        Try
            lblSubHeader.Text = "Date: " & DateValue(rptStartDate) & " to " & DateValue(rptEndDate)
            lblRptDate.Text = DateValue(Now())
            lblRptTime.Text = TimeValue(Now())
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Try
            ' The bound field holds the gross Price; a null discount counts as 0, and the net is
            ' written back so later steps read it. For example, 120 less 20 shows 100.00.
            txtExtPrice.Text = FormatNumber(txtExtPrice.Text - CDbl(IsNull(Me.DataLayer.Fields("ItemTotalDiscount").Value, 0)), 2, TriState.True, TriState.True, TriState.True)
            If getAppSetting("HowToCalcCost") = "departmentnames" Or getAppSetting("HowToCalcCost") = "flatrate" Then
                ' In these modes cost is the department's percent of the net price; for example,
                ' 40 percent of 100.00 gives 40.00.
                txtExtCost.Text = FormatNumber(CDbl(IsNull(Me.DataLayer.Fields("ConCostPer").Value, 0)) / 100 * txtExtPrice.Text, 2, TriState.True, TriState.True, TriState.True)
            Else
                ' Items of one department may differ, so each item's cost is summed in the query.
                txtExtCost.Text = FormatNumber(CDbl(IsNull(Me.DataLayer.Fields("ItemCost").Value, 0)), 2, TriState.True, TriState.True, TriState.True)
            End If

            ' The margin is the share of the net price the store keeps. A zero net price shows
            ' 0.00, which avoids dividing by zero.
            If CDbl(txtExtPrice.Text) <> 0 Then
                ' For example, a price of 100.00 and a cost of 40.00 give 60.00.
                txtMarginPer.Text = FormatNumber((((CDbl(txtExtPrice.Text) - CDbl(txtExtCost.Text)) / CDbl(txtExtPrice.Text)) * 100), 2, TriState.True, TriState.True, TriState.True)
            Else
                txtMarginPer.Text = "0.00"
            End If
            ' A zero cost overrides the computed margin with 100.00, even when the price is also
            ' zero.
            If CObj(txtExtCost.Text) IsNot System.DBNull.Value Then
                If txtExtCost.Text <> "" Then
                    If CDbl(txtExtCost.Text) = 0 Then
                        txtMarginPer.Text = "100.00"
                    End If
                End If
            End If
            ' An exception anywhere in this method ends the row early, so any totals not yet added
            ' are skipped for that row.
            totQtySold = totQtySold + CDbl(txtQtySold.Text)        'running total
            totExtPrice = totExtPrice + Math.Round(CDbl(txtExtPrice.Text), 2)    'running total
            If CObj(txtExtCost.Text) IsNot System.DBNull.Value Then
                If txtExtCost.Text <> "" Then
                    totExtCost = totExtCost + Math.Round(CDbl(txtExtCost.Text), 2)    'running total
                End If
            End If
            ' Margins are added as rounded display values, not exact ratios.
            totMargin = totMargin + Math.Round(CDbl(txtMarginPer.Text), 2)    'running total
            totMarginCount = totMarginCount + 1
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format

        txtTotQtySold.Text = FormatNumber(totQtySold, 0, TriState.True, TriState.True, TriState.True)
        txtTotExtPrice.Text = FormatNumber(totExtPrice, 2, TriState.True, TriState.True, TriState.True)
        txtTotExtCost.Text = FormatNumber(totExtCost, 2, TriState.True, TriState.True, TriState.True)
        ' With no rows the average shows 0.00; otherwise margins of 60 and 20 over 2 rows give
        ' 40.00.
        If totMarginCount <> 0 Then
            txtTotMarginPer.Text = FormatNumber(totMargin / totMarginCount, 2, TriState.True, TriState.True, TriState.True)
        Else
            txtTotMarginPer.Text = "0.00"
        End If

    End Sub
End Class
