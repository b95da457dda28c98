' Builds a transaction report for a date or date range. On report start it sets the margins,
' writes the date or range into the subheader, queries the SQLite Transactions table for that
' period and binds the open reader as the data source. Both date fields must be set before the
' report runs.
Imports DataDynamics.ActiveReports 
Imports DataDynamics.ActiveReports.Document 
Imports System.Data.SQLite

Partial Public Class rptTransactions

    Public BillImportStartDate As Date
    Public BillImportEndDate As Date

    Private Sub rptTransactions_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReportStart

        PageSettings.Margins.Left = 0.2
        PageSettings.Margins.Right = 0.2
        PageSettings.Margins.Top = 0.5
        PageSettings.Margins.Bottom = 0.5

        ' Equal dates mean a single day, so the subheader shows one date instead of a range.
        If BillImportStartDate = BillImportEndDate Then
            lblSubHeader.Text = FormatDateTime(BillImportStartDate, DateFormat.GeneralDate)
        Else
            lblSubHeader.Text = FormatDateTime(BillImportStartDate, DateFormat.GeneralDate) & "  To  " & FormatDateTime(BillImportEndDate, DateFormat.GeneralDate)
        End If

        Dim strSQL As String

        Dim conn As New SQLiteConnection()
        conn.ConnectionString = curDatabase
        conn.Open()

        ' A single day matches TDate exactly and skips date ordering, while a range includes both
        ' ends and sorts by date first.
        If BillImportStartDate = BillImportEndDate Then
            strSQL = "SELECT TType, TVendName, TDesc, TDate FROM Transactions WHERE TDate=@StartDate ORDER BY TType, TVendName"
        Else
            strSQL = "SELECT TType, TVendName, TDesc, TDate FROM Transactions WHERE TDate>=@StartDate AND TDate<=@EndDate ORDER BY TDate, TType, TVendName"
        End If

        Dim cmd As SQLiteCommand = New SQLiteCommand(strSQL, conn)
        cmd.Parameters.AddWithValue("@StartDate", clsQBFunctions.FormateSqlLiteDate(BillImportStartDate))
        ' Only the range query uses @EndDate, so the parameter is added just in that case.
        If BillImportStartDate <> BillImportEndDate Then
            cmd.Parameters.AddWithValue("@EndDate", clsQBFunctions.FormateSqlLiteDate(BillImportEndDate))
        End If

        Dim dataReader As SQLiteDataReader

        dataReader = cmd.ExecuteReader(CommandBehavior.CloseConnection)

        ' The open reader is bound directly, so the connection must stay open until the report has
        ' read every row; closing the reader closes it.
        DataSource = dataReader

    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format

        ' Non-numeric text is left unchanged. Under US culture, -5 becomes ($5.00), with two
        ' decimals, digit grouping and parentheses for negatives.
        If IsNumeric(fldAmount.Text) Then
            fldAmount.Text = FormatCurrency(fldAmount.Text, 2, TriState.True, TriState.True, TriState.True)
        End If

    End Sub
End Class
