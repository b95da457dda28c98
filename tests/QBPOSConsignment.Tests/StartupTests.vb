''' <summary>
''' Starts the app from an empty data folder and shows the main form, while the dialog driver's
''' predicate catches the setup interview when it opens modally and closes it. The test then checks
''' that FirstRun=False was written, that the SQLite database has its five tables, and that the main
''' form shows its not-yet-refreshed state.
''' </summary>
Public Class StartupTests

    <Fact>
    Public Sub FirstStartCreatesSettingsDatabaseAndOpensSetup()
        Dim root As String = UseFreshDataFolder()

        ' The first start opens the setup interview modally over the main window; close it from
        ' inside its own message loop.
        Dim interviewOpened As Boolean = False
        Dim main As frmMain = Global.QBPOSConsignment.My.MyProject.Forms.frmMain
        Using New DialogDriver(Function(f)
                                   If TypeOf f IsNot frmSetupInterview Then Return False
                                   interviewOpened = True
                                   f.Close()
                                   Return True
                               End Function)
            main.Show()
        End Using
        Try
            Assert.True(interviewOpened)
            Dim folder As String = Path.Combine(root, "QBPOSConsignment")
            Dim settings As String() = File.ReadAllLines(Path.Combine(folder, APP_Config.SettingsFileName))
            Assert.Contains("FirstRun=False", settings)

            ' sqlite_sequence is SQLite's own table for AUTOINCREMENT, so it is left out, and
            ' ORDER BY name gives the alphabetical order expected.
            Dim tables = From r As DataRow In QueryTable("SELECT name FROM sqlite_master WHERE type='table' AND name <> 'sqlite_sequence' ORDER BY name").Rows Select CStr(r(0))
            Assert.Equal({"Deposits", "Inventory", "Sales", "SalesOrders", "Transactions"}, tables)

            Assert.Equal("Data has not been refreshed yet.", main.lblImportDate.Text)
            Assert.False(main.pb.Visible)
        Finally
            main.Dispose()
        End Try
    End Sub

End Class
