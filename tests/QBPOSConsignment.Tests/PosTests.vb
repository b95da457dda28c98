Imports System.Xml

''' <summary>
''' The QuickBooks Point of Sale jobs (Company page, Refresh Data, Qty Adjustment) through the
''' program's own classes, on a fresh copy of the sample company "Sample Store".
''' </summary>
Public Class PosTests

    ''' <summary>
    ''' ListID of the sample item shown as "Silk Scarf"; the Qty Adjustment tests seed a local
    ''' Inventory row under it and read its fields back from the company XML.
    ''' </summary>
    Private Const Scarf As String = "5000000000000000302"
    ''' <summary>
    ''' Path of this test's copy of the company XML that the POS layer reads; the helpers load, edit
    ''' and save the whole file, so their changes reach the next POS request in the same test.
    ''' </summary>
    Private ReadOnly _company As String

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test gets a fresh data folder, an
        ' upgraded database, and settings that point the POS layer at "Sample Store" on this
        ' machine with version 12. Tests that need other values overwrite these settings
        ' afterwards.
        Dim root As String = UseFreshDataFolder()
        _company = Path.Combine(root, "QuickBooksData", "Sample Store.pos.xml")
        clsUpgradeDB.UpgradeDB()
        setAppSetting("FirstRun", "False")
        setAppSetting("QBComputerName", Environment.MachineName)
        setAppSetting("QBCompanyName", "Sample Store")
        setAppSetting("QBVersionNumber", "12")
    End Sub

    ' ---------------------------------------------------------------- jobs

    <Fact>
    Public Sub CompanyPageFindsTheCompanyThenChangeStoresTheChoiceAndStoreHeaderOnce()
        ' Clearing all three connection settings makes RunAutoConfig treat the page as a first
        ' visit and fill them in itself.
        For Each k As String In {"QBComputerName", "QBCompanyName", "QBVersionNumber"}
            setAppSetting(k, "")
        Next
        ' A second company file gives the server list two local companies; because it is a copy of
        ' the first, its store header matches Sample Store's.
        File.Copy(_company, Path.Combine(Path.GetDirectoryName(_company), "Second Store.pos.xml"))
        ' PickServer acts only on the visible "Select Server" form, so the Change button below
        ' ends with "Second Store" chosen and every other form is left alone.
        Using page As New frmCompany, ui As New DialogDriver(Function(f) PickServer(f, "Second Store"))
            page.Show()
            page.RunAutoConfig()   ' first visit, all three empty; two local companies → the first one found
            Assert.Equal(Environment.MachineName, page.txtQBComputerName.Text)
            Assert.Equal("12", page.txtQBVersionNumber.Text)

            ' Change stores the picked company together with the computer and version, then pulls
            ' the four store header lines; the expected lines are Sample Store's because Second
            ' Store is a copy of it.
            page.btnChange.PerformClick()
            Assert.Equal("Second Store", getAppSetting("QBCompanyName"))
            Assert.Equal(Environment.MachineName, getAppSetting("QBComputerName"))
            Assert.Equal("12", getAppSetting("QBVersionNumber"))
            Assert.Equal({"Sample Store", "123 Main Street", "Springfield, IL 62701", "(217) 555-0100"},
                         {1, 2, 3, 4}.Select(Function(i) getAppSetting("StoreDetailLines" & i)))
            Assert.EndsWith("Sample Company.qbw", page.txtQBWFileLoc.Text)
            ' HasPulledStoreName marks the header as pulled; the connection check that follows
            ' relies on this to leave an edited line alone.
            Assert.Equal("True", getAppSetting("HasPulledStoreName"))

            ' Once pulled, a later test leaves the header lines as the user edits them.
            setAppSetting("StoreDetailLines1", "My Shop")
            ' A connection test against the same company after the pull must not overwrite the
            ' user's "My Shop".
            Assert.True(New QBPOS.QBPOSConfiguration().TestPOSConnection(False, Environment.MachineName, "Sample Store", "12"))
            Assert.Equal("My Shop", getAppSetting("StoreDetailLines1"))
            ' No message box appeared during auto-configuration, the change, or the connection
            ' test.
            Assert.Empty(ui.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub RefreshDataImportsInventorySalesOrdersAndDeposits()
        ' Turning sales orders on and setting a 50-day cut-off shapes the Sales, SalesOrders and
        ' Deposits rows checked below.
        setAppSetting("ProcessSalesOrders", "True")
        setAppSetting("LinkBillLinesToCustomers", "True")
        setAppSetting("CutOffNumber", "50")
        ' This is the project's default frmMain instance; it is disposed at the end so that a
        ' later access through My.Forms builds a new one.
        Dim main As frmMain = Global.QBPOSConsignment.My.MyProject.Forms.frmMain
        ' RefreshNovember sets the import dates, clicks Refresh Data and presses the import
        ' button; the only message shown is the success text.
        Assert.Equal({"Data has been refreshed, you can proceed to step two and review your sales reports."}, RefreshNovember(main))
        Try
            Assert.True(main.Enabled)   ' the main window takes clicks again
            Assert.Equal("11/1/2026 to 11/30/2026", main.lblDateRange.Text)
            ' The import label shows the same value that the refresh stored in LastDataImportDate.
            Assert.Equal(getAppSetting("LastDataImportDate"), main.lblImportDate.Text)
        Finally
            main.Dispose()
        End Try

        Dim inv As DataTable = QueryTable("SELECT ListID, VendorName, VendorDrop, ConCostPer, Qty, Price, DepartmentCode FROM Inventory ORDER BY ListID")
        Assert.Equal(8, inv.Rows.Count)
        ' Each expected string is one row without its ListID, with fields joined by "|" and nulls
        ' shown as empty. Row 1 is Anna Becker with VendorDrop 0, percent 40, quantity 2, price 25
        ' and department 40C. Row 7 has no vendor, percent 0, price 2.5 and department SG.
        Assert.Equal({"Anna Becker|0|40|2|25|40C", "Lena Fischer|1|50|1|90|50F", "||0|48|2.5|SG"},
                     {1, 4, 7}.Select(Function(i) String.Join("|", inv.Rows(i).ItemArray.Skip(1).Select(Function(v) If(IsDBNull(v), "", CStr(v))))))

        Dim sales As DataTable = QueryTable("SELECT TxnNumber, ItemNumber, Qty, TenderType, TenderTotal, StoreNumber, CustomerName, SOTxnID, PastCutOff FROM Sales ORDER BY UID")
        Assert.Equal(10, sales.Rows.Count)   ' receipts 2-8 of November, one row per item line
        Assert.Equal("2|1001|1|Cash|76.19|1|Lee, Ann|0|0", RowText(sales.Rows(0)))
        Assert.Equal("3|1004|1|Credit Card|120|1|Ortiz, Brian|0|0", RowText(sales.Rows(2)))
        ' At 145 days this sale is past the 50-day cut-off, so PastCutOff is 1; the same receipt's
        ' next line, at 43 days, stays 0.
        Assert.Equal("4|1005|1|Cash|90|2|Springfield Theatre Co.|0|1", RowText(sales.Rows(3)))   ' 145 days after entry
        Assert.Equal("4|1006|1|Cash|45|2|Springfield Theatre Co.|0|0", RowText(sales.Rows(4)))   ' 43 days
        Assert.Equal("5|1002|1|Cash|25|1|Lee, Ann|0|0", RowText(sales.Rows(5)))
        ' Receipt 8 is paid by split tender and carries the sales order's ListID in SOTxnID; it is
        ' also marked past the cut-off.
        Assert.Equal("8|1006|1|Split|25|1|Springfield Theatre Co.|4000000000000000601|1", RowText(sales.Rows(9)))

        ' The sales order row links item ...306 to transaction number 1 at price 45; the deposit
        ' row below points back to the order through SalesOrderListID.
        Assert.Equal("4000000000000000601|5000000000000000306|1|45", RowText(QueryTable("SELECT ListID, ItemListID, TxnNumber, Price FROM SalesOrders").Rows(0)))
        Assert.Equal("4000000000000000407|4000000000000000601|2026-11-20|20|Cash", RowText(QueryTable("SELECT ListID, SalesOrderListID, TxnDate, TenderTotal, TenderType FROM Deposits").Rows(0)))
    End Sub

    <Fact>
    Public Sub QtyAdjustmentLowersTheItemInPosAndLocally()
        ' A local Qty of 2 for the scarf lets the test check the local update after the save.
        QueryScalar("INSERT INTO Inventory (ListID, Qty) VALUES ('" & Scarf & "', 2)")
        Using form As New frmQtyAdjustment, ui As New DialogDriver(form)
            form.Show()
            ' All 8 sample items are offered in the list.
            Assert.Equal(8, form.cmbItem.Items.Count)
            SelectItem(form, "Silk Scarf")
            ' The original quantity, 2, is read from the POS item when the item is selected.
            Assert.Equal("2", form.lblOrigQty.Text)
            form.txtNewQty.Text = "1"
            form.cmdSaveTrans.PerformClick()
            Assert.Equal({"The process was a success, your POS inventory is up to date."}, ui.Messages)
        End Using
        ' Both on-hand fields of the item in the company XML now read 1.
        Assert.Equal({"1", "1"}, {"OnHandStore01", "QuantityOnHand"}.Select(Function(n) ItemField(Scarf, n)))
        Assert.Equal(1.0, CDbl(QueryScalar("SELECT Qty FROM Inventory WHERE ListID = '" & Scarf & "'")))
    End Sub

    ' ---------------------------------------------------------------- rules and error paths

    <Theory>
    <InlineData("12", "Sample Store", "Computer Name={0};Company Data=Sample Store;Version=12", True)>
    <InlineData("11", "Sample Store", "Computer Name={0};Company Data=Sample Store", True)>
    <InlineData("12", "No Such Store", "Computer Name={0};Company Data=No Such Store;Version=12", False)>
    Public Sub ConnectBuildsTheConnectionStringAndOpensTheNamedCompany(version As String, company As String, expected As String, opens As Boolean)
        ' The version-12 string ends with ";Version=12", while the version-11 string has no
        ' version part. An unknown company leaves Connected False and shows exactly one message,
        ' and Close is still called in that case.
        Using ui As New DialogDriver()
            Dim comm As New QBPOS.QBPOSCommunication
            comm.Connect(Environment.MachineName, company, version)
            Assert.Equal(String.Format(expected, Environment.MachineName), comm.ConnectionString)
            Assert.Equal(opens, comm.Connected)
            Assert.Equal(If(opens, 0, 1), ui.Messages.Count)   ' the failed session shows the host's error
            comm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub QtyAdjustmentPagesThroughMoreItemsThanOnePage()
        Dim doc As New XmlDocument
        doc.Load(_company)
        ' The first inventory item is the model for 30 deep copies; each copy gets its own ListID
        ' (59000000000000 followed by 10001 to 10030) and the description "Extra n".
        Dim model As XmlNode = doc.SelectSingleNode("//ItemInventoryRet")
        For i As Integer = 1 To 30   ' 38 items: pages of 25 and 13
            Dim copy As XmlNode = model.CloneNode(True)
            copy.SelectSingleNode("ListID").InnerText = "59000000000000" & (10000 + i)
            copy.SelectSingleNode("Desc1").InnerText = "Extra " & i
            doc.DocumentElement.AppendChild(copy)
        Next
        doc.Save(_company)
        Using form As New frmQtyAdjustment, ui As New DialogDriver(form)
            form.Show()
            ' The list holds the 8 sample items plus the 30 copies.
            Assert.Equal(38, form.cmbItem.Items.Count)
            SelectItem(form, "Pearl Earrings")   ' an item of the first page still finds its quantity
            ' Its quantity, 1, comes back without any message even though the items span two
            ' pages.
            Assert.Equal("1", form.lblOrigQty.Text)
            Assert.Empty(ui.Messages)
        End Using
    End Sub

    <Theory>
    <InlineData("40C", 40)>
    <InlineData("100", 100)>
    <InlineData("1000", 10)>
    <InlineData("SG", 7)>
    Public Sub DepartmentCodeGivesThePayoutPercent(code As String, percent As Integer)
        ' The department code is changed in the company XML; the local row X1 belongs to that
        ' department and starts at percent 7, so a code that yields no percent leaves the 7 in
        ' place, as the SG case shows.
        SetField("DepartmentRet", "6000000000000000204", "DepartmentCode", code)
        QueryScalar("INSERT INTO Inventory (ListID, DepartmentListID, ConCostPer) VALUES ('X1', '6000000000000000204', 7)")
        Dim comm As New QBPOS.QBPOSCommunication
        comm.Connect(Environment.MachineName, "Sample Store", "12")
        Dim inv As New clsDBInventory
        ' FindDepartmentNames reads the departments over the open session and writes code and
        ' percent onto the matching local rows: "40C" gives 40, "100" gives 100, "1000" gives 10,
        ' and "SG" keeps the 7.
        inv.FindDepartmentNames(comm, False)
        comm.Close()
        Assert.Equal(percent, CInt(QueryScalar("SELECT ConCostPer FROM Inventory WHERE ListID = 'X1'")))
        Assert.Equal(code, CStr(QueryScalar("SELECT DepartmentCode FROM Inventory WHERE ListID = 'X1'")))
    End Sub

    <Theory>
    <InlineData("0", "False", "", 0)>
    <InlineData("50", "False", "", 2)>
    <InlineData("50", "True", "", 0)>
    <InlineData("50", "True", "80", 1)>
    Public Sub CutOffMarksDropVendorSalesOlderThanTheLimit(days As String, afterPriceDrop As String, dropDays As String, marked As Integer)
        ' A cut-off of 0 marks nothing. Fifty days without the price-drop rule marks the 145- and
        ' 61-day sales. With the rule on but no day count, nothing is marked. With 80 days the
        ' limit is 50 + 80 = 130, so only the 145-day sale is marked.
        setAppSetting("CutOffNumber", days)
        setAppSetting("CutOffAfterLastPriceDrop", afterPriceDrop)
        setAppSetting("PriceDropDefault1", dropDays)
        Using ui As New DialogDriver()
            ' The import runs through clsSalesImport directly, without the main window.
            Assert.True(New clsSalesImport().DoFullPOSImport(#11/1/2026#, #11/30/2026#, False))
        End Using
        ' Only Lena Fischer (regconsign empty) is a drop vendor: her sales are 145, 43 and 61 days
        ' after entry; with a price-drop schedule the limit is cut-off + its last day count.
        Assert.Equal(marked, CInt(QueryScalar("SELECT COUNT(*) FROM Sales WHERE PastCutOff = 1")))
    End Sub

    <Fact>
    Public Sub QtyAdjustmentKeepsLocalQtyWhenPosAnswersAnError()
        QueryScalar("INSERT INTO Inventory (ListID, Qty) VALUES ('" & Scarf & "', 2)")
        Using form As New frmQtyAdjustment, ui As New DialogDriver(form)
            form.Show()
            SelectItem(form, "Silk Scarf")
            ' Changing the ListID in the company XML after the form has loaded makes the save
            ' address an item that POS no longer has, so POS replies with an error status.
            SetField("ItemInventoryRet", Scarf, "ListID", "5000000000000000399")   ' deleted in POS meanwhile
            form.txtNewQty.Text = "1"
            form.cmdSaveTrans.PerformClick()
            Assert.Contains("statusSeverity=""Error""", Assert.Single(ui.Messages))
        End Using
        ' The local quantity stays at 2 because the POS update failed.
        Assert.Equal(2.0, CDbl(QueryScalar("SELECT Qty FROM Inventory WHERE ListID = '" & Scarf & "'")))
    End Sub

    <Theory>
    <InlineData("5", "", "You can only lower the on hand Quantity")>
    <InlineData("abc", "", "Not a valid Quantity. New Quantity.")>
    <InlineData("1", "No Such Store", "No response from Quickbooks")>
    Public Sub QtyAdjustmentRefusesWithTheCodesMessage(newQty As String, companyAtSave As String, message As String)
        ' The cases are a higher quantity, a non-numeric entry, and a company that cannot be
        ' opened at save time; each shows its own message, and the POS quantity stays at 2.
        Using form As New frmQtyAdjustment, ui As New DialogDriver(form)
            form.Show()
            SelectItem(form, "Silk Scarf")
            ' The company is changed only after the form has loaded, so loading still works and
            ' only the save fails.
            If companyAtSave <> "" Then setAppSetting("QBCompanyName", companyAtSave)   ' the session cannot open: empty reply
            form.txtNewQty.Text = newQty
            form.cmdSaveTrans.PerformClick()
            Assert.StartsWith(message, ui.Messages.Last())
        End Using
        ' The POS on-hand quantity is unchanged in every case.
        Assert.Equal("2", ItemField(Scarf, "OnHandStore01"))
    End Sub

    ' ---------------------------------------------------------------- helpers

    ' Refresh Data for November 2026 through the main window's button; returns the messages shown.
    Private Shared Function RefreshNovember(main As frmMain) As List(Of String)
        ' The dates are stored as strings converted from date literals, so they follow the current
        ' culture's date format.
        setAppSetting("ImportStartDate", CStr(#11/1/2026#))
        setAppSetting("ImportEndDate", CStr(#11/30/2026#))
        Dim pressed As Boolean = False
        ' The callback acts only on a visible frmImport and only once: Press sets pressed, so
        ' later calls return False before touching the button.
        Using ui As New DialogDriver(Function(f) TypeOf f Is frmImport AndAlso f.Visible AndAlso Not pressed AndAlso Press(DirectCast(f, frmImport).btnImportDate, pressed))
            main.Show()
            main.btnRefreshData.PerformClick()
            Return ui.Messages
        End Using
    End Function

    ''' <summary>
    ''' Press sets the caller's flag through ByRef and returns True so it can end an AndAlso chain
    ''' in a driver callback; the click itself is queued with BeginInvoke.
    ''' </summary>
    Private Shared Function Press(button As Button, ByRef pressed As Boolean) As Boolean
        pressed = True
        button.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))   ' after this tick, so ticks go on in its message boxes
        Return True
    End Function

    Private Shared Sub SelectItem(form As frmQtyAdjustment, desc As String)
        ' Picks the entry whose ToString equals the description; First throws if no entry matches.
        form.cmbItem.SelectedItem = form.cmbItem.Items.Cast(Of Object).First(Function(o) o.ToString() = desc)
    End Sub

    Private Function ItemField(listId As String, name As String) As String
        Dim doc As New XmlDocument
        doc.Load(_company)
        ' The XPath selects the named child of the item with that ListID; if the node is missing,
        ' SelectSingleNode returns Nothing and reading InnerText throws.
        Return doc.SelectSingleNode("//ItemInventoryRet[ListID='" & listId & "']/" & name).InnerText
    End Function

    Private Sub SetField(kind As String, listId As String, name As String, value As String)
        Dim doc As New XmlDocument
        doc.Load(_company)
        ' Uses the same lookup as ItemField, but writes the value and saves the whole file so the
        ' next POS request sees it.
        doc.SelectSingleNode("//" & kind & "[ListID='" & listId & "']/" & name).InnerText = value
        doc.Save(_company)
    End Sub

    ''' <summary>Chooses the company in the server selection form and presses OK.</summary>
    Private Shared Function PickServer(f As Form, company As String) As Boolean
        ' Any other form, or one not yet visible, returns False and is left untouched.
        If f.Text <> "Select Server" OrElse Not f.Visible Then Return False
        Dim combo As ComboBox = DirectCast(f.Controls("Groupbox1").Controls("combo1"), ComboBox)
        ' Server entries are matched on the "COMPANY NAME: " text they contain.
        combo.SelectedItem = combo.Items.Cast(Of Object).First(Function(o) o.ToString().Contains("COMPANY NAME: " & company))
        DirectCast(f.Controls("button1"), Button).PerformClick()
        Return True
    End Function

    ' The lost-inventory bill: a description with an ampersand goes in; a failed save is reported
    ' and the form takes the next one.
    <Fact>
    Public Sub QtyAdjustmentBillTakesAmpersandsAndReportsAFailedSave()
        ' The description with an ampersand must survive both the item list and the bill memo.
        SetField("ItemInventoryRet", Scarf, "Desc1", "Silk & Scarf")
        Using form As New frmQtyAdjustment, ui As New DialogDriver(form)
            form.Show()
            SelectItem(form, "Silk & Scarf")
            ' Chooses the bill option; the bill it writes is read back from the .qbw file at the
            ' end.
            form.optInsetBill.Checked = True
            form.txtNewQty.Text = "1"
            form.cmdSaveTrans.PerformClick()
            Assert.Equal({"The process was a success, your POS inventory is up to date."}, ui.Messages)

            Dim doc As New XmlDocument
            doc.Load(_company)
            ' Renaming the item's data extension to concost with an empty value makes the second
            ' save fail; the form reports the failure and keeps the save button enabled for
            ' another try.
            doc.SelectSingleNode("//ItemInventoryRet[ListID='" & Scarf & "']/DataExtRet/DataExtName").InnerText = "concost"
            doc.SelectSingleNode("//ItemInventoryRet[ListID='" & Scarf & "']/DataExtRet/DataExtValue").InnerText = ""
            doc.Save(_company)
            form.txtNewQty.Text = "0"
            form.cmdSaveTrans.PerformClick()
            ' One success message from the first save plus one report of the failed second save.
            Assert.Equal(2, ui.Messages.Count)
            Assert.True(form.cmdSaveTrans.Enabled)
        End Using
        Dim fs As New XmlDocument
        ' The .qbw file is read as XML; the bill is found by its memo, and its expense line memo
        ' must hold "Reduced Inv:" followed by the description with its ampersand intact.
        fs.Load(Path.Combine(Path.GetDirectoryName(_company), "Sample Company.qbw"))
        Assert.Equal("Reduced Inv:Silk & Scarf", fs.SelectSingleNode("//BillRet[Memo='Bill for Consignment Items']/ExpenseLineRet/Memo").InnerText)
    End Sub

    <Theory>
    <InlineData("45.00", "90.00", "18in|45|0.5 16in|45|0.5")>
    <InlineData("0.00", "0.00", "18in|0|0 16in|0|0")>
    Public Sub RefreshDataKeepsEachLineOfASalesOrder(price As String, subtotal As String, expected As String)
        setAppSetting("ProcessSalesOrders", "True")
        ' Rebuilds SalesOrders with a key on ListID and ItemListID, which allows only one row per
        ' item of an order; UpgradeDB then runs against that table.
        QueryScalar("DROP TABLE SalesOrders; CREATE TABLE SalesOrders (ListID TEXT, ItemListID TEXT, PRIMARY KEY (ListID, ItemListID))")   ' as an earlier build made it
        clsUpgradeDB.UpgradeDB()
        Dim doc As New XmlDocument
        doc.Load(_company)
        Dim order As XmlNode = doc.SelectSingleNode("//SalesOrderRet")
        ' AppendChild returns the appended clone, so the same item appears as a second line with
        ' size 16in.
        order.AppendChild(order.SelectSingleNode("SalesOrderItemRet").CloneNode(True)).SelectSingleNode("Size").InnerText = "16in"   ' the same item, another size
        ' The union selects Price and ExtendedPrice on both lines.
        For Each n As XmlNode In order.SelectNodes("SalesOrderItemRet/Price|SalesOrderItemRet/ExtendedPrice")
            n.InnerText = price
        Next
        order.SelectSingleNode("Subtotal").InnerText = subtotal
        doc.Save(_company)
        Using ui As New DialogDriver()
            Assert.True(New clsSalesImport().DoFullPOSImport(#11/1/2026#, #11/30/2026#, False))
        End Using
        ' Both lines must come back in insertion order with their own sizes; the priced lines
        ' carry a weight of 0.5 each, and a zero subtotal gives a weight of 0 instead of failing.
        Assert.Equal(expected, String.Join(" ", QueryTable("SELECT Size, Price, TotalWeight FROM SalesOrders ORDER BY rowid").Rows.Cast(Of DataRow).Select(AddressOf RowText)))
    End Sub

    <Fact>
    Public Sub RefreshDataGivesTheLineOfANoChargeReceiptNoTender()
        Dim doc As New XmlDocument
        doc.Load(_company)
        ' Zeroes every money field under the receipt with that TxnID.
        For Each n As XmlNode In doc.SelectNodes("//SalesReceiptRet[TxnID='4000000000000000403']//*[self::Subtotal or self::TaxAmount or self::Total or self::Price or self::ExtendedPrice or self::TenderAmount]")
            n.InnerText = "0.00"   ' receipt 3: the table given away
        Next
        doc.Save(_company)
        Using ui As New DialogDriver()
            Assert.True(New clsSalesImport().DoFullPOSImport(#11/1/2026#, #11/30/2026#, False))
        End Using
        ' The no-charge receipt is still imported, with a tender total of 0.
        Assert.Equal(0.0, QueryScalar("SELECT TenderTotal FROM Sales WHERE TxnNumber = '3'"))
    End Sub

    <Fact>
    Public Sub RefreshDataThatFailsSaysSoInTheStatus()
        ' An unknown company makes the refresh fail after the import button is pressed.
        setAppSetting("QBCompanyName", "No Such Store")
        Dim main As frmMain = Global.QBPOSConsignment.My.MyProject.Forms.frmMain
        Assert.StartsWith("QuickBooks Point of Sale could not find the company data", Assert.Single(RefreshNovember(main)))
        Try
            Assert.Equal("Refresh Failed", main.lblStatus.Text)
        Finally
            main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ServerSelectionGivesEachPickAndFalseForTypedTextThenCancel()
        File.Copy(_company, Path.Combine(Path.GetDirectoryName(_company), "Second Store.pos.xml"))
        Dim pos As New QBPOS.QBPOSConfiguration
        ' ServerSelectDialog writes the picks back through these variables, and the same variables
        ' are reused for every call.
        Dim computer As String = "", company As String = "", version As String = ""
        For Each pick As String In {"Second Store", "Sample Store"}   ' the same object shows the form twice
            Using ui As New DialogDriver(Function(f) PickServer(f, pick))
                Assert.True(pos.ServerSelectDialog(computer, company, version, True))
            End Using
            ' Each call returns the company picked that time, so the second showing does not keep
            ' the first choice.
            Assert.Equal(pick, company)
        Next
        ' Text typed into the list is no listed server; Cancel then selects nothing.
        Dim typed As Boolean = False, cancelled As Boolean = False
        ' On the first call the callback types the machine name into the combo and presses OK,
        ' which sets typed; after the warning, the next call presses button2, which sets cancelled
        ' and stops the callback from acting again.
        Using ui As New DialogDriver(Function(f) f.Text = "Select Server" AndAlso f.Visible AndAlso Not cancelled AndAlso
                                         If(typed, Press(DirectCast(f.Controls("button2"), Button), cancelled),
                                            TypeInto(f.Controls("Groupbox1").Controls("combo1"), Environment.MachineName) AndAlso Press(DirectCast(f.Controls("button1"), Button), typed))) With {.AnyModal = True}
            Assert.False(pos.ServerSelectDialog(computer, company, version, True))
            Assert.Equal({"Please select a POS server from the drop down."}, ui.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Returns True so the call can sit inside an AndAlso chain.
    ''' </summary>
    Private Shared Function TypeInto(box As Control, text As String) As Boolean
        box.Text = text
        Return True
    End Function

End Class
