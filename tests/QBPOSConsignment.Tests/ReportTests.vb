Imports System.Reflection
Imports System.Data.SQLite
Imports DataDynamics.ActiveReports

''' <summary>
''' The reports as the main window runs them, on the sample POS company imported for November 2026
''' (or on rows inserted as the import writes them), read back from the pages the engine printed.
''' </summary>
Public Class ReportTests

    ''' <summary>Fresh data folder, the given settings, then the sample company imported for 2026-11.</summary>
    Private Shared Sub ImportSample(ParamArray settings As String())
        UseFreshDataFolder()
        setAppSetting("FirstRun", "False")
        clsUpgradeDB.UpgradeDB()
        setAppSetting("QBComputerName", My.Computer.Name)
        setAppSetting("QBCompanyName", "Sample Store")
        setAppSetting("QBVersionNumber", "12")
        setAppSetting("ImportStartDate", "11/1/2026")
        setAppSetting("ImportEndDate", "11/30/2026")
        For Each kv As String In settings
            setAppSetting(kv.Split("="c)(0), kv.Split("="c)(1))
        Next
        Assert.True(New clsSalesImport().DoFullPOSImport(#11/1/2026#, #11/30/2026#, False))
    End Sub

    Private Shared Sub Exec(sql As String)
        Using conn As New SQLiteConnection(APP_Common.curDatabase)
            conn.Open()
            Using cmd As New SQLiteCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Calls a main-window button handler and returns the documents of the viewers it opened
    ''' (closing them, after onViewer had each); a modal frmDateSelection is answered with the given end date.</summary>
    Private Shared Function ClickMain(handler As String, Optional selectionEnd As Date = Nothing, Optional onViewer As Action(Of Form) = Nothing) As List(Of Document.Document)
        Dim main As frmMain = Global.QBPOSConsignment.My.MyProject.Forms.frmMain
        Using New DialogDriver(Function(f)
                                   If TypeOf f IsNot frmDateSelection OrElse Not f.Visible Then Return False
                                   If selectionEnd <> Nothing Then Friendly(f, "dtpEndDate").Value = selectionEnd
                                   Friendly(f, "cmdContinue").PerformClick()
                                   Return True
                               End Function)
            main.Show()
            GetType(frmMain).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {main, EventArgs.Empty})
        End Using
        Assert.True(main.Enabled)   ' the main window takes clicks again after a date prompt
        main.Dispose()
        Dim docs As New List(Of Document.Document)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is frmReportViewer Then
                docs.Add(CType(Friendly(f, "arvViewer"), Viewer.Viewer).Document)
                onViewer?.Invoke(f)
                f.Close()
            End If
        Next
        Return docs
    End Function

    Private Shared Function Friendly(o As Object, name As String) As Object
        Return o.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>Runs the named report class over November 2026 and returns its document.</summary>
    Private Shared Function RunNovember(report As String) As Document.Document
        Dim rpt As Object = Activator.CreateInstance(GetType(frmMain).Assembly.GetType("QBPOSConsignment." & report))
        rpt.rptStartDate = #11/1/2026#
        rpt.rptEndDate = #11/30/2026#
        rpt.Run()
        Return rpt.Document
    End Function

    Private Shared Function PageText(doc As Document.Document, page As Integer) As String
        Return String.Join(vbLf, doc.Pages(page - 1).Lines)
    End Function

    Private Shared Function VendorPages() As String
        Return String.Join(" ", From i In Enumerable.Range(0, ReportPagesNumbers.Count)
                                Let nv = CType(ReportPagesNumbers(i.ToString), clsQBFunctions.clsNameValuePair)
                                Select nv.Name & "=" & nv.Value)
    End Function

    ''' <summary>Each style, with sales orders and a 3% card fee: one vendor a page, its total as
    ''' that report computes it (Carlos: 120 credit-card sale at 50% less 3.60; Lena: the sales-order
    ''' deposit 20 * 60% and the order's sale on its 25 tender * 60%).</summary>
    <Theory>
    <InlineData("Classic Report", "rptSalesReport", "Anna Becker=1 Carlos Diaz=2 Lena Fischer=3")>
    <InlineData("Credit Card Fees", "rptSalesReportCCFees", "Anna Becker=1 Carlos Diaz=2 Lena Fischer=3")>
    <InlineData("Landscape Report", "rptDetailedSalesReport", "Anna Becker=1 Carlos Diaz=2 Lena Fischer=3")>
    <InlineData("Sales with Departments", "rptDepartmentSalesReport", "AnnaBecker=1 CarlosDiaz=2 LenaFischer=3")>
    <InlineData("Windowed Envelopes", "rptSalesReportWindowed", "Anna Becker=1 Carlos Diaz=2 Lena Fischer=3")>
    <InlineData("Sales Without Sales Price", "rptSalesExtConCostPer", "Anna Becker=1 Carlos Diaz=2 Lena Fischer=3")>
    <InlineData("Sales with Departments Subtotaled", "rptSubClassesReport", "AnnaBecker=1 CarlosDiaz=2 LenaFischer=3")>
    Public Sub SalesReportButtonPrintsTheChosenStylePerVendor(style As String, report As String, pages As String)
        ImportSample("ReportType=" & style, "ProcessSalesOrders=True", "CreditCardFeePercent=3", "SalesReportTitle=November Payouts")
        Dim docs = ClickMain("btnSalesReport_Click")
        Assert.Equal(report, Assert.Single(docs).Name)
        Assert.Equal(3, docs(0).Pages.Count)
        For Each p In {New With {.N = 1, .V = "Anna Becker", .T = "$50.00"}, New With {.N = 2, .V = "Carlos Diaz", .T = "$80.40"}, New With {.N = 3, .V = "Lena Fischer", .T = "$99.00"}}
            Dim text As String = PageText(docs(0), p.N)
            Assert.Contains(p.V, text)
            Assert.EndsWith(p.T, docs(0).Pages(p.N - 1).Lines.Last(Function(l) l.Contains("TOTAL")))
        Next
        Assert.Equal(pages, VendorPages())
    End Sub

    ''' <summary>With ShowSelectionBeforeReport the dates picked are used (to 11/10: the coat and
    ''' scarf, the table, the bookshelf and necklace); IncludeSalesSummary adds the department summary
    ''' for the same dates.</summary>
    <Fact>
    Public Sub SalesReportTakesPickedDatesAndAddsTheSummary()
        ImportSample("ShowSelectionBeforeReport=True", "IncludeSalesSummary=True", "SalesReportTitle=November Payouts", "StoreDetailLines1=Sample Store")
        Dim docs = ClickMain("btnSalesReport_Click", #11/10/2026#)
        Assert.Equal(2, docs.Count)
        Dim sales = docs.First(Function(d) d.Name = "rptSalesReport")
        Assert.Contains("November Payouts", PageText(sales, 1))
        Assert.Contains("Sample Store", PageText(sales, 1))
        Assert.EndsWith("$42.00", sales.Pages(0).Lines.Last(Function(l) l.Contains("TOTAL DUE")))
        Assert.EndsWith("$60.00", sales.Pages(1).Lines.Last(Function(l) l.Contains("TOTAL DUE")))
        Assert.EndsWith("$72.00", sales.Pages(2).Lines.Last(Function(l) l.Contains("TOTAL DUE")))
        Dim summary = PageText(docs.First(Function(d) d.Name = "rptProfitability"), 1)
        Assert.Contains("Date: 11/1/2026 to 11/10/2026", summary)
        Assert.Matches("Clothing\s+2\s+105\.00\s+42\.00", summary)
        Assert.DoesNotContain("Store Goods", summary)
    End Sub

    ''' <summary>The viewer's Save Separate PDFs and Excel Sheets, with a vendor spilling onto a
    ''' second page: one file a vendor, named as that style names it, holding its own pages.</summary>
    <Theory>
    <InlineData("Classic Report", "Anna Becker", "Carlos Diaz", "Lena Fischer")>
    <InlineData("Sales with Departments", "AnnaBecker", "CarlosDiaz", "LenaFischer")>
    Public Sub SeparateExportsHoldEachVendorsPages(style As String, anna As String, carlos As String, lena As String)
        ImportSample("ReportType=" & style)
        For i As Integer = 1 To 60
            Exec(String.Format("INSERT INTO Sales (ListID, ItemListID, LineNumber, TxnDate, ItemNumber, Desc1, Price, Qty, TenderType, TenderTotal, SalesReceiptType, HistoryDocStatus) VALUES ('X{0}', '5000000000000000301', '1', '2026-11-04', 1001, 'Wool Coat', 80, 1, 'Cash', 80, 'Sales', 'Regular')", i))
        Next
        Dim folder As String = Path.Combine(Path.GetTempPath(), "qbposc-tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        ClickMain("btnSalesReport_Click", onViewer:=Sub(viewer)
                                                        For Each caption As String In {"Save Separate PDFs", "Save Separate Excel Sheets"}
                                                            Using New DialogDriver(Function(f) ChooseFolder(f, folder))
                                                                ToolButton(viewer, caption).PerformClick()
                                                            End Using
                                                        Next
                                                    End Sub)
        Assert.Equal(anna & "=1 " & carlos & "=3 " & lena & "=4", VendorPages())
        Assert.Equal(6, Directory.GetFiles(folder).Length)
        Dim read = Function(vendor As String, ext As String) File.ReadAllText(Path.Combine(folder, "2026-11-30 Consignment Payout Report " & vendor & ext), Text.Encoding.GetEncoding(28591))
        For Each ext As String In {".pdf", ".xls"}
            Assert.Contains("$1,970.00", read(anna, ext))
            Assert.DoesNotContain("Carlos Diaz", read(anna, ext))
            Assert.Contains("$84.00", read(carlos, ext))
        Next
        Assert.Equal("/Count 2", Text.RegularExpressions.Regex.Match(read(anna, ".pdf"), "/Count \d+").Value)
    End Sub

    ''' <summary>Chooses the folder in the viewer's folder dialog and presses OK.</summary>
    Private Shared Function ChooseFolder(f As Form, folder As String) As Boolean
        Dim owner As FieldInfo = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
        If owner Is Nothing OrElse Not f.Visible Then Return False
        CType(owner.GetValue(f), FolderBrowserDialog).SelectedPath = folder
        f.DialogResult = DialogResult.OK
        Return True
    End Function

    Private Shared Function ToolButton(parent As Control, caption As String) As Button
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = caption Then Return CType(c, Button)
            Dim inner As Button = ToolButton(c, caption)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub InventoryListButtonListsConsignedStock()
        ImportSample()
        Dim text = PageText(ClickMain("btnInventoryList_Click").Single(), 1)
        Assert.Matches("Anna Becker\s+40C\s+Silk Scarf\s+2\s+\$25\.00\s+\$10\.00\s+\$20\.00", text)
        Assert.Matches("Totals:\s+5\s+\$190\.00\s+\$100\.00\s+\$110\.00", text)
    End Sub

    ''' <summary>Cut-off at 60 days flags the bookshelf (listed in June) and the necklace sold on the
    ''' sales order; the report prices them from the sale.</summary>
    <Fact>
    Public Sub PastCutOffButtonListsItemsSoldPastCutOff()
        ImportSample("CutOffNumber=60")
        Dim text = PageText(ClickMain("btnPastCutOff_Click").Single(), 1)
        Assert.Matches("Lena Fischer\s+1005\s+Pine Bookshelf\s+1\s+\$90\.00", text)
        Assert.Matches("TOTAL Sales:\s+2\s+\$135\.00", text)
    End Sub

    <Fact>
    Public Sub DepartmentSummaryButtonSumsExtendedPrices()
        ImportSample()
        Dim text = PageText(ClickMain("btnDepartmentSummary_Click").Single(), 1)
        Assert.Matches("Clothing\s+4\s+190\.00\s+76\.00\s+60\.00", text)
        Assert.Matches("Store Goods\s+2\s+5\.00\s+0\.00\s+100\.00", text)
        Assert.Matches("\s11\s+525\.00\s+253\.00", text)
    End Sub

    <Fact>
    Public Sub TransactionsButtonListsBillsOfThePickedDates()
        ImportSample()
        Exec("INSERT INTO Transactions (TDate, TType, TDesc, TVendName) VALUES ('2026-11-30', 'Bill', '70', 'Anna Becker'), ('2026-11-30', 'Credit', '-5.5', 'Lena Fischer'), ('2026-12-02', 'Bill', '84', 'Carlos Diaz')")
        Dim text = PageText(ClickMain("btnTransactions_Click", #11/30/2026#).Single(), 1)
        Assert.Matches("Anna Becker\s+Bill\s+\$70\.00", text)
        Assert.Matches("Lena Fischer\s+Credit\s+\(\$5\.50\)", text)
        Assert.DoesNotContain("Carlos Diaz", text)
    End Sub

    ''' <summary>The payout of one sale (item at 50%, tag price 100) under each rule.</summary>
    <Theory>
    <InlineData("rptSalesReport", "EnableMaxDiscount=True;MaxDiscount=20", "Sales", 1, 70, "Cash", 0, "$40.00")>
    <InlineData("rptDetailedSalesReport", "EnableMaxDiscount=True;MaxDiscount=20", "Sales", 1, 70, "Cash", 0, "$40.00")>
    <InlineData("rptSalesReport", "", "Sales", 1, 100, "Cash", 1, "$0.00")>
    <InlineData("rptSalesReport", "CreditCardFeePercent=3;CCPaymentReductionFrom=Payout", "Sales", 1, 100, "Credit Card", 0, "$47.00")>
    <InlineData("rptSalesReport", "CreditCardFeePercent=3;CCPaymentReductionFrom=Price", "Sales", 1, 100, "Credit Card", 0, "$48.50")>
    <InlineData("rptSalesReport", "HowToCalcPer=inv", "Sales", 1, 80, "Cash", 0, "$50.00")>
    <InlineData("rptSalesReport", "HowToCalcPer=sales", "Sales", 1, 80, "Cash", 0, "$40.00")>
    <InlineData("rptSalesReport", "", "Return", 1, 100, "Cash", 0, "($50.00)")>
    <InlineData("rptSalesReport", "", "Sales", -1, 100, "Cash", 0, "($50.00)")>
    <InlineData("rptSalesReport", "", "Return", -1, 100, "Cash", 0, "$50.00")>
    Public Sub PayoutRules(report As String, settings As String, receiptType As String, qty As Integer, price As Double, tender As String, pastCutOff As Integer, expected As String)
        ImportSample(settings.Split({";"c}, StringSplitOptions.RemoveEmptyEntries))
        Exec("DELETE FROM Sales")
        Exec("INSERT INTO Inventory (ListID, VendorName, ConCostPer, ConCost, Price, Desc1, ItemNumber, DepartmentName) VALUES ('T1', 'Test Vendor', 50, 0, 100, 'Test Item', 9001, 'Furniture')")
        Exec(String.Format(Globalization.CultureInfo.InvariantCulture, "INSERT INTO Sales (ListID, ItemListID, LineNumber, TxnDate, ItemNumber, Desc1, Price, Qty, TenderType, TenderTotal, SalesReceiptType, HistoryDocStatus, PastCutOff) VALUES ('S1', 'T1', '1', '2026-11-10', 9001, 'Test Item', {0}, {1}, '{2}', {0}, '{3}', 'Regular', {4})", price, qty, tender, receiptType, pastCutOff))
        Dim doc As Document.Document = RunNovember(report)
        Assert.Equal(1, doc.Pages.Count)
        Assert.EndsWith(expected, doc.Pages(0).Lines.Last(Function(l) l.Contains("TOTAL DUE")))
    End Sub

    ''' <summary>The same sale (item at 50%, tag price 100) with a line discount or no tender recorded
    ''' (Nothing: NULL), in each sales style: the discount cap weighs the discount per unit, a return
    ''' pays on its discounted price, a line without tender or ALU still counts, and the card fee
    ''' total is fee times quantity. Expected: the end of the vendor's TOTAL DUE line.</summary>
    <Theory>
    <InlineData("rptSalesReport", "EnableMaxDiscount=True;MaxDiscount=20", "Sales", 2, 90, 12, "Cash", "\s2\s+\$84\.00$")>
    <InlineData("rptSalesReportCCFees", "EnableMaxDiscount=True;MaxDiscount=20", "Sales", 2, 90, 12, "Cash", "\s2\s+\$0\.00\s+\$84\.00$")>
    <InlineData("rptSalesReportWindowed", "EnableMaxDiscount=True;MaxDiscount=20", "Sales", 2, 90, 12, "Cash", "\s2\s+\$84\.00$")>
    <InlineData("rptSalesExtConCostPer", "EnableMaxDiscount=True;MaxDiscount=20", "Sales", 2, 90, 12, "Cash", "\s2\s+\$84\.00$")>
    <InlineData("rptSalesReport", "", "Return", 1, 100, 10, "Cash", "\(\$45\.00\)$")>
    <InlineData("rptSalesExtConCostPer", "", "Return", 1, 100, 10, "Cash", "\(\$45\.00\)$")>
    <InlineData("rptSalesReport", "CreditCardFeePercent=3", "Sales", 1, 100, 0, Nothing, "\s1\s+\$50\.00$")>
    <InlineData("rptSalesReportCCFees", "CreditCardFeePercent=3", "Sales", 1, 100, 0, Nothing, "\s1\s+\$0\.00\s+\$50\.00$")>
    <InlineData("rptSalesReportWindowed", "CreditCardFeePercent=3", "Sales", 1, 100, 0, Nothing, "\s1\s+\$50\.00$")>
    <InlineData("rptSalesExtConCostPer", "CreditCardFeePercent=3", "Sales", 1, 100, 0, Nothing, "\s1\s+\$50\.00$")>
    <InlineData("rptSalesReportCCFees", "UseALUOverItemNum=True", "Sales", 1, 100, 0, "Cash", "\s1\s+\$0\.00\s+\$50\.00$")>
    <InlineData("rptSalesReportWindowed", "UseALUOverItemNum=True", "Sales", 1, 100, 0, "Cash", "\s1\s+\$50\.00$")>
    <InlineData("rptSalesReportCCFees", "CreditCardFeePercent=3;CCPaymentReductionFrom=Payout", "Sales", 2, 100, 0, "Credit Card", "\s2\s+\$6\.00\s+\$94\.00$")>
    Public Sub PayoutRulesWithDiscountOrNoTender(report As String, settings As String, receiptType As String, qty As Integer, price As Double, discount As Double, tender As String, expected As String)
        ImportSample(settings.Split({";"c}, StringSplitOptions.RemoveEmptyEntries))
        Exec("DELETE FROM Sales")
        Exec("INSERT INTO Inventory (ListID, VendorName, ConCostPer, ConCost, Price, Desc1, ItemNumber, DepartmentName) VALUES ('T1', 'Test Vendor', 50, 0, 100, 'Test Item', 9001, 'Furniture')")
        Exec(String.Format(Globalization.CultureInfo.InvariantCulture, "INSERT INTO Sales (ListID, ItemListID, LineNumber, TxnDate, ItemNumber, Desc1, Price, Qty, ItemTotalDiscount, TenderType, TenderTotal, SalesReceiptType, HistoryDocStatus) VALUES ('S1', 'T1', '1', '2026-11-10', 9001, 'Test Item', {0}, {1}, {2}, {3}, {0}, '{4}', 'Regular')", price, qty, discount, If(tender Is Nothing, "NULL", "'" & tender & "'"), receiptType))
        Dim doc As Document.Document = RunNovember(report)
        Assert.Matches(expected, doc.Pages.Single().Lines.Last(Function(l) l.Contains("TOTAL DUE")))
    End Sub

    ''' <summary>A header image that is not there: each sales style still prints the vendors' totals
    ''' and the log says why the image is missing.</summary>
    <Theory>
    <InlineData("rptSalesReport")>
    <InlineData("rptSalesReportCCFees")>
    <InlineData("rptSalesReportWindowed")>
    <InlineData("rptSalesExtConCostPer")>
    Public Sub MissingHeaderImageIsLogged(report As String)
        ImportSample("SalesReportImageLoc=/nonexistent/header.png")
        Dim doc As Document.Document = RunNovember(report)
        Assert.EndsWith("$50.00", doc.Pages(0).Lines.Last(Function(l) l.Contains("TOTAL DUE")))
        Assert.Matches("\[Error\] " & report & "\.\S*ReportStart.*header\.png", File.ReadAllText(APP_Common.LogFile))
    End Sub

    ''' <summary>Items with no payout percent (flat-rate costing) are listed with their sale price:
    ''' past cut-off at price * qty, Sales Without Sales Price counting them in the quantity.</summary>
    <Fact>
    Public Sub ItemsWithoutPercentStillCount()
        ImportSample("CutOffNumber=60")
        setAppSetting("HowToCalcCost", "flatrate")
        Exec("UPDATE Inventory SET ConCostPer = 0 WHERE ListID = '5000000000000000305'")
        Dim cutOff As New rptPastCutOff With {.rptStartDate = #11/1/2026#, .rptEndDate = #11/30/2026#}
        cutOff.Run()
        Assert.Matches("TOTAL Sales:\s+2\s+\$135\.00", PageText(cutOff.Document, 1))
        Dim noPrice As New RptSalesExtConCostPer With {.rptStartDate = #11/1/2026#, .rptEndDate = #11/30/2026#}
        noPrice.Run()
        Dim lena = noPrice.Document.Pages.First(Function(p) p.Lines.Any(Function(l) l.Contains("Lena Fischer")))
        Assert.Matches("Pine Bookshelf\s+SS-1005\s+1\s+\?", String.Join(vbLf, lena.Lines))
        Assert.Matches("TOTAL DUE:\s+3\s", lena.Lines.Last(Function(l) l.Contains("TOTAL DUE")))
    End Sub

    ''' <summary>MaxDiscount 20 on two units at 100 with 30 off the line (15% a unit) leaves the line
    ''' at 170, paying 85 (the line shown where no price is printed); a zero-quantity card sale
    ''' adds nothing, a sale without tender its 50.</summary>
    <Theory>
    <InlineData("rptDepartmentSalesReport", "TOTAL DUE")>
    <InlineData("rptDetailedSalesReport", "TOTAL DUE")>
    <InlineData("rptSubClassesReport", "TOTAL:")>
    <InlineData("rptSalesReportCCFees", "TOTAL DUE")>
    <InlineData("rptSalesReportWindowed", "TOTAL DUE", "$85.00")>
    <InlineData("rptSalesExtConCostPer", "TOTAL DUE", "$85.00")>
    Public Sub DiscountCapComparesTheDiscountPerUnit(report As String, totalLabel As String, Optional lineAmount As String = "$170.00")
        ImportSample("EnableMaxDiscount=True", "MaxDiscount=20", "CreditCardFeePercent=3")
        Exec("DELETE FROM Sales")
        Exec("INSERT INTO Inventory (ListID, VendorName, ConCostPer, ConCost, Price, Desc1, ItemNumber, DepartmentName) VALUES ('T1', 'Test Vendor', 50, 0, 100, 'Test Item', 9001, 'Furniture')")
        Exec("INSERT INTO Sales (ListID, ItemListID, LineNumber, TxnDate, ItemNumber, Desc1, Price, Qty, ItemTotalDiscount, TenderType, TenderTotal, SalesReceiptType, HistoryDocStatus) VALUES ('S1', 'T1', '1', '2026-11-10', 9001, 'Test Item', 100, 2, 30, 'Cash', 170, 'Sales', 'Regular'), ('S2', 'T1', '1', '2026-11-11', 9001, 'Test Item', 100, 0, 0, 'Credit Card', 0, 'Sales', 'Regular'), ('S3', 'T1', '1', '2026-11-12', 9001, 'Test Item', 100, 1, 0, NULL, 100, 'Sales', 'Regular')")
        Dim doc As Document.Document = RunNovember(report)
        Assert.Contains(lineAmount, PageText(doc, 1))
        Assert.EndsWith("$135.00", doc.Pages(0).Lines.Last(Function(l) l.Contains(totalLabel)))
    End Sub

    ''' <summary>Department summary under per-item costs: a department holding a 50% item and a
    ''' fixed-cost item (10 a unit), with no discounts recorded, costs each item its own way and
    ''' shows the margin left to the store.</summary>
    <Fact>
    Public Sub DepartmentSummaryCostsEachItemAndShowsTheMargin()
        ImportSample("HowToCalcCost=customfields")
        Exec("DELETE FROM Sales")
        Exec("INSERT INTO Inventory (ListID, VendorName, ConCostPer, ConCost, Price, Desc1, ItemNumber, DepartmentName) VALUES ('T1', 'Test Vendor', 50, 0, 40, 'Test Item', 9001, 'Toys'), ('T2', 'Test Vendor', 0, 10, 30, 'Other Item', 9002, 'Toys')")
        Exec("INSERT INTO Sales (ListID, ItemListID, LineNumber, TxnDate, Price, Qty, ItemTotalDiscount, SalesReceiptType, HistoryDocStatus) VALUES ('S1', 'T1', '1', '2026-11-10', 40, 1, NULL, 'Sales', 'Regular'), ('S2', 'T2', '1', '2026-11-10', 30, 2, NULL, 'Sales', 'Regular')")
        Dim text = PageText(ClickMain("btnDepartmentSummary_Click").Single(), 1)
        Assert.Matches("Toys\s+3\s+100\.00\s+40\.00\s+60\.00", text)
        Assert.Equal(2, System.Text.RegularExpressions.Regex.Matches(text, "\s3\s+100\.00\s+40\.00\s+60\.00").Count)   ' and the totals
    End Sub

    ''' <summary>Past cut-off rows of an item without a percent are priced as currency, a return
    ''' counting against the total; a failing query shows no empty report.</summary>
    <Fact>
    Public Sub PastCutOffPricesItemsWithoutPercentAndReportsFailures()
        ImportSample("CutOffNumber=60", "HowToCalcCost=flatrate")
        Exec("DELETE FROM Sales")
        Exec("INSERT INTO Inventory (ListID, VendorName, ConCostPer, ConCost, Price, Desc1, ItemNumber, DepartmentName) VALUES ('T1', 'Test Vendor', 0, 0, 30, 'Test Item', 9001, 'Toys')")
        Exec("INSERT INTO Sales (ListID, ItemListID, LineNumber, TxnDate, ItemNumber, Desc1, Price, Qty, SalesReceiptType, HistoryDocStatus, PastCutOff) VALUES ('S1', 'T1', '1', '2026-11-10', 9001, 'Test Item', 30, 2, 'Sales', 'Regular', 1), ('S2', 'T1', '1', '2026-11-12', 9001, 'Test Item', 30, 1, 'Return', 'Regular', 1)")
        Dim text = PageText(ClickMain("btnPastCutOff_Click").Single(), 1)
        Assert.Matches("Test Item\s+2\s+\$60\.00", text)
        Assert.Matches("Test Item\s+-1\s+\(\$30\.00\)", text)
        Assert.Matches("TOTAL Sales:\s+1\s+\$30\.00", text)
        File.WriteAllText(New SQLiteConnectionStringBuilder(APP_Common.curDatabase).DataSource, "damaged")
        Assert.Empty(ClickMain("btnPastCutOff_Click"))
    End Sub

    ''' <summary>The Transactions report lets its database connection go once it has read the rows.</summary>
    <Fact>
    Public Sub TransactionsReportClosesItsConnection()
        UseFreshDataFolder()
        clsUpgradeDB.UpgradeDB()
        Dim rpt As New rptTransactions With {.BillImportStartDate = #11/1/2026#, .BillImportEndDate = #11/30/2026#}
        rpt.Run()
        Dim ls As New ProcessStartInfo("ls", "-l /proc/" & Process.GetCurrentProcess().Id & "/fd") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Dim fds As String = Process.Start(ls).StandardOutput.ReadToEnd()
        Assert.DoesNotContain(New SQLiteConnectionStringBuilder(APP_Common.curDatabase).DataSource & vbLf, fds)
    End Sub

    ''' <summary>A stored check-box value that is no Boolean leaves the box unticked and the options
    ''' after it load, so saving keeps them.</summary>
    <Fact>
    Public Sub ReportOptionsLoadPastABadValue()
        UseFreshDataFolder()
        setAppSetting("IncludeVendorAddress", "")
        setAppSetting("ReportType", "Landscape Report")
        setAppSetting("IncludeSalesSummary", "True")
        Using f As New frmReportOptions
            f.Show()
            f.SaveSettings()
        End Using
        Assert.Equal("False", getAppSetting("IncludeVendorAddress"))
        Assert.Equal("Landscape Report", getAppSetting("ReportType"))
        Assert.Equal("True", getAppSetting("IncludeSalesSummary"))
    End Sub

    ''' <summary>Saving separate PDFs into a folder that is gone tells the user.</summary>
    <Fact>
    Public Sub FailedExportIsShown()
        ImportSample()
        Dim missing As String = Path.Combine(Path.GetTempPath(), "qbposc-tests", Guid.NewGuid.ToString("N"))
        Dim messages As New List(Of String)
        ClickMain("btnSalesReport_Click", onViewer:=Sub(viewer)
                                                        Using d As New DialogDriver(Function(f) ChooseFolder(f, missing))
                                                            ToolButton(viewer, "Save Separate PDFs").PerformClick()
                                                            messages.AddRange(d.Messages)
                                                        End Using
                                                    End Sub)
        Assert.Contains(messages, Function(m) m.Contains(missing))
    End Sub

    ''' <summary>Landscape Report with ALU in place of the item number, on a sale without an ALU.</summary>
    <Fact>
    Public Sub LandscapeReportTakesASaleWithoutALU()
        ImportSample("UseALUOverItemNum=True")
        Exec("UPDATE Sales SET ALU = NULL WHERE ItemListID = '5000000000000000301'")
        Dim rpt As New rptDetailedSalesReport With {.rptStartDate = #11/1/2026#, .rptEndDate = #11/30/2026#}
        rpt.Run()
        Assert.Contains("Wool Coat", PageText(rpt.Document, 1))
        Assert.Contains("SS-1002", PageText(rpt.Document, 1))
    End Sub

    ''' <summary>A sales-order deposit on an item with a fixed cost (15) pays that cost, not the deposit.</summary>
    <Theory>
    <InlineData("rptDepartmentSalesReport")>
    <InlineData("rptSubClassesReport")>
    <InlineData("rptSalesReport")>
    <InlineData("rptSalesExtConCostPer")>
    Public Sub SalesOrderDepositPaysTheFixedCost(report As String)
        ImportSample("ProcessSalesOrders=True")
        Exec("UPDATE Inventory SET ConCost = 15 WHERE ListID = '5000000000000000306'")
        Dim doc As Document.Document = RunNovember(report)
        Assert.EndsWith("$15.00", doc.Pages(2).Lines.Single(Function(l) l.Contains("dep on SO#")))
    End Sub

End Class
