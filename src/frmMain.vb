''' <summary>
''' The main window: the three steps (refresh data, sales report, enter bills), the other reports,
''' the quantity adjustment and the setup interview. Import and bill entry report their progress in
''' lblStatus and pb.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Text = String.Format("{0} {1}", Application.ProductName, My.Application.Info.Version.ToString)
            clsUpgradeDB.UpgradeDB()
            WriteLocalLog("frmMain.Load() --- started " & Me.Text, "Info")
            pb.Visible = False
            Dim oImport As New clsSalesImport
            oImport.UpDateLastImport(CDate(getAppSetting("LastDataImportDate")), CDate(getAppSetting("ImportStartDate")), CDate(getAppSetting("ImportEndDate")))
        Catch ex As Exception
            WriteLocalLog("frmMain.Load() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The setup interview clears FirstRun when it opens.
        If CBool(getAppSetting("FirstRun")) Then btnSetup_Click(sender, e)
    End Sub

    Private Sub btnRefreshData_Click(sender As Object, e As EventArgs) Handles btnRefreshData.Click
        Dim frm As New frmImport
        frm.ShowDialog(Me)
        Me.Enabled = True ' under Mono a dialog that disposes itself leaves its owner disabled
    End Sub

    Private Sub btnEnterBills_Click(sender As Object, e As EventArgs) Handles btnEnterBills.Click
        Dim frm As New frmInsertBills
        frm.ShowDialog(Me)
        Me.Enabled = True ' under Mono a dialog that disposes itself leaves its owner disabled
    End Sub

    Private Sub btnQtyAdjustment_Click(sender As Object, e As EventArgs) Handles btnQtyAdjustment.Click
        Dim frm As New frmQtyAdjustment
        frm.ShowDialog(Me)
        Me.Enabled = True ' under Mono a dialog that disposes itself leaves its owner disabled
    End Sub

    Private Sub btnSetup_Click(sender As Object, e As EventArgs) Handles btnSetup.Click
        Dim frm As New frmSetupInterview
        frm.ShowDialog(Me)
        Me.Enabled = True ' under Mono a dialog that disposes itself leaves its owner disabled
    End Sub

    ''' <summary>
    ''' The sales report of the style chosen on the Report Options page, for the import period or
    ''' the dates and store picked first when ShowSelectionBeforeReport is set.
    ''' </summary>
    Private Sub btnSalesReport_Click(sender As Object, e As EventArgs) Handles btnSalesReport.Click
        Try
            Dim startDate As Date = CDate(getAppSetting("ImportStartDate"))
            Dim endDate As Date = CDate(getAppSetting("ImportEndDate"))
            Dim storeFilter As Integer = 0
            If CBool(getAppSetting("ShowSelectionBeforeReport")) Then
                Dim sel As New frmDateSelection(startDate, endDate, CInt(getAppSetting("MultiStoreCount")) > 1)
                sel.ShowDialog(Me)
                Me.Enabled = True ' the same for a dialog that hides itself
                If sel.StartDate = Nothing Then Return
                startDate = sel.StartDate
                endDate = sel.EndDate
                storeFilter = sel.StoreFilter
            End If

            Dim rpt As Object
            Select Case getAppSetting("ReportType")
                Case "Credit Card Fees"
                    rpt = New rptSalesReportCCFees
                Case "Landscape Report"
                    rpt = New rptDetailedSalesReport
                Case "Sales with Departments"
                    rpt = New rptDepartmentSalesReport
                Case "Windowed Envelopes"
                    rpt = New rptSalesReportWindowed
                Case "Sales Without Sales Price"
                    rpt = New RptSalesExtConCostPer
                Case "Sales with Departments Subtotaled"
                    rpt = New rptSubClassesReport
                Case Else
                    rpt = New rptSalesReport
            End Select
            rpt.rptStartDate = startDate
            rpt.rptEndDate = endDate
            rpt.StoreFilter = storeFilter
            ShowReport(rpt, True)

            If CBool(getAppSetting("IncludeSalesSummary")) Then ShowDepartmentSummary(startDate, endDate)
        Catch ex As Exception
            WriteLocalLog("frmMain.btnSalesReport.Click() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnInventoryList_Click(sender As Object, e As EventArgs) Handles btnInventoryList.Click
        ShowReport(New rptInventoryList, False)
    End Sub

    Private Sub btnPastCutOff_Click(sender As Object, e As EventArgs) Handles btnPastCutOff.Click
        Dim rpt As New rptPastCutOff
        rpt.rptStartDate = CDate(getAppSetting("ImportStartDate"))
        rpt.rptEndDate = CDate(getAppSetting("ImportEndDate"))
        ShowReport(rpt, False)
    End Sub

    Private Sub btnDepartmentSummary_Click(sender As Object, e As EventArgs) Handles btnDepartmentSummary.Click
        ShowDepartmentSummary(CDate(getAppSetting("ImportStartDate")), CDate(getAppSetting("ImportEndDate")))
    End Sub

    Private Sub btnTransactions_Click(sender As Object, e As EventArgs) Handles btnTransactions.Click
        Dim sel As New frmDateSelection(CDate(getAppSetting("ImportStartDate")), Today, False)
        sel.ShowDialog(Me)
        Me.Enabled = True ' the same for a dialog that hides itself
        If sel.StartDate = Nothing Then Return
        Dim rpt As New rptTransactions
        rpt.BillImportStartDate = sel.StartDate
        rpt.BillImportEndDate = sel.EndDate
        ShowReport(rpt, False)
    End Sub

    Private Sub ShowDepartmentSummary(startDate As Date, endDate As Date)
        Dim rpt As New rptProfitability
        rpt.rptStartDate = startDate
        rpt.rptEndDate = endDate
        ShowReport(rpt, False)
    End Sub

    ''' <summary>
    ''' Runs the report and opens it in the viewer; the sales reports also get the per-vendor export
    ''' buttons, from the page records they filled in ReportPagesNumbers.
    ''' </summary>
    Private Sub ShowReport(rpt As DataDynamics.ActiveReports.ActiveReport, perVendorExports As Boolean)
        Try
            Me.Cursor = Cursors.WaitCursor
            rpt.Run()
            Dim viewer As New frmReportViewer(rpt.Document, perVendorExports)
            viewer.Show()
        Catch ex As Exception
            WriteLocalLog("frmMain.ShowReport() --- " & ex.Message, "Error")
            MsgBox("The report could not be shown: " & ex.Message)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
