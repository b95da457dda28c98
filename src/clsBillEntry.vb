' Turns unbilled consignment rows in a local SQLite database into QuickBooks vendor bills and
' vendor credits, sent as qbXML through QBFSCommunication. Each entry method groups rows into
' VendorSOPair keys with a DISTINCT query and builds one request per key from a detail query. It
' then reads the first response element's status attributes and, on success, calls MarkBillsDone
' to set Sales.Done and EnterTransactionLog to record the total. Deposit bills (RefNumber "SO")
' and sales-order bills ("SR") are tied together by GetBillTotalByRefNum, which reads earlier
' bills back. All of this runs on the connection opened in New, so Dispose comes last.
Imports QBPOSConsignment.QBFS
Imports QBPOSConsignment.QBPOS
Imports System.Data.SQLite
Imports System.Text

''' <summary>
''' New opens the database, the entry methods share conn, and Dispose closes it. The methods write
''' progress straight to frmMain's status label and progress bar and show message boxes, so they are
''' called from the form's thread and pause on user answers in the middle of a run.
''' </summary>
Public Class clsBillEntry

    Private Const HideCutOffItems = False
    ''' <summary>
    ''' Opened in New and closed by Dispose. The entry methods close their readers before
    ''' MarkBillsDone or EnterTransactionLog write through this same connection. MarkBillsDoneInQB
    ''' opens a second connection for its updates because its reader over this one stays open for
    ''' its whole loop.
    ''' </summary>
    Private conn As SQLiteConnection
    Private MultiStoreClassArray() As String

    ''' <summary>
    ''' One billing key. The vendor is identified by VendorName when POS data is used and by
    ''' VendorListID otherwise; EnterReturns fills both. SOTxnID holds a sales order's ListID
    ''' converted to Long, and Nothing (0) means the key is not tied to an order. SONum is the
    ''' order's TxnNumber, used to build the "SO" and "SR" RefNumbers.
    ''' </summary>
    Private Class VendorSOPair
        Public VendorName As String
        Public VendorListID As String
        Public SOTxnID As Long
        Public SONum As String
    End Class

    ''' <summary>
    ''' Bills each vendor once per sales order that has deposits, charging the vendor's share of the
    ''' deposit to the Advances Against Deposits account under RefNumber "SO" plus the order number.
    ''' Neither query here filters by the receipt dates; they only bound the rows MarkBillsDone
    ''' flags afterwards. Returns True if at least one bill was accepted, and False otherwise,
    ''' including when QuickBooks cannot be opened.
    ''' </summary>
    Public Function EnterBillsFromDeposits(ByVal SalesReceiptStartDate As DateTime, ByVal SalesReceiptEndDate As DateTime, ByVal BillEntryDte As DateTime, ByVal BillDueDte As DateTime, ByVal BillMemo As String, ByVal ClassRefName As String, APAccountRef As String) As Boolean

        ' Stays False until a bill is accepted, so an early return after the user stops the run
        ' still reports whether bills went in before that point.
        Dim BillEntriesWereEntered As Boolean

        Try

            frmMain.lblStatus.Text = "Reading Vendor Deposit Bills In QuickBooks..."
            frmMain.pb.Value = frmMain.pb.Minimum
            Dim PriceString As String
            Dim objCmd As SQLiteCommand
            Dim objDR As SQLiteDataReader
            Dim strSQL As StringBuilder

            strSQL = New StringBuilder

            ' One row per vendor and sales order whose items carry a nonzero consignment
            ' percentage and which has at least one row in Deposits. An order holding items from
            ' two vendors yields two rows, so each vendor gets its own bill under the same order
            ' number. Rows come ordered by vendor name.
            strSQL.Append("SELECT DISTINCT Inventory.VendorName, SalesOrders.ListID AS SOTxnID, SalesOrders.TxnNumber ")
            strSQL.Append("FROM SalesOrders INNER JOIN Inventory ON SalesOrders.ItemListID = Inventory.ListID ")
            strSQL.Append("INNER JOIN Deposits ON SalesOrders.ListID = Deposits.SalesOrderListID ")
            strSQL.Append("WHERE Inventory.ConCostPer <> '0' ")
            strSQL.Append("ORDER BY Inventory.VendorName")

            objCmd = New SQLiteCommand
            With objCmd
                .Connection = conn
                .CommandType = CommandType.Text
                .CommandText = strSQL.ToString
                objDR = .ExecuteReader
            End With

            ' With no such orders nothing is sent; the status label is cleared and the method
            ' returns False.
            If objDR.HasRows = False Then
                frmMain.lblStatus.Text = ""
                objDR.Close()
                objCmd.Dispose()
                Return BillEntriesWereEntered
            End If

            ' The keys are copied into a collection and the reader closed before any detail query,
            ' because the per-order queries below run on the same connection.
            Dim objColl As New Microsoft.VisualBasic.Collection
            Dim objVendorNPair As VendorSOPair
            While objDR.Read
                objVendorNPair = New VendorSOPair
                ' An item with no vendor cannot be billed; each such row raises its own message
                ' and is left out of the collection.
                If Not objDR("VendorName") Is DBNull.Value Then
                    ' SalesOrders.ListID is converted to Long here; text that does not convert
                    ' throws into the outer Catch and ends the whole run.
                    objVendorNPair.SOTxnID = objDR("SOTxnID")
                    objVendorNPair.VendorName = objDR("VendorName")
                    objVendorNPair.SONum = objDR("TxnNumber")
                    objColl.Add(objVendorNPair)
                Else
                    MsgBox("There is an item in the QBPOS Database that is marked as a consignment Item, yet has no vendor selected. Ability Consignment is unable to generate a bill for this item. Please ensure all items have a vendor selected.")
                End If
            End While
            objDR.Close()
            objCmd.Dispose()

            ' Opens the company file named by the QBWFileLoc setting. A failed connection returns
            ' False without a message, unlike EnterBill.
            Dim QBFSComm As New QBFS.QBFSCommunication
            If Not QBFSComm.Connect(APP_Config.getAppSetting("QBWFileLoc")) Then
                QBFSComm.Close()
                Return False
            End If

            ' Maximum is one less than the number of orders while count runs from 1, so the guard
            ' before setting Value skips the last step: with 3 orders Maximum is 2 and count 3 is
            ' never assigned.
            frmMain.pb.Maximum = objColl.Count - 1
            frmMain.lblStatus.Text = "Entering Vendor Bills In QuickBooks..."

            ' Running total of the current order's line amounts, passed to EnterTransactionLog on
            ' success and reset at cont.
            Dim BillPriceDue As Double
            Dim count As Integer = 0

            ' Detail rows for one vendor and one order. PastCutOff is the literal '0' in this
            ' query, so the cut-off branch in the amount calculation below never zeroes a line
            ' here.
            strSQL = New StringBuilder
            strSQL.Append("SELECT SalesOrders.txnDate AS txnDate, SalesOrders.TxnNumber AS TxnNumber, SalesOrders.ItemNumber AS ItemNumber, SalesOrders.Desc1 AS Desc1, SalesOrders.Desc2 AS Desc2, SalesOrders.Qty AS Qty, ")
            strSQL.Append("SalesOrders.Price AS Price, SalesOrders.ItemTotalDiscount AS ItemTotalDiscount, SalesOrders.SalesReceiptType AS SalesReceiptType, SalesOrders.ALU AS ALU, SalesOrders.TotalWeight AS TotalWeight, ")
            strSQL.Append("Deposits.TenderTotal AS TenderTotal, Deposits.TenderType AS TenderType, Deposits.StoreNumber, ")
            strSQL.Append("Inventory.Price AS InvPrice , '0' AS PastCutOff, ")
            strSQL.Append("VendorName, VendorStreet, ConCostPer, ConCost, VendorCity, VendorState, VendorZip ")
            strSQL.Append("FROM SalesOrders INNER JOIN Inventory ON SalesOrders.ItemListID = Inventory.ListID ")
            strSQL.Append("INNER JOIN Deposits ON SalesOrders.ListID = Deposits.SalesOrderListID ")
            strSQL.Append("WHERE ConCostPer <> '0' AND (Inventory.VendorName = @VendorName) AND (SalesOrders.ListID = @SOListID) ")
            strSQL.Append("ORDER BY txnDate")

            ' Each order runs inside its own Try, so an exception ends only that order's bill and
            ' the loop moves on to the next order.
            For Each objVendorSO As VendorSOPair In objColl

                Try

                    count += 1

                    If count <= frmMain.pb.Maximum Then
                        frmMain.pb.Value = count
                    End If

                    ' The deposits keep no done mark, so an order whose deposit bill QuickBooks
                    ' already holds for this vendor is not billed again.
                    If GetBillTotalByRefNum(QBFSComm, "SO" & objVendorSO.SONum, objVendorSO.VendorName) <> 0 Then GoTo cont

                    Dim strReq As New StringBuilder
                    ' Each request carries a single BillAddRq, with the qbXML version taken from
                    ' APP_Config; APAccountRef and Memo are added only when non-empty.
                    strReq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)
                    strReq.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")
                    strReq.Append("<BillAddRq><BillAdd>")
                    ' The vendor is referenced by full name, cut to its first 41 characters and
                    ' XML-encoded.
                    strReq.AppendFormat("<VendorRef><FullName>{0}</FullName></VendorRef>", clsQBFunctions.XMLEncodeNonAscii(Left(objVendorSO.VendorName, 41)))
                    If APAccountRef <> "" Then strReq.AppendFormat("<APAccountRef><FullName>{0}</FullName></APAccountRef>", clsQBFunctions.XMLEncodeNonAscii(APAccountRef))
                    strReq.AppendFormat("<TxnDate>{0}</TxnDate>", clsQBFunctions.FormatTextDate(BillEntryDte))
                    strReq.AppendFormat("<DueDate>{0}</DueDate>", clsQBFunctions.FormatTextDate(BillDueDte))
                    ' RefNumber "SO" plus the order number is what the check above finds on later
                    ' runs, and what EnterBill sums through GetBillTotalByRefNum to offset the
                    ' advance. SONum goes in without XML encoding.
                    strReq.AppendFormat("<RefNumber>SO{0}</RefNumber>", objVendorSO.SONum)
                    If BillMemo <> "" Then strReq.AppendFormat("<Memo>{0}</Memo>", clsQBFunctions.XMLEncodeNonAscii(BillMemo))

                    objCmd = New SQLiteCommand
                    With objCmd
                        .Connection = conn
                        .CommandType = CommandType.Text
                        .CommandText = strSQL.ToString
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@VendorName", objVendorSO.VendorName)
                        ' The Long order key is bound as text to match SalesOrders.ListID in the
                        ' WHERE clause.
                        .Parameters.AddWithValue("@SOListID", CStr(objVendorSO.SOTxnID))
                        objDR = .ExecuteReader
                    End With

                    ' Set when the detail query has no rows or when a line fails to build; while
                    ' it is set, the request is not sent and nothing is marked done.
                    Dim bolNoRows As Boolean = False

                    If objDR.HasRows = False Then
                        bolNoRows = True
                    End If

                    While objDR.Read

                        Try
                            Dim curDiscount As Double
                            curDiscount = objDR("ItemTotalDiscount")


                            Dim CurTenderType As String
                            Dim CurSalesReceiptType As String
                            Dim CurInvPrice As Double
                            Dim CurPrice As Double
                            Dim CurTenderTotal As Double
                            Dim CreditCardFee As Double


                            CurTenderType = clsQBFunctions.IsNull(objDR("TenderType"), 0)
                            CurSalesReceiptType = clsQBFunctions.IsNull(objDR("SalesReceiptType"), "")
                            CurInvPrice = clsQBFunctions.IsNull(objDR("InvPrice"), 0)
                            CurPrice = clsQBFunctions.IsNull(objDR("Price"), 0)
                            CurTenderTotal = clsQBFunctions.IsNull(objDR("TenderTotal"), 0)

                            ' A card fee is computed only when CreditCardFeePercent is numeric and
                            ' the tender type is exactly "Credit Card": percent/100 times the
                            ' whole tender total, so 3 percent on a 200 deposit gives 6.
                            If IsNumeric(APP_Config.getAppSetting("CreditCardFeePercent")) Then
                                If clsQBFunctions.IsNull(objDR("TenderType"), "") = "Credit Card" Then
                                    CreditCardFee = ((APP_Config.getAppSetting("CreditCardFeePercent") / 100) * CurTenderTotal)
                                Else
                                    CreditCardFee = 0
                                End If
                            Else
                                CreditCardFee = 0
                            End If

                            'Fill Expense Rows For Bill  

                            strReq.Append("<ExpenseLineAdd>")
                            ' Every line of a deposit bill goes to this fixed account name,
                            ' whatever the item's COGS account is.
                            strReq.Append("<AccountRef>")
                            strReq.Append("<FullName>")
                            strReq.Append("Advances Against Deposits")
                            strReq.Append("</FullName>")
                            strReq.Append("</AccountRef>")
                            strReq.Append("<Amount>")

                            Dim CurItemNumber As Integer = 0
                            Try
                                If clsQBFunctions.IsNull(objDR("PastCutOff"), 0) = 1 Then
                                    PriceString = 0
                                Else
                                    ' The vendor's share is TenderTotal × TotalWeight, with the
                                    ' card fee taken off before the percentage in "price" mode or
                                    ' after it in "payout" mode. With tender 200, weight 0.5,
                                    ' ConCostPer 60 and a fee of 6, "price" gives (100 − 6) × 0.6
                                    ' = 56.40 and "payout" gives 100 × 0.6 − 6 = 54. The fee is
                                    ' based on the full tender, not the weighted share. Any other
                                    ' CCPaymentReductionFrom value takes no fee off.
                                    PriceString = CurTenderTotal * clsQBFunctions.IsNull(objDR("TotalWeight"), 0)

                                    If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "price" Then PriceString = PriceString - CreditCardFee

                                    PriceString = PriceString * (objDR("ConCostPer") / 100)
                                End If

                                If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "payout" Then PriceString = PriceString - CreditCardFee

                                ' The total collects the unrounded amounts, and PriceString
                                ' coerces back to a number here.
                                BillPriceDue = PriceString + BillPriceDue

                                ' Written with two decimals, a leading zero and no grouping
                                ' separators or parentheses, so 1234.5 becomes 1234.50 and −3
                                ' becomes -3.00.
                                strReq.Append(FormatNumber(PriceString, 2, TriState.True, TriState.False, TriState.False))

                            Catch err As Exception
                                MsgBox("Unable To Calc Line Amount : " & err.Message & " " & CurItemNumber)
                            End Try

                            strReq.Append("</Amount>")

                            strReq.Append("<Memo>")

                            ' The memo is the item description, with " X" and the absolute
                            ' quantity appended when that is not 1: a quantity of −2 gives "Desc
                            ' X2".
                            If Math.Abs(objDR("Qty")) <> 1 Then
                                strReq.Append(clsQBFunctions.XMLEncodeNonAscii(objDR("Desc1")) & " X" & Math.Abs(objDR("Qty")))
                            Else
                                strReq.Append(clsQBFunctions.XMLEncodeNonAscii(objDR("Desc1")))
                            End If

                            strReq.Append("</Memo>")

                            ' With more than one store, the class comes from the MultiStoreClasses
                            ' setting at index StoreNumber − 1 (store 1 uses entry 0), and a row
                            ' with a non-numeric or non-positive store gets no class. With one
                            ' store, the ClassRefName argument is used when it is not empty.
                            If CInt(APP_Config.getAppSetting("MultiStoreCount")) > 1 Then

                                If IsNumeric(objDR("StoreNumber")) AndAlso CInt(objDR("StoreNumber")) > 0 Then
                                    strReq.Append("<ClassRef><FullName>")
                                    strReq.Append(clsQBFunctions.XMLEncodeNonAscii(My.Settings.MultiStoreClasses.Item(objDR("StoreNumber") - 1)))
                                    strReq.Append("</FullName></ClassRef>")
                                End If
                            Else
                                If ClassRefName <> "" Then
                                    strReq.Append("<ClassRef><FullName>")
                                    strReq.Append(clsQBFunctions.XMLEncodeNonAscii(ClassRefName))
                                    strReq.Append("</FullName></ClassRef>")
                                End If
                            End If

                            strReq.Append("</ExpenseLineAdd>")

                        Catch err As Exception
                            ' A line that cannot be built keeps the whole bill out, so the deposit
                            ' is not billed short.
                            bolNoRows = True
                            MsgBox("Error With a Bill insert from deposit : " & err.Message)
                        End Try

                    End While

                    ' The reader is closed here so that MarkBillsDone and EnterTransactionLog can
                    ' write through the connection.
                    objDR.Close()
                    objCmd.Dispose()

                    strReq.Append("</BillAdd></BillAddRq></QBXMLMsgsRq></QBXML>")

                    If bolNoRows <> True Then

                        ' Only BillAddRs elements are taken from the response; an empty list is
                        ' treated as QuickBooks not answering.
                        Dim BillAddResponseXMLList As System.Xml.XmlNodeList = QBFSComm.ProcessRequest(strReq.ToString).SelectNodes("//QBXML/QBXMLMsgsRs/BillAddRs")
                        If BillAddResponseXMLList.Count = 0 Then
                            Dim ix As Integer
                            ' No ends the run and returns what was entered so far; Yes jumps to
                            ' cont, skipping this order without marking any rows.
                            ix = MsgBox("Quickbooks did not respond to the last command it was sent, this is probably caused by an error. Please correct this error, The current vendor is " & objVendorSO.VendorName & ". No bill has been inserted for this vendor because of the error. Would you like to continue inserting bills anyway?", vbYesNo, "Error")
                            If ix = vbNo Then
                                QBFSComm.Close()
                                Return BillEntriesWereEntered
                            Else
                                GoTo cont
                            End If
                        End If

                        Dim ProcessError As String = ""
                        Dim ErrorFlag As Boolean
                        Dim BailOut As Boolean

                        ' Only the first BillAddRs is inspected. ErrorFlag becomes True when
                        ' statusSeverity is anything other than "error" (for example "Info" or
                        ' "Warn"), and True is what counts as an accepted bill below. A response
                        ' without statusSeverity does not set it. statusMessage is kept for the
                        ' error dialogs, and the other attributes are ignored.
                        For i As Integer = 0 To BillAddResponseXMLList.Item(0).Attributes.Count - 1
                            Dim strAttributeName As String
                            strAttributeName = BillAddResponseXMLList.Item(0).Attributes.Item(i).Name.ToLower
                            Select Case strAttributeName
                                Case "iteratorid"
                                Case "iteratorremainingcount"
                                Case "retcount"
                                Case "statuscode"
                                Case "statusseverity"
                                    If BillAddResponseXMLList.Item(0).Attributes.Item(i).InnerText.ToLower = "error" Then
                                        ErrorFlag = False
                                    Else
                                        ErrorFlag = True
                                    End If
                                Case "statusmessage"
                                    ProcessError = BillAddResponseXMLList.Item(0).Attributes.Item(i).InnerText
                                Case "requestid"
                            End Select

                        Next

                        ' An accepted bill marks the order's deposit receipts for this vendor done
                        ' and writes the unrounded line total to the Transactions table.
                        If ErrorFlag = True Then
                            BillEntriesWereEntered = True

                            MarkBillsDone(objVendorSO, "Deposit", SalesReceiptStartDate, SalesReceiptEndDate)

                            EnterTransactionLog(objVendorSO.VendorName, "Bill", BillPriceDue)

                        Else
                            ' Each BillAddRs is reported in turn. The status code is read from the
                            ' element's first attribute and the title from its second and first,
                            ' so this depends on the attribute order in the response. Code 3140
                            ' gets one of two explanatory texts, chosen by whether the message
                            ' names an account with an empty name.
                            Dim ix As Integer
                            For Each ErrRecord As System.Xml.XmlNode In BillAddResponseXMLList
                                If BailOut = False Then
                                    If ErrRecord.Attributes.Item(0).InnerText = "3140" Then
                                        If InStr(ProcessError, "There is an invalid reference to QuickBooks Account """" in the Bill.") > 0 Then
                                            ix = MsgBox("Please be sure that you have connected your QuickBooks© to your QuickBooks Point Of Sale©, this can be done by going to Financial in the top menu of QuickBooks Point Of Sale©. If this is not turned on you will have to refresh your data with step 1 after doing so. Quickbooks© Error: " & ProcessError & vbCrLf & "Would you like to suppress additional errors for this bill insert?", vbYesNoCancel, ErrRecord.Attributes.Item(1).InnerText & "-" & ErrRecord.Attributes.Item(0).InnerText)
                                        Else
                                            ix = MsgBox("QuickBooks© is unable to find the Vendor, AP Account, or Class you specified for this bill insert. Please see the following error for details on what account is the problem and correct your settings or vendor name as necessary. Quickbooks© Error: " & ProcessError & vbCrLf & "Would you like to suppress additional errors for this bill insert?", vbYesNoCancel, ErrRecord.Attributes.Item(1).InnerText & "-" & ErrRecord.Attributes.Item(0).InnerText)
                                        End If
                                    Else
                                        ix = MsgBox(ProcessError & vbCrLf & "Would you like to suppress additional errors for this bill insert?", vbYesNoCancel, ErrRecord.Attributes.Item(1).InnerText & "-" & ErrRecord.Attributes.Item(0).InnerText)
                                    End If

                                    ' Cancel closes the connection and ends the run, and No shows
                                    ' the next error element. Yes sets BailOut, which stops
                                    ' further dialogs; being declared in the loop without an
                                    ' initializer, it keeps that value for later orders too.
                                    If ix = vbCancel Then
                                        QBFSComm.Close()
                                        Return BillEntriesWereEntered
                                    ElseIf ix = vbYes Then
                                        BailOut = True
                                    End If
                                End If
                            Next
                        End If
                    End If
' The skip at the top, the Yes answer after no response and the normal end of an order all land
' here, so the total starts at zero for the next order.
cont:
                    BillPriceDue = 0

                Catch err2 As Exception
                    MsgBox("Error With a Bill insert from deposit : " & err2.Message)

                End Try

            Next

            ' Closed after the last order; the early returns inside the loop close it themselves.
            QBFSComm.Close()

        Catch err As Exception
            MsgBox("Unable To Continue With Bill Insert: " & err.Message)

        End Try

        Return BillEntriesWereEntered

    End Function

    ''' <summary>
    ''' Bills each vendor, or each vendor and sales order when ProcessSalesOrders is on, for the
    ''' undone sales, deposits and returns dated in the range, one expense line per row on the
    ''' item's COGS account. With an order, the bill opens with a line that takes back what earlier
    ''' "SO" deposit bills paid, net of earlier "SR" bills. Vendors are keyed by name with
    ''' UseQuickBooksPOS and by ListID otherwise. Returns True if any bill was accepted.
    ''' </summary>
    Public Function EnterBill(ByVal SalesReceiptStartDate As DateTime, ByVal SalesReceiptEndDate As DateTime, ByVal BillEntryDte As DateTime, ByVal BillDueDte As DateTime, ByVal BillMemo As String, ByVal RefNumber As String, ByVal ClassRefName As String, APAccountRef As String, LinkBillLinesToCustomer As Boolean) As Boolean

        Dim BillEntriesWereEntered As Boolean

        Try
            frmMain.lblStatus.Text = "Reading Vendor Bills In QuickBooks..."
            frmMain.pb.Value = frmMain.pb.Minimum

            Dim objCmd As SQLiteCommand
            Dim objDR As SQLiteDataReader
            Dim strSQL As StringBuilder

            strSQL = New StringBuilder
            ' The grouping columns follow two settings: vendor name or ListID, plus SOTxnID when
            ' orders are processed, so a vendor with sales on two orders gets two bills. CBool
            ' throws on a setting that is not boolean text, and the outer Catch reports it.
            If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) = True Then
                    strSQL.Append("SELECT DISTINCT VendorName, SOTxnID ")
                Else
                    strSQL.Append("SELECT DISTINCT VendorName ")
                End If
            Else
                If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) = True Then
                    strSQL.Append("SELECT DISTINCT VendorListID, SOTxnID ")
                Else
                    strSQL.Append("SELECT DISTINCT VendorListID ")
                End If
            End If
            strSQL.Append("FROM Inventory INNER JOIN Sales ON Inventory.ListID = Sales.ItemListID ")
            strSQL.Append("WHERE ")
            ' Both ends of the range are inclusive; the parameters are the dates as FormatTextDate
            ' writes them, compared with txnDate as stored.
            strSQL.Append("@StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND ")
            ' Done = 0 selects rows not yet billed, and MarkBillsDone sets Done after a bill is
            ' accepted, which is why an empty result is reported as everything already inserted.
            ' Only items with a nonzero percentage or a nonzero fixed cost take part.
            strSQL.Append("(Sales.Done = 0) AND  (ConCostPer <> '0' OR ConCost <> '0') AND ")
            ' Sales and deposits count with positive quantities and returns with negative ones;
            ' rows with the opposite signs are the ones EnterReturns turns into vendor credits.
            strSQL.Append("(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty > 0)) ")
            strSQL.Append("OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty > 0)) ")
            strSQL.Append("OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty < 0)));")

            objCmd = New SQLiteCommand
            With objCmd
                .Connection = conn
                .CommandType = CommandType.Text
                .CommandText = strSQL.ToString
                .Parameters.AddWithValue("@StartDate", clsQBFunctions.FormatTextDate(SalesReceiptStartDate))
                .Parameters.AddWithValue("@EndDate", clsQBFunctions.FormatTextDate(SalesReceiptEndDate))
                objDR = .ExecuteReader
            End With

            ' An empty result shows a message and returns False before any connection to
            ' QuickBooks is made.
            If objDR.HasRows = False Then
                MsgBox("All Vendor Bills have allready been inserted.")
                frmMain.lblStatus.Text = ""
                objDR.Close()
                objCmd.Dispose()
                Return BillEntriesWereEntered
            End If

            Dim objColl As New Microsoft.VisualBasic.Collection
            Dim objVendorNPair As VendorSOPair
            While objDR.Read
                objVendorNPair = New VendorSOPair
                ' A key whose identifying column is null (vendor name with POS data, vendor ListID
                ' otherwise) is reported and dropped.
                If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                    If Not objDR("VendorName") Is DBNull.Value Then
                        If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) = True Then
                            objVendorNPair.SOTxnID = objDR("SOTxnID")
                        Else
                            objVendorNPair.SOTxnID = Nothing 'Set the TxnID of the SO to Nothing since the Configuration Option Says not to process Sales Orders
                        End If
                        objVendorNPair.VendorName = objDR("VendorName")
                        objColl.Add(objVendorNPair)
                    Else
                        MsgBox("There is an item in the QBPOS Database that is marked as a consignment Item, yet has no vendor selected. Ability Consignment is unable to generate a bill for this item. Please ensure all items have a vendor selected.")
                    End If
                Else
                    If Not objDR("VendorListID") Is DBNull.Value Then
                        If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) = True Then
                            objVendorNPair.SOTxnID = objDR("SOTxnID")
                        Else
                            objVendorNPair.SOTxnID = Nothing 'Set the TxnID of the SO to Nothing since the Configuration Option Says not to Process SO's
                        End If
                        objVendorNPair.VendorListID = objDR("VendorListID")
                        objColl.Add(objVendorNPair)
                    Else
                        MsgBox("There is an item in the QBPOS Database that is marked as a consignment Item, yet has no vendor selected. Ability Consignment is unable to generate a bill for this item. Please ensure all items have a vendor selected.")
                    End If
                End If
            End While
            objDR.Close()
            ' A second pass looks up each order's TxnNumber for the RefNumbers, reusing the
            ' command now that its reader is closed; keys with SOTxnID 0 are skipped.
            ' ExecuteScalar gives Nothing when the order row is missing.
            For Each objVendorSO As VendorSOPair In objColl
                If objVendorSO.SOTxnID <> Nothing Then
                    objCmd.CommandText = "SELECT TxnNumber FROM SalesOrders WHERE ListID = @TxnID "
                    objCmd.Parameters.Clear()
                    objCmd.Parameters.AddWithValue("@TxnID", objVendorSO.SOTxnID)
                    ' VendorSOPair is a class, so SONum is set on the item held in objColl.
                    objVendorSO.SONum = objCmd.ExecuteScalar
                End If
            Next
            objCmd.Dispose()

            Dim QBFSComm As New QBFS.QBFSCommunication
            ' Unlike the other entry methods, a failed connection shows QBFSCommunication's error
            ' message before returning False.
            If Not QBFSComm.Connect(APP_Config.getAppSetting("QBWFileLoc")) Then
                MsgBox(String.Format("Error communicating with QuickBooks: {0}", QBFSComm.ErrorMessage))
                QBFSComm.Close()
                Return False
            End If

            frmMain.pb.Maximum = objColl.Count - 1
            frmMain.lblStatus.Text = "Entering Vendor Bills In QuickBooks..."

            Dim BillPriceDue As Double
            Dim count As Integer = 0

            ' The per-key detail query. Its two variants differ only in taking Desc1 from the sale
            ' row (POS) or from the inventory item. It is built once and rerun with new parameters
            ' for each key.
            strSQL = New StringBuilder
            If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                strSQL.Append("SELECT Sales.ListId as SalesID, Sales.Desc1, Sales.StoreNumber, Sales.Qty, Sales.ItemTotalDiscount, Sales.Done, Sales.DoneInQB, ")
                strSQL.Append("Sales.TenderTotal, Sales.TenderType, Sales.SalesReceiptType, Sales.PastCutOff, Sales.Price, Sales.TxnDate, Sales.CustomerName, ")
                strSQL.Append("Inventory.VendorListID, Inventory.ConCostPer, Inventory.ConCost, Inventory.CogsAccount, Inventory.Price as InvPrice, Sales.ClassListID as ClassListID ")
            Else
                strSQL.Append("SELECT Sales.ListId as SalesID, Inventory.Desc1, Sales.StoreNumber, Sales.Qty, Sales.ItemTotalDiscount, Sales.Done, Sales.DoneInQB, ")
                strSQL.Append("Sales.TenderTotal, Sales.TenderType, Sales.SalesReceiptType, Sales.PastCutOff, Sales.Price, Sales.TxnDate, Sales.CustomerName, ")
                strSQL.Append("Inventory.VendorListID, Inventory.ConCostPer, Inventory.ConCost, Inventory.CogsAccount, Inventory.Price as InvPrice, Sales.ClassListID as ClassListID ")
            End If
            strSQL.Append("FROM Inventory INNER JOIN Sales ON Inventory.ListID = Sales.ItemListID ")
            strSQL.Append("WHERE ")
            strSQL.Append("@StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND ")
            If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                strSQL.Append("(Inventory.VendorName = @VendorName) ")
            Else
                strSQL.Append("(Inventory.VendorListID = @VendorListID) ")
            End If
            ' Besides Done = 0, the sales-order filter and the HideCutOffItems setting narrow the
            ' rows; without that setting, rows past the cut-off stay in and are billed at zero
            ' below.
            strSQL.Append("AND (Sales.Done = 0) AND ")
            If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) = True Then
                strSQL.Append("Sales.SOTxnID = @SOTxnID AND ")
            End If
            If CBool(APP_Config.getAppSetting("HideCutOffItems")) = True Then
                strSQL.Append("(Sales.PastCutOff = 0) AND ")
            End If
            strSQL.Append("(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty > 0)) ")
            strSQL.Append(" OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty > 0)) ")
            strSQL.Append(" OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty < 0)));")

            ' Each key runs inside its own Try, so one failed bill does not stop the rest.
            For Each objVendorSO As VendorSOPair In objColl

                Try

                    count += 1
                    frmMain.lblStatus.Text = "Entering Vendor Bills... Building Request"

                    If count <= frmMain.pb.Maximum Then
                        frmMain.pb.Value = count
                    End If

                    Dim TotalSRAmount As Double
                    Dim TotalSOAmount As Double
                    ' Keys without an order get no deposit netting. For an order,
                    ' GetBillTotalByRefNum sums the vendor's earlier "SO" deposit bills and
                    ' earlier "SR" bills, leaving out lines whose memo holds "Advances Against
                    ' Deposits".
                    If objVendorSO.SOTxnID = Nothing Then
                        TotalSOAmount = 0
                        TotalSRAmount = 0
                    Else
                        If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) = True Then
                            TotalSOAmount = GetBillTotalByRefNum(QBFSComm, "SO" & objVendorSO.SONum, objVendorSO.VendorName)
                            TotalSRAmount = GetBillTotalByRefNum(QBFSComm, "SR" & objVendorSO.SONum, objVendorSO.VendorName)
                        End If

                    End If

                    Dim strReq As New StringBuilder
                    strReq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)
                    strReq.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")
                    strReq.Append("<BillAddRq><BillAdd>")

                    ' A new command is made for each key, carrying only the parameters that match
                    ' the placeholders the settings put into strSQL.
                    objCmd = New SQLiteCommand

                    With objCmd
                        .Connection = conn
                        .CommandType = CommandType.Text
                        .CommandText = strSQL.ToString
                        .Parameters.Clear()
                        .Parameters.AddWithValue("@StartDate", clsQBFunctions.FormatTextDate(SalesReceiptStartDate))
                        .Parameters.AddWithValue("@EndDate", clsQBFunctions.FormatTextDate(SalesReceiptEndDate))
                        If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                            .Parameters.AddWithValue("@VendorName", objVendorSO.VendorName)
                        Else
                            .Parameters.AddWithValue("@VendorListID", objVendorSO.VendorListID) '  Add ListID Functionality for Quickbooks Pro
                        End If
                        If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) = True Then
                            .Parameters.AddWithValue("@SOTxnID", objVendorSO.SOTxnID)
                        End If
                        objDR = .ExecuteReader
                    End With

                    Dim bolNoRows As Boolean = False

                    If objDR.HasRows = False Then
                        bolNoRows = True
                    End If
                    ' VendorRef is the full name cut to 41 characters with POS data, otherwise the
                    ' vendor ListID as stored.
                    If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                        strReq.AppendFormat("<VendorRef><FullName>{0}</FullName></VendorRef>", clsQBFunctions.XMLEncodeNonAscii(Left(objVendorSO.VendorName, 41)))
                    Else
                        strReq.AppendFormat("<VendorRef><ListID>{0}</ListID></VendorRef>", objVendorSO.VendorListID)
                    End If
                    If APAccountRef <> "" Then strReq.AppendFormat("<APAccountRef><FullName>{0}</FullName></APAccountRef>", clsQBFunctions.XMLEncodeNonAscii(APAccountRef))
                    strReq.AppendFormat("<TxnDate>{0}</TxnDate>", clsQBFunctions.FormatTextDate(BillEntryDte))
                    strReq.AppendFormat("<DueDate>{0}</DueDate>", clsQBFunctions.FormatTextDate(BillDueDte))
                    ' With orders processed, an order's bill gets RefNumber "SR" plus the order
                    ' number, which later runs read back as TotalSRAmount. Keys without an order,
                    ' and every key when orders are not processed, use the caller's RefNumber when
                    ' it is not empty.
                    If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) = True Then
                        If objVendorSO.SOTxnID = Nothing Then
                            If RefNumber <> "" Then strReq.AppendFormat("<RefNumber>{0}</RefNumber>", clsQBFunctions.XMLEncodeNonAscii(RefNumber))
                        Else
                            strReq.AppendFormat("<RefNumber>SR{0}</RefNumber>", objVendorSO.SONum)
                        End If
                    Else
                        If RefNumber <> "" Then strReq.AppendFormat("<RefNumber>{0}</RefNumber>", clsQBFunctions.XMLEncodeNonAscii(RefNumber))
                    End If
                    If BillMemo <> "" Then strReq.AppendFormat("<Memo>{0}</Memo>", clsQBFunctions.XMLEncodeNonAscii(BillMemo))

                    If Not objVendorSO.SOTxnID = Nothing Then
                        ' The store number comes from the first row; the query then runs again so
                        ' the line loop below still reads every row.
                        Dim strSoreNum As String = ""
                        ' strSoreNum stays empty when the query returned no rows; the ClassRef
                        ' check below then fails IsNumeric and no class is added to the opening
                        ' line.
                        If objDR.Read() Then strSoreNum = objDR("StoreNumber")
                        objDR.Close()
                        objDR = objCmd.ExecuteReader

                        strReq.Append("<ExpenseLineAdd>")
                        strReq.AppendFormat("<AccountRef><FullName>{0}</FullName></AccountRef>", "Advances Against Deposits")

                        ' The opening line is the negated difference of the two totals. With a
                        ' 56.40 deposit bill and no earlier "SR" bill, TotalSOAmount 56.40 and
                        ' TotalSRAmount 0 give −56.40, which offsets the advance already billed to
                        ' the vendor.
                        strReq.AppendFormat("<Amount>{0}</Amount>", FormatNumber(((TotalSOAmount - TotalSRAmount) * -1), 2, TriState.True, TriState.False, TriState.False))

                        ' This memo text is what GetBillTotalByRefNum skips when it sums "SR"
                        ' bills, so the offset line is not counted again on a later run.
                        strReq.Append("<Memo>Advances Against Deposits</Memo>")

                        If CInt(APP_Config.getAppSetting("MultiStoreCount")) > 1 Then
                            ' The class for the opening line comes from the first row's store and
                            ' is added only for a positive numeric store whose entry in
                            ' MultiStoreClasses is not empty.
                            If IsNumeric(strSoreNum) AndAlso CInt(strSoreNum) > 0 AndAlso My.Settings.MultiStoreClasses.Item(CInt(strSoreNum) - 1) <> String.Empty Then
                                strReq.Append("<ClassRef><FullName>")
                                strReq.Append(clsQBFunctions.XMLEncodeNonAscii(My.Settings.MultiStoreClasses.Item(strSoreNum - 1)))
                                strReq.Append("</FullName></ClassRef>")
                            End If
                        Else
                            If ClassRefName <> String.Empty Then
                                strReq.Append("<ClassRef><FullName>")
                                strReq.Append(clsQBFunctions.XMLEncodeNonAscii(ClassRefName))
                                strReq.Append("</FullName></ClassRef>")
                            End If
                        End If

                        strReq.Append("</ExpenseLineAdd>")
                    End If

                    While objDR.Read

                        Try
                            Dim CurDiscount As Double

                            ' ItemTotalDiscount is the discount for the whole row; the
                            ' calculations below divide it by the absolute quantity when they need
                            ' a per-unit figure.
                            CurDiscount = objDR("ItemTotalDiscount")

                            Dim CurTenderType As String
                            Dim CurSalesReceiptType As String
                            Dim CreditCardFee As Double


                            CurTenderType = clsQBFunctions.IsNull(objDR("TenderType"), 0)

                            Dim objCurConsignmentCostPer As Double = clsQBFunctions.IsNull(objDR("ConCostPer"), 0)
                            CurSalesReceiptType = clsQBFunctions.IsNull(objDR("SalesReceiptType"), "")
                            Dim objCurInvPrice As Double = clsQBFunctions.IsNull(objDR("InvPrice"), 0)
                            Dim objCurPrice As Double = clsQBFunctions.IsNull(objDR("Price"), 0)

                            Dim objCurQty As Double = objDR("Qty")
                            Dim objCurConsignmentCost As Double = clsQBFunctions.IsNull(objDR("ConCost"), 0)

                            Dim objTxnDate As Date = clsQBFunctions.IsNull(objDR("TxnDate"), Date.MinValue)

                            'Bug #328
                            If CBool(APP_Config.getAppSetting("EnableMaxDiscount")) Then
                                Dim objMaxDiscountPercent As Double
                                objMaxDiscountPercent = (APP_Config.getAppSetting("MaxDiscount") / 100)

                                ' A sale counts as over the cap when the item discount per unit
                                ' plus the markdown from the list price, taken as a fraction of
                                ' InvPrice, exceeds MaxDiscount. For example, with InvPrice 100,
                                ' Price 70, discount 5, qty 1 and MaxDiscount 20, the ratio is
                                ' (5 + 30) / 100 = 0.35, which is over 0.20, so the price is reset.
                                ' A zero InvPrice skips the check and avoids a division by zero.
                                If objCurInvPrice <> 0 AndAlso (CurDiscount / Math.Abs(objCurQty) + (objCurInvPrice - Math.Abs(objCurPrice))) / objCurInvPrice > objMaxDiscountPercent Then
                                    ' Continuing the example above, the price becomes (1 − 0.20) ×
                                    ' 100 + 5 = 85, so after the 5 discount the unit nets 80,
                                    ' exactly the cap.
                                    objCurPrice = ((1 - objMaxDiscountPercent) * objCurInvPrice) + (CurDiscount / Math.Abs(objCurQty))
                                End If
                            End If

                            ' Rows past the cut-off keep their line, but with every price, cost
                            ' and discount zeroed, so the fee and the line amount both come out 0
                            ' in whichever calculation applies.
                            If clsQBFunctions.IsNull(objDR("PastCutOff"), 0) = 1 Then
                                objCurConsignmentCostPer = 0
                                objCurConsignmentCost = 0
                                objCurInvPrice = 0
                                objCurPrice = 0
                                CurDiscount = 0
                            End If

                            ' The card fee is per unit: percent × (price − discount per unit).
                            ' With 3 percent, price 85, discount 5 and quantity 1 it is 0.03 × 80
                            ' = 2.40. The tender type must equal "Credit Card" exactly.
                            If IsNumeric(APP_Config.getAppSetting("CreditCardFeePercent")) Then
                                If clsQBFunctions.IsNull(objDR("TenderType"), "") = "Credit Card" Then
                                    CreditCardFee = ((APP_Config.getAppSetting("CreditCardFeePercent") / 100) * (objCurPrice - CurDiscount / Math.Abs(objCurQty)))

                                Else
                                    CreditCardFee = 0
                                End If
                            Else
                                CreditCardFee = 0
                            End If

                            ' Return rows with negative quantities are made positive, so every row
                            ' this query returns is billed with a positive quantity; sales and
                            ' deposits already have one.
                            If CurSalesReceiptType = "Sales" And objCurQty > 0 Then
                            ElseIf CurSalesReceiptType = "Return" And objCurQty < 0 Then
                                objCurQty = Math.Abs(objCurQty)
                            End If

                            ' In "price" mode the fee comes off the price the percentage is taken
                            ' from: the inventory price when HowToCalcPer is "inv", the sale price
                            ' otherwise.
                            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "price" Then
                                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                                    objCurInvPrice = objCurInvPrice - CreditCardFee
                                Else
                                    objCurPrice = objCurPrice - CreditCardFee
                                End If
                            End If

                            ' A zero fixed cost means the percentage applies, to InvPrice × qty
                            ' for "inv" and otherwise to price × qty minus the row discount; a
                            ' nonzero ConCost is paid per unit. With price 85, qty 1, discount 5
                            ' and 60 percent the share is (85 − 5) × 0.6 = 48, and in "price" mode
                            ' with the 2.40 fee it is (82.60 − 5) × 0.6 = 46.56.
                            If objCurConsignmentCost = 0 Then
                                If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                                    objCurConsignmentCost = (objCurInvPrice * objCurQty * (objCurConsignmentCostPer / 100))
                                Else
                                    objCurConsignmentCost = (((objCurPrice * objCurQty) - CurDiscount) * (objCurConsignmentCostPer / 100))
                                End If
                            Else
                                objCurConsignmentCost = objCurConsignmentCost * objCurQty
                            End If

                            If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "payout" Then
                                ' In "payout" mode the per-unit fee times the quantity comes off
                                ' the vendor's share: 48 − 2.40 × 1 = 45.60 in the example.
                                objCurConsignmentCost = objCurConsignmentCost - (CreditCardFee * objCurQty)
                            End If

                            ' The logged total adds each line rounded to cents with midpoints to
                            ' even, the same rounding used for the amount sent.
                            BillPriceDue = BillPriceDue + System.Math.Round(objCurConsignmentCost, 2)

                            objCurConsignmentCost = FormatCurrency(objCurConsignmentCost, 2, TriState.True, TriState.True, TriState.True)

                            'Fill Expense Rows For Bill  
                            strReq.Append("<ExpenseLineAdd>")
                            strReq.Append("<AccountRef>")
                            strReq.Append("<FullName>")
                            ' Each line posts to the item's own COGS account rather than a fixed
                            ' account.
                            strReq.Append(clsQBFunctions.XMLEncodeNonAscii(objDR("COGSAccount")))
                            strReq.Append("</FullName>")
                            strReq.Append("</AccountRef>")
                            strReq.Append("<Amount>")
                            ' Rounded to two places with midpoints going to the even digit, then
                            ' written like the deposit amounts, with no grouping and no
                            ' parentheses.
                            strReq.Append(FormatNumber(System.Math.Round(objCurConsignmentCost, 2, MidpointRounding.ToEven), 2, TriState.True, TriState.False, TriState.False))

                            strReq.Append("</Amount>")


                            ' The memo is the description, the quantity when it is not 1, and the
                            ' sale date as a short date in the current culture; a null date prints
                            ' Date.MinValue.
                            If objCurQty <> 1 Then
                                strReq.AppendFormat("<Memo>{0} X{1}, {2}</Memo>", clsQBFunctions.XMLEncodeNonAscii(objDR("Desc1")), objCurQty.ToString, objTxnDate.ToShortDateString)
                            Else
                                strReq.AppendFormat("<Memo>{0}, {1}</Memo>", clsQBFunctions.XMLEncodeNonAscii(objDR("Desc1")), objTxnDate.ToShortDateString)
                            End If

                            Dim strCustomerReference As String = String.Empty
                            ' With LinkBillLinesToCustomer, a line whose sale has a customer name
                            ' gets a CustomerRef and, further down, BillableStatus NotBillable, so
                            ' the cost is tied to the customer without being billable to them.
                            If LinkBillLinesToCustomer Then
                                strCustomerReference = clsQBFunctions.XMLEncodeNonAscii(objDR("CustomerName"))
                                If strCustomerReference <> String.Empty Then
                                    strReq.AppendFormat("<CustomerRef><FullName>{0}</FullName></CustomerRef>", strCustomerReference)
                                End If
                            End If

                            ' With several stores, a class is added only with POS data and only
                            ' when the store number is numeric, between 1 and the number of class
                            ' entries, and maps to a non-empty entry; non-POS multi-store lines
                            ' get no class.
                            If CInt(APP_Config.getAppSetting("MultiStoreCount")) > 1 Then
                                If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True AndAlso IsNumeric(objDR("StoreNumber")) AndAlso CInt(objDR("StoreNumber")) > 0 AndAlso My.Settings.MultiStoreClasses.Count >= CInt(objDR("StoreNumber")) Then
                                    If My.Settings.MultiStoreClasses Is Nothing = False AndAlso My.Settings.MultiStoreClasses.Item(objDR("StoreNumber") - 1) <> String.Empty Then
                                        strReq.Append("<ClassRef><FullName>")
                                        Try
                                            strReq.Append(clsQBFunctions.XMLEncodeNonAscii(My.Settings.MultiStoreClasses.Item(objDR("StoreNumber") - 1)))
                                        Catch docerr As Exception

                                        End Try
                                        strReq.Append("</FullName></ClassRef>")
                                    End If
                                End If
                            Else
                                If ClassRefName <> String.Empty Then
                                    ' "Mapped With Sales" sends the class ListID stored on the
                                    ' sale row; any other non-empty name is sent as a class
                                    ' FullName.
                                    If ClassRefName = "Mapped With Sales" Then
                                        strReq.AppendFormat("<ClassRef><ListID>{0}</ListID></ClassRef>", objDR("ClassListID"))
                                    Else
                                        strReq.AppendFormat("<ClassRef><FullName>{0}</FullName></ClassRef>", clsQBFunctions.XMLEncodeNonAscii(ClassRefName))
                                    End If
                                End If
                            End If
                            If LinkBillLinesToCustomer Then
                                If strCustomerReference <> String.Empty Then
                                    strReq.AppendFormat("<BillableStatus>NotBillable</BillableStatus>", strCustomerReference)
                                End If
                            End If


                            strReq.Append("</ExpenseLineAdd>")

                        Catch err As Exception
                            WriteLocalLog("clsBillEntry.EnterBill - Unable TO Write Expense line() " & objVendorSO.VendorName & objVendorSO.VendorListID & " --- ", "Error")
                            ' The bill is not sent without this line, so the vendor's rows stay open.
                            bolNoRows = True
                            MsgBox("Error With a Bill insert for " & objVendorSO.VendorName & objVendorSO.VendorListID & " : " & err.Message)

                        End Try

                    End While
                    ' The reader is closed before sending so the success path can write through
                    ' the same connection.
                    objDR.Close()
                    objCmd.Dispose()

                    strReq.Append("</BillAdd></BillAddRq></QBXMLMsgsRq></QBXML>")

                    frmMain.lblStatus.Text = "Entering Vendor Bills... Submitting Request"
                    ' DoEvents lets the status label repaint before the request, which can take
                    ' some time.
                    System.Windows.Forms.Application.DoEvents()
                    ' A vendor whose detail query returned no rows, or a line that could not be
                    ' built, gets no request at all, and the skip is written to the local log.
                    If bolNoRows <> True Then
                        ' The full request, and below the full response, are written to the local
                        ' log at Info level.
                        WriteLocalLog("clsBillEntry.EnterBill.Request --- " & strReq.ToString(), "Info")
                        Dim BillAddResponseXML As System.Xml.XmlDocument = QBFSComm.ProcessRequest(strReq.ToString)
                        frmMain.lblStatus.Text = "Entering Vendor Bills... Reading Response"
                        System.Windows.Forms.Application.DoEvents()
                        ' A Nothing response is reported with QBFSCommunication's error message
                        ' and logged, and the rows stay undone.
                        If Not BillAddResponseXML Is Nothing Then
                            WriteLocalLog("clsBillEntry.EnterBill.Response --- " & BillAddResponseXML.InnerXml.ToString(), "Info")
                            Dim BillAddResponseXMLList As System.Xml.XmlNodeList = BillAddResponseXML.SelectNodes("//QBXML/QBXMLMsgsRs/BillAddRs")
                            If BillAddResponseXMLList.Count = 0 Then
                                Dim ix As Integer
                                ix = MsgBox("Quickbooks did not respond to the last command it was sent, this is probably caused by an error. Please correct this error, The current vendor is " & objVendorSO.VendorName & objVendorSO.VendorListID & ". No bill has been inserted for this vendor because of the error. Would you like to continue inserting bills anyway?", vbYesNo, "Error")
                                If ix = vbNo Then
                                    QBFSComm.Close()
                                    Return BillEntriesWereEntered
                                Else
                                    GoTo cont
                                End If
                            End If

                            Dim ProcessError As String = ""
                            Dim ErrorFlag As Boolean
                            ' ErrorFlag and BailOut have no initializer, so VB keeps their values
                            ' from the previous key; once Yes sets BailOut, error dialogs stay
                            ' suppressed for the rest of the run.
                            Dim BailOut As Boolean

                            For i As Integer = 0 To BillAddResponseXMLList.Item(0).Attributes.Count - 1
                                Dim strAttributeName As String
                                strAttributeName = BillAddResponseXMLList.Item(0).Attributes.Item(i).Name.ToLower
                                Select Case strAttributeName
                                    Case "iteratorid"
                                    Case "iteratorremainingcount"
                                    Case "retcount"
                                    Case "statuscode"
                                    Case "statusseverity"
                                        If BillAddResponseXMLList.Item(0).Attributes.Item(i).InnerText.ToLower = "error" Then
                                            ErrorFlag = False
                                        Else
                                            ErrorFlag = True
                                        End If
                                    Case "statusmessage"
                                        ProcessError = BillAddResponseXMLList.Item(0).Attributes.Item(i).InnerText
                                    Case "requestid"
                                End Select

                            Next

                            ' An accepted bill marks the key's rows done: all three row kinds in
                            ' the range for this vendor's items, limited to the order when one
                            ' applies.
                            If ErrorFlag = True Then
                                frmMain.lblStatus.Text = "Entering Vendor Bills... Post Success"
                                System.Windows.Forms.Application.DoEvents()
                                BillEntriesWereEntered = True

                                MarkBillsDone(objVendorSO, "Sales", SalesReceiptStartDate, SalesReceiptEndDate)

                                EnterTransactionLog(objVendorSO.VendorName, "Bill", BillPriceDue)

                            Else
                                frmMain.lblStatus.Text = "Entering Vendor Bills... Post Failed"
                                System.Windows.Forms.Application.DoEvents()
                                Dim ix As Integer
                                For Each ErrRecord As System.Xml.XmlNode In BillAddResponseXMLList
                                    If BailOut = False Then
                                        If ErrRecord.Attributes.Item(0).InnerText = "3140" Then
                                            If InStr(ProcessError, "There is an invalid reference to QuickBooks Account """" in the Bill.") > 0 Then
                                                ix = MsgBox("Please be sure that you have connected your QuickBooks© to your QuickBooks Point Of Sale©, this can be done by going to Financial in the top menu of QuickBooks Point Of Sale©. If this is not turned on you will have to refresh your data with step 1 after doing so. Quickbooks© Error: " & ProcessError & vbCrLf & "Would you like to suppress additional errors for this bill insert?", vbYesNoCancel, ErrRecord.Attributes.Item(1).InnerText & "-" & ErrRecord.Attributes.Item(0).InnerText)
                                            Else
                                                ix = MsgBox("QuickBooks© is unable to find the Vendor, AP Account, or Class you specified for this bill insert. Please see the following error for details on what account is the problem and correct your settings or vendor name as necessary. Quickbooks© Error: " & ProcessError & vbCrLf & "Would you like to suppress additional errors for this bill insert?", vbYesNoCancel, ErrRecord.Attributes.Item(1).InnerText & "-" & ErrRecord.Attributes.Item(0).InnerText)
                                            End If
                                        Else
                                            ix = MsgBox(ProcessError & vbCrLf & "Would you like to suppress additional errors for this bill insert?", vbYesNoCancel, ErrRecord.Attributes.Item(1).InnerText & "-" & ErrRecord.Attributes.Item(0).InnerText)
                                        End If

                                        If ix = vbCancel Then
                                            QBFSComm.Close()
                                            Return BillEntriesWereEntered
                                        ElseIf ix = vbYes Then
                                            BailOut = True
                                        End If
                                    End If
                                Next
                            End If
                        Else
                            MsgBox("QuickBooks did not respond to the request to insert a bill. Error Message: " & QBFSComm.ErrorMessage)
                            WriteLocalLog("clsBillEntry.EnterBill - No Response " & strReq.ToString() & " --- ", "Error")
                        End If
                    Else
                        ' Keys with no detail rows or a failed line are only logged here, with no
                        ' message box.
                        WriteLocalLog("clsBillEntry.EnterBill - Bad Set() " & objVendorSO.VendorName & " --- ", "Error")
                    End If
