Imports System.Data.SQLite
Imports System.Net
Imports System.Net.Sockets
Imports System.Xml

''' <summary>
''' The upload to the sales reporting website (clsQBFunctions.Updatewebsitedata) against the
''' website stand-in, run as a child process on a free loopback port.
''' </summary>
Public Class WebsiteTests

    ''' <summary>
    ''' The two dates bound every upload in this class; November 2026 is the window the sample data
    ''' and inserted sales are set in.
    ''' </summary>
    Private Const Nov1 As Date = #11/1/2026#
    Private Const Nov30 As Date = #11/30/2026#

    <Fact>
    Public Sub RefreshWithUploadBoxSendsVendorsStockAndSalesWithPayouts()
        Dim root As String = UseFreshDataFolder()
        ' These settings are written before the dialog is created, so the dialog reads them when
        ' it loads; the upload box must be enabled.
        setAppSetting("FirstRun", False)
        setAppSetting("QBComputerName", Environment.MachineName)
        setAppSetting("QBCompanyName", "Sample Store")
        setAppSetting("QBVersionNumber", "12")
        setAppSetting("WebsiteUsername", "shop")
        setAppSetting("WebsitePassword", "pw")
        setAppSetting("ImportStartDate", CStr(Nov1))
        setAppSetting("ImportEndDate", CStr(Nov30))
        clsUpgradeDB.UpgradeDB()
        Dim received As String = Path.Combine(root, "site")
        Dim site As Process = StartSite("shop", "pw", received)
        Dim dlg As New frmImport
        Dim ui As New DialogDriver()
        Try
            ' The Refresh Data dialog with the upload box ticked, as the user presses it.
            dlg.Show()
            Assert.True(dlg.chkUploadToWebsite.Enabled)
            dlg.chkUploadToWebsite.Checked = True
            ' Clicking the button runs the import and then the upload synchronously, so the
            ' assertions below can read the log and the saved file right away.
            dlg.btnImportDate.PerformClick()

            ' The log line names the file the site saved; Single fails the test unless exactly one
            ' upload reached the site.
            Assert.EndsWith("Sucess OK vendors=3 items=4 sales=9 file=" & Path.GetFileName(Directory.GetFiles(received).Single()), LastUploadLogLine())
            Dim body As XmlDocument = SavedBody(received)
            ' The expected vendor names are sorted alphabetically, and the order is checked as
            ' well as the contents.
            Assert.Equal({"Anna Becker", "Carlos Diaz", "Lena Fischer"}, From n As XmlNode In body.SelectNodes("/XML/DataGroup/VendorName") Select n.InnerText)
            ' Stock on hand: price x qty x percent (scarf 25 x 2 x 40%, earrings 30 x 60%, ...).
            Assert.Equal({"5000000000000000302=20", "5000000000000000307=18", "5000000000000000305=45", "5000000000000000306=27"},
                         From n As XmlNode In body.SelectNodes("/XML/DataGroup/InventoryList/Item") Select n("ListID").InnerText & "=" & n("Cost").InnerText)
            ' Sales of November: coat 80 x 40%, scarf 25 x 40% (its refund, a return of qty 1, is
            ' not uploaded), table 120 x 50% by card (no fee set), the store's own gift bags pay nothing.
            Assert.Equal({"1001=32", "1002=10", "1004=60", "1005=45", "1006=27", "1003=24", "1007=18", "1008=0", "1006=27"},
                         From n As XmlNode In body.SelectNodes("/XML/SalesList/Sale") Select n("ItemNum").InnerText & "=" & n("Cost").InnerText)
        Finally
            ui.Dispose()
            dlg.Dispose()
            StopSite(site)
        End Try
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefusedAndShownInAMessage()
        UseFreshDataFolder()
        Dim received As String = Path.Combine(Path.GetTempPath(), "qbposc-site-" & Guid.NewGuid.ToString("N"))
        clsUpgradeDB.UpgradeDB()
        ' One vendor item is enough to make the upload send a body; the test checks that this body
        ' is refused.
        Execute("INSERT INTO Inventory (ListID, VendorListID, VendorName, VendorEmail, ConCostPer, ItemNumber, Desc1, Desc2, Attribute, Size, Qty, Price) VALUES ('I1', 'V1', 'Vendor One', '', 50, 1, 'Lamp', '', '', '', 1, 10)")
        setAppSetting("WebsiteUsername", "shop")
        setAppSetting("WebsitePassword", "wrong")
        ' The site expects "pw" but the stored password is "wrong", so the request comes back as
        ' HTTP 401.
        Dim site As Process = StartSite("shop", "pw", received)
        Dim ui As New DialogDriver()
        Try
            ' Calls the upload directly, without the dialog; the DialogDriver captures the error
            ' message box instead of blocking on it.
            clsQBFunctions.Updatewebsitedata(Nov1, Nov30)

            Assert.Contains("401", Assert.Single(ui.Messages))
            Assert.EndsWith("UpdateWebsitedata() --- The remote server returned an error: (401) Unauthorized.", LastUploadLogLine())
            ' No file in the folder shows that the refused body was never saved.
            Assert.Empty(Directory.GetFiles(received))
        Finally
            ui.Dispose()
            StopSite(site)
        End Try
    End Sub

    ''' <summary>
    ''' The vendor's payout of one sale line: price 20 less discount 4 over qty 2 unless stated,
    ''' percent 60 or a fixed cost, card fee 3% of (price - discount per unit) = 0.54 per unit.
    ''' </summary>
    <Theory>
    <InlineData("percent of sale", 0, 2, 4, "Cash", "Sales", 0, "Payout", "sales", 21.6)>
    <InlineData("fee from price", 0, 2, 4, "Credit Card", "Sales", 0, "Price", "sales", 20.952)>
    <InlineData("fee from payout", 0, 2, 4, "Credit Card", "Sales", 0, "Payout", "sales", 20.52)>
    <InlineData("inventory price 25 less fee", 0, 2, 4, "Credit Card", "Sales", 0, "Price", "inv", 29.352)>
    <InlineData("fixed cost keeps fee from price", 7.5, 2, 4, "Credit Card", "Sales", 0, "Price", "sales", 15)>
    <InlineData("fixed cost less fee from payout", 7.5, 2, 4, "Credit Card", "Sales", 0, "Payout", "sales", 13.92)>
    <InlineData("past cut-off pays nothing", 0, 2, 4, "Cash", "Sales", 1, "Payout", "sales", 0)>
    <InlineData("return gives back payout less fee", 0, -1, 0, "Credit Card", "Return", 0, "Payout", "sales", -11.4)>
    <InlineData("no tender type, no fee", 0, 2, 4, Nothing, "Sales", 0, "Price", "sales", 21.6)>
    Public Sub SaleLinePayout(rule As String, conCost As Double, qty As Double, discount As Double, tender As String, receiptType As String,
                              pastCutOff As Integer, feeFrom As String, calcPer As String, expected As Double)
        ' Worked numbers for the cases: (20 x 2 - 4) x 60% = 21.6; the fee is 0.54 x 2 = 1.08, so
        ' the payout less the fee is 20.52 and the fee taken from the price gives (36 - 1.08) x
        ' 60% = 20.952; the inventory price gives (25 x 2 - 1.08) x 60% = 29.352; a fixed cost
        ' gives 7.5 x 2 = 15 and 15 - 1.08 = 13.92; a return of one is -(20 x 60%) + 0.6 = -11.4.
        UseFreshDataFolder()
        Dim received As String = Path.Combine(Path.GetTempPath(), "qbposc-site-" & Guid.NewGuid.ToString("N"))
        clsUpgradeDB.UpgradeDB()
        ' A conCost of 0 leaves the 60 percent rule in force, and a nonzero value switches to the
        ' fixed cost. The inventory price of 25 matters only when HowToCalcPer is "inv".
        Execute("INSERT INTO Inventory (ListID, VendorListID, VendorName, VendorEmail, ConCost, ConCostPer, ItemNumber, Desc1, Desc2, Attribute, Size, Qty, Price) VALUES ('I1', 'V1', 'Vendor One', '', @c, 60, 1, 'Lamp', '', '', '', 0, 25)", conCost)
        ' The values are bound by position, in the order the @names first appear in the SQL: @q,
        ' @d, @t, @r, @p.
        Execute("INSERT INTO Sales (ListID, ItemListID, LineNumber, TxnDate, ItemNumber, Desc1, Desc2, Attribute, Size, Price, Qty, ItemTotalDiscount, TenderType, SalesReceiptType, HistoryDocStatus, PastCutOff) " &
                "VALUES ('S1', 'I1', '1', '2026-11-10', 1, 'Lamp', '', '', '', 20, @q, @d, @t, @r, 'Regular', @p)", qty, discount, tender, receiptType, pastCutOff)
        setAppSetting("WebsiteUsername", "shop")
        setAppSetting("WebsitePassword", "pw")
        ' A 3 percent card fee applies only to card tenders, as the Cash and Nothing cases show.
        setAppSetting("CreditCardFeePercent", "3")
        setAppSetting("CCPaymentReductionFrom", feeFrom)
        setAppSetting("HowToCalcPer", calcPer)
        Dim site As Process = StartSite("shop", "pw", received)
        Try
            clsQBFunctions.Updatewebsitedata(Nov1, Nov30)

            Dim cost As String = SavedBody(received).SelectSingleNode("/XML/SalesList/Sale/Cost").InnerText
            ' The tolerance absorbs floating-point error in values such as 20.952.
            Assert.True(Math.Abs(CDbl(cost) - expected) < 0.000001, rule & ": " & cost)
        Finally
            StopSite(site)
        End Try
    End Sub

    ' ---- helpers ----

    ''' <summary>Starts the stand-in on a free loopback port and points ReportingSiteURL at it.</summary>
    Private Function StartSite(user As String, pass As String, folder As String) As Process
        ' Binding to port 0 lets the OS choose a free port, which is read back and then released
        ' so the child process can bind it.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ReportingWebsite.exe")
        ' The folder and the exe path are quoted because they may contain spaces. The output
        ' streams are redirected so the readiness line and any error text can be read.
        Dim psi As New ProcessStartInfo("mono", String.Format("""{0}"" {1} {2} {3} ""{4}""", exe, port, user, pass, folder)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .CreateNoWindow = True}
        Dim site As Process = Process.Start(psi)
        Dim firstLine = site.StandardOutput.ReadLineAsync()
        If Not firstLine.Wait(20000) OrElse firstLine.Result Is Nothing OrElse Not firstLine.Result.StartsWith("listening") Then
            StopSite(site)
            ' The process is stopped before reading stderr, so ReadToEnd reaches the end of the
            ' stream instead of waiting for a live process.
            Throw New InvalidOperationException("website stand-in did not start: " & site.StandardError.ReadToEnd())
        End If
        ' The URL is set only after the site is listening, so nothing uploads to a port that is
        ' not open yet.
        setAppSetting("ReportingSiteURL", "http://127.0.0.1:" & port & "/Update.aspx")
        Return site
    End Function

    Private Sub StopSite(site As Process)
        Try
            ' Kill throws if the process exits between the check and the call, and the empty Catch
            ' ignores this and any wait failure, so cleanup in Finally never masks the test's own
            ' failure.
            If Not site.HasExited Then site.Kill()
            site.WaitForExit(5000)
        Catch
        End Try
        ' The dispose sits outside the Try, so it runs on every path.
        site.Dispose()
    End Sub

    Private Function LastUploadLogLine() As String
        ' Last with a predicate throws if no upload line was logged, which fails the test.
        Return File.ReadAllLines(APP_Common.LogFile).Last(Function(l) l.Contains("UpdateWebsitedata()"))
    End Function

    Private Function SavedBody(folder As String) As XmlDocument
        Dim doc As New XmlDocument
        ' Single requires exactly one saved body in the folder.
        doc.Load(Directory.GetFiles(folder).Single())
        Return doc
    End Function

    Private Sub Execute(sql As String, ParamArray values As Object())
        Using conn As New SQLiteConnection(APP_Common.curDatabase)
            conn.Open()
            Using cmd As New SQLiteCommand(sql, conn)
                ' The parameter names are collected in the order they appear in the SQL. Passing
                ' more values than names throws on the index, and passing fewer leaves the later
                ' names unbound.
                Dim names = Text.RegularExpressions.Regex.Matches(sql, "@\w+").Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Value).ToList()
                For i As Integer = 0 To values.Length - 1
                    cmd.Parameters.AddWithValue(names(i), values(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TestConnectionShowsTheOutcomeInAMessage()
        UseFreshDataFolder()
        ' Passing the form to the DialogDriver lets it collect the titles of the message boxes the
        ' page opens.
        Using page As New frmReportingWebsite, ui As New DialogDriver(page)
            page.Show()
            page.txtWebsiteUsername.Text = "shop"
            page.txtWebsitePassword.Text = "pw"
            page.txtConfirmWebsitePassword.Text = "pw"
            ' The site's name does not resolve here, so the test ends in an error message.
            GetType(frmReportingWebsite).GetMethod("btnTestConnection_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(page, {page.btnTestConnection, EventArgs.Empty})
            ' Exactly one dialog, titled as a failure, is expected.
            Assert.Equal({"Test Connection Failed"}, ui.Titles)
        End Using
    End Sub

End Class
