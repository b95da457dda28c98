Public Class StartupTests

    <Fact>
    Public Sub FirstStartCreatesSettingsDatabaseAndShowsNoRefresh()
        Dim root As String = UseFreshDataFolder()

        Dim main As frmMain = Global.QBPOSConsignment.My.MyProject.Forms.frmMain
        main.Show()
        Try
            Dim folder As String = Path.Combine(root, "QBPOSConsignment")
            Dim settings As String() = File.ReadAllLines(Path.Combine(folder, APP_Config.SettingsFileName))
            Assert.Contains("FirstRun=True", settings)
            Assert.Contains("UseQuickBooksPOS=True", settings)
            Assert.Contains("ReportType=Classic Report", settings)
            Assert.Contains("ImportStartDate=12:00:00 AM", settings)

            Dim tables = From r As DataRow In QueryTable("SELECT name FROM sqlite_master WHERE type='table' AND name <> 'sqlite_sequence' ORDER BY name").Rows Select CStr(r(0))
            Assert.Equal({"Deposits", "Inventory", "Sales", "SalesOrders", "Transactions"}, tables)

            Assert.Equal("Data has not been refreshed yet.", main.lblImportDate.Text)
            Assert.False(main.pb.Visible)
        Finally
            main.Dispose()
        End Try
    End Sub

End Class