cont:
                    BillPriceDue = 0

                Catch err2 As Exception
                    ' An exception while building or sending a bill resets the total, shows a
                    ' message and logs it, and the loop continues with the next key.
                    BillPriceDue = 0
                    MsgBox("Error With a Bill insert for " & objVendorSO.VendorName & " : " & err2.Message)
                    WriteLocalLog("clsBillEntry.EnterBill - Individual Bill() " & objVendorSO.VendorName & " --- " & err2.Message, "Error")
                End Try
            Next

            QBFSComm.Close()

        Catch err As Exception
            MsgBox("Unable To Continue With Bill Insert: " & err.Message)
            WriteLocalLog("clsBillEntry.EnterBill() --- " & err.Message, "Error")
        End Try

        Return BillEntriesWereEntered
    End Function

    ''' <summary>
    ''' Creates one vendor credit per vendor for the undone returns with positive quantities and
    ''' sales with negative quantities in the range, one expense line per row on the item's COGS
    ''' account. Sales orders are not split out. Returns True when there is nothing to credit or a
    ''' credit was accepted, and False when QuickBooks cannot be opened or no credit got in.
    ''' </summary>
    Public Function EnterReturns(ByVal SalesReceiptStartDate As DateTime, ByVal SalesReceiptEndDate As DateTime, ByVal BillEntryDte As DateTime, ByVal BillDueDte As DateTime, ByVal BillMemo As String, ByVal RefNumber As String, ByVal ClassRefName As String, APAccountRef As String, LinkBillLinesToCustomer As Boolean) As Boolean
        Dim BillEntriesWereEntered As Boolean
        Dim CurrentBillTotal As Double
        Dim ProcessError As String


        frmMain.lblStatus.Text = "Reading Vendor Credits In QuickBooks..."
        frmMain.pb.Value = frmMain.pb.Minimum

        Dim PriceString As String
        Dim count As Integer = 0

        Dim objCmd As SQLiteCommand
        Dim objDR As SQLiteDataReader
        Dim strSQL As StringBuilder

        strSQL = New StringBuilder
        ' Vendors are keyed by name and ListID together. Rows with a null name are dropped even
        ' when the ListID would identify the vendor, and the detail query below filters by name in
        ' both modes.
        strSQL.Append("SELECT DISTINCT VendorName, VendorListID FROM Inventory INNER JOIN Sales ON Inventory.ListID = Sales.ItemListID WHERE ")
        strSQL.Append("@StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND ")
        strSQL.Append("(Sales.Done=0) AND (ConCostPer <> '0' OR ConCost <> '0') AND ")
        strSQL.Append("(((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty > 0)) ")
        strSQL.Append(" OR ((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty < 0)));")

        objCmd = New SQLiteCommand
        With objCmd
            .Connection = conn
            .CommandType = CommandType.Text
            .CommandText = strSQL.ToString
            .Parameters.AddWithValue("@StartDate", clsQBFunctions.FormatTextDate(SalesReceiptStartDate))
            .Parameters.AddWithValue("@EndDate", clsQBFunctions.FormatTextDate(SalesReceiptEndDate))
            objDR = .ExecuteReader
        End With

        ' No rows means there is nothing to credit, which is reported as success with True.
        If objDR.HasRows = False Then
            frmMain.lblStatus.Text = ""
            objDR.Close()
            objCmd.Dispose()
            Return True
        End If

        Dim objColl As New Microsoft.VisualBasic.Collection
        Dim objVendorNPair As VendorSOPair
        While objDR.Read
            objVendorNPair = New VendorSOPair
            If Not objDR("VendorName") Is DBNull.Value Then
                objVendorNPair.VendorName = objDR("VendorName")
                objVendorNPair.VendorListID = clsQBFunctions.IsNull(objDR("VendorListID"), "")
                objColl.Add(objVendorNPair)
            Else
                MsgBox("There is an item in the QBPOS Database that is marked as a consignment Item, yet has no vendor selected. Ability Consignment is unable to generate a return for this item. Please ensure all items have a vendor selected.")
            End If
        End While
        objDR.Close()
        objCmd.Dispose()

        Dim QBFSComm As New QBFS.QBFSCommunication
        ' A failed connection returns False without a message.
        If Not QBFSComm.Connect(APP_Config.getAppSetting("QBWFileLoc")) Then
            QBFSComm.Close()
            Return False
        End If

        Try
            frmMain.lblStatus.Text = "Entering Vendor Credits In QuickBooks..."
            ' Maximum equals the vendor count here, so count reaches every step of the bar.
            frmMain.pb.Maximum = objColl.Count

            For Each objVendorSO As clsBillEntry.VendorSOPair In objColl

                count += 1

                If count <= frmMain.pb.Maximum Then
                    frmMain.pb.Value = count
                End If

                Dim strReq As New StringBuilder
                strReq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)
                strReq.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")
                ' VendorCreditAdd carries no DueDate, unlike the bills.
                strReq.Append("<VendorCreditAddRq><VendorCreditAdd>")
                If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                    strReq.AppendFormat("<VendorRef><FullName>{0}</FullName></VendorRef>", clsQBFunctions.XMLEncodeNonAscii(Left(objVendorSO.VendorName, 41)))
                Else
                    ' Without POS data the vendor ListID, cut to 41 characters and XML-encoded,
                    ' identifies the vendor.
                    strReq.AppendFormat("<VendorRef><ListID>{0}</ListID></VendorRef>", clsQBFunctions.XMLEncodeNonAscii(Left(objVendorSO.VendorListID, 41)))
                End If
                If APAccountRef <> "" Then strReq.AppendFormat("<APAccountRef><FullName>{0}</FullName></APAccountRef>", clsQBFunctions.XMLEncodeNonAscii(APAccountRef))
                strReq.AppendFormat("<TxnDate>{0}</TxnDate>", clsQBFunctions.FormatTextDate(BillEntryDte))
                If RefNumber <> "" Then strReq.AppendFormat("<RefNumber>{0}</RefNumber>", clsQBFunctions.XMLEncodeNonAscii(RefNumber))
                If BillMemo <> "" Then strReq.AppendFormat("<Memo>{0}</Memo>", clsQBFunctions.XMLEncodeNonAscii(BillMemo))


                strSQL = New StringBuilder
                If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                    strSQL.Append("SELECT Sales.StoreNumber, Sales.Desc1, Sales.Qty, Sales.ItemTotalDiscount, Sales.Price, Sales.PastCutOff, Sales.TenderType, Sales.TxnDate, Sales.CustomerName, ")
                    strSQL.Append("Inventory.CogsAccount, Inventory.VendorListID, Inventory.ConCostPer, Inventory.ConCost, Inventory.Price as InvPrice, Sales.ClassListID as ClassListID ")
                Else
                    strSQL.Append("SELECT Sales.StoreNumber, Inventory.Desc1, Sales.Qty, Sales.ItemTotalDiscount, Sales.Price, Sales.PastCutOff, Sales.TenderType, Sales.TxnDate, Sales.CustomerName, ")
                    strSQL.Append("Inventory.CogsAccount, Inventory.VendorListID, Inventory.ConCostPer, Inventory.ConCost, Inventory.Price as InvPrice, Sales.ClassListID as ClassListID ")
                End If
                strSQL.Append("FROM Inventory INNER JOIN Sales ON Inventory.ListID = Sales.ItemListID ")
                strSQL.Append("WHERE ")
                strSQL.Append("@StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND ")
                strSQL.Append("(Inventory.VendorName = @VendorName) AND (Sales.Done=0) AND ")
                If CBool(APP_Config.getAppSetting("HideCutOffItems")) = True Then
                    strSQL.Append("(Sales.PastCutOff = 0) AND ")
                End If
                strSQL.Append("(((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty > 0)) ")
                strSQL.Append(" OR ((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty < 0)));")

                objCmd = New SQLiteCommand
                With objCmd
                    .Connection = conn
                    .CommandType = CommandType.Text
                    .CommandText = strSQL.ToString
                    .Parameters.AddWithValue("@StartDate", clsQBFunctions.FormatTextDate(SalesReceiptStartDate))
                    .Parameters.AddWithValue("@EndDate", clsQBFunctions.FormatTextDate(SalesReceiptEndDate))
                    .Parameters.AddWithValue("@VendorName", objVendorSO.VendorName)
                    objDR = .ExecuteReader
                End With

                ' There is no Try per row: an error on any row goes to the outer Catch, which ends
                ' the whole run after the credits already sent.
                While objDR.Read

                    Dim CurDiscount As Double
                    Dim CurInvPrice As Double
                    Dim CurPrice As Double

                    Dim CurDate As Date
                    Dim CreditCardFee As Double

                    CurDate = clsQBFunctions.IsNull(objDR("TxnDate"), Date.MinValue)

                    CurDiscount = clsQBFunctions.IsNull(objDR("ItemTotalDiscount"), 0)
                    CurPrice = objDR("Price")
                    ' Price and InvPrice are read without a null default, so a null value throws
                    ' into the outer Catch.
                    CurInvPrice = objDR("InvPrice")
                    ' The same maximum-discount cap as in EnterBill, with the per-unit discount
                    ' taken over the absolute quantity.
                    If CBool(APP_Config.getAppSetting("EnableMaxDiscount")) Then
                        Dim objMaxDiscountPercent As Double
                        objMaxDiscountPercent = (APP_Config.getAppSetting("MaxDiscount") / 100)

                        If CurInvPrice <> 0 AndAlso (CurDiscount / Math.Abs(CDbl(objDR("Qty"))) + (CurInvPrice - Math.Abs(CurPrice))) / CurInvPrice > objMaxDiscountPercent Then
                            CurPrice = ((1 - objMaxDiscountPercent) * CurInvPrice) + (CurDiscount / Math.Abs(CDbl(objDR("Qty"))))
                        End If
                    End If

                    If IsNumeric(APP_Config.getAppSetting("CreditCardFeePercent")) Then
                        If clsQBFunctions.IsNull(objDR("TenderType"), "") = "Credit Card" Then
                            CreditCardFee = ((APP_Config.getAppSetting("CreditCardFeePercent") / 100) * (CurPrice - (objDR("ItemTotalDiscount") / Math.Abs(CDbl(objDR("Qty"))))))

                        Else
                            CreditCardFee = 0
                        End If
                    Else
                        CreditCardFee = 0
                    End If

                    'Fill Expense Rows For Bill  
                    strReq.Append("<ExpenseLineAdd>")
                    strReq.AppendFormat("<AccountRef><FullName>{0}</FullName></AccountRef>", clsQBFunctions.XMLEncodeNonAscii(objDR("CogsAccount")))

                    ' In "price" mode the fee comes off InvPrice or the sale price, depending on
                    ' HowToCalcPer, as in EnterBill.
                    If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "price" Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            CurInvPrice = CurInvPrice - CreditCardFee
                        Else
                            CurPrice = CurPrice - CreditCardFee
                        End If
                    End If

                    ' Amounts use the absolute quantity because these rows include negative sales.
                    ' A return of 1 at price 85 with discount 5 and 60 percent credits (85 − 5) ×
                    ' 0.6 = 48, a fixed ConCost of 30 on quantity −2 credits 60, and a row past
                    ' the cut-off credits 0.
                    If clsQBFunctions.IsNull(objDR("PastCutOff"), 0) = 1 Then
                        PriceString = 0
                    ElseIf objDR("ConCost") = 0 Then
                        If APP_Config.getAppSetting("HowToCalcPer").ToLower = "inv" Then
                            PriceString = (Math.Abs(CDbl(objDR("Qty"))) * CurInvPrice) * (objDR("ConCostPer") / 100)
                        Else
                            PriceString = (((Math.Abs(CDbl(objDR("Qty"))) * CurPrice) - objDR("ItemTotalDiscount")) * (objDR("ConCostPer") / 100))
                        End If

                    Else
                        PriceString = Math.Abs(CDbl(objDR("Qty"))) * objDR("ConCost")
                    End If

                    If LCase(APP_Config.getAppSetting("CCPaymentReductionFrom")) = "payout" Then
                        PriceString = PriceString - (CreditCardFee * Math.Abs(CDbl(objDR("Qty"))))
                    End If

                    ' CurrentBillTotal adds the unrounded amount, while the Amount element carries
                    ' it at two decimals.
                    strReq.AppendFormat("<Amount>{0}</Amount>", FormatNumber(PriceString, 2, TriState.True, TriState.False, TriState.False))
                    CurrentBillTotal = CDbl(PriceString) + CurrentBillTotal

                    If Math.Abs(objDR("Qty")) <> 1 Then
                        strReq.AppendFormat("<Memo>{0} X{1}, {2}</Memo>", clsQBFunctions.XMLEncodeNonAscii(objDR("Desc1")), Math.Abs(objDR("Qty")), CurDate.ToShortDateString)
                    Else
                        strReq.AppendFormat("<Memo>{0}, {1}</Memo>", clsQBFunctions.XMLEncodeNonAscii(objDR("Desc1")), CurDate.ToShortDateString)
                    End If

                    Dim customerName As String = String.Empty
                    If LinkBillLinesToCustomer Then
                        customerName = clsQBFunctions.XMLEncodeNonAscii(objDR("CustomerName"))
                        If customerName <> String.Empty Then
                            strReq.AppendFormat("<CustomerRef><FullName>{0}</FullName></CustomerRef>", customerName)
                        End If
                    End If

                    ' Unlike EnterBill, the store class here applies whether or not POS data is
                    ' used.
                    If CInt(APP_Config.getAppSetting("MultiStoreCount")) > 1 Then
                        If IsNumeric(objDR("StoreNumber")) AndAlso CInt(objDR("StoreNumber")) > 0 AndAlso My.Settings.MultiStoreClasses.Count >= CInt(objDR("StoreNumber")) AndAlso My.Settings.MultiStoreClasses.Item(objDR("StoreNumber") - 1) <> String.Empty Then
                            strReq.AppendFormat("<ClassRef><FullName>{0}</FullName></ClassRef>", clsQBFunctions.XMLEncodeNonAscii(My.Settings.MultiStoreClasses.Item(objDR("StoreNumber") - 1)))
                        End If
                    Else
                        If ClassRefName <> String.Empty Then
                            If ClassRefName = "Mapped With Sales" Then
                                strReq.AppendFormat("<ClassRef><ListID>{0}</ListID></ClassRef>", objDR("ClassListID"))
                            Else
                                strReq.AppendFormat("<ClassRef><FullName>{0}</FullName></ClassRef>", clsQBFunctions.XMLEncodeNonAscii(ClassRefName))
                            End If
                        End If
                    End If
                    If LinkBillLinesToCustomer AndAlso customerName <> String.Empty Then
                        strReq.AppendFormat("<BillableStatus>NotBillable</BillableStatus>", customerName)
                    End If
                    strReq.Append("</ExpenseLineAdd>")
                End While

                objDR.Close()
                objDR.Dispose()

                strReq.Append("</VendorCreditAdd></VendorCreditAddRq></QBXMLMsgsRq></QBXML>")


                ' Only VendorCreditAddRs elements are read; an empty list means no usable answer.
                Dim BillAddResponseXMLList As System.Xml.XmlNodeList = QBFSComm.ProcessRequest(strReq.ToString).SelectNodes("//QBXML/QBXMLMsgsRs/VendorCreditAddRs")
                If BillAddResponseXMLList.Count = 0 Then
                    Dim ix As Integer
                    ix = MsgBox("Quickbooks did not respond to the last command it was sent, this is probably caused by an error. Please correct this error, The current vendor is " & objVendorSO.VendorName & ". No vendor credit has been inserted for this vendor because of the error. Would you like to continue inserting vendor credits anyway?", vbYesNo, "Error")
                    ' No ends the run, and the Finally below still closes the connection; Yes
                    ' skips to cont without marking any rows.
                    If ix = vbNo Then
                        Return BillEntriesWereEntered
                    Else
                        GoTo cont
                    End If
                End If

                ProcessError = ""
                Dim ErrorFlag As Boolean
                Dim BailOut As Boolean

                For i As Integer = 0 To BillAddResponseXMLList.Item(0).Attributes.Count - 1
                    Dim strAttributeName As String
                    strAttributeName = BillAddResponseXMLList.Item(0).Attributes.Item(i).Name.ToLower
                    Select Case strAttributeName
                        Case "iteratorid"
                        Case "iteratorremainingcount"
                        Case "retcount"
                        Case "statuscode"
                        Case "statusseverity"
                            If BillAddResponseXMLList.Item(0).Attributes.Item(i).InnerText.ToLower = "error" Then
                                ErrorFlag = False
                            Else
                                ErrorFlag = True
                            End If
                        Case "statusmessage"
                            ProcessError = BillAddResponseXMLList.Item(0).Attributes.Item(i).InnerText
                        Case "requestid"
                    End Select

                Next

                ' An accepted credit marks the vendor's return rows done across every order and
                ' logs the total with type "Credit".
                If ErrorFlag = True Then
                    BillEntriesWereEntered = True

                    MarkBillsDone(objVendorSO, "Return", SalesReceiptStartDate, SalesReceiptEndDate)

                    EnterTransactionLog(objVendorSO.VendorName, "Credit", CurrentBillTotal)

                Else
                    Dim ix As Integer
                    For Each ErrRecord As System.Xml.XmlNode In BillAddResponseXMLList
                        If BailOut = False Then
                            If ErrRecord.Attributes.Item(0).InnerText = "3140" Then
                                If InStr(ProcessError, "There is an invalid reference to QuickBooks Account """" in the Bill.") > 0 Then
                                    ix = MsgBox("Please be sure that you have connected your QuickBooks© to your QuickBooks Point Of Sale©, this can be done by going to Financial in the top menu of QuickBooks Point Of Sale©. If this is not turned on you will have to refresh your data with step 1 after doing so. Quickbooks© Error: " & ProcessError & vbCrLf & "Would you like to suppress additional errors for this bill insert?", vbYesNoCancel, ErrRecord.Attributes.Item(1).InnerText & "-" & ErrRecord.Attributes.Item(0).InnerText)
                                Else
                                    ix = MsgBox("QuickBooks© is unable to find the Vendor, AP Account, or Class you specified for this bill insert. Please see the following error for details on what account is the problem and correct your settings or vendor name as necessary. Quickbooks© Error: " & ProcessError & vbCrLf & "Would you like to suppress additional errors for this bill insert?", vbYesNoCancel, ErrRecord.Attributes.Item(1).InnerText & "-" & ErrRecord.Attributes.Item(0).InnerText)
                                End If
                            Else
                                ix = MsgBox(ProcessError & vbCrLf & "Would you like to suppress additional errors for this Vendor Credit insert?", vbYesNoCancel, ErrRecord.Attributes.Item(1).InnerText & "-" & ErrRecord.Attributes.Item(0).InnerText)
                            End If

                            If ix = vbCancel Then
                                Return BillEntriesWereEntered
                            ElseIf ix = vbYes Then
                                BailOut = True
                            End If
                        End If
                    Next
                End If
' Resets the total for the next vendor; the skip after no response also lands here.
cont:
                CurrentBillTotal = 0
            Next
        Catch err As Exception
            MsgBox("Unable To Continue With Vendor Credit Insert: " & err.Message)
            WriteLocalLog("clsBillEntry.EnterReturns() --- " & err.Message, "Error")
        Finally
            ' The connection is closed on every way out of the loop.
            QBFSComm.Close()
        End Try

        Return BillEntriesWereEntered
    End Function

    ''' <summary>
    ''' A second call does nothing because conn is set to Nothing after it is closed.
    ''' </summary>
    Public Sub Dispose()
        If conn IsNot Nothing Then
            conn.Close()
            conn = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The connection opens at construction from APP_Common.curDatabase; a failure to open throws
    ''' to the caller before any method can run.
    ''' </summary>
    Public Sub New()
        conn = New SQLiteConnection
        conn.ConnectionString = APP_Common.curDatabase
        conn.Open()
    End Sub

    ''' <summary>
    ''' Returns the full names of QuickBooks accounts of type AccountsPayable. The collection is
    ''' empty when no company file is configured, when the connection fails (with a message) or on
    ''' an exception.
    ''' </summary>
    Public Function GetQBApAccountList() As Microsoft.VisualBasic.Collection
        Dim objColl As New Microsoft.VisualBasic.Collection
        Try

            If APP_Config.getAppSetting("QBWFileLoc") = String.Empty Then
                MsgBox("A QuickBooks Financial connection has not been set up yet, Unable to Look up valid AP Accounts.")
                Return objColl
            End If

            Dim strReq As New System.Text.StringBuilder

            strReq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)
            strReq.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")
            strReq.Append("<AccountQueryRq><AccountType>AccountsPayable</AccountType>")
            ' IncludeRetElement limits each returned account to IsActive and FullName; only
            ' FullName is read.
            strReq.Append("<IncludeRetElement>IsActive</IncludeRetElement><IncludeRetElement>FullName</IncludeRetElement></AccountQueryRq>")
            strReq.Append("</QBXMLMsgsRq></QBXML>")

            Dim response As System.Xml.XmlNodeList
            Dim clsqbfs As New QBFS.QBFSCommunication

            If clsqbfs.Connect(APP_Config.getAppSetting("QBWFileLoc")) Then
                response = clsqbfs.ProcessRequest(strReq.ToString).SelectNodes("//QBXML/QBXMLMsgsRs/AccountQueryRs/AccountRet")
                For Each rec As System.Xml.XmlNode In response
                    ' A missing FullName node comes back as an empty string through IsNullXML, so
                    ' the collection can hold empty entries.
                    objColl.Add(clsQBFunctions.IsNullXML(rec.SelectSingleNode("FullName"), ""))
                Next
            Else
                MsgBox(clsqbfs.ErrorMessage)
            End If

            clsqbfs.Close()
            clsqbfs = Nothing

        Catch ex As Exception
            MsgBox("Unable to Read QB Class List. " & ex.Message)

        End Try
        Return objColl
    End Function

    ''' <summary>
    ''' Returns the full names of active classes, in response order. It returns Nothing when no file
    ''' is configured, when the connection fails or on an exception, so callers must test for
    ''' Nothing. ForceSilent hides the first and last of those messages but not the connection
    ''' error.
    ''' </summary>
    Public Function GetQBClassList(Optional ByVal ForceSilent As Boolean = False) As String()
        Dim QBClassContainer() As String

        Try

            If APP_Config.getAppSetting("QBWFileLoc") = String.Empty Then
                If ForceSilent = False Then
                    MsgBox("A QuickBooks Financial connection has not been set up yet, Multi - Store options can not be set up till Consignment is connected to a QuickBooks File")
                End If
                Return QBClassContainer
            End If

            Dim strReq As New System.Text.StringBuilder
            strReq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)
            strReq.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")
            strReq.Append("<ClassQueryRq><ActiveStatus>ActiveOnly</ActiveStatus><IncludeRetElement>FullName</IncludeRetElement></ClassQueryRq>")
            strReq.Append("</QBXMLMsgsRq></QBXML>")

            Dim response As System.Xml.XmlNodeList
            Dim clsqbfs As New QBFS.QBFSCommunication

            If clsqbfs.Connect(APP_Config.getAppSetting("QBWFileLoc")) Then
                ' Each ClassRet carries only FullName, the one element the request asked for.
                response = clsqbfs.ProcessRequest(strReq.ToString).SelectNodes("//QBXML/QBXMLMsgsRs/ClassQueryRs/ClassRet")
                'Pass Array of Class Names That Are Currently Active In QB
                ReDim QBClassContainer(response.Count - 1)
                Dim i As Integer
                For Each rec As System.Xml.XmlNode In response
                    QBClassContainer(i) = clsQBFunctions.IsNullXML(rec.SelectSingleNode("FullName"), "")
                    i += 1
                Next
            Else
                MsgBox(clsqbfs.ErrorMessage, MsgBoxStyle.OkOnly, "Ability Consignment - Message From QuickBooks")
            End If

            clsqbfs.Close()
            clsqbfs = Nothing

        Catch err As Exception
            If ForceSilent = False Then
                MsgBox("Unable to Read QB Class List. " & err.Message)
            End If

        End Try

        Return QBClassContainer
    End Function

    ''' <summary>
    ''' Sums the expense-line amounts of QuickBooks bills with this RefNumber whose vendor full name
    ''' equals VendorName exactly, leaving out lines whose memo contains "Advances Against
    ''' Deposits". It uses the caller's already open connection. Zero means no matching bill, or
    ''' matching bills whose counted lines total zero; EnterBillsFromDeposits treats zero as not yet
    ''' billed.
    ''' </summary>
    Private Function GetBillTotalByRefNum(ByRef instQBFS As QBFSCommunication, ByVal BillRefNumber As String, ByVal VendorName As String) As Double

        Dim BillTotal As Double = 0
        Dim strReq As New StringBuilder

        strReq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?><QBXML><QBXMLMsgsRq onError = ""stopOnError"">", APP_Config.QBXMLVersion)
        ' IncludeLineItems makes the response carry the ExpenseLineRet elements the loop below
        ' sums; the RefNumber is sent without XML encoding.
        strReq.AppendFormat("<BillQueryRq><RefNumber>{0}</RefNumber><IncludeLineItems>1</IncludeLineItems></BillQueryRq>", BillRefNumber)
        strReq.Append("</QBXMLMsgsRq></QBXML>")

        Dim BillNodes As System.Xml.XmlNodeList = instQBFS.ProcessRequest(strReq.ToString).SelectNodes("//QBXML/QBXMLMsgsRs/BillQueryRs/BillRet")
        For Each BillRec As System.Xml.XmlNode In BillNodes
            ' A RefNumber can be shared by bills of different vendors, so those bills are filtered
            ' out by vendor name.
            If clsQBFunctions.IsNullXML(BillRec.SelectSingleNode("VendorRef/FullName"), "") = VendorName Then
                Dim objExpenseLines As System.Xml.XmlNodeList = BillRec.SelectNodes("ExpenseLineRet")
                For Each ExpenseLineRec As System.Xml.XmlNode In objExpenseLines
                    If CStr(clsQBFunctions.IsNullXML(ExpenseLineRec.SelectSingleNode("Memo"), "")).Contains("Advances Against Deposits") = False Then
                        BillTotal += clsQBFunctions.IsNullXML(ExpenseLineRec.SelectSingleNode("Amount"), 0)
                    End If
                Next
            End If
        Next

        Return BillTotal

    End Function

    ''' <summary>
    ''' Sets Done = 1 on the Sales rows in the date range of every inventory item that belongs to the
    ''' vendor. When the SOTxnID is not "ALL", only items and rows of that sales order are included.
    ''' "Deposit" marks only the order's deposit receipts. Any other SaleType returns without changing
    ''' anything. The result is True when the updates ran
    ''' and False when an exception was logged.
    ''' </summary>
    Private Function MarkBillsDone(ByVal Vendor As VendorSOPair, ByVal SaleType As String, ByVal StartDate As DateTime, ByVal EndDate As DateTime) As Boolean

        Try
            ' The Long order key becomes text so it can be compared with the "ALL" marker and
            ' bound as a parameter; an order-less key becomes "0".
            Dim SOTxnID As String = Vendor.SOTxnID
            ' Credits, and bills while sales orders are not processed, take the vendor's rows of
            ' every order, as their queries do.
            If SaleType = "Return" OrElse Not CBool(APP_Config.getAppSetting("ProcessSalesOrders")) Then SOTxnID = "ALL"

            Dim strSQL As New Text.StringBuilder

            If SaleType = "Sales" Then
                ' The update is keyed by item, receipt type and the date range used to build the
                ' bill (and its sales order unless "ALL"), so only the rows the bill carried are
                ' marked.
                strSQL.Append("UPDATE Sales SET Done = 1 WHERE Sales.ItemListID = @ListID AND ")
                strSQL.Append("@StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND ")
                If SOTxnID <> "ALL" Then strSQL.Append("Sales.SOTxnID = @SOTxnID AND ")
                strSQL.Append("(((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty > 0)) ")
                strSQL.Append(" OR ((Sales.SalesReceiptType = 'Deposit') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty > 0))")
                strSQL.Append(" OR ((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty < 0)));")

            ElseIf SaleType = "Deposit" Then
                ' The order's deposit receipts, which its deposit bill carried. The order's sale is
                ' left for its own bill, which takes the deposit bills back off.
                strSQL.Append("UPDATE Sales SET Done = 1 WHERE Sales.ItemListID = @ListID AND ")
                strSQL.Append("@StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND Sales.SOTxnID = @SOTxnID AND ")
                strSQL.Append("Sales.SalesReceiptType = 'Deposit' AND Sales.HistoryDocStatus = 'Regular' AND Sales.Qty > 0;")

            ElseIf SaleType = "Return" Then
                ' The rows EnterReturns credits; deposit rows are left for the bills.
                strSQL.Append("UPDATE Sales SET Done = 1 WHERE Sales.ItemListID = @ListID AND ")
                strSQL.Append("@StartDate <= Sales.txnDate AND @EndDate >= Sales.txnDate AND ")
                strSQL.Append("(((Sales.SalesReceiptType = 'Return') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty > 0)) ")
                strSQL.Append(" OR ((Sales.SalesReceiptType = 'Sales') AND (Sales.HistoryDocStatus = 'Regular') AND (Sales.Qty < 0)));")
            Else
                'Exit before we break anything
                Exit Function
            End If


            Dim objCmd As SQLiteCommand
            Dim objDR As SQLiteDataReader
            ' Starts as an empty array and grows by one per row with ReDim Preserve. With the
            ' order join an item appears once per matching sale row, so the same item can be
            ' updated more than once, which changes nothing further.
            Dim ListIDArray(-1) As String

            objCmd = New SQLiteCommand
            objCmd.Connection = conn
            objCmd.CommandType = CommandType.Text

            'Get List ID List Of Inventory Items To Be Updated
            If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                If SOTxnID = "ALL" Then
                    objCmd.CommandText = "SELECT ListID FROM Inventory WHERE Inventory.VendorName = @VendorName;"
                Else
                    ' This join picks items the vendor has on the order regardless of date; the
                    ' date range is applied by the UPDATE itself.
                    objCmd.CommandText = "SELECT Inventory.ListID FROM Inventory INNER JOIN Sales ON Inventory.ListID = Sales.ItemListID WHERE Inventory.VendorName = @VendorName AND SOTxnID = @SOTxnID;"
                    objCmd.Parameters.AddWithValue("@SOTxnID", SOTxnID)
                End If
            Else
                If SOTxnID = "ALL" Then
                    objCmd.CommandText = "SELECT ListID FROM Inventory WHERE Inventory.VendorListID = @VendorListID;"
                Else
                    objCmd.CommandText = "SELECT Inventory.ListID FROM Inventory INNER JOIN Sales ON Inventory.ListID = Sales.ItemListID WHERE Inventory.VendorListID = @VendorListID AND SOTxnID = @SOTxnID;"
                    objCmd.Parameters.AddWithValue("@SOTxnID", SOTxnID)
                End If
            End If
            ' The vendor parameter matches the column the chosen SELECT filters by.
            If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                objCmd.Parameters.AddWithValue("@VendorName", Vendor.VendorName)
            Else
                objCmd.Parameters.AddWithValue("@VendorListID", Vendor.VendorListID)
            End If
            objDR = objCmd.ExecuteReader
            While objDR.Read()
                ReDim Preserve ListIDArray(ListIDArray.Length)
                ListIDArray(ListIDArray.Length - 1) = objDR("ListID")
            End While
            objDR.Close()

            'Update All ListID'S
            objCmd.CommandText = strSQL.ToString
            ' Parameters are cleared and rebound for each item, since the SELECT's parameters are
            ' still attached to the command.
            For Idx As Integer = 0 To ListIDArray.Length - 1
                objCmd.Parameters.Clear()
                objCmd.Parameters.AddWithValue("@ListID", ListIDArray(Idx))
                objCmd.Parameters.AddWithValue("@StartDate", clsQBFunctions.FormatTextDate(StartDate))
                objCmd.Parameters.AddWithValue("@EndDate", clsQBFunctions.FormatTextDate(EndDate))
                If SOTxnID <> "ALL" Then objCmd.Parameters.AddWithValue("@SOTxnID", SOTxnID)

                ' When the connection is not open, the item's update is skipped after letting the
                ' form process messages; it is not retried.
                If conn.State = ConnectionState.Open Then
                    objCmd.ExecuteNonQuery()
                Else
                    Application.DoEvents()
                End If
            Next
            objCmd.Dispose()
            Return True

        Catch ex As Exception
            ' Errors are logged and reported as False; the entry methods ignore the returned
            ' value.
            WriteLocalLog("clsBillEntry.MarkBillDone() --- " & ex.Message, "Error")
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Writes one Transactions row: today's date, the type ("Bill" or "Credit" from the callers),
    ''' the amount in TDesc and the vendor name. The amount arrives as a Double converted to text in
    ''' the current culture, so 56.4 is stored as "56.4". Returns False and logs on failure.
    ''' </summary>
    Private Function EnterTransactionLog(ByVal VendName As String, ByVal SaleType As String, ByVal SaleAmount As String) As Boolean

        Try

            Dim objCmd As New SQLiteCommand
            objCmd.Connection = conn
            objCmd.CommandType = CommandType.Text
            objCmd.CommandText = "INSERT INTO Transactions (TDate, TType, TDesc, TVendName) VALUES (@TDate, @TType, @TDesc, @TVendName)"
            objCmd.Parameters.AddWithValue("@TDate", FormateSqlLiteDate(Now.Date))
            objCmd.Parameters.AddWithValue("@TType", SaleType)
            objCmd.Parameters.AddWithValue("@TDesc", SaleAmount)
            objCmd.Parameters.AddWithValue("@TVendName", VendName)
            objCmd.ExecuteNonQuery()
            objCmd.Dispose()

            Return True

        Catch ex As Exception
            WriteLocalLog("clsBillEntry.EnterTransactionLog() --- " & ex.Message, "Error")
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds the TDate text as year, month and day joined by hyphens, with month and day passed
    ''' through clsQBFunctions.DoubleDigit.
    ''' </summary>
    Private Function FormateSqlLiteDate(ByVal incoming As Date) As String
        Return incoming.Year & "-" & clsQBFunctions.DoubleDigit(incoming.Month) & "-" & clsQBFunctions.DoubleDigit(incoming.Day)
    End Function

    ''' <summary>
    ''' For each Sales ListID with Done = −1 and DoneInQB = 0, writes the current time into the
    ''' receipt's ConSyncDate data extension in QuickBooks Point of Sale. A first add that succeeds
    ''' sets DoneInQB = −1; if the extension already exists, it is modified instead. Returns False
    ''' if any response was empty or reported an error.
    ''' </summary>
    Private Function MarkBillsDoneInQB() As Boolean
        Dim objCmd As New SQLiteCommand
        Dim blnResponse As Boolean = True
        Dim strSQL As String
        Dim objNewDBConn As SQLiteConnection
        Dim objDR1 As SQLiteDataReader

        frmMain.lblStatus.Text = "Marking Transactions as done in QB..."
        frmMain.pb.Value = frmMain.pb.Minimum

        ' A second connection does the updates, because the reader over conn stays open for the
        ' whole loop.
        objNewDBConn = New SQLiteConnection
        objNewDBConn.ConnectionString = APP_Common.curDatabase
        objNewDBConn.Open()

        strSQL = "SELECT DISTINCT Sales.ListID FROM Sales WHERE (([Sales].[Done]) = -1 AND ([Sales].[DoneInQB]) = 0);"
        objCmd.Connection = conn
        objCmd.CommandType = CommandType.Text
        objCmd.CommandText = strSQL
        objDR1 = objCmd.ExecuteReader

        Dim strReq As String
        Dim strResponse As String
        Dim strListID As String
        Dim QBPOSComm As New QBPOS.QBPOSCommunication
        ' Connects with the computer name, company name and version taken from the settings.
        QBPOSComm.Connect(APP_Config.getAppSetting("QBComputerName"), APP_Config.getAppSetting("QBCompanyName"), APP_Config.getAppSetting("QBVersionNumber"))

        While objDR1.Read
            strListID = objDR1("ListID")
            strReq = String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)
            strReq &= "<QBPOSXML>"
            strReq &= "<QBPOSXMLMsgsRq onError = ""stopOnError"">"
            strReq &= "<DataExtAddRq>"
            strReq &= "<DataExtAdd>"
            strReq &= "<OwnerID>{00000000-0000-0000-0000-000000000000}</OwnerID>"
            strReq &= "<DataExtName>ConSyncDate</DataExtName>"
            strReq &= "<ListDataExtType>SalesReceipt</ListDataExtType>"
            strReq &= "<ListObjRef>"
            strReq = strReq & "<ListID>" & strListID & "</ListID>"
            strReq &= "</ListObjRef>"
            ' The value is Now converted to text in the current culture.
            strReq = strReq & "<DataExtValue>" & Now & "</DataExtValue>"
            strReq &= "</DataExtAdd>"
            strReq &= "</DataExtAddRq>"
            strReq &= "</QBPOSXMLMsgsRq>"
            strReq &= "</QBPOSXML>"

            strResponse = QBPOSComm.ReturnQueryResponse(strReq).InnerXml
            ' An empty response sets the result to False and moves on to the next receipt.
            If Len(strResponse) = 0 Then
                blnResponse = False
            ElseIf InStr(1, strResponse, "Extension error (Data extension field ({00000000-0000-0000-0000-000000000000}, ConSyncDate) already exists)", CompareMethod.Text) <> 0 Then
                strReq = String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)
                strReq &= "<QBPOSXML>"
                strReq &= "<QBPOSXMLMsgsRq onError = ""stopOnError"">"
                strReq &= "<DataExtModRq>"
                strReq &= "<DataExtMod>"
                strReq &= "<OwnerID>{00000000-0000-0000-0000-000000000000}</OwnerID>"
                strReq &= "<DataExtName>ConSyncDate</DataExtName>"
                strReq &= "<ListDataExtType>SalesReceipt</ListDataExtType>"
                strReq &= "<ListObjRef>"
                strReq = strReq & "<ListID>" & strListID & "</ListID>"
                strReq &= "</ListObjRef>"
                strReq = strReq & "<DataExtValue>" & Now & "</DataExtValue>"
                strReq &= "</DataExtMod>"
                strReq &= "</DataExtModRq>"
                strReq &= "</QBPOSXMLMsgsRq>"
                strReq &= "</QBPOSXML>"

                strResponse = QBPOSComm.ReturnQueryResponse(strReq).InnerXml
                If Len(strResponse) = 0 Then
                    blnResponse = False
                ElseIf InStr(1, strResponse, "statusSeverity=""Error""", CompareMethod.Text) <> 0 Then
                    blnResponse = False
                    MsgBox(strResponse)
                End If
            ElseIf InStr(1, strResponse, "statusSeverity=""Error""", CompareMethod.Text) = 0 Then
                strSQL = "UPDATE Sales SET Sales.DoneInQB = -1 WHERE Sales.ListID = @ListID AND Sales.DoneInQB = 0 AND Sales.Done = -1;"
                Dim objUpdateCmd As New SQLiteCommand With {.Connection = objNewDBConn, .CommandType = CommandType.Text, .CommandText = strSQL}
                objUpdateCmd.Parameters.AddWithValue("@ListID", strListID)
                objUpdateCmd.ExecuteNonQuery()
                objUpdateCmd.Dispose()
            Else
                blnResponse = False
                MsgBox(strResponse)
            End If
        End While

        ' The POS connection and the update connection are closed before the reader over conn.
        QBPOSComm.Close()
        objNewDBConn.Close()
        objNewDBConn.Dispose()
        objDR1.Close()

        objCmd.Dispose()

        Return blnResponse

    End Function

End Class
