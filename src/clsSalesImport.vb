' Pulls inventory and sales history out of QuickBooks, either the POS edition through
' QBPOS.QBPOSCommunication or the desktop edition through QBFS.QBFSCommunication, and stores it
' locally through the clsDB record classes and, in a few places, direct SQLite commands.
' DoFullPOSImport and DoFullQBFSImport are the entry points: each opens one connection, passes it
' to the inventory importer and then to the document importers, closes it, and reports on
' frmMain's status label and progress bar. The importers page through results with the same
' iterator exchange. They send a Start request, read iteratorID and iteratorRemainingCount from
' the response attributes, and send Continue requests until the remaining count reaches zero. One
' record object per importer is filled field by field, saved with SaveInfo and cleared before the
' next line or document, so it carries state across the whole loop. After a POS import,
' DealWithCutOffRecords marks local sales rows that fall past the configured cut-off.
Option Explicit On

Imports System.Text
Imports System.Xml

''' <summary>
''' Holds no fields. Every method works only from the connection passed in, APP_Config settings,
''' APP_Common.curDatabase and frmMain, so nothing carries over from one call to the next.
''' </summary>
Public Class clsSalesImport


    ''' <summary>
    ''' Runs the desktop import for the date range over one connection: inventory first, then sales
    ''' receipts, invoices and credit memos through the shared ImportQBFSDocuments. Both helpers
    ''' catch and log their own exceptions, so a failure inside one of them does not stop the later
    ''' steps, and the function still ends with True. Only errors from connecting, closing or the UI
    ''' updates reach the handler below, which logs them; the function then falls off the end and
    ''' returns False.
    ''' </summary>
    Public Function DoFullQBFSImport(rptStartDate As DateTime, rptEndDate As DateTime, UploadToWebsite As Boolean) As Boolean
        'Do Full Import from Quickbooks Desktop
        Try
            Dim instQBFS As New QBFS.QBFSCommunication
            ' The company file path comes from the QBWFileLoc setting. The same open session
            ' serves all four steps, so it must stay open until Close below.
            instQBFS.Connect(APP_Config.getAppSetting("QBWFileLoc"))

            'Refresh inventory table with values from quickbooks
            ImportQBFInventoryItems(instQBFS)
            'Refresh sales receipt table with values from quickbook history - By transaction
            ImportQBFSDocuments(instQBFS, rptStartDate, rptEndDate, "SalesReceipt")

            'Refresh invoice xml response with values from quickbook history - By transaction
            ImportQBFSDocuments(instQBFS, rptStartDate, rptEndDate, "Invoice")

            'Refresh creditMemo xml response with values from quickbook history - By transaction
            ImportQBFSDocuments(instQBFS, rptStartDate, rptEndDate, "CreditMemo")

            instQBFS.Close()
            frmMain.lblStatus.Text = "Refresh Successful"
            ' The progress bar was made visible by the inventory step. Hiding it here marks the
            ' end of a successful run.
            frmMain.pb.Visible = False

            Return True
        Catch ex As Exception
            WriteLocalLog("clsSalesImport.DoFullQBFSImport() --- " & ex.Message, "Error")
        End Try
    End Function

    ''' <summary>
    ''' Runs the POS import in a fixed order: inventory, sales receipts, sales orders, then cut-off
    ''' marking. UseIterator is passed only to the inventory step, where it decides whether that
    ''' query is paged. None of the three POS steps has a Try of its own, so a failed SaveInfo or
    ''' conversion in any of them throws straight to the Catch below and skips everything after it.
    ''' </summary>
    Public Function DoFullPOSImport(rptStartDate As DateTime, rptEndDate As DateTime, UploadToWebsite As Boolean, Optional UseIterator As Boolean = True) As Boolean

        'Do Full Import from Quickbooks POS
        Dim instqbpos As QBPOS.QBPOSCommunication = Nothing
        Try
            instqbpos = New QBPOS.QBPOSCommunication
            ' Connection details come from three settings: computer name, company name and version
            ' number. The resulting session is shared by the inventory, receipt and order steps.
            instqbpos.Connect(APP_Config.getAppSetting("QBComputerName"), APP_Config.getAppSetting("QBCompanyName"), APP_Config.getAppSetting("QBVersionNumber"))

            'Refresh inventory table with values from quickbooks
            ImportQBPOSInventoryItems(instqbpos, UploadToWebsite, UseIterator)

            'Refresh sales receipt table with values from quickbooks pos - By product
            ImportQBPOSSalesReceipts(instqbpos, rptStartDate, rptEndDate)
            ' Sales orders are imported after receipts because the second half of
            ' ImportQBPOSSalesOrders looks for SOTxnID values in the Sales rows that were just
            ' written. It then fetches any order those rows name that is not yet stored.
            ImportQBPOSSalesOrders(instqbpos, rptStartDate, rptEndDate)

            instqbpos.Close()
            ' The cut-off pass only reads and updates the local database, so it runs after the POS
            ' session is closed. A setting of exactly "0" turns it off. Any other value must
            ' convert with CInt, and CutOffAfterLastPriceDrop with CBool, or the Catch below takes
            ' over before the call is made.
            If APP_Config.getAppSetting("CutOffNumber") <> "0" Then
                DealWithCutOffRecords(CInt(APP_Config.getAppSetting("CutOffNumber")), CBool(APP_Config.getAppSetting("CutOffAfterLastPriceDrop")))
            End If

            frmMain.lblStatus.Text = "Refresh Successful"
            frmMain.pb.Visible = False

            Return True
        Catch ex As Exception
            ' On any exception the function logs it, closes a POS session still open and falls
            ' off the end, returning False. Remaining steps are skipped, and the status label and
            ' progress bar keep whatever they last showed.
            WriteLocalLog("clsSalesImport.DoFullImport() --- " & ex.Message, "Error")
            If instqbpos IsNot Nothing AndAlso instqbpos.Connected Then instqbpos.Close()
        End Try
    End Function

    ''' <summary>
    ''' Fetches one sales order by TxnID. Its lines that exist in Inventory are compared on vendor,
    ''' consignment cost, cost percentage and COGS account. If none of these differ, it inserts a
    ''' single placeholder Inventory row for the whole order that carries those values, has quantity
    ''' 0 and uses TenderTotal as its price. It returns the SalesOrderNumber read through IsNullXML
    ''' with the fallback "SO ?", or an empty string when the query did not return exactly one
    ''' order.
    ''' </summary>
    Private Function Depricated_CreateFakesItemFromSalesOrder(instqbpos As QBPOS.QBPOSCommunication, SalesOrderTxnNumber As String, TenderTotal As Double) As String
        'Iterate through all of the parts of the sales orders and pull the information into the inventory table
        Dim xmlresponse As XmlDocument
        Dim itemslist As XmlNodeList, iteminfo As XmlNode

        ' The XML declaration and the qbposxml instruction carry APP_Config.POSXMLVersion. The
        ' rest of the message is appended piece by piece and must close every element it opens, in
        ' reverse order.
        Dim strQBPOSXML = String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)
        Dim strReceiptNumber = ""

        strQBPOSXML = strQBPOSXML & "<QBPOSXML><QBPOSXMLMsgsRq onError = ""stopOnError"">"
        Dim strRequestID = "87654"

        'Build the response xml to send
        strQBPOSXML = strQBPOSXML & "<SalesOrderQueryRq "
        'Set an id for the request so quickbook knows where to start again if loading cancelled
        strQBPOSXML = strQBPOSXML & "requestID=""" & strRequestID & """>"
        ' The TxnID filter limits the query to one order. SalesOrderTxnNumber is concatenated into
        ' the XML as it is, so it must not contain characters that need escaping.
        strQBPOSXML = strQBPOSXML & "<TxnID>" & SalesOrderTxnNumber & "</TxnID>"
        strQBPOSXML = strQBPOSXML & "</SalesOrderQueryRq></QBPOSXMLMsgsRq></QBPOSXML>"

        xmlresponse = instqbpos.ReturnQueryResponse(strQBPOSXML)

        Dim RefNumber As String = ""

        Dim SQLiteConn As New SQLite.SQLiteConnection
        Dim SQLiteCmd As New SQLite.SQLiteCommand
        Dim SQLiteReader As SQLite.SQLiteDataReader
        Dim breakflag As Boolean
        ' These four values keep the settings of the first inventory row matched by a line, and
        ' every later matched line is compared against them. While curVendorListID is still empty,
        ' the next matched row is taken as the reference.
        Dim curVendorListID As String = "", curConCost As Double, curConCostPer As Double, curCogsAccount As String = ""

        SQLiteConn.ConnectionString = APP_Common.curDatabase
        SQLiteConn.Open()


        SQLiteCmd.Connection = SQLiteConn
        SQLiteCmd.CommandType = CommandType.Text
        ' One command object serves three different statements in turn. Its text is switched and
        ' its parameters cleared before each new use.
        SQLiteCmd.CommandText = "SELECT VendorListID, ConCost, ConCostPer, CogsAccount FROM Inventory WHERE ListID = @ListID"

        ' The XPath is absolute from the document root. Because the query named a single TxnID,
        ' more than one result is not expected, and the count test below requires exactly one.
        itemslist = xmlresponse.SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs/SalesOrderRet")

        ' When zero or several orders come back, RefNumber stays empty and nothing is inserted,
        ' but the connection is still closed below.
        If itemslist.Count = 1 Then
            For Each iteminfo In itemslist
                RefNumber = CStr(IsNullXML(iteminfo.SelectSingleNode("SalesOrderNumber"), "SO ?"))

                Dim xmlsubitemslist As XmlNodeList, subiteminfo As XmlNode

                xmlsubitemslist = iteminfo.SelectNodes("SalesOrderItemRet")

                For Each subiteminfo In xmlsubitemslist
                    ' A line without a ListID node is looked up with the fallback -1. Lines whose
                    ' lookup finds no inventory row are left out of the comparison entirely.
                    SQLiteCmd.Parameters.AddWithValue("@ListID", IsNullXML(subiteminfo.SelectSingleNode("ListID"), -1))
                    SQLiteReader = SQLiteCmd.ExecuteReader
                    If SQLiteReader.HasRows Then
                        SQLiteReader.Read()
                        'First run, lets set the value of curVendorListID
                        If curVendorListID = "" Then
                            curVendorListID = CStr(SQLiteReader.Item("VendorListID"))
                            curConCost = CDbl(SQLiteReader.Item("ConCost"))
                            curConCostPer = CDbl(SQLiteReader.Item("ConCostPer"))
                            curCogsAccount = CStr(SQLiteReader.Item("CogsAccount"))
                        Else
                            'Do we already have assigned the item to another vendorID?
                            If curVendorListID <> SQLiteReader.Item("VendorListID") Then
                                breakflag = True
                            End If
                            If curConCost <> SQLiteReader.Item("ConCost") Then
                                breakflag = True
                            End If
                            If curConCostPer <> SQLiteReader.Item("ConCostPer") Then
                                breakflag = True
                            End If
                            If curCogsAccount <> SQLiteReader.Item("CogsAccount") Then
                                breakflag = True
                            End If
                        End If

                    End If

                    ' The reader must be closed before the same command runs again. The parameter
                    ' is removed here because AddWithValue would otherwise add a second @ListID on
                    ' the next pass.
                    SQLiteReader.Close()

                    SQLiteCmd.Parameters.Clear()
                Next

                ' When no line matched the inventory at all, breakflag is still False. The insert
                ' then runs with an empty vendor, zero costs and an empty account.
                If breakflag = False Then
                    'Let's find out how many copies of the sales order already exsist in the inventory table
                    SQLiteCmd.CommandText = "SELECT COUNT(ListID) FROM Inventory WHERE ListID = @ListID"
                    SQLiteCmd.Parameters.AddWithValue("@ListID", "SO" & SalesOrderTxnNumber)
                    Dim strAppendNumber As String
                    ' The count covers only rows whose ListID equals "SO" plus the TxnID exactly.
                    ' The suffix is therefore empty when that ID is free, and is the count
                    ' otherwise: with one row "SO123" already present, the new ID becomes
                    ' "SO1231".
                    Dim intAppendNumber As Integer = CInt(SQLiteCmd.ExecuteScalar())
                    strAppendNumber = ""
                    'Modify the listID so that it is unique and string representation so that sqlite likes it
                    If intAppendNumber > 0 Then
                        strAppendNumber = intAppendNumber.ToString
                    End If


                    SQLiteCmd.Parameters.Clear()
                    SQLiteCmd.CommandText = "INSERT INTO Inventory (ListID, VendorListID, Desc1, Qty, ConCost, ConCostPer, CogsAccount, Price) VALUES (@ListID, @VendorListID, @Desc1, @Qty, @ConCost, @ConCostPer, @CogsAccount, @Price)"
                    SQLiteCmd.Parameters.AddWithValue("@ListID", "SO" & SalesOrderTxnNumber & strAppendNumber)
                    SQLiteCmd.Parameters.AddWithValue("@VendorListID", curVendorListID)
                    'Change for last minute features
                    SQLiteCmd.Parameters.AddWithValue("@Desc1", "SO" & RefNumber)

                    ' The placeholder starts with zero quantity and takes the receipt's tender
                    ' total as its price, so it stands for the whole order as a single item.
                    SQLiteCmd.Parameters.AddWithValue("@Qty", 0)
                    SQLiteCmd.Parameters.AddWithValue("@ConCost", curConCost)
                    SQLiteCmd.Parameters.AddWithValue("@ConCostPer", curConCostPer)
                    SQLiteCmd.Parameters.AddWithValue("@CogsAccount", curCogsAccount)
                    SQLiteCmd.Parameters.AddWithValue("@Price", TenderTotal)

                    'Commmit the changes or alert the user if error
                    Try
                        SQLiteCmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ' A failed insert is shown in a message box instead of being thrown, so
                        ' the caller still receives RefNumber and the connection is still closed.
                        MsgBox(ex.Message & " : " & "SO" & SalesOrderTxnNumber & " | " & strAppendNumber & "SO" & RefNumber)
                    End Try
                End If
            Next
        End If

        SQLiteConn.Close()
        SQLiteConn.Dispose()
        Return RefNumber
    End Function

    ''' <summary>
    ''' Sets PastCutOff = 1 on Sales rows whose item has VendorDrop = '1' and that sold more than
    ''' daysToCut days after the item's TimeCreated. With DropAfterPriceDropScedual, the threshold
    ''' also adds the length of the item's last configured price-drop step, chosen by matching Size
    ''' against the rarity settings. This method only sets the flag and never clears it. All errors
    ''' are logged and swallowed, so DoFullPOSImport still reports success.
    ''' </summary>
    Private Sub DealWithCutOffRecords(daysToCut As Integer, DropAfterPriceDropScedual As Boolean)
        Try
            Dim SQLiteConn As New SQLite.SQLiteConnection
            SQLiteConn.ConnectionString = APP_Common.curDatabase
            SQLiteConn.Open()

            Dim strSql As String
            Dim SQLiteRead As SQLite.SQLiteDataReader
            Dim SQLiteCmd As New SQLite.SQLiteCommand
            Dim j As Int64
            Dim listCutOffUIDs As New List(Of String)

            strSql = "SELECT Sales.TxnDate, Inventory.TimeCreated, Sales.UID, Inventory.Size  "
            ' The inner join keeps only sales whose ItemListID has an Inventory row. Size feeds
            ' the rarity match, and TimeCreated and TxnDate feed the day count.
            strSql = strSql & "FROM Inventory INNER JOIN Sales ON Inventory.ListID = Sales.ItemListID WHERE Inventory.VendorDrop = '1'"


            SQLiteCmd.Connection = SQLiteConn
            SQLiteCmd.CommandType = CommandType.Text
            SQLiteCmd.CommandText = strSql
            SQLiteRead = SQLiteCmd.ExecuteReader

            ' Declared once, outside the loop. Every path of the rarity branch assigns it before
            ' it is read, so no value carries over from one row to the next.
            Dim intPriceDropLengthForScedule As Integer

            While SQLiteRead.Read
                ' Tier choice: Size is compared case-insensitively with PriceDropRarity1, then 2,
                ' then 3, and an empty rarity setting matches nothing. A Size that matches none of
                ' them falls to the PriceDropDefault settings. Within a tier, the first of Date3,
                ' Date2 and Date1 that is both non-empty and numeric supplies the step length.
                If DropAfterPriceDropScedual Then
                    'Are we going to filter the cut off dates based off their price drop schedule?
                    'Filter based off items first rairity scedual
                    If APP_Config.getAppSetting("PriceDropRarity1").Length > 0 AndAlso SQLiteRead("Size").ToString.ToLower = APP_Config.getAppSetting("PriceDropRarity1").ToLower Then

                        'yes it is, they are listed in the first rairity - Set the newest price drop length scedual
                        If APP_Config.getAppSetting("PriceRare1Date3") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceRare1Date3")) Then
                            'highest priority (Set to last)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceRare1Date3"))
                        ElseIf APP_Config.getAppSetting("PriceRare1Date2") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceRare1Date2")) Then
                            'middle level priority (Set to next)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceRare1Date2"))
                        ElseIf APP_Config.getAppSetting("PriceRare1Date1") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceRare1Date1")) Then
                            'lowest level priority (Set to first)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceRare1Date1"))
                        Else
                            ' -1 marks a tier with no usable step length. Such rows are skipped by
                            ' the test below; they are not judged by daysToCut alone.
                            intPriceDropLengthForScedule = -1
                        End If
                    ElseIf APP_Config.getAppSetting("PriceDropRarity2").Length > 0 AndAlso SQLiteRead("Size").ToString.ToLower = APP_Config.getAppSetting("PriceDropRarity2").ToLower Then
                        'yes it is, they are listed in the second rairity - Set the newest price drop length scedual
                        If APP_Config.getAppSetting("PriceRare2Date3") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceRare2Date3")) Then
                            'highest priority (Set to last)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceRare2Date3"))
                        ElseIf APP_Config.getAppSetting("PriceRare2Date2") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceRare2Date2")) Then
                            'middle level priority (Set to next)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceRare2Date2"))
                        ElseIf APP_Config.getAppSetting("PriceRare2Date1") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceRare2Date1")) Then
                            'lowest level priority (Set to first)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceRare2Date1"))
                        Else
                            intPriceDropLengthForScedule = -1
                        End If
                    ElseIf APP_Config.getAppSetting("PriceDropRarity3").Length > 0 AndAlso SQLiteRead("Size").ToString.ToLower = APP_Config.getAppSetting("PriceDropRarity3").ToLower Then
                        'yes it is, they are listed in the third rairity - Set the newest price drop length scedual
                        If APP_Config.getAppSetting("PriceRare3Date3") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceRare3Date3")) Then
                            'highest priority (Set to last)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceRare3Date3"))
                        ElseIf APP_Config.getAppSetting("PriceRare3Date2") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceRare3Date2")) Then
                            'middle level priority (Set to next)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceRare3Date2"))
                        ElseIf APP_Config.getAppSetting("PriceRare3Date1") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceRare3Date1")) Then
                            'lowest level priority (Set to first)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceRare3Date1"))
                        Else
                            intPriceDropLengthForScedule = -1
                        End If
                    Else
                        'This is the default price
                        If APP_Config.getAppSetting("PriceDropDefault3") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceDropDefault3")) Then
                            'highest priority (Set to last)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceDropDefault3"))
                        ElseIf APP_Config.getAppSetting("PriceDropDefault2") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceDropDefault2")) Then
                            'middle level priority (Set to next)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceDropDefault2"))
                        ElseIf APP_Config.getAppSetting("PriceDropDefault1") <> String.Empty And IsNumeric(APP_Config.getAppSetting("PriceDropDefault1")) Then
                            'lowest level priority (Set to first)
                            intPriceDropLengthForScedule = CInt(APP_Config.getAppSetting("PriceDropDefault1"))
                        Else
                            ' The default tier ends in the same -1 marker. With this option on, a
                            ' row whose tier has no numeric step settings is therefore not
                            ' flagged.
                            intPriceDropLengthForScedule = -1
                        End If
                    End If

                    If intPriceDropLengthForScedule <> -1 Then
                        ' DateDiff counts day boundaries from TimeCreated to TxnDate, and the test
                        ' is strictly greater. With daysToCut 60 and a step length of 30, a sale
                        ' 91 days after creation is flagged and one at exactly 90 days is not.
                        If DateDiff("d", SQLiteRead("TimeCreated"), SQLiteRead("TxnDate")) > daysToCut + intPriceDropLengthForScedule Then
                            'Record making it pass the cut off mark
                            'Add it to the list of cutoff uids
                            listCutOffUIDs.Add(CStr(SQLiteRead("UID")))
                        End If
                    End If


                Else
                    ' Without the schedule option only daysToCut applies: with 60, a sale on day
                    ' 61 after creation is flagged. A sale dated before the item's creation gives
                    ' a negative difference and is not flagged while daysToCut is zero or more.
                    If DateDiff("d", SQLiteRead("TimeCreated"), SQLiteRead("TxnDate")) > daysToCut Then
                        'Record making it pass the cut off mark
                        'Add it to the list of cutoff uids
                        listCutOffUIDs.Add(CStr(SQLiteRead("UID")))
                    End If
                End If
            End While

            ' The UIDs are collected first and the reader is closed before any UPDATE runs,
            ' because the same command object is reused for the updates and cannot execute while
            ' its reader is open.
            SQLiteRead.Close()
            ' Runs one UPDATE per collected UID with a fresh parameter. An empty list gives an
            ' upper bound of -1, so the loop does not run.
            For j = 0 To (listCutOffUIDs.Count - 1)
                strSql = "UPDATE Sales SET PastCutOff = 1 WHERE UID = @UID"

                SQLiteCmd.CommandText = strSql
                SQLiteCmd.Parameters.Clear()
                SQLiteCmd.Parameters.AddWithValue("@UID", listCutOffUIDs.Item(j))

                SQLiteCmd.ExecuteNonQuery()
            Next

            SQLiteCmd.Dispose()
            SQLiteConn.Close()
            SQLiteConn.Dispose()
        Catch ex As Exception
            WriteLocalLog("clsSalesImport.DealWithCutOffRecords() --- " & ex.Message, "Error")
        End Try

    End Sub
    ''' <summary>
    ''' Keeps only the characters 0 to 9 and '.', in their original order, and drops everything
    ''' else. For example "$12.50 %" gives "12.50" and "-5" gives "5", so any sign is lost. Several
    ''' dots all survive, as in "1.2.3". An empty or Nothing input returns an empty string, because
    ''' Len of Nothing is 0.
    ''' </summary>
    Private Function NumericOnly(incoming As String) As String
        Dim i As Integer
        Dim strOnlyNumbers As String

        NumericOnly = ""

        strOnlyNumbers = ""

        Try
            If Len(incoming) <> 0 Then
                For i = 1 To Len(incoming)
                    ' Mid uses 1-based positions. A character is kept when its code lies between
                    ' the codes of "0" and "9", or equals the code of ".".
                    If (Asc(Mid(incoming, i, 1)) >= Asc("0") And Asc(Mid(incoming, i, 1)) <= Asc("9")) Or _
                        (Asc(Mid(incoming, i, 1)) = Asc(".")) Then
                        strOnlyNumbers = strOnlyNumbers & Mid(incoming, i, 1)
                    End If
                Next
            End If

        Catch ex As Exception
            WriteLocalLog("clsSalesImport.NumericOnly() --- " & ex.Message, "Error")
        End Try
        Return strOnlyNumbers
    End Function

    ''' <summary>
    ''' Records the import time in the LastDataImportDate setting and shows it, with the report
    ''' range, on frmMain. A time-only CDate carries the date part of year 1, day 1, which is the
    ''' value of a Date left at its default. Such a value is treated as "no import yet": nothing is
    ''' saved and only the label changes.
    ''' </summary>
    Public Sub UpDateLastImport(dteImportDate As Date, rptStartDate As DateTime, rptEndDate As DateTime)
        Try
            If dteImportDate = CDate("12:00:00 AM") Then
                frmMain.lblImportDate.Text = "Data has not been refreshed yet."
            Else
                ' CStr writes the date in the current culture's format, so the setting is stored
                ' as text in that format.
                APP_Config.setAppSetting("LastDataImportDate", CStr(dteImportDate))
                frmMain.lblImportDate.Text = CStr(dteImportDate)
                ' DateValue drops the time part, so the range shows dates only. Both values go
                ' through CStr and back, so they follow the current culture's date format.
                frmMain.lblDateRange.Text = DateValue(CStr(rptStartDate)) & " to " & DateValue(CStr(rptEndDate))
            End If
        Catch ex As Exception
            WriteLocalLog("clsSalesImport.UpDateLastImport() --- " & ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Works in two phases, and both are skipped unless ProcessSalesOrders is set. First it pages
    ''' through all sales orders dated in the range and saves each item line through SaveInfo. Then
    ''' it finds order IDs that Deposits or Sales rows refer to but that have no SalesOrders row,
    ''' fetches each of them by TxnID regardless of date, and saves them the same way. One
    ''' clsDBSalesOrders instance is reused throughout.
    ''' </summary>
    Private Sub ImportQBPOSSalesOrders(ByRef instqbpos As QBPOS.QBPOSCommunication, rptStartDate As DateTime, rptEndDate As DateTime)
        Dim instSalesOrder As New clsDBSalesOrders

        ' The setting string is converted to Boolean implicitly here, while the other flags in
        ' this file use CBool. Text that is neither a Boolean nor a number throws.
        If APP_Config.getAppSetting("ProcessSalesOrders") Then
            ' This is the tail of the request: owner, date filter, a page size of 500, and the
            ' closing tags for the query, the message set and the root. The opening tag with its
            ' iterator attributes is rebuilt each round, and this tail is appended after it, so
            ' the two must name the same query element.
            Dim strQBPOSXML As New StringBuilder()
            strQBPOSXML.Append("<OwnerID>0</OwnerID>")
            strQBPOSXML.Append("<TxnDateRangeFilter><FromTxnDate>")
            strQBPOSXML.Append(FormatTextDate(rptStartDate))
            strQBPOSXML.Append("</FromTxnDate><ToTxnDate>")
            strQBPOSXML.Append(FormatTextDate(rptEndDate))
            strQBPOSXML.Append("</ToTxnDate></TxnDateRangeFilter>")
            strQBPOSXML.AppendFormat("<MaxReturned>{0}</MaxReturned>", 500)
            strQBPOSXML.Append("</SalesOrderQueryRq></QBPOSXMLMsgsRq></QBPOSXML>")

            Dim xmlresponse As XmlDocument
            Dim xmlSalesOrders As XmlNodeList 'The type of node returned
            Dim xmlSalesOrderInfo As XmlNode 'Current request being processed out of the list of items returned - Store wide discount

            Dim xmlSalesOrderItems As XmlNodeList
            Dim xmlSalesOrderItemDetail As XmlNode

            Dim strRequestID As String
            Dim strRemainingCount As String = String.Empty
            Dim lngMaxReturned As Integer = 0
            Dim strIteratorControl As String, strIteratorID As String
            Dim lngIteratorRemainingCount As Integer = -1
            Dim strStatusSeverity As String, strStatusMessage As String, strStatusCode As String

            strRequestID = "13245"
            lngMaxReturned = 0

            strIteratorControl = "Start"
            lngIteratorRemainingCount = -1

            frmMain.lblStatus.Text = "Refreshing Sales Orders..."
            frmMain.pb.Value = frmMain.pb.Minimum

            ' Paging loop. The Start request opens an iterator, each response reports how many
            ' records are still waiting, and Continue requests that carry the returned iteratorID
            ' fetch the next 500 until that count reaches 0. With 1,200 orders, the pages report
            ' 700, 200 and 0 remaining, so three requests are made.
            While Not lngIteratorRemainingCount = 0

                'Build the message
                Dim strQBPOSXMLMsgsRq As New StringBuilder()
                strQBPOSXMLMsgsRq.AppendFormat("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)

                strQBPOSXMLMsgsRq.Append("<QBPOSXML><QBPOSXMLMsgsRq onError = ""stopOnError"">")

                strQBPOSXMLMsgsRq.AppendFormat("<SalesOrderQueryRq requestID=""{0}"" iterator=""{1}""", strRequestID, strIteratorControl)
                ' The first request carries no iteratorID. Every later request must repeat the ID
                ' taken from the previous response.
                If Not strIteratorControl = "Start" Then
                    strQBPOSXMLMsgsRq.AppendFormat(" iteratorID=""{0}""", strIteratorID)
                End If
                strQBPOSXMLMsgsRq = strQBPOSXMLMsgsRq.Append(">")
                strQBPOSXMLMsgsRq.Append(strQBPOSXML.ToString)

                xmlresponse = instqbpos.ReturnQueryResponse(strQBPOSXMLMsgsRq.ToString)

                ' An empty response skips the attribute parsing. On the Start round, the -1 then
                ' becomes 0 below and the loop ends after this pass.
                If Not xmlresponse.InnerXml.Length = 0 Then
                    'Parse the status information from the response - and keep looping if the quickbook is being a bitch. Will keep askinng quickbook for information untill it gives it to us even if the user doensn't want to participate in the questions tree.
                    For i As Integer = 0 To xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Count - 1
                        ' Attributes are matched by name, so their order in the response does not
                        ' matter. statusCode, statusSeverity and statusMessage are read but not
                        ' used further in this method.
                        Select Case xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).Name
                            Case "statusCode"
                                strStatusCode = xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText

                            Case "statusSeverity"
                                strStatusSeverity = xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText

                            Case "statusMessage"
                                strStatusMessage = xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText

                            Case "iteratorRemainingCount"
                                lngIteratorRemainingCount = CInt(xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText)

                            Case "iteratorID"
                                strIteratorID = xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText

                            Case "retCount"
                                lngMaxReturned = CInt(xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText)
                        End Select
                    Next

                End If


                ' Only the Start round sizes the progress bar, as the records still waiting plus
                ' the records in this page, for example 700 + 500 = 1,200. A response without
                ' iteratorRemainingCount leaves -1, which is turned into 0, so the bar is sized to
                ' this page alone and the loop stops.
                If strIteratorControl = "Start" Then
                    If lngIteratorRemainingCount = -1 Then
                        lngIteratorRemainingCount = 0
                    End If
                    frmMain.pb.Maximum = lngIteratorRemainingCount + lngMaxReturned
                    strIteratorControl = "Continue"
                End If
                xmlSalesOrders = xmlresponse.SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs/SalesOrderRet")

                ' dblLineTotal sums the rounded discount shares already given to lines of the
                ' current order. Both counters are reset after each order.
                Dim dblLineTotal As Double = 0
                Dim lngLineNumber As Integer = 1


                For Each xmlSalesOrderInfo In xmlSalesOrders 'Loop through all the sales orders in this xml instance
                    ' DoEvents keeps the form repainting and responsive during long imports. It
                    ' also lets other UI events run while an order is only partly saved.
                    Application.DoEvents()
                    'Incement progress bar to show that something is happening
                    frmMain.pb.Increment(1)

                    instSalesOrder.ListID = CStr(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("TxnID"), String.Empty))
                    instSalesOrder.TxnDate = CDate(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("TxnDate"), "1/1/2000"))
                    instSalesOrder.SalesReceiptType = CStr(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("SalesOrderType"), String.Empty))
                    instSalesOrder.HistoryDocStatus = CStr(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("SalesOrderStatusDesc"), String.Empty))
                    ' Discount, Subtotal and ItemsCount fall back to an empty string. If IsNullXML
                    ' returns that fallback, CDbl or CInt throws and the whole POS import stops,
                    ' so these nodes are expected on every order.
                    instSalesOrder.ReceiptDiscount = CDbl(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("Discount"), String.Empty))
                    instSalesOrder.ReceiptSubtotal = CDbl(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("Subtotal"), String.Empty))
                    instSalesOrder.ItemsCount = CInt(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("ItemsCount"), String.Empty))
                    instSalesOrder.SalesOrderNumber = CStr(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("SalesOrderNumber"), String.Empty))

                    xmlSalesOrderItems = xmlSalesOrderInfo.SelectNodes("SalesOrderItemRet")

                    For Each xmlSalesOrderItemDetail In xmlSalesOrderItems
                        Application.DoEvents()
                        instSalesOrder.ItemListID = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("ListID"), String.Empty))
                        instSalesOrder.ALU = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("ALU"), String.Empty))
                        instSalesOrder.Attribute = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Attribute"), String.Empty))
                        instSalesOrder.Desc1 = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Desc1"), String.Empty))
                        instSalesOrder.Desc2 = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Desc2"), String.Empty))
                        instSalesOrder.ExtendedPrice = CDbl(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("ExtendedPrice"), 0))
                        instSalesOrder.ItemNumber = CLng(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("ItemNumber"), 0))
                        instSalesOrder.Price = CDbl(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Price"), 0))
                        instSalesOrder.Qty = CDbl(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Qty"), 0))
                        instSalesOrder.Size = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Size"), String.Empty))
                        ' LineNumber is the 1-based position of the line within its order; it does
                        ' not come from the response.
                        instSalesOrder.LineNumber = CStr(lngLineNumber)
                        ' TotalWeight is the line's share of the receipt subtotal, rounded to 4
                        ' places: 10.00 of 30.00 gives 0.3333. A zero subtotal gives each line a
                        ' weight of 0.
                        instSalesOrder.TotalWeight = Math.Round(If(instSalesOrder.ReceiptSubtotal = 0, 0, instSalesOrder.ExtendedPrice / instSalesOrder.ReceiptSubtotal), 4, MidpointRounding.ToEven)


                        ' When ApplyReceiptWideDiscountsToLines is on, the order discount is split
                        ' over lines in proportion to ExtendedPrice / Subtotal. Each share is
                        ' rounded by formatting it with FormatCurrency to the regional currency
                        ' decimals and parsing it back with CDbl. Example: a 10.00 discount on a
                        ' 30.00 order with three 10.00 lines gives 3.33 per line.
                        If CBool(APP_Config.getAppSetting("ApplyReceiptWideDiscountsToLines")) Then
                            ' Lines with zero or negative quantity get no share of their own, but
                            ' the remainder test below is outside this block, so they can still
                            ' receive the rounding gap.
                            If instSalesOrder.Qty > 0 Then
                                If instSalesOrder.ReceiptSubtotal > 0 And instSalesOrder.ReceiptDiscount > 0 Then
                                    instSalesOrder.ItemTotalDiscount = CDbl(FormatCurrency(instSalesOrder.ExtendedPrice / instSalesOrder.ReceiptSubtotal * instSalesOrder.ReceiptDiscount, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
                                    ' The same rounded share is added to the running total, so the
                                    ' last-line test compares the order discount with exactly what
                                    ' the lines received.
                                    dblLineTotal = dblLineTotal + CDbl(FormatCurrency(instSalesOrder.ExtendedPrice / instSalesOrder.ReceiptSubtotal * instSalesOrder.ReceiptDiscount, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
                                Else
                                    instSalesOrder.ItemTotalDiscount = 0
                                End If
                            End If

                            'Check to see if we are on the last line of the sales order, and there are more than one line on the sales order, and the sales order had a starting discount, and then adjust for rounding issues
                            If lngLineNumber >= instSalesOrder.ItemsCount AndAlso instSalesOrder.ReceiptDiscount <> dblLineTotal Then
                                'Not equal to the original discount - we have a bunch of rounding happening here, so to acount for this, add the different to the last line entry in the sales order total
                                instSalesOrder.ItemTotalDiscount = instSalesOrder.ItemTotalDiscount + (instSalesOrder.ReceiptDiscount - dblLineTotal)
                            End If
                        Else
                            instSalesOrder.ItemTotalDiscount = 0
                        End If
                        ' A failed save throws out of every loop and, since this method has no
                        ' Try, up to DoFullPOSImport. That abandons the remaining orders and the
                        ' cut-off pass.
                        If Not instSalesOrder.SaveInfo() Then Throw New Exception("Sales order " & instSalesOrder.SalesOrderNumber & " could not be saved")
                        ' Order fields are assigned once per order above, so only the per-line
                        ' reset runs here. The order-level reset waits until the order's last line
                        ' is saved.
                        instSalesOrder.clearSalesReceiptItemVars()
                        lngLineNumber += 1
                    Next

                    instSalesOrder.clearSalesReceiptVars()
                    dblLineTotal = 0
                    lngLineNumber = 1
                Next

            End While
            'There is now a chance that some of the deposits to be fired now have a sales order listID that is not logged in the system. This is because SalesOrders that were not deleted were made into a sales receipt in future.

            'Return the listID of all of the deposit transaction that contain a sales order listID that is not actually logged in the system.
            Dim objListCol As New Collection
            Dim looper As Long
            ' The LEFT JOIN leaves SalesOrders.ListID NULL exactly for deposit rows whose
            ' SalesOrderListID has no stored order. Those IDs are the ones fetched again below.
            Dim searchstring As String = "SELECT DISTINCT SalesOrderListID FROM Deposits LEFT JOIN SalesOrders on Deposits.SalesOrderListID = SalesOrders.ListID WHERE SalesOrders.ListID IS NULL"

            Dim SQLiteConn As New SQLite.SQLiteConnection
            Dim SQLiteCmd As New SQLite.SQLiteCommand
            Dim SQLiteReader As SQLite.SQLiteDataReader

            SQLiteConn.ConnectionString = APP_Common.curDatabase
            SQLiteConn.Open()


            SQLiteCmd.Connection = SQLiteConn
            SQLiteCmd.CommandType = CommandType.Text
            SQLiteCmd.CommandText = searchstring

            ' The reader and the command share one connection. The reader is closed before the
            ' command text is swapped for the second query.
            SQLiteReader = SQLiteCmd.ExecuteReader
            If SQLiteReader.HasRows Then
                While SQLiteReader.Read
                    ' DISTINCT removes repeats only within each query. An ID found by both queries
                    ' is therefore added to the collection twice and fetched twice.
                    objListCol.Add(SQLiteReader.Item("SalesOrderListID"))
                End While
            End If
            SQLiteReader.Close()

            'Next do the same for all of the Sales
            searchstring = "SELECT DISTINCT SOTxnID FROM Sales LEFT JOIN SalesOrders on Sales.SOTxnID = SalesOrders.ListID WHERE SalesOrders.ListID IS NULL AND SOTxnID <> 0"

            ' SOTxnID <> 0 leaves out sales with no linked order. ImportQBPOSSalesReceipts stores
            ' SalesOrderTxnID as 0 when its node is missing.
            SQLiteCmd.CommandText = searchstring
            SQLiteReader = SQLiteCmd.ExecuteReader
            If SQLiteReader.HasRows Then
                While SQLiteReader.Read
                    objListCol.Add(SQLiteReader.Item("SOTxnID"))
                End While
            End If
            SQLiteReader.Close()

            ' The local connection is closed before the POS lookups start, since only the
            ' collected IDs are needed from here on.
            SQLiteCmd.Dispose()
            SQLiteConn.Close()
            SQLiteConn.Dispose()


            'Now that we know all of the missing sales orders
            For Each looper In objListCol
                ' Each missing order gets its own query, filtered by TxnID instead of the date
                ' range, and its own iterator run. looper is a Long, so each collected ID is
                ' converted to a number as it is read, and a non-numeric ID throws.
                strQBPOSXML = New StringBuilder()
                strQBPOSXML.Append("<OwnerID>0</OwnerID>")
                strQBPOSXML.AppendFormat("<TxnID>{0}</TxnID>", looper)
                strQBPOSXML.AppendFormat("<MaxReturned>{0}</MaxReturned>", 500)
                strQBPOSXML.Append("</SalesOrderQueryRq></QBPOSXMLMsgsRq></QBPOSXML>")

                strIteratorID = String.Empty
                lngMaxReturned = 0
                lngIteratorRemainingCount = 0

                ' Iterator state is reset for every order, so each first request opens a new
                ' iterator without an old iteratorID.
                strIteratorControl = "Start"
                lngIteratorRemainingCount = -1

                frmMain.lblStatus.Text = "Refreshing Linked Sales Orders..."
                ' The bar restarts for each missing order and is resized by that order's own Start
                ' round.
                frmMain.pb.Value = frmMain.pb.Minimum

                While Not lngIteratorRemainingCount = 0

                    'Build the message
                    Dim strQBPOSXMLMsgsRq As New StringBuilder()
                    strQBPOSXMLMsgsRq.AppendFormat("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)

                    strQBPOSXMLMsgsRq.Append("<QBPOSXML><QBPOSXMLMsgsRq onError = ""stopOnError"">")

                    strQBPOSXMLMsgsRq.AppendFormat("<SalesOrderQueryRq requestID=""{0}"" iterator=""{1}""", strRequestID, strIteratorControl)
                    If Not strIteratorControl = "Start" Then
                        strQBPOSXMLMsgsRq.AppendFormat(" iteratorID=""{0}""", strIteratorID)
                    End If
                    strQBPOSXMLMsgsRq = strQBPOSXMLMsgsRq.Append(">")
                    strQBPOSXMLMsgsRq.Append(strQBPOSXML.ToString)

                    xmlresponse = instqbpos.ReturnQueryResponse(strQBPOSXMLMsgsRq.ToString)

                    If Not xmlresponse.InnerXml.Length = 0 Then
                        'Parse the status information from the response - and keep looping if the quickbook is being a bitch. Will keep askinng quickbook for information untill it gives it to us even if the user doensn't want to participate in the questions tree.
                        For i As Integer = 0 To xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Count - 1
                            Select Case xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).Name
                                Case "statusCode"
                                    strStatusCode = xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText

                                Case "statusSeverity"
                                    strStatusSeverity = xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText

                                Case "statusMessage"
                                    strStatusMessage = xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText

                                Case "iteratorRemainingCount"
                                    lngIteratorRemainingCount = CInt(xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText)

                                Case "iteratorID"
                                    strIteratorID = xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText

                                Case "retCount"
                                    lngMaxReturned = CInt(xmlresponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs").Attributes.Item(i).InnerText)
                            End Select
                        Next

                    End If


                    If strIteratorControl = "Start" Then
                        If lngIteratorRemainingCount = -1 Then
                            lngIteratorRemainingCount = 0
                        End If
                        frmMain.pb.Maximum = lngIteratorRemainingCount + lngMaxReturned
                        strIteratorControl = "Continue"
                    End If
                    xmlSalesOrders = xmlresponse.SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/SalesOrderQueryRs/SalesOrderRet")

                    ' An empty page here means the POS returned nothing for an order that local
                    ' rows still reference. The user is warned, and the loop goes on by the
                    ' remaining count and then to the next ID.
                    If xmlSalesOrders.Count <= 0 Then
                        MsgBox("A sales order linked to a current Sales receipt has been deleted, this will cause problems with " & _
                               "payouts, contact Contoso if you require more information. In the future, do not delete sales orders " & _
                               "that turn into sales receipts.")
                    End If

                    Dim dblLineTotal As Double = 0
                    Dim lngLineNumber As Integer = 1


                    For Each xmlSalesOrderInfo In xmlSalesOrders 'Loop through all the sales orders in this xml instance
                        Application.DoEvents()
                        'Incement progress bar to show that something is happening
                        frmMain.pb.Increment(1)

                        ' Saved exactly as in the first phase, so the weight, the proportional
                        ' discount split and the last-line remainder follow the same rules for
                        ' these orders.
                        instSalesOrder.ListID = CStr(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("TxnID"), ""))
                        instSalesOrder.TxnDate = CDate(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("TxnDate"), "1/1/2000"))
                        instSalesOrder.SalesReceiptType = CStr(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("SalesOrderType"), String.Empty))
                        instSalesOrder.HistoryDocStatus = CStr(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("SalesOrderStatusDesc"), String.Empty))
                        instSalesOrder.ReceiptDiscount = CDbl(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("Discount"), ""))
                        instSalesOrder.ReceiptSubtotal = CDbl(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("Subtotal"), ""))
                        instSalesOrder.ItemsCount = CInt(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("ItemsCount"), ""))
                        instSalesOrder.SalesOrderNumber = CStr(IsNullXML(xmlSalesOrderInfo.SelectSingleNode("SalesOrderNumber"), ""))

                        xmlSalesOrderItems = xmlSalesOrderInfo.SelectNodes("SalesOrderItemRet")

                        For Each xmlSalesOrderItemDetail In xmlSalesOrderItems
                            Application.DoEvents()
                            instSalesOrder.ItemListID = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("ListID"), String.Empty))
                            instSalesOrder.ALU = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("ALU"), String.Empty))
                            instSalesOrder.Attribute = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Attribute"), String.Empty))
                            instSalesOrder.Desc1 = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Desc1"), String.Empty))
                            instSalesOrder.Desc2 = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Desc2"), String.Empty))
                            instSalesOrder.ExtendedPrice = CDbl(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("ExtendedPrice"), 0))
                            instSalesOrder.ItemNumber = CLng(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("ItemNumber"), 0))
                            instSalesOrder.Price = CDbl(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Price"), 0))
                            instSalesOrder.Qty = CDbl(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Qty"), 0))
                            instSalesOrder.Size = CStr(IsNullXML(xmlSalesOrderItemDetail.SelectSingleNode("Size"), String.Empty))
                            instSalesOrder.LineNumber = CStr(lngLineNumber)
                            instSalesOrder.TotalWeight = Math.Round(If(instSalesOrder.ReceiptSubtotal = 0, 0, instSalesOrder.ExtendedPrice / instSalesOrder.ReceiptSubtotal), 4, MidpointRounding.ToEven)


                            If CBool(APP_Config.getAppSetting("ApplyReceiptWideDiscountsToLines")) Then
                                If instSalesOrder.Qty > 0 Then
                                    If instSalesOrder.ReceiptSubtotal > 0 And instSalesOrder.ReceiptDiscount > 0 Then
                                        instSalesOrder.ItemTotalDiscount = CDbl(FormatCurrency(instSalesOrder.ExtendedPrice / instSalesOrder.ReceiptSubtotal * instSalesOrder.ReceiptDiscount, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
                                        dblLineTotal = dblLineTotal + CDbl(FormatCurrency(instSalesOrder.ExtendedPrice / instSalesOrder.ReceiptSubtotal * instSalesOrder.ReceiptDiscount, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
                                    Else
                                        instSalesOrder.ItemTotalDiscount = 0
                                    End If
                                End If

                                'Check to see if we are on the last line of the sales order, and there are more than one line on the sales order, and the sales order had a starting discount, and then adjust for rounding issues
                                If lngLineNumber >= instSalesOrder.ItemsCount AndAlso instSalesOrder.ReceiptDiscount <> dblLineTotal Then
                                    'Not equal to the original discount - we have a bunch of rounding happening here, so to acount for this, add the different to the last line entry in the sales order total
                                    instSalesOrder.ItemTotalDiscount = instSalesOrder.ItemTotalDiscount + (instSalesOrder.ReceiptDiscount - dblLineTotal)
                                End If
                            Else
                                instSalesOrder.ItemTotalDiscount = 0
                            End If
                            If Not instSalesOrder.SaveInfo() Then Throw New Exception("Sales order " & instSalesOrder.SalesOrderNumber & " could not be saved")
                            instSalesOrder.clearSalesReceiptItemVars()
                            lngLineNumber += 1
                        Next

                        instSalesOrder.clearSalesReceiptVars()
                        dblLineTotal = 0
                        lngLineNumber = 1
                    Next

                End While
            Next
        End If
        ' The instance is created before the ProcessSalesOrders test, so it is disposed here
        ' whether or not any orders were imported.
        instSalesOrder.Dispose()
    End Sub

    ''' <summary>
    ''' Pages through POS sales receipts dated in the range and saves each item line through
    ''' clsDBSales. Each line carries the receipt-level fields, a derived tender total and,
    ''' optionally, a share of the receipt discount. Deposit receipts are also written through
    ''' clsDBDeposits when sales orders are being processed. After all pages, customer names are
    ''' looked up when LinkBillLinesToCustomers is set.
    ''' </summary>
    Private Sub ImportQBPOSSalesReceipts(ByRef instqbpos As QBPOS.QBPOSCommunication, rptStartDate As DateTime, rptEndDate As DateTime)

        Dim strQBPOSXML As New StringBuilder()
        strQBPOSXML.Append("<OwnerID>0</OwnerID>")
        strQBPOSXML.Append("<TxnDateRangeFilter><FromTxnDate>")
        strQBPOSXML.Append(FormatTextDate(rptStartDate))
        strQBPOSXML.Append("</FromTxnDate><ToTxnDate>")
        strQBPOSXML.Append(FormatTextDate(rptEndDate))
        strQBPOSXML.Append("</ToTxnDate></TxnDateRangeFilter>")
        strQBPOSXML.AppendFormat("<MaxReturned>{0}</MaxReturned>", 500)
        strQBPOSXML.Append("</SalesReceiptQueryRq></QBPOSXMLMsgsRq></QBPOSXML>")

        Dim xmlresponse As XmlDocument
        Dim xmlSalesreceipts As XmlNodeList 'The type of node returned
        Dim xmlSalesReceiptInfo As XmlNode 'Current request being processed out of the list of items returned - Store wide discount
        Dim xmlsubSalesReciptItems As XmlNodeList
        Dim xmlsubSalesreceiptinfo As XmlNode
        Dim instSales As New clsDBSales
        Dim instDeposits As New clsDBDeposits


        Dim strRequestID As String
        Dim strRemainingCount As String = String.Empty
        Dim lngMaxReturned As Integer = 0
        Dim strIteratorControl As String, strIteratorID As String
        Dim lngIteratorRemainingCount As Integer = -1
        Dim strStatusSeverity As String, strStatusMessage As String, strStatusCode As String

        strRequestID = "12345"
        lngMaxReturned = 0

        strIteratorControl = "Start"
        lngIteratorRemainingCount = -1

        frmMain.lblStatus.Text = "Refreshing Sales Receipts."
        frmMain.pb.Value = frmMain.pb.Minimum
        Application.DoEvents()

        While Not lngIteratorRemainingCount = 0

            'Build the message
            Dim strQBPOSXMLMsgsRq As New StringBuilder()
            strQBPOSXMLMsgsRq.AppendFormat("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)

            strQBPOSXMLMsgsRq.Append("<QBPOSXML><QBPOSXMLMsgsRq onError = ""stopOnError"">")

            ' The opening tag names SalesReceiptQueryRq, and its closing tag comes from the tail
            ' built above, so the two must match. Iteration works as in ImportQBPOSSalesOrders.
            strQBPOSXMLMsgsRq.AppendFormat("<SalesReceiptQueryRq requestID=""{0}"" iterator=""{1}""", strRequestID, strIteratorControl)
            If Not strIteratorControl = "Start" Then
                strQBPOSXMLMsgsRq.AppendFormat(" iteratorID=""{0}""", strIteratorID)
            End If
            strQBPOSXMLMsgsRq = strQBPOSXMLMsgsRq.Append(">")
            strQBPOSXMLMsgsRq.Append(strQBPOSXML.ToString)

            xmlresponse = instqbpos.ReturnQueryResponse(strQBPOSXMLMsgsRq.ToString)

            Dim xmlRootNode As String = "//QBPOSXML/QBPOSXMLMsgsRs/SalesReceiptQueryRs"

            If Not xmlresponse.InnerXml.Length = 0 Then
                'Parse the status information from the response - and keep looping if the quickbook is being a bitch. Will keep askinng quickbook for information untill it gives it to us even if the user doensn't want to participate in the questions tree.
                For i As Integer = 0 To xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Count - 1
                    Select Case xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).Name
                        Case "statusCode"
                            strStatusCode = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "statusSeverity"
                            strStatusSeverity = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "statusMessage"
                            strStatusMessage = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "iteratorRemainingCount"
                            lngIteratorRemainingCount = CInt(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)

                        Case "iteratorID"
                            strIteratorID = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "retCount"
                            lngMaxReturned = CInt(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)
                    End Select
                Next

            End If


            If strIteratorControl = "Start" Then
                If lngIteratorRemainingCount = -1 Then
                    lngIteratorRemainingCount = 0
                End If
                frmMain.pb.Maximum = lngIteratorRemainingCount + lngMaxReturned
                strIteratorControl = "Continue"
            End If
            xmlSalesreceipts = xmlresponse.SelectNodes(xmlRootNode & "/SalesReceiptRet")

            ' The warning appears for each page that has no receipts. Nothing is saved from such a
            ' page, and the loop still continues by the remaining count.
            If xmlSalesreceipts.Count <= 0 Then
                MsgBox("No Sales data in the Database for the selected Date Range - Check to see if you are connected to the" & _
                " correct database. The currently selected database is shown on the setting screen.")
            End If


            Dim dblLineTotal As Double = 0
            ' lngLineNumber drives the discount remainder test, while intLineItemInc supplies
            ' LineNumber. Both count the lines of the current receipt from 1.
            Dim lngLineNumber As Integer = 1
            frmMain.lblStatus.Text = "Refreshing Sales Receipts.."
            Application.DoEvents()

            For Each xmlSalesReceiptInfo In xmlSalesreceipts
                Application.DoEvents()
                'Incement progress bar to show that something is happening
                frmMain.pb.Increment(1)
                ' Receipt-level fields are set once per receipt and shared by every item line
                ' saved below.
                instSales.ListID = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TxnID"), ""))
                instSales.TenderType = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TenderType"), String.Empty))
                instSales.TxnDate = CDate(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TxnDate"), "1/1/2000"))
                instSales.SalesReceiptType = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("SalesReceiptType"), String.Empty))
                instSales.HistoryDocStatus = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("HistoryDocStatus"), String.Empty))
                instSales.StoreNumber = CInt(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("StoreNumber"), ""))
                instSales.ReceiptDiscount = CDbl(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("Discount"), ""))
                ' Subtotal falls back to 0, which blocks the discount split because a share
                ' requires a positive subtotal. Discount and ItemsCount fall back to an empty
                ' string, which CDbl and CInt cannot convert.
                instSales.ReceiptSubtotal = CDbl(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("Subtotal"), 0))
                instSales.ItemsCount = CInt(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("ItemsCount"), ""))
                ' ReceiptNumber and CustomerListID are text, but their fallbacks are numeric. A
                ' missing node therefore becomes the string "0" after CStr.
                instSales.ReceiptNumber = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("SalesReceiptNumber"), 0))
                instSales.SalesOrderTxnID = CLng(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("SalesOrderTxnID"), 0))
                instSales.CustomerListID = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("CustomerListID"), 0))

                ' TenderTotal is the amount tendered less tax and shipping. Account tender is
                ' added first and raised to 0 if it is negative. The other six tender amounts are
                ' then added as they are, so a negative amount among them lowers the total.
                ' SelectSingleNode reads only the first node of each kind.
                Dim TempTenderTotal As Double = 0
                TempTenderTotal = TempTenderTotal + IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TenderAccountRet/TenderAmount"), 0)
                If TempTenderTotal < 0 Then
                    TempTenderTotal = 0
                End If
                TempTenderTotal = TempTenderTotal + IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TenderCashRet/TenderAmount"), 0)
                TempTenderTotal = TempTenderTotal + IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TenderCheckRet/TenderAmount"), 0)
                TempTenderTotal = TempTenderTotal + IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TenderCreditCardRet/TenderAmount"), 0)
                TempTenderTotal = TempTenderTotal + IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TenderDebitCardRet/TenderAmount"), 0)
                TempTenderTotal = TempTenderTotal + IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TenderGiftRet/TenderAmount"), 0)
                TempTenderTotal = TempTenderTotal + IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TenderGiftCardRet/TenderAmount"), 0)

                'Check for taxes that were intended to be added on from the sales, they are separate data point from the subtotal & discounts. If they exsist, include them.
                'Also like the Shipping - They should be removed from this equasion
                If IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TaxAmount"), 0) >= 0 Then
                    TempTenderTotal = TempTenderTotal - IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TaxAmount"), 0)
                Else
                    TempTenderTotal = TempTenderTotal + IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TaxAmount"), 0)
                End If

                ' Shipping is subtracted with its sign as given.
                TempTenderTotal = TempTenderTotal - IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("ShippingInformation/Shipping"), 0)

                instSales.TenderTotal = TempTenderTotal

                ' Only SalesReceiptItemRet children become Sales rows. A receipt without them
                ' saves no Sales row but can still produce a deposit below.
                xmlsubSalesReciptItems = xmlSalesReceiptInfo.SelectNodes("SalesReceiptItemRet")

                Dim intLineItemInc As Integer = 1
                frmMain.lblStatus.Text = "Refreshing Sales Receipts..."
                Application.DoEvents()

                For Each xmlsubSalesreceiptinfo In xmlsubSalesReciptItems
                    Application.DoEvents()
                    instSales.ItemListID = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("ListID"), String.Empty))
                    instSales.ALU = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("ALU"), String.Empty))
                    instSales.Attribute = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Attribute"), String.Empty))
                    instSales.Desc1 = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Desc1"), String.Empty))
                    If instSales.Desc1.Contains("Dumpster") Then
                        instSales.Desc1 = instSales.Desc1
                    End If
                    instSales.Desc2 = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Desc2"), String.Empty))
                    instSales.ExtendedPrice = CDbl(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("ExtendedPrice"), 0))
                    instSales.ItemNumber = CLng(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("ItemNumber"), 0))
                    instSales.Price = CDbl(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Price"), 0))
                    instSales.Qty = CDbl(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Qty"), 0))
                    instSales.Size = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Size"), String.Empty))
                    instSales.LineNumber = CStr(intLineItemInc)


                    ' The split and remainder follow the same rules as for sales orders. A share
                    ' needs a positive quantity, subtotal and discount, and the line whose number
                    ' reaches ItemsCount takes the rounding gap.
                    If CBool(APP_Config.getAppSetting("ApplyReceiptWideDiscountsToLines")) Then
                        If instSales.Qty > 0 Then
                            If instSales.ReceiptSubtotal > 0 And instSales.ReceiptDiscount > 0 Then
                                instSales.ItemTotalDiscount = CDbl(FormatCurrency(instSales.ExtendedPrice / instSales.ReceiptSubtotal * instSales.ReceiptDiscount, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
                                dblLineTotal = dblLineTotal + CDbl(FormatCurrency(instSales.ExtendedPrice / instSales.ReceiptSubtotal * instSales.ReceiptDiscount, -1, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault))
                            Else
                                instSales.ItemTotalDiscount = 0
                            End If
                        End If

                        'Check to see if we are on the last line of the sales order, and there are more than one line on the sales order, and the sales order had a starting discount, and then adjust for rounding issues
                        If lngLineNumber >= instSales.ItemsCount AndAlso instSales.ReceiptDiscount <> dblLineTotal Then
                            'Not equal to the original discount - we have a bunch of rounding happening here, so to acount for this, add the different to the last line entry in the sales order total
                            instSales.ItemTotalDiscount = instSales.ItemTotalDiscount + (instSales.ReceiptDiscount - dblLineTotal)
                        End If
                    Else
                        instSales.ItemTotalDiscount = 0
                    End If

                    ' A failed save throws up to DoFullPOSImport. That skips the remaining
                    ' receipts, the sales-order import and the cut-off pass.
                    If Not instSales.SaveInfo() Then Throw New Exception("Sales receipt " & instSales.ReceiptNumber & " could not be saved")
                    instSales.clearSalesReceiptItemVars()
                    intLineItemInc += 1
                    ' Both counters advance together, but intLineItemInc is declared anew for each
                    ' receipt, while lngLineNumber is reset explicitly after each receipt.
                    lngLineNumber += 1

                Next

                'This is a manacher to find the sales receipts associated with a sales receipt
                If CBool(APP_Config.getAppSetting("ProcessSalesOrders")) AndAlso lngLineNumber = 1 AndAlso instSales.SalesReceiptType = "Deposit" Then
                    'Only do it for the first line item (deposits can only ever have 1 line item) and only if we are importing sales orders (there is a different function that handles deposits correctly if we are not importing sales orders)
                    instDeposits.ListID = instSales.ListID
                    ' The enclosing test passes only when ProcessSalesOrders is on, the receipt
                    ' type is "Deposit" and lngLineNumber is still 1, which after the line loop
                    ' means the receipt had no item lines. The deposit copies its IDs, date, store
                    ' and tender from instSales, so it must be filled before clearSalesReceiptVars
                    ' below. SalesOrderListID is read straight from the XML, with 0 as its
                    ' fallback.
                    instDeposits.SalesOrderListID = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("SalesOrderTxnID"), 0))
                    instDeposits.TxnDate = instSales.TxnDate
                    instDeposits.StoreNumber = instSales.StoreNumber
                    instDeposits.TenderTotal = instSales.TenderTotal
                    instDeposits.TenderType = instSales.TenderType
                    ' A failed deposit save throws and stops the import in the same way as a
                    ' failed line save.
                    If Not instDeposits.SaveInfo() Then Throw New Exception("Deposit " & instSales.ReceiptNumber & " could not be saved")
                    instDeposits.clearVars()

                End If

                instSales.clearSalesReceiptVars()
                dblLineTotal = 0
                lngLineNumber = 1
            Next
        End While
        ' Deposits are disposed before the customer-name lookup. instSales stays alive because
        ' FindCustomerNames is called on it.
        instDeposits.Dispose()

        If CBool(APP_Config.getAppSetting("LinkBillLinesToCustomers")) Then
            ' Runs once, after every page is saved, using the POS connection that is still open.
            instSales.FindCustomerNames(instqbpos)
        End If

        instSales.Dispose()

    End Sub
    ''' <summary>
    ''' Refreshes inventory from the POS, limited by IncludeRetElement to the fields read below.
    ''' Consignment cost depends on HowToCalcCost, compared in lower case. "flatrate" gives every
    ''' item GlobalItemPercentage, "customfields" reads the ConCostPer and ConCost custom fields,
    ''' and any other value reads neither. Items are saved unless the mode is customfields, nothing
    ''' is being uploaded and both costs are 0. Department names and, outside the Free POS level,
    ''' vendor names are refreshed afterwards.
    ''' </summary>
    Private Sub ImportQBPOSInventoryItems(instqbpos As QBPOS.QBPOSCommunication, UploadToWebsite As Boolean, UseIterator As Boolean)
        'Request to pull all of the results from the inventory table into inventory db

        Dim strQBPOSXML As New System.Text.StringBuilder
        ' This is the first step of the POS import, so it shows the bar and label that the later
        ' steps reuse and that DoFullPOSImport hides at the end.
        frmMain.pb.Visible = True
        frmMain.lblStatus.Visible = True
        frmMain.pb.Value = frmMain.pb.Minimum

        strQBPOSXML.Append("<OwnerID>0</OwnerID>")
        ' DataExtRet brings in the custom fields parsed below. Any element read later must appear
        ' in this list, because the query asks for these elements only.
        strQBPOSXML.Append("<IncludeRetElement>DataExtRet</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>VendorListID</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>ListID</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>Attribute</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>DepartmentListID</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>ItemNumber</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>Desc1</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>Desc2</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>COGSAccount</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>QuantityOnHand</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>Price1</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>Size</IncludeRetElement>")
        strQBPOSXML.Append("<IncludeRetElement>TimeCreated</IncludeRetElement>")

        ' With UseIterator off, no page size and no iterator attributes are sent, so only one
        ' request is made. The remaining count then stays at the 0 set before parsing, and the
        ' loop runs once.
        If UseIterator Then
            strQBPOSXML.AppendFormat("<MaxReturned>{0}</MaxReturned>", 500)
        End If
        strQBPOSXML.Append("</ItemInventoryQueryRq></QBPOSXMLMsgsRq></QBPOSXML>")


        'Now pull the data from the system
        Dim strQBItemXMLResponse As XmlDocument
        frmMain.lblStatus.Text = "Refreshing Consignment Inventory..."

        Dim QBXMLMsgsRq As System.Text.StringBuilder
        Dim strInventoryItems As XmlNodeList
        Dim xmlN_Items As XmlNode, xmlN_SubItems As XmlNodeList, xmlN_SubItem As XmlNode

        Dim strRequestID As String
        Dim strRemainingCount As String = String.Empty
        Dim lngMaxReturned As Long = 0
        Dim strIteratorControl As String, strIteratorID As String
        Dim lngIteratorRemainingCount As Long = -1

        Dim strResultCode As String, strResultSeverity As String, strResultText As String
        Dim strXMLString As String
        Dim strValue As String

        ' One inventory record is reused for every item and cleared after each one.
        Dim instInventory As New clsDBInventory
        strRequestID = "54321"
        lngMaxReturned = 0

        strIteratorControl = "Start"
        lngIteratorRemainingCount = -1

        While Not lngIteratorRemainingCount = 0

            QBXMLMsgsRq = New System.Text.StringBuilder
            QBXMLMsgsRq.AppendFormat("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)

            QBXMLMsgsRq.Append("<QBPOSXML><QBPOSXMLMsgsRq onError = ""stopOnError"">")
            QBXMLMsgsRq.AppendFormat("<ItemInventoryQueryRq")

            If UseIterator Then
                QBXMLMsgsRq.AppendFormat(" requestID=""{0}"" iterator=""{1}""", strRequestID, strIteratorControl)
                If Not strIteratorControl = "Start" Then
                    QBXMLMsgsRq.AppendFormat(" iteratorID=""{0}"" ", strIteratorID)
                End If
            End If

            QBXMLMsgsRq.Append(">")
            QBXMLMsgsRq.Append(strQBPOSXML.ToString)

            strResultText = String.Empty
            strResultCode = String.Empty
            strResultSeverity = String.Empty

            ' The raw string is fetched so that the full response can be written to the local log
            ' before parsing. Malformed XML makes LoadXml throw, which ends the POS import.
            strXMLString = instqbpos.ReturnQueryResponseString(QBXMLMsgsRq.ToString)

            ' Every response page is logged in full at Info level, so a large inventory produces
            ' large log entries.
            WriteLocalLog(strXMLString, "Info")

            strQBItemXMLResponse = New XmlDocument
            strQBItemXMLResponse.LoadXml(strXMLString)

            Dim xmlRootNode As String = "//QBPOSXML/QBPOSXMLMsgsRs/ItemInventoryQueryRs"

            ' Reset before parsing, so a response without iteratorRemainingCount, or one where
            ' IsNullXML gives an empty value for the query node, ends the loop after this page.
            lngIteratorRemainingCount = 0
            If IsNullXML(strQBItemXMLResponse.SelectSingleNode(xmlRootNode), String.Empty) <> String.Empty Then
                For i As Integer = 0 To strQBItemXMLResponse.SelectSingleNode(xmlRootNode).Attributes.Count - 1
                    Select Case strQBItemXMLResponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).Name
                        Case "statusCode"
                            strResultCode = strQBItemXMLResponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "statusSeverity"
                            strResultSeverity = strQBItemXMLResponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "statusMessage"
                            strResultText = strQBItemXMLResponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "iteratorRemainingCount"
                            lngIteratorRemainingCount = CLng(strQBItemXMLResponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)

                        Case "iteratorID"
                            strIteratorID = strQBItemXMLResponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "retCount"
                            lngMaxReturned = CLng(strQBItemXMLResponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)
                    End Select
                Next
            End If
            WriteLocalLog("Remaining - " & lngIteratorRemainingCount, "Info")


            If strIteratorControl = "Start" Then
                Try
                    ' Errors while sizing the bar, such as a count too large for CInt, are ignored
                    ' so the import still runs.
                    frmMain.pb.Maximum = CInt(lngIteratorRemainingCount + lngMaxReturned)
                Catch
                End Try

                strIteratorControl = "Continue"
            End If

            strInventoryItems = strQBItemXMLResponse.SelectNodes(xmlRootNode & "/ItemInventoryRet")

            ' An empty page shows the status code, message and severity, and leaves the loop at
            ' once. The department and vendor refresh after the loop still runs.
            If strInventoryItems.Count <= 0 Then
                MsgBox("No Inventory data in the Database - Check to see if you are connected to the correct database." & _
                       " The currently selected database is shown on the Refresh screen." & _
                       " Check for faulty data in the inventory due to data imported with the qbpos import function - Use List View and review inventory for non-alphanumeric characters in the data." & vbCrLf & _
                       strResultCode & vbCrLf & strResultText & vbCrLf & strResultSeverity & "Test")
                Exit While
            End If

            ' this tcould take a second - so the box might freeze if we dont do this
            For Each xmlN_Items In strInventoryItems
                Application.DoEvents()

                'Incement progress bar to show that something is happening
                frmMain.pb.Increment(1)

                ' The flat rate is assigned before the custom fields are read. In flatrate mode
                ' the custom-field branches are skipped, so the flat rate is not overwritten.
                If APP_Config.getAppSetting("HowToCalcCost").ToLower = "flatrate" Then
                    instInventory.ConCostPer = CInt(APP_Config.getAppSetting("GlobalItemPercentage"))
                End If

                ' TimeCreated comes from the item first. A valid EntryDte custom field below can
                ' replace it, keeping only the date part.
                instInventory.TimeCreated = CDate(IsNullXML(xmlN_Items.SelectSingleNode("TimeCreated"), "1/1/2000"))

                ' Custom fields are read before the save decision, because in customfields mode
                ' that decision depends on the costs they set.
                xmlN_SubItems = xmlN_Items.SelectNodes("DataExtRet")
                For Each xmlN_SubItem In xmlN_SubItems
                    ' Custom-field names are matched in lower case, so "ConCostPer" and
                    ' "concostper" reach the same case.
                    Select Case xmlN_SubItem.SelectSingleNode("DataExtName").InnerText.ToLower
                        Case "concostper"
                            If APP_Config.getAppSetting("HowToCalcCost").ToLower = "customfields" Then
                                ' NumericOnly strips symbols first, so "40%" is stored as 40. An
                                ' empty result stores 0.
                                strValue = NumericOnly(CStr(IsNullXML(xmlN_SubItem.SelectSingleNode("DataExtValue"), String.Empty)))
                                If strValue <> String.Empty Then
                                    instInventory.ConCostPer = CDec(CDbl(strValue))
                                Else
                                    instInventory.ConCostPer = 0
                                End If
                            End If

                        Case "concost"
                            If APP_Config.getAppSetting("HowToCalcCost").ToLower = "customfields" Then
                                strValue = NumericOnly(CStr(IsNullXML(xmlN_SubItem.SelectSingleNode("DataExtValue"), String.Empty)))
                                ' ConCost also requires IsNumeric, so text such as "1.2.3" left by
                                ' NumericOnly stores 0 instead of failing to convert.
                                If strValue <> String.Empty And IsNumeric(strValue) Then
                                    instInventory.ConCost = CDec(CDbl(strValue))
                                Else
                                    instInventory.ConCost = 0
                                End If
                            End If

                        Case "entrydte"
                            ' A non-zero length converts to True, so a blank EntryDte is ignored.
                            If xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Length Then
                                If IsDate(xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText) Then
                                    instInventory.TimeCreated = DateValue(xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText)
                                Else
                                    ' An invalid EntryDte only raises a warning, once for each
                                    ' affected item, and the item keeps the TimeCreated read
                                    ' above.
                                    MsgBox(xmlN_Items.SelectSingleNode("Desc1").InnerText & " has an invalid value(" & xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText & ") entered in the EntryDte custom field, please correct this so it is a valid date.")
                                End If
                            End If
                    End Select
                Next

                xmlN_SubItems = Nothing
                xmlN_SubItem = Nothing


                ' Example of the save rule: in customfields mode without upload, an item with no
                ' cost fields is skipped. The same item is saved in flatrate mode or when
                ' UploadToWebsite is set.
                If APP_Config.getAppSetting("HowToCalcCost").ToLower <> "customfields" Or UploadToWebsite Or instInventory.ConCostPer <> 0 Or instInventory.ConCost <> 0 Then
                    'Only save the item if : We care what the cost is.
                    '                        OR     We are going to upload the inventory list.
                    '                        OR     The item has a concost% assigned to it.
                    '
                    'By not editing the items that we do not need to care about, we speed up the import and prevent issues with custom field data


                    instInventory.DepartmentListID = CStr(IsNullXML(xmlN_Items.SelectSingleNode("DepartmentListID"), String.Empty))
                    ' At the Free POS level the vendor field is not read, and FindVendorNames is
                    ' skipped at the end as well.
                    If APP_Config.getAppSetting("POSLevel") <> "Free" Then
                        instInventory.VendorListID = CStr(IsNullXML(xmlN_Items.SelectSingleNode("VendorListID"), String.Empty))
                    End If
                    instInventory.ListID = CStr(IsNullXML(xmlN_Items.SelectSingleNode("ListID"), String.Empty))
                    ' ItemNumber goes through CInt with a 0 fallback, so a missing number is saved
                    ' as 0.
                    instInventory.ItemNumber = CInt(IsNullXML(xmlN_Items.SelectSingleNode("ItemNumber"), 0))
                    instInventory.Desc1 = CStr(IsNullXML(xmlN_Items.SelectSingleNode("Desc1"), String.Empty))
                    instInventory.Desc2 = CStr(IsNullXML(xmlN_Items.SelectSingleNode("Desc2"), String.Empty))
                    instInventory.Attribute = CStr(IsNullXML(xmlN_Items.SelectSingleNode("Attribute"), String.Empty))
                    instInventory.Size = CStr(IsNullXML(xmlN_Items.SelectSingleNode("Size"), String.Empty))
                    instInventory.COGSAccount = CStr(IsNullXML(xmlN_Items.SelectSingleNode("COGSAccount"), String.Empty))
                    ' Quantity and price go through CDec, and both fall back to 0.
                    instInventory.Qty = CDec(IsNullXML(xmlN_Items.SelectSingleNode("QuantityOnHand"), 0))

                    instInventory.Price = CDec(IsNullXML(xmlN_Items.SelectSingleNode("Price1"), 0))
                    instInventory.SaveInfo()
                Else
                    'If we do not want to refresh the value of items that are set to less then 0 - And if we are not trying to upload all of the information and if there is 
                    'no value data to accuretly calculate the amount we are trying to calculate, don't do it. Takes significant time to get this data.
                    instInventory.VendorListID = instInventory.VendorListID
                End If


                ' Costs are assigned only when a matching custom field or the flat-rate mode
                ' supplies them. The record must therefore be cleared after every item, saved or
                ' not, before the next item is read.
                instInventory.clearVars()
            Next

            'Low memory utilization
            strInventoryItems = Nothing
            xmlN_Items = Nothing
            strQBItemXMLResponse = Nothing

        End While

        'Refresh the department names
        instInventory.FindDepartmentNames(instqbpos, APP_Config.getAppSetting("POSLevel") = "Free")

        'Refresh the vendor names
        If APP_Config.getAppSetting("POSLevel") <> "Free" Then
            ' Both name lookups use the POS connection, which is still open at this point.
            ' DoFullPOSImport closes it only after the sales steps.
            instInventory.FindVendorNames(instqbpos)
        End If

    End Sub


    ''' <summary>
    ''' Imports desktop items modified since the date returned by GetNewestModifiedDate. Each page
    ''' is scanned for service, non-inventory, other-charge, inventory and assembly items.
    ''' Consignment cost comes from the "Consignment Cost" custom field or, in flatrate mode, from
    ''' GlobalItemPercentage. Only items with a cost and a preferred vendor are saved. Other custom
    ''' fields fill the item number, department, attribute and size. Errors are logged and
    ''' swallowed, so DoFullQBFSImport goes on to the sales documents.
    ''' </summary>
    Private Sub ImportQBFInventoryItems(instQBFS As QBFS.QBFSCommunication)
        Try
            'Request to pull all of the results from the inventory table into inventory db

            Dim strQBItemXML As New Text.StringBuilder
            frmMain.pb.Visible = True
            frmMain.lblStatus.Visible = True
            frmMain.pb.Value = frmMain.pb.Minimum

            'Pull information from quickbook database
            'Make the response xml that we send back to quickbook
            strQBItemXML.AppendFormat("<MaxReturned>{0}</MaxReturned>", 500)

            Dim instInventory As New clsDBInventory
            ' The start point of the query comes from the local table. The request tail is built
            ' once and reused for every page.
            Dim DateFrom As Date = instInventory.GetNewestModifiedDate

            strQBItemXML.AppendFormat("<FromModifiedDate>{0}</FromModifiedDate>", FormatTextDate(DateFrom))
            strQBItemXML.Append("<OwnerID>0</OwnerID>")
            strQBItemXML.Append("</ItemQueryRq></QBXMLMsgsRq></QBXML>")


            'Now pull the data from the system
            Dim xmlresponse As XmlDocument
            frmMain.lblStatus.Text = "Refreshing Consignment Inventory..."

            Dim QBXMLMsgsRq As Text.StringBuilder
            Dim xmlInventoryItems As XmlNodeList
            Dim xmlN_Items As XmlNode, xmlN_SubItems As XmlNodeList, xmlN_SubItem As XmlNode

            Dim strRequestID As String
            Dim strRemainingCount As String = String.Empty
            Dim lngMaxReturned As Long = 0
            Dim strIteratorControl As String, strIteratorID As String
            Dim lngIteratorRemainingCount As Long = -1
            Dim strStatusSeverity As String, strStatusMessage As String, strStatusCode As String
            ' Holds the answer to the invalid-cost prompt. Once the user answers Yes, no further
            ' prompts appear for the rest of this call.
            Dim ShownMessage As MsgBoxResult = MsgBoxResult.No

            strRequestID = "54321"
            lngMaxReturned = 0

            strIteratorControl = "Start"
            lngIteratorRemainingCount = -1

            While Not lngIteratorRemainingCount = 0

                QBXMLMsgsRq = New Text.StringBuilder
                ' Desktop messages use the qbxml instruction, the QBXML root and QBXMLVersion, not
                ' the POS variants.
                QBXMLMsgsRq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)

                QBXMLMsgsRq.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")
                QBXMLMsgsRq.AppendFormat("<ItemQueryRq requestID=""{0}"" iterator=""{1}""", strRequestID, strIteratorControl)
                If Not strIteratorControl = "Start" Then
                    QBXMLMsgsRq.AppendFormat(" iteratorID=""{0}"" ", strIteratorID)
                End If
                QBXMLMsgsRq.Append(">")
                QBXMLMsgsRq.Append(strQBItemXML.ToString)

                Dim strResultText As String = String.Empty, strResultCode As String = String.Empty, strResultSeverity As String = String.Empty


                ' The response text is parsed with LoadXml. Malformed text throws and ends the
                ' whole method through its Catch.
                Dim strXMLString As String = instQBFS.ReturnQueryResponseString(QBXMLMsgsRq.ToString)

                xmlresponse = New XmlDocument
                xmlresponse.LoadXml(strXMLString)

                Dim xmlRootNode As String = "//QBXML/QBXMLMsgsRs/ItemQueryRs"

                lngIteratorRemainingCount = 0
                ' The remaining count was reset to 0 just above, so a response without the
                ' attribute, or without a query node, ends the loop after this page.
                If IsNullXML(xmlresponse.SelectSingleNode(xmlRootNode), String.Empty) <> String.Empty Then
                    For i As Integer = 0 To xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Count - 1
                        Select Case xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).Name
                            Case "statusCode"
                                strStatusCode = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                            Case "statusSeverity"
                                strStatusSeverity = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                            Case "statusMessage"
                                strStatusMessage = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                            Case "iteratorRemainingCount"
                                lngIteratorRemainingCount = CLng(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)

                            Case "iteratorID"
                                strIteratorID = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                            Case "retCount"
                                lngMaxReturned = CLng(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)
                        End Select
                    Next
                End If

                WriteLocalLog("Remaining - " & lngIteratorRemainingCount, "Info")
                ' The label shows records done as the bar maximum minus the remaining count. After
                ' the second page of a 1,200-item run it reads 1000/1200.
                frmMain.lblStatus.Text = String.Format("Refreshing Consignment Inventory ({0}/{1})", frmMain.pb.Maximum - lngIteratorRemainingCount, frmMain.pb.Maximum)

                If strIteratorControl = "Start" Then
                    Try
                        frmMain.pb.Maximum = CInt(lngIteratorRemainingCount + lngMaxReturned)
                    Catch
                    End Try

                    strIteratorControl = "Continue"
                End If

                ' Each response page is scanned once for each of the five item node types, so
                ' intItemType also records which layout the item uses.
                Dim intItemType = 1
                ' Cases 1 to 3 and cases 4 to 5 keep price, vendor and account in different
                ' places. The intItemType < 4 test further down relies on this numbering, so the
                ' two must stay in step.
                Do
                    xmlInventoryItems = Nothing
                    Select Case intItemType
                        Case 1
                            xmlInventoryItems = xmlresponse.SelectNodes(xmlRootNode & "/ItemServiceRet")
                        Case 2
                            xmlInventoryItems = xmlresponse.SelectNodes(xmlRootNode & "/ItemNonInventoryRet")
                        Case 3
                            xmlInventoryItems = xmlresponse.SelectNodes(xmlRootNode & "/ItemOtherChargeRet")
                        Case 4
                            xmlInventoryItems = xmlresponse.SelectNodes(xmlRootNode & "/ItemInventoryRet")
                        Case 5
                            xmlInventoryItems = xmlresponse.SelectNodes(xmlRootNode & "/ItemInventoryAssemblyRet")
                    End Select


                    ' Item types absent from a page give an empty list and are passed over.
                    If xmlInventoryItems.Count > 0 Then
                        ' this tcould take a second - so the box might freeze if we dont do this
                        For Each xmlN_Items In xmlInventoryItems
                            Application.DoEvents()

                            'Incement progress bar to show that something is happening
                            frmMain.pb.Increment(1)
                            If APP_Config.getAppSetting("HowToCalcCost").ToLower = "flatrate" Then
                                ' Applied before the custom fields, so a Consignment Cost value
                                ' containing "%" on the same item replaces the flat rate. This
                                ' method parses that field in every mode.
                                instInventory.ConCostPer = CInt(APP_Config.getAppSetting("GlobalItemPercentage"))
                            End If

                            xmlN_SubItems = xmlN_Items.SelectNodes("DataExtRet")


                            For Each xmlN_SubItem In xmlN_SubItems
                                Select Case xmlN_SubItem.SelectSingleNode("DataExtName").InnerText.ToLower
                                    Case "itemno"
                                        ' A non-zero length converts to True, so blank custom
                                        ' fields leave the value unset. A non-integer itemno makes
                                        ' CInt throw, which ends the whole method through its
                                        ' outer Catch.
                                        If xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Length Then
                                            instInventory.ItemNumber = CInt(xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText)
                                        End If

                                    Case "department"
                                        If xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Length Then
                                            ' The department is stored by name here, whereas the
                                            ' POS import stores DepartmentListID.
                                            instInventory.DepartmentName = xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText
                                        End If

                                    Case "attribute"
                                        If xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Length Then
                                            instInventory.Attribute = xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText
                                        End If

                                    Case "size"
                                        If xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Length Then
                                            instInventory.Size = xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText
                                        End If
                                    Case "consignment cost"
                                        Try
                                            ' Consignment Cost parsing. A value containing "%"
                                            ' sets ConCostPer, so "40%" gives 40. Otherwise a
                                            ' value containing a dot sets ConCost when numeric, so
                                            ' "12.50" gives 12.5, and 0 when not. A value with
                                            ' neither, such as "12", leaves both unset and prompts
                                            ' the user. Conversion errors are logged for the field
                                            ' and do not stop the import.
                                            If IsNullXML(xmlN_SubItem.SelectSingleNode("DataExtValue"), String.Empty).ToString.Trim.Length Then
                                                If xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Contains("%") Then
                                                    instInventory.ConCostPer = CDec(xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Trim.Replace("%", ""))
                                                ElseIf xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Contains(".") Then
                                                    If IsNumeric(xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Trim) Then
                                                        instInventory.ConCost = CDec(xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText.Trim)
                                                    Else
                                                        instInventory.ConCost = 0
                                                    End If
                                                ElseIf ShownMessage <> MsgBoxResult.Yes Then
                                                    ' The answer to the prompt is kept, so Yes
                                                    ' suppresses every later prompt in this run.
                                                    ShownMessage = MsgBox(xmlN_Items.SelectSingleNode("Name").InnerText & " has an invalid value(" & xmlN_SubItem.SelectSingleNode("DataExtValue").InnerText & ") entered in the Consignment Cost custom field, please correct or remove this. Do you want to suppress futher error messages?", MsgBoxStyle.YesNo)
                                                End If
                                            End If
                                        Catch ex As Exception
                                            WriteLocalLog("clsSalesImport.ImportQBFInventoryItems() Parse consignment cost " & ex.Message, "Error")
                                        End Try
                                End Select
                            Next

                            xmlN_SubItems = Nothing
                            xmlN_SubItem = Nothing

                            ' Only items with some cost go further. In flatrate mode every item
                            ' passes this test when GlobalItemPercentage is not 0.
                            If instInventory.ConCostPer <> 0 Or instInventory.ConCost <> 0 Then
                                instInventory.TimeCreated = CDate(IsNullXML(xmlN_Items.SelectSingleNode("TimeCreated"), "1/1/2000"))
                                instInventory.TimeModified = CDate(IsNullXML(xmlN_Items.SelectSingleNode("TimeModified"), "1/1/1970"))
                                instInventory.ListID = CStr(IsNullXML(xmlN_Items.SelectSingleNode("ListID"), String.Empty))
                                instInventory.Desc1 = CStr(IsNullXML(xmlN_Items.SelectSingleNode("Name"), String.Empty))
                                ' A missing QuantityOnHand is saved as 0.
                                instInventory.Qty = CDec(IsNullXML(xmlN_Items.SelectSingleNode("QuantityOnHand"), 0))


                                ' Service, non-inventory and other-charge items (intItemType 1 to 3)
                                ' keep price, vendor and expense account under SalesAndPurchase.
                                ' Inventory and assembly items keep them at the top level.
                                If intItemType < 4 Then
                                    ' For these types COGSAccount receives the expense account's
                                    ' FullName, as it does for inventory types below.
                                    instInventory.COGSAccount = CStr(IsNullXML(xmlN_Items.SelectSingleNode("SalesAndPurchase/ExpenseAccountRef/FullName"), String.Empty))
                                    instInventory.VendorListID = CStr(IsNullXML(xmlN_Items.SelectSingleNode("SalesAndPurchase/PrefVendorRef/ListID"), String.Empty))
                                    instInventory.Price = CDec(IsNullXML(xmlN_Items.SelectSingleNode("SalesAndPurchase/SalesPrice"), 0))
                                    instInventory.Desc2 = CStr(IsNullXML(xmlN_Items.SelectSingleNode("SalesAndPurchase/SalesDesc"), String.Empty))
                                Else
                                    instInventory.COGSAccount = CStr(IsNullXML(xmlN_Items.SelectSingleNode("COGSAccountRef/FullName"), String.Empty))
                                    instInventory.VendorListID = CStr(IsNullXML(xmlN_Items.SelectSingleNode("PrefVendorRef/ListID"), String.Empty))
                                    instInventory.Price = CDec(IsNullXML(xmlN_Items.SelectSingleNode("SalesPrice"), 0))
                                    instInventory.Desc2 = CStr(IsNullXML(xmlN_Items.SelectSingleNode("SalesDesc"), String.Empty))
                                End If

                                ' Items that have a cost but no preferred vendor are not saved.
                                If instInventory.VendorListID <> String.Empty Then
                                    instInventory.SaveInfo()
                                End If
                            End If

                            instInventory.clearVars()
                        Next
                    End If
                    intItemType = intItemType + 1
                Loop Until intItemType > 5


                'Low memory utilization
                xmlInventoryItems = Nothing
                xmlN_Items = Nothing
                xmlresponse = Nothing

            End While

            'Refresh the vendor names
            If APP_Config.getAppSetting("POSLevel") <> "Free" Then
                ' Vendor names are looked up through the desktop connection, which
                ' DoFullQBFSImport keeps open until all document imports finish.
                instInventory.FindVendorNames(instQBFS)
            End If

        Catch ex As Exception
            WriteLocalLog("clsSalesImport.ImportQBFInventoryItems() --- " & ex.Message, "Error")
        End Try

    End Sub

    ''' <summary>
    ''' Imports one kind of desktop sales document in the date range. The request element and the
    ''' response node names are all built from DocType: "Invoice" gives InvoiceQueryRq,
    ''' InvoiceQueryRs, InvoiceRet and InvoiceLineRet. Each line is saved as a Sales row with the
    ''' document's header fields on it. Credit memos are typed "Return" and every other DocType
    ''' "Sales", with no discount split. Errors are logged and swallowed.
    ''' </summary>
    Private Sub ImportQBFSDocuments(instQBFS As QBFS.QBFSCommunication, rptStartDate As DateTime, rptEndDate As DateTime, DocType As String)
        'DocType = Invoice, SalesReceipt, CreditMemo
        Try
            Dim strQBFSXML As New System.Text.StringBuilder
            ' IncludeLineItems makes each returned document carry the line nodes read below. The
            ' page size is 500, as in the POS importers.
            strQBFSXML.AppendFormat("<MaxReturned>{0}</MaxReturned>", 500)
            strQBFSXML.Append("<TxnDateRangeFilter><FromTxnDate>")
            strQBFSXML.Append(FormatTextDate(rptStartDate))
            strQBFSXML.Append("</FromTxnDate><ToTxnDate>")
            strQBFSXML.Append(FormatTextDate(rptEndDate))
            strQBFSXML.Append("</ToTxnDate></TxnDateRangeFilter>")
            strQBFSXML.Append("<IncludeLineItems>true</IncludeLineItems>")
            ' The closing tag is built from DocType too, so it matches the opening tag assembled
            ' for each request.
            strQBFSXML.AppendFormat("</{0}QueryRq></QBXMLMsgsRq></QBXML>", DocType)

            Dim xmlresponse As XmlDocument, xmlSalesdocument As XmlNodeList, xmlSalesDocumentInfo As XmlNode

            Dim instSales As New clsDBSales
            Dim instDeposits As New clsDBDeposits


            Dim strRequestID As String
            Dim strRemainingCount As String = String.Empty
            Dim lngMaxReturned As Integer = 0
            Dim strIteratorControl As String, strIteratorID As String
            Dim lngIteratorRemainingCount As Integer = -1
            Dim strStatusSeverity As String, strStatusMessage As String, strStatusCode As String

            strRequestID = "12345"
            lngMaxReturned = 0

            strIteratorControl = "Start"
            lngIteratorRemainingCount = -1

            Dim xmlRootNode As String

            frmMain.lblStatus.Text = String.Format("Refreshing {0}.", DocType)
            frmMain.pb.Value = frmMain.pb.Minimum
            Application.DoEvents()

            While Not lngIteratorRemainingCount = 0

                'Build the message
                Dim strQBFSXMLMsgsRq As New Text.StringBuilder
                strQBFSXMLMsgsRq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)
                strQBFSXMLMsgsRq.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")

                ' {2} is DocType, so for "CreditMemo" the tag opens as CreditMemoQueryRq with the
                ' requestID and iterator attributes.
                strQBFSXMLMsgsRq.AppendFormat("<{2}QueryRq requestID=""{0}"" iterator=""{1}""", strRequestID, strIteratorControl, DocType)
                If Not strIteratorControl = "Start" Then
                    strQBFSXMLMsgsRq.AppendFormat(" iteratorID=""{0}""", strIteratorID)
                End If
                strQBFSXMLMsgsRq = strQBFSXMLMsgsRq.Append(">")
                strQBFSXMLMsgsRq.Append(strQBFSXML.ToString)

                ' ProcessRequest returns a parsed document. An empty InnerXml skips the status
                ' parsing, and the -1 to 0 rule then ends the loop after one pass.
                xmlresponse = instQBFS.ProcessRequest(strQBFSXMLMsgsRq.ToString)
                xmlRootNode = String.Format("//QBXML/QBXMLMsgsRs/{0}QueryRs", DocType)

                If Not xmlresponse.InnerXml.Length = 0 Then
                    'Parse the status information from the response - and keep looping if the quickbook is being a bitch. Will keep askinng quickbook for information untill it gives it to us even if the user doensn't want to participate in the questions tree.
                    For i As Integer = 0 To xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Count - 1
                        Select Case xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).Name
                            Case "statusCode"
                                strStatusCode = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                            Case "statusSeverity"
                                strStatusSeverity = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                            Case "statusMessage"
                                strStatusMessage = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                            Case "iteratorRemainingCount"
                                lngIteratorRemainingCount = CInt(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)

                            Case "iteratorID"
                                strIteratorID = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                            Case "retCount"
                                lngMaxReturned = CInt(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)
                        End Select
                    Next

                End If


                If strIteratorControl = "Start" Then
                    If lngIteratorRemainingCount = -1 Then
                        lngIteratorRemainingCount = 0
                    End If
                    frmMain.pb.Maximum = lngIteratorRemainingCount + lngMaxReturned
                    strIteratorControl = "Continue"
                End If
                ' With DocType "CreditMemo" this selects CreditMemoRet nodes, and their lines are
                ' CreditMemoLineRet.
                xmlSalesdocument = xmlresponse.SelectNodes(String.Format("{0}/{1}Ret", xmlRootNode, DocType))

                If xmlSalesdocument.Count > 0 Then

                    Application.DoEvents()

                    For Each xmlSalesDocumentInfo In xmlSalesdocument
                        Dim xmlSalesDocumentItems As XmlNodeList
                        Dim xmlSalesDoucmentItemDetail As XmlNode

                        Application.DoEvents()
                        'Incement progress bar to show that something is happening
                        frmMain.pb.Increment(1)
                        ' The label counts documents, not lines, using the bar's current value.
                        frmMain.lblStatus.Text = String.Format("Refreshing {2} ({0}/{1})", frmMain.pb.Value, frmMain.pb.Maximum, DocType)

                        xmlSalesDocumentItems = xmlSalesDocumentInfo.SelectNodes(String.Format("{0}LineRet", DocType))

                        Dim itemIncrementer = 1
                        Application.DoEvents()

                        For Each xmlSalesDoucmentItemDetail In xmlSalesDocumentItems
                            Application.DoEvents()
                            ' Header fields are reassigned for every line, so each saved line
                            ' carries its document's TxnID, RefNumber, customer, date, subtotal,
                            ' and TotalAmount as TenderTotal.
                            instSales.ListID = CStr(IsNullXML(xmlSalesDocumentInfo.SelectSingleNode("TxnID"), ""))
                            instSales.ReceiptNumber = CStr(IsNullXML(xmlSalesDocumentInfo.SelectSingleNode("RefNumber"), String.Empty))
                            instSales.CustomerListID = CStr(IsNullXML(xmlSalesDocumentInfo.SelectSingleNode("CustomerRef/ListID"), 0))
                            instSales.TxnDate = CDate(IsNullXML(xmlSalesDocumentInfo.SelectSingleNode("TxnDate"), "1/1/2000"))
                            instSales.ReceiptSubtotal = CDbl(IsNullXML(xmlSalesDocumentInfo.SelectSingleNode("Subtotal"), 0))
                            If DocType = "CreditMemo" Then
                                instSales.SalesReceiptType = "Return"
                            Else
                                instSales.SalesReceiptType = "Sales"
                            End If
                            instSales.HistoryDocStatus = "Regular"
                            instSales.TenderType = ""
                            instSales.StoreNumber = 0
                            instSales.TenderTotal = CDbl(IsNullXML(xmlSalesDocumentInfo.SelectSingleNode("TotalAmount"), 0))

                            instSales.ItemListID = CStr(IsNullXML(xmlSalesDoucmentItemDetail.SelectSingleNode("ItemRef/ListID"), String.Empty))
                            instSales.Desc1 = CStr(IsNullXML(xmlSalesDoucmentItemDetail.SelectSingleNode("ItemRef/FullName"), String.Empty))
                            instSales.Desc2 = CStr(IsNullXML(xmlSalesDoucmentItemDetail.SelectSingleNode("Desc"), String.Empty))
                            instSales.Qty = CDbl(IsNullXML(xmlSalesDoucmentItemDetail.SelectSingleNode("Quantity"), 0))
                            instSales.Price = CDbl(IsNullXML(xmlSalesDoucmentItemDetail.SelectSingleNode("Rate"), 0))
                            instSales.ExtendedPrice = CDbl(IsNullXML(xmlSalesDoucmentItemDetail.SelectSingleNode("Amount"), 0))
                            ' LineNumber restarts at 1 for each document. A document without line
                            ' nodes saves no Sales row.
                            instSales.LineNumber = CStr(itemIncrementer)

                            instSales.ClassListID = CStr(IsNullXML(xmlSalesDoucmentItemDetail.SelectSingleNode("ClassRef/ListID"), String.Empty))
                            instSales.ClassName = CStr(IsNullXML(xmlSalesDoucmentItemDetail.SelectSingleNode("ClassRef/FullName"), String.Empty))
                            instSales.ItemTotalDiscount = 0

                            instSales.SaveInfo()

                            instSales.clearSalesReceiptItemVars()
                            itemIncrementer += 1
                        Next

                        instSales.ItemsCount = CInt(IsNullXML(xmlSalesDocumentInfo.SelectSingleNode("ItemsCount"), 0))
                        instSales.clearSalesReceiptVars()

                        itemIncrementer = 1
                    Next
                End If
            End While

            instSales.Dispose()
            instDeposits.Dispose()

        Catch ex As Exception
            WriteLocalLog("clsSalesImport.ImportQBFSDocuments() --- " & ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Desktop sales receipt import for the date range. It saves every line except those named "POS
    ''' Subtotal", "Local" and "POS Tax Sales". Unlike ImportQBFSDocuments, it takes LineNumber from
    ''' each line's TxnLineID instead of a counter, and it sets the receipt fields once per receipt
    ''' instead of once per line.
    ''' </summary>
    Private Sub ImportQBFSSalesReceipts(instQBFS As QBFS.QBFSCommunication, rptStartDate As DateTime, rptEndDate As DateTime)
        Dim strQBFSXML As New System.Text.StringBuilder
        strQBFSXML.AppendFormat("<MaxReturned>{0}</MaxReturned>", 500)
        strQBFSXML.Append("<TxnDateRangeFilter><FromTxnDate>")
        strQBFSXML.Append(FormatTextDate(rptStartDate))
        strQBFSXML.Append("</FromTxnDate><ToTxnDate>")
        strQBFSXML.Append(FormatTextDate(rptEndDate))
        strQBFSXML.Append("</ToTxnDate></TxnDateRangeFilter>")
        strQBFSXML.Append("<IncludeLineItems>true</IncludeLineItems>")
        strQBFSXML.Append("</SalesReceiptQueryRq></QBXMLMsgsRq></QBXML>")

        Dim xmlresponse As XmlDocument
        Dim xmlSalesreceipts As XmlNodeList 'The type of node returned
        Dim xmlSalesReceiptInfo As XmlNode 'Current request being processed out of the list of items returned - Store wide discount
        Dim xmlsubSalesReciptItems As XmlNodeList
        Dim xmlsubSalesreceiptinfo As XmlNode
        Dim instSales As New clsDBSales


        Dim strRequestID As String
        Dim strRemainingCount As String = String.Empty
        Dim lngMaxReturned As Integer = 0
        Dim strIteratorControl As String, strIteratorID As String
        Dim lngIteratorRemainingCount As Integer = -1
        Dim strStatusSeverity As String, strStatusMessage As String, strStatusCode As String

        strRequestID = "12345"
        lngMaxReturned = 0

        strIteratorControl = "Start"
        lngIteratorRemainingCount = -1

        frmMain.lblStatus.Text = "Refreshing Sales Receipts."
        frmMain.pb.Value = frmMain.pb.Minimum
        Application.DoEvents()

        While Not lngIteratorRemainingCount = 0

            'Build the message
            Dim strQBFSXMLMsgsRq As New Text.StringBuilder
            strQBFSXMLMsgsRq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)

            strQBFSXMLMsgsRq.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")

            strQBFSXMLMsgsRq.AppendFormat("<SalesReceiptQueryRq requestID=""{0}"" iterator=""{1}""", strRequestID, strIteratorControl)
            If Not strIteratorControl = "Start" Then
                strQBFSXMLMsgsRq.AppendFormat(" iteratorID=""{0}""", strIteratorID)
            End If
            strQBFSXMLMsgsRq = strQBFSXMLMsgsRq.Append(">")
            strQBFSXMLMsgsRq.Append(strQBFSXML.ToString)

            xmlresponse = instQBFS.ProcessRequest(strQBFSXMLMsgsRq.ToString)

            Dim xmlRootNode As String = "//QBXML/QBXMLMsgsRs/SalesReceiptQueryRs"

            If Not xmlresponse.InnerXml.Length = 0 Then
                'Parse the status information from the response - and keep looping if the quickbook is being a bitch. Will keep askinng quickbook for information untill it gives it to us even if the user doensn't want to participate in the questions tree.
                For i As Integer = 0 To xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Count - 1
                    Select Case xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).Name
                        Case "statusCode"
                            strStatusCode = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "statusSeverity"
                            strStatusSeverity = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "statusMessage"
                            strStatusMessage = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "iteratorRemainingCount"
                            lngIteratorRemainingCount = CInt(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)

                        Case "iteratorID"
                            strIteratorID = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "retCount"
                            lngMaxReturned = CInt(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)
                    End Select
                Next

            End If


            If strIteratorControl = "Start" Then
                If lngIteratorRemainingCount = -1 Then
                    lngIteratorRemainingCount = 0
                End If
                frmMain.pb.Maximum = lngIteratorRemainingCount + lngMaxReturned
                strIteratorControl = "Continue"
            End If
            xmlSalesreceipts = xmlresponse.SelectNodes(xmlRootNode & "/SalesReceiptRet")

            ' Pages without receipts are passed over silently, whereas the POS receipt import
            ' shows a warning for them.
            If xmlSalesreceipts.Count > 0 Then

                Dim lngLineNumber As Integer = 1
                frmMain.lblStatus.Text = "Refreshing Sales Receipts.."
                Application.DoEvents()

                For Each xmlSalesReceiptInfo In xmlSalesreceipts
                    Application.DoEvents()
                    'Incement progress bar to show that something is happening
                    frmMain.pb.Increment(1)
                    instSales.ListID = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TxnID"), ""))
                    instSales.ReceiptNumber = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("RefNumber"), String.Empty))
                    instSales.CustomerListID = CStr(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("CustomerRef/ListID"), 0))
                    instSales.TxnDate = CDate(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TxnDate"), "1/1/2000"))
                    instSales.ReceiptSubtotal = CDbl(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("Subtotal"), 0))
                    instSales.SalesReceiptType = "Sales"
                    instSales.HistoryDocStatus = "Regular"
                    instSales.TenderType = ""
                    instSales.StoreNumber = 0
                    instSales.TenderTotal = CDbl(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("TotalAmount"), 0))

                    xmlsubSalesReciptItems = xmlSalesReceiptInfo.SelectNodes("SalesReceiptLineRet")

                    Dim intLineItemInc As Integer = 1
                    frmMain.lblStatus.Text = "Refreshing Sales Receipts..."
                    Application.DoEvents()

                    For Each xmlsubSalesreceiptinfo In xmlsubSalesReciptItems
                        Application.DoEvents()
                        instSales.ItemListID = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("ItemRef/ListID"), String.Empty))
                        instSales.Desc1 = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("ItemRef/FullName"), String.Empty))
                        instSales.Desc2 = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Desc"), String.Empty))
                        instSales.Qty = CDbl(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Quantity"), 0))
                        instSales.Price = CDbl(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Rate"), 0))
                        instSales.ExtendedPrice = CDbl(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("Amount"), 0))
                        ' LineNumber is the TxnLineID text from the response, or "0" when the node
                        ' is missing.
                        instSales.LineNumber = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("TxnLineID"), 0))

                        instSales.ClassListID = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("ClassRef/ListID"), String.Empty))
                        instSales.ClassName = CStr(IsNullXML(xmlsubSalesreceiptinfo.SelectSingleNode("ClassRef/FullName"), String.Empty))
                        instSales.ItemTotalDiscount = 0

                        ' Lines whose item name is one of these three are not saved, but the line
                        ' counters still advance for them.
                        If instSales.Desc1 <> "POS Subtotal" AndAlso instSales.Desc1 <> "Local" AndAlso instSales.Desc1 <> "POS Tax Sales" Then
                            instSales.SaveInfo()
                        End If
                        instSales.clearSalesReceiptItemVars()
                        intLineItemInc += 1
                        lngLineNumber += 1

                    Next

                    instSales.ItemsCount = CInt(IsNullXML(xmlSalesReceiptInfo.SelectSingleNode("ItemsCount"), 0))

                    instSales.clearSalesReceiptVars()
                    lngLineNumber = 1
                Next
            End If
        End While

        instSales.Dispose()


    End Sub

    ''' <summary>
    ''' Desktop invoice import for the date range. Every invoice line is saved as a Sales row of
    ''' type "Sales" with a 1-based LineNumber and no discount, which is the same mapping
    ''' ImportQBFSDocuments applies for DocType "Invoice".
    ''' </summary>
    Private Sub ImportQBFSInvoices(instQBFS As QBFS.QBFSCommunication, rptStartDate As DateTime, rptEndDate As DateTime)
        Dim strQBFSXML As New System.Text.StringBuilder
        strQBFSXML.AppendFormat("<MaxReturned>{0}</MaxReturned>", 500)
        strQBFSXML.Append("<TxnDateRangeFilter><FromTxnDate>")
        strQBFSXML.Append(FormatTextDate(rptStartDate))
        strQBFSXML.Append("</FromTxnDate><ToTxnDate>")
        strQBFSXML.Append(FormatTextDate(rptEndDate))
        strQBFSXML.Append("</ToTxnDate></TxnDateRangeFilter>")
        strQBFSXML.Append("<IncludeLineItems>true</IncludeLineItems>")
        strQBFSXML.Append("</InvoiceQueryRq></QBXMLMsgsRq></QBXML>")

        Dim xmlresponse As XmlDocument
        Dim xmlInvoices As XmlNodeList 'The type of node returned
        Dim xmlInvoiceInfo As XmlNode 'Current request being processed out of the list of items returned - Store wide discount
        Dim xmlSubInvoiceItems As XmlNodeList
        Dim xmlsubInvoiceInfo As XmlNode
        Dim instSales As New clsDBSales
        Dim instDeposits As New clsDBDeposits


        Dim strRequestID As String
        Dim strRemainingCount As String = String.Empty
        Dim lngMaxReturned As Integer = 0
        Dim strIteratorControl As String, strIteratorID As String
        Dim lngIteratorRemainingCount As Integer = -1
        Dim strStatusSeverity As String, strStatusMessage As String, strStatusCode As String

        strRequestID = "12345"
        lngMaxReturned = 0

        strIteratorControl = "Start"
        lngIteratorRemainingCount = -1

        frmMain.lblStatus.Text = "Refreshing Invoices."
        frmMain.pb.Value = frmMain.pb.Minimum
        Application.DoEvents()

        While Not lngIteratorRemainingCount = 0

            'Build the message
            Dim strQBFSXMLMsgsRq As New Text.StringBuilder
            strQBFSXMLMsgsRq.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)
            strQBFSXMLMsgsRq.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")

            strQBFSXMLMsgsRq.AppendFormat("<InvoiceQueryRq requestID=""{0}"" iterator=""{1}""", strRequestID, strIteratorControl)
            If Not strIteratorControl = "Start" Then
                strQBFSXMLMsgsRq.AppendFormat(" iteratorID=""{0}""", strIteratorID)
            End If
            strQBFSXMLMsgsRq = strQBFSXMLMsgsRq.Append(">")
            strQBFSXMLMsgsRq.Append(strQBFSXML.ToString)

            xmlresponse = instQBFS.ProcessRequest(strQBFSXMLMsgsRq.ToString)

            Dim xmlRootNode As String = "//QBXML/QBXMLMsgsRs/InvoiceQueryRs"

            If Not xmlresponse.InnerXml.Length = 0 Then
                'Parse the status information from the response - and keep looping if the quickbook is being a bitch. Will keep askinng quickbook for information untill it gives it to us even if the user doensn't want to participate in the questions tree.
                For i As Integer = 0 To xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Count - 1
                    Select Case xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).Name
                        Case "statusCode"
                            strStatusCode = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "statusSeverity"
                            strStatusSeverity = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "statusMessage"
                            strStatusMessage = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "iteratorRemainingCount"
                            lngIteratorRemainingCount = CInt(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)

                        Case "iteratorID"
                            strIteratorID = xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText

                        Case "retCount"
                            lngMaxReturned = CInt(xmlresponse.SelectSingleNode(xmlRootNode).Attributes.Item(i).InnerText)
                    End Select
                Next

            End If


            If strIteratorControl = "Start" Then
                If lngIteratorRemainingCount = -1 Then
                    lngIteratorRemainingCount = 0
                End If
                frmMain.pb.Maximum = lngIteratorRemainingCount + lngMaxReturned
                strIteratorControl = "Continue"
            End If
            xmlInvoices = xmlresponse.SelectNodes(xmlRootNode & "/InvoiceRet")

            If xmlInvoices.Count > 0 Then

                Dim lngLineNumber As Integer = 1
                frmMain.lblStatus.Text = "Refreshing Invoices.."
                Application.DoEvents()

                For Each xmlInvoiceInfo In xmlInvoices

                    Application.DoEvents()
                    'Incement progress bar to show that something is happening
                    frmMain.pb.Increment(1)
                    xmlSubInvoiceItems = xmlInvoiceInfo.SelectNodes("InvoiceLineRet")

                    Dim intLineItemInc As Integer = 1
                    frmMain.lblStatus.Text = "Refreshing Invoices..."
                    Application.DoEvents()

                    For Each xmlsubInvoiceInfo In xmlSubInvoiceItems
                        Application.DoEvents()
                        ' Header fields are reassigned on every line, as in ImportQBFSDocuments,
                        ' so an invoice with no lines writes nothing.
                        instSales.ListID = CStr(IsNullXML(xmlInvoiceInfo.SelectSingleNode("TxnID"), ""))
                        instSales.ReceiptNumber = CStr(IsNullXML(xmlInvoiceInfo.SelectSingleNode("RefNumber"), String.Empty))
                        instSales.CustomerListID = CStr(IsNullXML(xmlInvoiceInfo.SelectSingleNode("CustomerRef/ListID"), 0))
                        instSales.TxnDate = CDate(IsNullXML(xmlInvoiceInfo.SelectSingleNode("TxnDate"), "1/1/2000"))
                        instSales.ReceiptSubtotal = CDbl(IsNullXML(xmlInvoiceInfo.SelectSingleNode("Subtotal"), 0))
                        instSales.SalesReceiptType = "Sales"
                        instSales.HistoryDocStatus = "Regular"
                        instSales.TenderType = ""
                        instSales.StoreNumber = 0
                        instSales.TenderTotal = CDbl(IsNullXML(xmlInvoiceInfo.SelectSingleNode("TotalAmount"), 0))

                        instSales.ItemListID = CStr(IsNullXML(xmlsubInvoiceInfo.SelectSingleNode("ItemRef/ListID"), String.Empty))
                        instSales.Desc1 = CStr(IsNullXML(xmlsubInvoiceInfo.SelectSingleNode("ItemRef/FullName"), String.Empty))
                        instSales.Desc2 = CStr(IsNullXML(xmlsubInvoiceInfo.SelectSingleNode("Desc"), String.Empty))
                        instSales.Qty = CDbl(IsNullXML(xmlsubInvoiceInfo.SelectSingleNode("Quantity"), 0))
                        instSales.Price = CDbl(IsNullXML(xmlsubInvoiceInfo.SelectSingleNode("Rate"), 0))
                        instSales.ExtendedPrice = CDbl(IsNullXML(xmlsubInvoiceInfo.SelectSingleNode("Amount"), 0))
                        instSales.LineNumber = CStr(intLineItemInc)

                        instSales.ClassListID = CStr(IsNullXML(xmlsubInvoiceInfo.SelectSingleNode("ClassRef/ListID"), String.Empty))
                        instSales.ClassName = CStr(IsNullXML(xmlsubInvoiceInfo.SelectSingleNode("ClassRef/FullName"), String.Empty))
                        instSales.ItemTotalDiscount = 0

                        instSales.SaveInfo()
                        instSales.clearSalesReceiptItemVars()
                        intLineItemInc += 1
                        lngLineNumber += 1

                    Next

                    instSales.ItemsCount = CInt(IsNullXML(xmlInvoiceInfo.SelectSingleNode("ItemsCount"), 0))

                    instSales.clearSalesReceiptVars()
                    lngLineNumber = 1
                Next

            End If
        End While

        instSales.Dispose()
        instDeposits.Dispose()

    End Sub

End Class
