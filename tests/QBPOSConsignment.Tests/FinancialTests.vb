Imports System.Xml

''' <summary>
''' QuickBooks Financial jobs: the company page, the Financial import, bill entry (after a POS or a
''' Financial import), the lost-inventory bill and the class list, each through the program's own
''' classes against a fresh copy of the sample companies.
''' </summary>
Public Class FinancialTests

    ''' <summary>
    ''' Every test shares this import period: Prepare stores it as the import dates, Import passes
    ''' it to both import routines, and EnterBills and EnterCredits bill the same window, so a row
    ''' dated 2026-12-05 lies outside it.
    ''' </summary>
    Private Shared ReadOnly PeriodStart As New Date(2026, 10, 1)
    Private Shared ReadOnly PeriodEnd As New Date(2026, 11, 30)
    ''' <summary>
    ''' EnterBills gives every bill this date with a due date 14 days later (2026-12-15), while
    ''' EnterCredits passes this date for both.
    ''' </summary>
    Private Shared ReadOnly BillDate As New Date(2026, 12, 1)

    ''' <summary>A fresh data folder with the import period and the Financial file as the POS sample names it.</summary>
    Private Shared Sub Prepare(usePos As Boolean)
        UseFreshDataFolder()
        APP_Config.setAppSetting("FirstRun", False)
        APP_Config.setAppSetting("UseQuickBooksPOS", usePos)
        APP_Config.setAppSetting("QBWFileLoc", "C:\Users\Public\Documents\Intuit\QuickBooks\Company Files\Sample Company.qbw")
        APP_Config.setAppSetting("QBComputerName", Environment.MachineName)
        APP_Config.setAppSetting("QBCompanyName", "Sample Store")
        APP_Config.setAppSetting("QBVersionNumber", "12")
        ' Date.ToString writes the dates in the current culture's format, so the program reads
        ' them back under the same culture.
        APP_Config.setAppSetting("ImportStartDate", PeriodStart.ToString)
        APP_Config.setAppSetting("ImportEndDate", PeriodEnd.ToString)
        ' My.Settings lives for the whole test process, so the store classes one test adds must be
        ' cleared here or they would reach the next test.
        Global.QBPOSConsignment.My.Settings.MultiStoreClasses.Clear()
        clsUpgradeDB.UpgradeDB()
    End Sub

    ''' <summary>
    ''' Each import must report success; a False fails the test at once, so no later assertion runs
    ''' against a half-imported database.
    ''' </summary>
    Private Shared Sub Import(usePos As Boolean)
        If usePos Then
            Assert.True(New clsSalesImport().DoFullPOSImport(PeriodStart, PeriodEnd, False, True))
        Else
            Assert.True(New clsSalesImport().DoFullQBFSImport(PeriodStart, PeriodEnd, False))
        End If
    End Sub

    ''' <summary>Runs the action while closing every message box it shows; returns "title: text" of each.</summary>
    Private Shared Function ClosingMessages(action As Action) As List(Of String)
        ' The driver's timer closes every message box while the action runs, so a MsgBox in the
        ' program cannot block the test.
        Using ui As New DialogDriver()
            action()
            ' Titles and Messages grow in step, so Zip pairs each title with its own text; the
            ' list is built before Using disposes the driver and stops its timer.
            Return ui.Titles.Zip(ui.Messages, Function(t, m) t & ": " & m).ToList()
        End Using
    End Function

    ''' <summary>
    ''' Runs the bill button's steps in order: deposit bills only when ProcessSalesOrders is on,
    ''' then sale bills, then returns as vendor credits. An empty result means no message box
    ''' appeared, which the tests take as success.
    ''' </summary>
    Private Shared Function EnterBills(Optional classRef As String = "") As List(Of String)
        Return ClosingMessages(Sub()
                                   Dim bl As New clsBillEntry
                                   ' Prepare does not set ProcessSalesOrders; only the sales-order
                                   ' tests turn it on, so the other tests never run the deposit
                                   ' step.
                                   If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) Then
                                       bl.EnterBillsFromDeposits(PeriodStart, PeriodEnd, BillDate, BillDate.AddDays(14), "Payout", classRef, "Consignor Payables")
                                   End If
                                   bl.EnterBill(PeriodStart, PeriodEnd, BillDate, BillDate.AddDays(14), "Payout", "", classRef, "Consignor Payables", False)
                                   bl.EnterReturns(PeriodStart, PeriodEnd, BillDate, BillDate.AddDays(14), "Payout", "", classRef, "Consignor Payables", False)
                                   bl.Dispose()
                               End Sub)
    End Function

    Private Shared Function Company() As XmlDocument
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(Environment.GetEnvironmentVariable("QB_STANDIN_DATA"), "Sample Company.qbw"))
        Return doc
    End Function

    ''' <summary>The new bills (or credits) of the company: vendor → lines "memo|amount|class".</summary>
    Private Shared Function Entered(kind As String) As Dictionary(Of String, List(Of String))
        Dim result As New Dictionary(Of String, List(Of String))
        ' kind is "Bill" or "VendorCredit". Only documents carrying one of the two memos the
        ' program's bill paths write are matched: 'Payout' from the bill and credit runs, 'Bill
        ' for Consignment Items' from the lost-inventory form.
        For Each ret As XmlNode In Company().SelectNodes("//" & kind & "Ret[Memo='Payout' or Memo='Bill for Consignment Items']")
            Dim lines As New List(Of String)
            For Each l As XmlNode In ret.SelectNodes("ExpenseLineRet")
                ' The memo is cut at its first comma, so "Silver Necklace, 11/25/2026" becomes
                ' "Silver Necklace". A line without ClassRef gives an empty class, as in "Silk
                ' Scarf|10.00|". Amounts keep their text, e.g. "18.00".
                lines.Add(l.SelectSingleNode("Memo").InnerText.Split(","c)(0) & "|" & l.SelectSingleNode("Amount").InnerText & "|" &
                          If(l.SelectSingleNode("ClassRef/FullName")?.InnerText, ""))
            Next
            ' Keyed by vendor, so a later document for the same vendor replaces the earlier lines,
            ' and the dictionary's Count is a count of vendors.
            result(ret.SelectSingleNode("VendorRef/FullName").InnerText) = lines
            ' Each matched document must post to Consignor Payables, the AP account that
            ' EnterBills and EnterCredits pass in.
            Assert.Equal("Consignor Payables", ret.SelectSingleNode("APAccountRef/FullName").InnerText)
        Next
        Return result
    End Function

    ' ---------------------------------------------------------------- jobs

    <Fact>
    Public Sub CompanyPageClearsAndFindsTheFinancialFile()
        Prepare(True)
        Using page As New frmCompany
            page.Show()
            ' When the page opens, the field holds the stored Windows path from Prepare.
            Assert.EndsWith("Sample Company.qbw", page.txtQBWFileLoc.Text)
            page.btnClearQBWFile.PerformClick()
            Assert.Equal("", page.txtQBWFileLoc.Text)
            ' After clearing, the set button fills in the file's full path inside the data folder
            ' rather than the Windows path that was stored before.
            page.btnSetQBWFile.PerformClick()
            Assert.Equal(Path.Combine(Environment.GetEnvironmentVariable("QB_STANDIN_DATA"), "Sample Company.qbw"), page.txtQBWFileLoc.Text)
            page.SaveSettings()
            Assert.Equal(page.txtQBWFileLoc.Text, APP_Config.getAppSetting("QBWFileLoc"))
        End Using
    End Sub

    <Fact>
    Public Sub FinancialImportStoresItemsVendorsAndDocumentLinesWithClass()
        Prepare(False)
        Import(False)

        ' The join on ItemListID shows each sale line with the vendor of its item. Ordering by
        ' TxnNumber and then Desc1 fixes the row order the expected list relies on.
        Dim sales = QueryTable("SELECT s.TxnNumber, s.Desc1, s.Qty, s.Price, s.SalesReceiptType, s.ClassName, i.VendorName FROM Sales s JOIN Inventory i ON i.ListID = s.ItemListID ORDER BY s.TxnNumber, s.Desc1")
        Dim rows = (From r As DataRow In sales.Rows Select RowText(r)).ToList()
        ' The return of transaction 3001 comes in with type "Return" and quantity 1, beside the
        ' sale of the same scarf in 1001.
        Assert.Equal({"1000|Pearl Earrings|1|30|Sales|Main Street Store|Anna Becker",
                      "1001|Silk Scarf|1|25|Sales|Main Street Store|Anna Becker",
                      "1001|Wool Coat|1|80|Sales|Main Street Store|Anna Becker",
                      "1002|Oak Side Table|1|120|Sales|Mall Store|Carlos Diaz",
                      "2001|Pine Bookshelf|1|90|Sales|Main Street Store|Lena Fischer",
                      "2001|Vintage Lamp|1|40|Sales|Main Street Store|Carlos Diaz",
                      "2002|Silver Necklace|2|45|Sales|Mall Store|Lena Fischer",
                      "3001|Silk Scarf|1|25|Return|Main Street Store|Anna Becker"}, rows)
        Assert.Equal("Consignment Payouts", QueryScalar("SELECT CogsAccount FROM Inventory WHERE Desc1 = 'Vintage Lamp'"))
        Assert.Equal(35.0, QueryScalar("SELECT ConCost FROM Inventory WHERE Desc1 = 'Pine Bookshelf'"))
        ' Only the vendor with an empty regconsign custom field is a drop vendor.
        Dim drops = QueryTable("SELECT DISTINCT VendorName, VendorDrop FROM Inventory ORDER BY VendorName")
        Assert.Equal({"Anna Becker|0", "Carlos Diaz|0", "Lena Fischer|1"}, From r As DataRow In drops.Rows Select RowText(r))
    End Sub

    <Fact>
    Public Sub BillsAfterFinancialImportGoInOncePerVendorWithCreditsForReturns()
        Prepare(False)
        Import(False)

        ' "Mapped With Sales" is passed as the class, yet each line below carries its sale's own
        ' store class.
        Dim first As List(Of String) = EnterBills("Mapped With Sales")
        Assert.Empty(first)
        Dim bills = Entered("Bill")
        Assert.Equal({"Anna Becker", "Carlos Diaz", "Lena Fischer"}, bills.Keys.OrderBy(Function(k) k))
        ' Payout ratios traced from the import: Pearl Earrings 18.00 of 30 is 60%, Silk Scarf
        ' 10.00 of 25 is 40%, Wool Coat 32.00 of 80 is 40%.
        Assert.Equal({"Pearl Earrings|18.00|Main Street Store", "Silk Scarf|10.00|Main Street Store", "Wool Coat|32.00|Main Street Store"}, bills("Anna Becker").OrderBy(Function(l) l))
        Assert.Equal({"Oak Side Table|60.00|Mall Store", "Vintage Lamp|20.00|Main Street Store"}, bills("Carlos Diaz").OrderBy(Function(l) l))
        ' The necklace sold 2 at 45, which is 90, and 54.00 is 60% of that; quantities above 1 get
        ' " X2" in the memo. The bookshelf's 35.00 equals its flat ConCost.
        Assert.Equal({"Pine Bookshelf|35.00|Main Street Store", "Silver Necklace X2|54.00|Mall Store"}, bills("Lena Fischer").OrderBy(Function(l) l))
        Dim credits = Entered("VendorCredit")
        ' The scarf return of 3001 is credited at the same 10.00 that its sale paid out.
        Assert.Equal({"Silk Scarf|10.00|Main Street Store"}, credits("Anna Becker"))
        Assert.Equal(0L, QueryScalar("SELECT COUNT(*) FROM Sales WHERE Done = 0"))
        ' Three bills plus one vendor credit make four transactions.
        Assert.Equal(4L, QueryScalar("SELECT COUNT(*) FROM Transactions"))

        ' A second press finds nothing left to bill.
        Dim second As List(Of String) = EnterBills("Mapped With Sales")
        ' The second run shows exactly one message box and adds neither documents nor
        ' transactions.
        Assert.Single(second)
        Assert.Contains("All Vendor Bills have allready been inserted.", second(0))
        Assert.Equal(3, Entered("Bill").Count)
        Assert.Equal(4L, QueryScalar("SELECT COUNT(*) FROM Transactions"))
    End Sub

    <Fact>
    Public Sub BillsAfterPosImportGoToTheFinancialFileWithEachStoresClass()
        Prepare(True)
        ' Two stores, each mapped to a class, so every POS bill line takes the class of the store
        ' that sold it.
        APP_Config.setAppSetting("MultiStoreCount", 2)
        Global.QBPOSConsignment.My.Settings.MultiStoreClasses.AddRange({"Main Street Store", "Mall Store"})
        Import(True)

        Assert.Empty(EnterBills())
        Dim bills = Entered("Bill")
        Assert.Equal({"Anna Becker", "Carlos Diaz", "Lena Fischer"}, bills.Keys.OrderBy(Function(k) k))
        ' Lines are compared in the order entered, not sorted. The POS sample differs from the
        ' Financial one: Carlos Diaz also has Leather Boots, and the bookshelf pays 45.00 here.
        Assert.Equal({"Oak Side Table|60.00|Main Street Store", "Leather Boots|24.00|Main Street Store"}, bills("Carlos Diaz"))
        ' The necklace sold in both stores, so the bill has one 27.00 line per store class.
        Assert.Equal({"Pine Bookshelf|45.00|Mall Store", "Silver Necklace|27.00|Mall Store", "Silver Necklace|27.00|Main Street Store"}, bills("Lena Fischer"))
        Assert.Equal({"Silk Scarf|10.00|Main Street Store"}, Entered("VendorCredit")("Anna Becker"))   ' the POS return of qty 1
        ' Only rows of percentage items (ConCostPer <> 0) are required to be done.
        Assert.Equal(0L, QueryScalar("SELECT COUNT(*) FROM Sales JOIN Inventory ON Inventory.ListID = Sales.ItemListID WHERE Done = 0 AND ConCostPer <> 0"))
        Assert.Equal(3L, QueryScalar("SELECT COUNT(*) FROM Transactions WHERE TType = 'Bill'"))
        ' Single throws unless the second run shows exactly one message.
        Assert.Contains("All Vendor Bills have allready been inserted.", EnterBills().Single())
    End Sub

    <Fact>
    Public Sub SalesOrderDepositsAreBilledToAdvancesAgainstDeposits()
        Prepare(True)
        APP_Config.setAppSetting("ProcessSalesOrders", True)
        Import(True)

        Assert.Empty(EnterBills())
        ' The deposit bill carries the order's reference SO1, and the sale bill carries the sale's
        ' reference SR1.
        Dim deposit As XmlNode = Company().SelectSingleNode("//BillRet[RefNumber='SO1']")
        Assert.Equal("Lena Fischer", deposit.SelectSingleNode("VendorRef/FullName").InnerText)
        Assert.Equal("Advances Against Deposits", deposit.SelectSingleNode("ExpenseLineRet/AccountRef/FullName").InnerText)
        ' The order's 20.00 deposit, 60% to the consignor.
        Assert.Equal("12.00", deposit.SelectSingleNode("AmountDue").InnerText)
        ' The order's sale in the same period gets its own bill, which takes the deposit bill back off.
        Dim sale As XmlNode = Company().SelectSingleNode("//BillRet[RefNumber='SR1']")
        ' The sale bill nets 27.00 - 12.00 = 15.00 once the deposit is taken back off.
        Assert.Equal({"Advances Against Deposits|-12.00", "Silver Necklace, 11/25/2026|27.00"},
                     sale.SelectNodes("ExpenseLineRet").Cast(Of XmlNode).Select(Function(l) l.SelectSingleNode("Memo").InnerText & "|" & l.SelectSingleNode("Amount").InnerText))
    End Sub

    <Fact>
    Public Sub LostInventoryBillLandsInTheFinancialCompany()
        Prepare(True)
        Import(True)
        Using form As New frmQtyAdjustment
            Dim messages = ClosingMessages(Sub()
                                               form.Show()
                                               ' FindIndex gives -1 when no item is "Silk Scarf",
                                               ' and SelectedIndex = -1 clears the selection, so
                                               ' the test would then fail on the checks below.
                                               form.cmbItem.SelectedIndex = form.cmbItem.Items.Cast(Of Object).ToList().FindIndex(Function(o) o.ToString = "Silk Scarf")
                                               form.txtNewQty.Text = "0"
                                               ' Choosing the bill option makes the save enter a
                                               ' bill for the lost units.
                                               form.optInsetBill.Checked = True
                                               form.cmdSaveTrans.PerformClick()
                                           End Sub)
            Assert.Contains(messages, Function(m) m.Contains("The process was a success"))
        End Using
        Dim bill As XmlNode = Company().SelectSingleNode("//BillRet[Memo='Bill for Consignment Items']")
        Assert.Equal("Anna Becker", bill.SelectSingleNode("VendorRef/FullName").InnerText)
        Assert.Equal("Cost of Goods Sold", bill.SelectSingleNode("ExpenseLineRet/AccountRef/FullName").InnerText)
        ' " X2" shows that two units went from on hand to the new quantity 0.
        Assert.Equal("Reduced Inv:Silk Scarf X2", bill.SelectSingleNode("ExpenseLineRet/Memo").InnerText)
        ' 2 lost units at 25.00, 40% to the consignor.
        Assert.Equal("20.00", bill.SelectSingleNode("ExpenseLineRet/Amount").InnerText)
    End Sub

    <Fact>
    Public Sub BillFormGetsClassesAndApAccountsFromTheCompany()
        Prepare(False)
        Using form As New frmInsertBills
            form.Show()
            ' The company's classes follow "Mapped With Sales".
            Assert.Equal({"Mapped With Sales", "Main Street Store", "Mall Store"}, form.cmbClassName.Items.Cast(Of String))
            Assert.Equal({"Accounts Payable", "Consignor Payables"}, form.cmbAPAccountRef.Items.Cast(Of String))
        End Using
    End Sub

    ' ---------------------------------------------------------------- rules

    ' Oak Side Table: sold for 120 by credit card (3% fee), list price 150, 50% to the consignor.
    <Theory>
    <InlineData("sales", "payout", "56.40")>
    <InlineData("sales", "price", "58.20")>
    <InlineData("inv", "price", "73.20")>
    <InlineData("inv", "payout", "71.40")>
    Public Sub PayoutFollowsHowToCalcPerAndTheCardFeeMode(calcPer As String, feeFrom As String, expected As String)
        Prepare(True)
        Import(True)
        ' Worked from the expected values, with a fee of 3% of 120 = 3.60: "sales" takes 50% of
        ' 120 = 60, "inv" takes 50% of 150 = 75. With "payout" the whole fee comes off (60 - 3.60
        ' = 56.40, 75 - 3.60 = 71.40); with "price" it comes off the price before the percentage
        ' (60 - 1.80 = 58.20, 75 - 1.80 = 73.20).
        QueryScalar("UPDATE Inventory SET Price = 150 WHERE Desc1 = 'Oak Side Table'")
        APP_Config.setAppSetting("HowToCalcPer", calcPer)
        APP_Config.setAppSetting("CCPaymentReductionFrom", feeFrom)
        APP_Config.setAppSetting("CreditCardFeePercent", "3")

        Assert.Empty(EnterBills())
        Assert.Contains("Oak Side Table|" & expected & "|", Entered("Bill")("Carlos Diaz"))
    End Sub

    <Theory>
    <InlineData("No Such Class", "", "Error-3140: QuickBooks© is unable to find the Vendor, AP Account, or Class")>
    <InlineData("", "C:\Company Files\Missing.qbw", ": Error communicating with QuickBooks: The QuickBooks company data file")>
    Public Sub RejectedOrUnreachableBillsLeaveTheSalesOpen(classRef As String, qbwFile As String, expected As String)
        Prepare(False)
        Import(False)
        If qbwFile <> "" Then APP_Config.setAppSetting("QBWFileLoc", qbwFile)

        Dim messages As List(Of String) = EnterBills(classRef)
        ' Only the first message box is checked.
        Assert.Contains(expected, messages(0))
        Assert.Empty(Entered("Bill"))
        Assert.Equal(0L, QueryScalar("SELECT COUNT(*) FROM Sales WHERE Done = 1"))
        Assert.Equal(0L, QueryScalar("SELECT COUNT(*) FROM Transactions WHERE TType = 'Bill'"))
    End Sub

    <Fact>
    Public Sub SaleOnASalesOrderWithoutDepositBillGetsItsOwnBill()
        Prepare(True)
        APP_Config.setAppSetting("ProcessSalesOrders", True)
        Import(True)
        ' A one-off item with a flat consignment cost (the deposit step bills only percentage
        ' items), sold only on the order.
        QueryScalar("UPDATE Inventory SET ConCostPer = 0, ConCost = 20 WHERE Desc1 = 'Silver Necklace'")
        ' Deleting the sale with SOTxnID = 0 leaves only the order's own sale.
        QueryScalar("DELETE FROM Sales WHERE Desc1 = 'Silver Necklace' AND SOTxnID = 0")

        Assert.Empty(EnterBills())
        Dim bill As XmlNode = Company().SelectSingleNode("//BillRet[RefNumber='SR1']")
        Assert.Equal("Lena Fischer", bill.SelectSingleNode("VendorRef/FullName").InnerText)
        ' With no deposit billed, the advances line is 0.00 and the sale pays its flat 20.00.
        Assert.Equal({"Advances Against Deposits|0.00", "Silver Necklace, 11/25/2026|20.00"},
                     bill.SelectNodes("ExpenseLineRet").Cast(Of XmlNode).Select(Function(l) l.SelectSingleNode("Memo").InnerText & "|" & l.SelectSingleNode("Amount").InnerText))
    End Sub

    ' Run twice, the order's deposit goes in as one bill, also for a vendor whose name holds an apostrophe.
    <Theory>
    <InlineData("Lena Fischer")>
    <InlineData("Lena O'Fischer")>
    Public Sub DepositBillGoesInOnceForItsVendor(vendor As String)
        Prepare(True)
        APP_Config.setAppSetting("ProcessSalesOrders", True)
        Import(True)
        ' The apostrophe is doubled for the SQL literal. The vendor is renamed both in the
        ' database and in the company file so the two names still match.
        QueryScalar("UPDATE Inventory SET VendorName = '" & vendor.Replace("'", "''") & "' WHERE VendorName = 'Lena Fischer'")
        Dim doc As XmlDocument = Company()
        doc.SelectSingleNode("//VendorRet[Name='Lena Fischer']/Name").InnerText = vendor
        doc.Save(Path.Combine(Environment.GetEnvironmentVariable("QB_STANDIN_DATA"), "Sample Company.qbw"))

        EnterBills()
        ' The second run must not add another SO1 bill.
        EnterBills()
        Dim deposits As XmlNodeList = Company().SelectNodes("//BillRet[RefNumber='SO1']")
        Assert.Equal(1, deposits.Count)
        Assert.Equal(vendor, deposits(0).SelectSingleNode("VendorRef/FullName").InnerText)
    End Sub

    ' A row that no bill or credit carried stays open: a sale after the billed period, and a
    ' deposit row when only the vendor credit goes in.
    <Theory>
    <InlineData("Sales", "2026-12-05", True)>
    <InlineData("Deposit", "2026-11-20", False)>
    Public Sub RowsNoBillOrCreditCarriedStayOpen(receiptType As String, txnDate As String, withBills As Boolean)
        Prepare(False)
        Import(False)
        ' An extra scarf row, 'X1' at 25. In the Sales case its date falls after the period end;
        ' in the Deposit case its date is inside the period, but only the credit run goes in.
        QueryScalar("INSERT INTO Sales (ListID, ItemListID, LineNumber, TxnDate, SalesReceiptType, HistoryDocStatus, Qty, Price) " &
                    "SELECT 'X1', ListID, '1', '" & txnDate & "', '" & receiptType & "', 'Regular', 1, 25 FROM Inventory WHERE Desc1 = 'Silk Scarf'")
        If withBills Then
            EnterBills()
            ' Still three vendors: the late row did not start a new bill.
            Assert.Equal(3, Entered("Bill").Count)
        Else
            Dim credited As Boolean
            EnterCredits(credited)
            Assert.True(credited)
        End If
        ' EnterCredits passes no class, so the credit line's class is empty.
        Assert.Equal({"Silk Scarf|10.00|"}, Entered("VendorCredit")("Anna Becker"))
        Assert.Equal(0L, QueryScalar("SELECT Done FROM Sales WHERE ListID = 'X1'"))
    End Sub

    <Fact>
    Public Sub SaleOnlyOnAnOrderIsDoneOnceBilledWithoutOrderProcessing()
        Prepare(True)
        Import(True)
        ' Without ProcessSalesOrders, the order's necklace sale is billed like any other sale
        ' line.
        QueryScalar("DELETE FROM Sales WHERE Desc1 = 'Silver Necklace' AND SOTxnID = 0")

        Assert.Empty(EnterBills())
        Assert.Equal({"Pine Bookshelf|45.00|", "Silver Necklace|27.00|"}, Entered("Bill")("Lena Fischer").OrderBy(Function(l) l))
        Assert.Equal(0L, QueryScalar("SELECT COUNT(*) FROM Sales WHERE Desc1 = 'Silver Necklace' AND Done = 0"))
    End Sub

    ' A line that cannot be built keeps its bill out, and the vendor's rows open for the next run.
    <Fact>
    Public Sub BillWithALineThatCannotBeBuiltStaysOut()
        Prepare(False)
        Import(False)
        ' A NULL discount stops the Wool Coat line from being built. Anna Becker's whole bill
        ' stays out, and all three rows of transactions 1000 and 1001 stay open.
        QueryScalar("UPDATE Sales SET ItemTotalDiscount = NULL WHERE Desc1 = 'Wool Coat'")

        Assert.Contains(EnterBills("Mapped With Sales"), Function(m) m.Contains("Error With a Bill insert for"))
        Assert.Equal({"Carlos Diaz", "Lena Fischer"}, Entered("Bill").Keys.OrderBy(Function(k) k))
        Assert.Equal(3L, QueryScalar("SELECT COUNT(*) FROM Sales WHERE TxnNumber IN ('1000', '1001') AND Done = 0"))
    End Sub

    <Fact>
    Public Sub DepositBillWithALineThatCannotBeBuiltStaysOut()
        Prepare(True)
        APP_Config.setAppSetting("ProcessSalesOrders", True)
        Import(True)
        ' Every order row gets a NULL discount, so the deposit bill cannot be built and reports
        ' its own message.
        QueryScalar("UPDATE SalesOrders SET ItemTotalDiscount = NULL")

        Assert.Contains(EnterBills(), Function(m) m.Contains("Error With a Bill insert from deposit"))
        Assert.Empty(Company().SelectNodes("//BillRet[RefNumber='SO1']"))
    End Sub

    ' The vendor credit run goes in for an item without vendor ListID, and reports an error of its own.
    <Fact>
    Public Sub CreditRunTakesItemsWithoutVendorListIdAndReportsItsErrors()
        Prepare(True)
        Import(True)
        ' A NULL VendorListID must not keep Anna Becker's credit out.
        QueryScalar("UPDATE Inventory SET VendorListID = NULL WHERE VendorName = 'Anna Becker'")
        Dim credited As Boolean
        Assert.Empty(EnterCredits(credited))
        Assert.True(credited)
        Assert.Equal({"Silk Scarf|10.00|"}, Entered("VendorCredit")("Anna Becker"))

        ' The return is reopened with a NULL price, so the second credit run fails: one message
        ' and a False result.
        QueryScalar("UPDATE Sales SET Done = 0, Price = NULL WHERE SalesReceiptType = 'Return'")
        Assert.Contains("Unable To Continue With Vendor Credit Insert", Assert.Single(EnterCredits(credited)))
        Assert.False(credited)
    End Sub

    ''' <summary>
    ''' VB lambdas cannot use a ByRef parameter, so the result goes through the local result and is
    ''' copied out after the action runs.
    ''' </summary>
    Private Shared Function EnterCredits(ByRef credited As Boolean) As List(Of String)
        Dim result As Boolean
        Dim messages = ClosingMessages(Sub()
                                           Dim bl As New clsBillEntry
                                           result = bl.EnterReturns(PeriodStart, PeriodEnd, BillDate, BillDate, "Payout", "", "", "Consignor Payables", False)
                                           bl.Dispose()
                                       End Sub)
        credited = result
        Return messages
    End Function

    <Fact>
    Public Sub ConnectionTestFindsQuickBooksRegisteredForTheUserAlone()
        Prepare(False)
        Const key As String = "SOFTWARE\Intuit\QuickBooks"
        ' The machine-wide key is absent, so a True found must come from the user hive alone.
        Assert.Null(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(key))   ' no machine-wide install here
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key & "\99.0\pro").Close()
        Try
            Dim found As Boolean
            Assert.True(New QBFS.QBFSConfiguration().TestFSConnection(APP_Config.getAppSetting("QBWFileLoc"), found))
            Assert.True(found)
        Finally
            ' Only the version subkey is removed; the parent keys CreateSubKey made stay behind.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(key & "\99.0")
        End Try
    End Sub

    ' The Oak Side Table line (120 by credit card, 3% fee off the payout, 50%, list price 120,
    ' discounts capped at 20%) pays as the sales reports count it: with no tender type, with a
    ' line discount of 40 on two units (20 per unit, under the cap) on a bill and on a credit, and
    ' as a card return of two units with a discount of 20 (fee on 120 - 10 per unit).
    <Theory>
    <InlineData("TenderType = NULL", "Bill", "Oak Side Table|60.00|")>
    <InlineData("Qty = 2, ItemTotalDiscount = 40", "Bill", "Oak Side Table X2|94.00|")>
    <InlineData("Qty = -2, ItemTotalDiscount = 40", "VendorCredit", "Oak Side Table X2|94.00|")>
    <InlineData("SalesReceiptType = 'Return', Qty = -2, ItemTotalDiscount = 20", "Bill", "Oak Side Table X2|103.40|")>
    Public Sub PayoutAgreesWithTheSalesReportsForTheSameLine(change As String, kind As String, expected As String)
        Prepare(True)
        Import(True)
        QueryScalar("UPDATE Inventory SET Price = 120 WHERE Desc1 = 'Oak Side Table'")
        ' Worked with 50% and the 3.60 fee rule: with no tender there is no fee, giving 60.00. Two
        ' units less 20 each is 200, half is 100, less 3% of 200 (6.00) gives 94.00, either as a
        ' bill or as a credit. Two returned units less 10 each is 220, half is 110, less 6.60
        ' gives 103.40.
        QueryScalar("UPDATE Sales SET " & change & " WHERE Desc1 = 'Oak Side Table'")
        APP_Config.setAppSetting("HowToCalcPer", "sales")
        APP_Config.setAppSetting("CCPaymentReductionFrom", "payout")
        APP_Config.setAppSetting("CreditCardFeePercent", "3")
        ' A cap of 20%, i.e. 24 per unit at 120, so neither discount tested is reduced by it.
        APP_Config.setAppSetting("EnableMaxDiscount", True)
        APP_Config.setAppSetting("MaxDiscount", 20)

        Assert.Empty(EnterBills())
        Assert.Contains(expected, Entered(kind)("Carlos Diaz"))
    End Sub

End Class
