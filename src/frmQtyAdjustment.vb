' Lowers the on-hand quantity of a POS inventory item and can also bill the consignment vendor for
' the units removed. On load, the form pages through the POS item inventory query. It fills three
' parallel arrays (list ID, quantity, COGS account) and a combo box whose entries carry their
' array slot. Selecting an entry shows that slot's stored quantity. Saving checks the new
' quantity, sends an item modification to the POS and updates the local inventory table. If the
' bill option is checked, it then reads the vendor and custom cost fields and posts a bill to the
' financial file.
Imports System.Xml
Public Class frmQtyAdjustment
    ''' <summary>
    ''' The three arrays share one slot numbering, and the Value of each combo box entry is that
    ''' slot. The load handler sizes and fills them together; the save handler only rewrites the
    ''' quantity slot of the item it saved.
    ''' </summary>
    Private ListIdArr() As String
    Private ItemQtyArr() As Integer
    Private ListCogsArr() As String

    ''' <summary>
    ''' Shows the main form's progress bar and status label while loading, then hides and resets
    ''' them once every page has been read. Any failure is only written to the local log.
    ''' </summary>
    Private Sub frmQtyAdjustment_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            frmMain.pb.Visible = True
            frmMain.lblStatus.Visible = True
            frmMain.pb.Value = frmMain.pb.Minimum

            Dim MyXMLMSG As String
            Dim MyXMLOUT As String
            Dim MyResponse As XmlDocument
            Dim XMLReader As XmlNodeList
            Dim XMLReaderLine As XmlNode, IteratorRemainingCount As Long, IteratorID As String, RetCount As Long
            Dim Iterator As String, i As Integer

            'Connect to Quickbooks
            Dim Qb As QBPOSConsignment.QBPOS.QBPOSCommunication
            Qb = New QBPOSConsignment.QBPOS.QBPOSCommunication
            ' Computer name, company name and version for the POS connection come from the
            ' application settings, the same way the save handler connects.
            Qb.Connect(APP_Config.getAppSetting("QBComputerName"), APP_Config.getAppSetting("QBCompanyName"), APP_Config.getAppSetting("QBVersionNumber"))

            'Get list of items that sell through quickbooks or sell other then a particualr status xml https://developer.intuit.com/docs/0040_quickbooks_point_of_sale/0010_quickbooks_pos_sdk/xml_reference/item_inventory_query_rq
            MyXMLMSG = "<IncludeRetElement>ListID</IncludeRetElement>"
            MyXMLMSG += "<IncludeRetElement>Desc1</IncludeRetElement>"
            MyXMLMSG += "<IncludeRetElement>COGSAccount</IncludeRetElement>"
            MyXMLMSG += "<IncludeRetElement>QuantityOnHand</IncludeRetElement>"
            ' Each page holds at most 25 records, so 60 items take three requests returning 25, 25
            ' and 10.
            MyXMLMSG += "<MaxReturned>" & 25 & "</MaxReturned>"
            ' MyXMLMSG is the fixed tail of every page request: the returned elements, the page
            ' size and the closing tags. The opening tags with the iterator attributes are rebuilt
            ' on each pass of the loop below and this tail is appended to them.
            MyXMLMSG += "</ItemInventoryQueryRq></QBPOSXMLMsgsRq></QBPOSXML>"
            frmMain.lblStatus.Text = "Refreshing Consignment Inventory..."

            Dim i2 As Integer 'used to add iteams to specific place in the array -- dont use iterator it jumps around and is the wrong idea for a couner like this
            ' The request ID is echoed back in the response; the attribute switch below ignores
            ' it.
            Dim RequestID As String = "54321"
            IteratorID = ""
            Iterator = "Start"
            ' Starting at -1 makes the loop body run at least once. The loop ends only when a
            ' response reports an iteratorRemainingCount of 0.
            IteratorRemainingCount = -1
            i2 = 0
            Do While Not IteratorRemainingCount = 0
                MyXMLOUT = String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)
                MyXMLOUT += "<QBPOSXML>" & "<QBPOSXMLMsgsRq onError = ""stopOnError"">"
                MyXMLOUT += "<ItemInventoryQueryRq "
                MyXMLOUT += "requestID=""" & RequestID & """ iterator=""" & Iterator & """"
                ' The first request sends iterator "Start" with no ID. Later requests send
                ' "Continue" with the iteratorID returned by the previous page.
                If Iterator <> "Start" Then
                    MyXMLOUT += " iteratorID=""" & IteratorID & """"
                End If
                MyXMLOUT += ">" & MyXMLMSG
                MyResponse = Qb.ReturnQueryResponse(MyXMLOUT)
                ' Scans the attributes of the query response element. Only remaining count,
                ' iterator ID and returned count are kept; the status attributes fall through
                ' empty cases. If the element is absent, the exception goes to the outer Catch.
                For i = 0 To MyResponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/ItemInventoryQueryRs").Attributes.Count - 1
                    Select Case MyResponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/ItemInventoryQueryRs").Attributes(i).Name
                        Case "iteratorRemainingCount"
                            IteratorRemainingCount = CLng(MyResponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/ItemInventoryQueryRs").Attributes(i).InnerText)
                        Case "iteratorID"
                            IteratorID = MyResponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/ItemInventoryQueryRs").Attributes(i).InnerText
                        Case "retCount"
                            RetCount = CLng(MyResponse.SelectSingleNode("//QBPOSXML/QBPOSXMLMsgsRs/ItemInventoryQueryRs").Attributes(i).InnerText)
                        Case "statusCode"
                        Case "statusMessage"
                        Case "statusSeverity"
                        Case "requestID"
                    End Select

                Next
                XMLReader = MyResponse.SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/ItemInventoryQueryRs/ItemInventoryRet")
                ' A page with no records shows the message, but the loop still continues or stops
                ' according to the remaining count that was read.
                If XMLReader.Count <= 0 Then
                    MsgBox("No Inventory data in the Database - Check to see if you are connected to the correct database. The currently selected database is shown on the Refresh screen. Check for faulty data in the inventory due to data imported with the qbpos import function - Use List View and review inventory for non-alphanumeric characters in the data.")
                Else
                    If Iterator = "Start" Then
                        ' The progress maximum is set once, from the first page. For example, 25
                        ' returned with 75 remaining gives a maximum of 100, and each record below
                        ' adds one step.
                        frmMain.pb.Maximum = CInt(IteratorRemainingCount + RetCount)
                        Iterator = "Continue"
                        ' On the first page the arrays are sized exactly to that page, e.g. 25
                        ' records give upper bound 24.
                        ReDim ListIdArr(XMLReader.Count - 1)
                        ReDim ItemQtyArr(XMLReader.Count - 1)
                        ReDim ListCogsArr(XMLReader.Count - 1)
                    Else
                        ' Later pages grow every array by the page's record count while keeping
                        ' existing slots. An upper bound of 24 plus 25 new records becomes 49,
                        ' which is 50 slots.
                        ReDim Preserve ListIdArr(ListIdArr.GetUpperBound(0) + XMLReader.Count)
                        ReDim Preserve ItemQtyArr(ItemQtyArr.GetUpperBound(0) + XMLReader.Count)
                        ReDim Preserve ListCogsArr(ListCogsArr.GetUpperBound(0) + XMLReader.Count)
                    End If

                    'Load it into an array
                    For Each XMLReaderLine In XMLReader
                        ' DoEvents keeps the form responsive while a page is being loaded.
                        Application.DoEvents()
                        frmMain.pb.Increment(1)
                        ' The entry stores i2, not the display text, as its value. The combo box
                        ' can therefore be sorted afterwards and still map back to the right array
                        ' slot.
                        cmbItem.Items.Add(New ValueDescriptionPair(i2, XMLReaderLine.SelectSingleNode("Desc1").InnerText))
                        ' A missing ListID, COGSAccount or QuantityOnHand element is passed to
                        ' IsNullXML with "" as the fallback.
                        ListIdArr(i2) = clsQBFunctions.IsNullXML(XMLReaderLine.SelectSingleNode("ListID"), "")
                        ListCogsArr(i2) = clsQBFunctions.IsNullXML(XMLReaderLine.SelectSingleNode("COGSAccount"), "")
                        ItemQtyArr(i2) = clsQBFunctions.IsNullXML(XMLReaderLine.SelectSingleNode("QuantityOnHand"), "")
                        i2 += 1

                    Next
                End If


            Loop
            ' The load session is ended and closed only on the success path; the Catch below does
            ' not close it.
            Qb.EndSession()
            Qb.Close()
            ' Sorting happens after all pages are in, so entries are listed by description while
            ' their stored slots stay unchanged.
            cmbItem.Sorted = True
            frmMain.pb.Visible = False
            frmMain.lblStatus.Visible = False
            frmMain.pb.Value = frmMain.pb.Minimum
        Catch ex As Exception
            APP_Common.WriteLocalLog("frmQtyAdjustment.Load() --- " & ex.Message, "Error")
        End Try
    End Sub
    ''' <summary>
    ''' Enables saving once an item is picked, and shows that item's cached quantity from the slot
    ''' stored in the entry. The save handler later validates against this label.
    ''' </summary>
    Private Sub cmbItem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbItem.SelectedIndexChanged
        Try
            cmdSaveTrans.Enabled = True
            ' With no selection, the cast yields Nothing and the lookup throws, which is only
            ' logged.
            lblOrigQty.Text = ItemQtyArr(CInt(CType(cmbItem.SelectedItem, ValueDescriptionPair).Value))
        Catch ex As Exception
            APP_Common.WriteLocalLog("frmQtyAdjustment.cmbItem.SelectedIndexChanged() --- " & ex.Message, "Error")
        End Try

    End Sub
    ''' <summary>
    ''' The steps run in a fixed order. The POS quantity is changed first, then the local inventory
    ''' table, and only then is the optional bill posted. So a failure at the bill stage leaves the
    ''' quantity already lowered in both places.
    ''' </summary>
    Private Sub cmdSaveTrans_Click(sender As Object, e As EventArgs) Handles cmdSaveTrans.Click
        ' Qb starts as Nothing so the Finally block can tell whether a connection was ever
        ' created.
        Dim Qb As QBPOSConsignment.QBPOS.QBPOSCommunication = Nothing
        Try
            Dim ThisDBInv As clsDBInventory = New clsDBInventory
            ' An item without a COGS account is refused even when no bill is wanted, because the
            ' bill's expense line uses this account name.
            If ListCogsArr(CInt(CType(cmbItem.SelectedItem, ValueDescriptionPair).Value)) = "" Then
                MsgBox("Unable to read COGs account of selected item, please ensure POS is connected to a Financial Company data file and that the item has a valid COGs account selected.")
                Exit Sub
            End If
            If Not IsNumeric(lblOrigQty.Text) Then
                MsgBox("Not a valid Quantity. Original Quantity.")
                Exit Sub
            ElseIf Not IsNumeric(txtNewQty.Text) Then
                MsgBox("Not a valid Quantity. New Quantity.")
                Exit Sub
            ElseIf Int(lblOrigQty.Text) <= Int(txtNewQty.Text) Then
                MsgBox("You can only lower the on hand Quantity though this tool, if you wish to incress your onhand quantity you may do so though normal means in Quickbooks Point of Sale.")
                Exit Sub
            End If
            ' Disabled while the save runs. Every exit path after this point enables it again.
            cmdSaveTrans.Enabled = False
            ' For example, original 10 and new 7 give 3. This difference drives the bill amount
            ' and the memo.
            Dim Diffrence As Integer = CInt(lblOrigQty.Text) - CInt(txtNewQty.Text)
            Dim MyXMLOUT As String
            Dim MyResponse As XmlDocument
            'first add the update the inventory in Quickbooks
            MyXMLOUT = String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)
            MyXMLOUT += "<QBPOSXML>"
            MyXMLOUT += "<QBPOSXMLMsgsRq onError = ""stopOnError"">"
            MyXMLOUT += "<ItemInventoryModRq>"
            MyXMLOUT += "<ItemInventoryMod>"
            MyXMLOUT += "<ListID>" & ListIdArr(CInt(CType(cmbItem.SelectedItem, ValueDescriptionPair).Value)) & "</ListID>"
            ' OnHandStore01 is set to the new absolute quantity, not reduced by a delta.
            MyXMLOUT += "<OnHandStore01>" & txtNewQty.Text & "</OnHandStore01>"
            MyXMLOUT += "</ItemInventoryMod>"
            MyXMLOUT += "</ItemInventoryModRq>"
            MyXMLOUT += "</QBPOSXMLMsgsRq>"
            MyXMLOUT += "</QBPOSXML>"
            'Connect to Quickbooks
            Qb = New QBPOSConsignment.QBPOS.QBPOSCommunication
            Qb.Connect(APP_Config.getAppSetting("QBComputerName"), APP_Config.getAppSetting("QBCompanyName"), APP_Config.getAppSetting("QBVersionNumber"))
            MyResponse = Qb.ReturnQueryResponse(MyXMLOUT)
            ' An empty response counts as no answer. Otherwise any occurrence of
            ' statusSeverity="Error", compared without regard to case, is treated as failure and
            ' the raw response is shown.
            If Not MyResponse.InnerXml.ToString = "" Then
                If InStr(1, MyResponse.InnerXml.ToString, "statusSeverity=""Error""", CompareMethod.Text) <> 0 Then
                    MsgBox(MyResponse.InnerXml.ToString)
                    cmdSaveTrans.Enabled = True
                    Exit Sub
                End If
            Else
                MsgBox("No response from Quickbooks, please try again when the sytem is less busy.")
                cmdSaveTrans.Enabled = True
                Exit Sub
            End If
            ' The local table is only updated after the POS has accepted the modification.
            ThisDBInv.UpdateItemQty(ListIdArr(CInt(CType(cmbItem.SelectedItem, ValueDescriptionPair).Value)), Int(txtNewQty.Text))
            If optInsetBill.Checked Then
                'now enter a bill in QB
                'Get the VendorID and DataEXt info from QuickBooks
                MyXMLOUT = String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", APP_Config.POSXMLVersion)
                MyXMLOUT += "<QBPOSXML><QBPOSXMLMsgsRq onError = ""stopOnError""><ItemInventoryQueryRq>"
                MyXMLOUT += "<ListID>" & ListIdArr(CInt(CType(cmbItem.SelectedItem, ValueDescriptionPair).Value)) & "</ListID>"
                ' The item is re-queried by its list ID, with OwnerID 0 filtering which DataExtRet
                ' custom fields come back. The vendor ID, price, current on-hand value and
                ' description are also needed for the bill.
                MyXMLOUT += "<OwnerID>0</OwnerID>"
                MyXMLOUT += "<IncludeRetElement>VendorListID</IncludeRetElement>"
                MyXMLOUT += "<IncludeRetElement>DataExtRet</IncludeRetElement>"
                MyXMLOUT += "<IncludeRetElement>Price1</IncludeRetElement>"
                MyXMLOUT += "<IncludeRetElement>OnHandStore01</IncludeRetElement>"
                MyXMLOUT += "<IncludeRetElement>Desc1</IncludeRetElement>"
                MyXMLOUT += "</ItemInventoryQueryRq></QBPOSXMLMsgsRq></QBPOSXML>"
                MyResponse = Qb.ReturnQueryResponse(MyXMLOUT)
                If Not MyResponse.InnerXml.ToString = "" Then
                    If InStr(1, MyResponse.InnerXml.ToString, "statusSeverity=""Error""", CompareMethod.Text) <> 0 Then
                        MsgBox(MyResponse.InnerXml.ToString)
                        cmdSaveTrans.Enabled = True
                        Exit Sub
                    End If
                Else
                    MsgBox("Problem Communicateing With Quickbooks.")
                    cmdSaveTrans.Enabled = True
                    Exit Sub
                End If
                Dim XMLReader As XmlNodeList
                Dim XMLReaderInner As XmlNode
                Dim XMLReaderLine As XmlNode
                XMLReader = MyResponse.SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/ItemInventoryQueryRs/ItemInventoryRet")
                ' Exactly one record is required, so the loop below builds at most one bill.
                If XMLReader.Count <> 1 Then
                    MsgBox("Quick books found more than one item with the same listid, this may be a result of an error.")
                    cmdSaveTrans.Enabled = True
                    Exit Sub
                End If
                Dim XMLChildReader As XmlNodeList
                Dim XMLChildReaderInner As XmlNode
                For Each XMLReaderLine In XMLReader
                    ' The bill uses the financial-file qbxml format and version, unlike the
                    ' qbposxml requests sent to the POS.
                    MyXMLOUT = String.Format("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", APP_Config.QBXMLVersion)
                    MyXMLOUT += "<QBXML><QBXMLMsgsRq onError = ""stopOnError"">"
                    MyXMLOUT += "<BillAddRq><BillAdd>"
                    MyXMLOUT += "<VendorRef>"
                    MyXMLOUT += "<FullName>"
                    'find the vender name and put it into the XML.
                    MyResponse = Qb.ReturnQueryResponse(String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?><QBPOSXML><QBPOSXMLMsgsRq onError = ""stopOnError""><VendorQueryRq requestID = ""0""><ListID>{1}</ListID><IncludeRetElement>CompanyName</IncludeRetElement></VendorQueryRq></QBPOSXMLMsgsRq></QBPOSXML>", APP_Config.POSXMLVersion, XMLReaderLine.SelectSingleNode("VendorListID").InnerText))
                    If Not MyResponse.InnerXml.ToString = "" Then
                        If InStr(1, MyResponse.InnerXml.ToString, "statusSeverity=""Error""", CompareMethod.Text) <> 0 Then
                            MsgBox(MyResponse.InnerXml.ToString)
                            cmdSaveTrans.Enabled = True
                            Exit Sub
                        End If
                    Else
                        MsgBox("Problem Communicateing With Quickbooks.")
                        cmdSaveTrans.Enabled = True
                        Exit Sub
                    End If
                    XMLChildReader = MyResponse.SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/VendorQueryRs/VendorRet")
                    For Each XMLReaderInner In XMLChildReader
                        ' Each returned company name is cut to its first 31 characters and encoded
                        ' before being appended. If several vendors come back, their names are
                        ' joined; if none come back, FullName stays empty.
                        MyXMLOUT += clsQBFunctions.XMLEncodeNonAscii(Mid(XMLReaderInner.SelectSingleNode("CompanyName").InnerText, 1, 31))
                    Next
                    MyXMLOUT += "</FullName>"
                    MyXMLOUT += "</VendorRef>"
                    MyXMLOUT += "<TxnDate>"
                    ' The transaction date is today, built from year, month and day parts joined
                    ' with hyphens.
                    MyXMLOUT += Now.Year & "-" & clsQBFunctions.DoubleDigit(Now.Month) & "-" & clsQBFunctions.DoubleDigit(Now.Day)
                    MyXMLOUT += "</TxnDate>"
                    MyXMLOUT += "<DueDate>"
                    ' The due date is two days after today, built the same way.
                    MyXMLOUT += DateAdd("d", 2, Now.Date).Year & "-" & clsQBFunctions.DoubleDigit(DateAdd("d", 2, Now.Date).Month) & "-" & clsQBFunctions.DoubleDigit(DateAdd("d", 2, Now.Date).Day)
                    MyXMLOUT += "</DueDate>"
                    MyXMLOUT += "<Memo>"
                    MyXMLOUT += "Bill for Consignment Items"
                    MyXMLOUT += "</Memo>"

                    MyXMLOUT += "<ExpenseLineAdd>"
                    MyXMLOUT += "<AccountRef>"
                    MyXMLOUT += "<FullName>"
                    ' The expense line posts to the item's COGS account name, which was checked to
                    ' be non-empty at the start of the save.
                    MyXMLOUT += clsQBFunctions.XMLEncodeNonAscii(ListCogsArr(CInt(CType(cmbItem.SelectedItem, ValueDescriptionPair).Value)))
                    MyXMLOUT += "</FullName>"
                    MyXMLOUT += "</AccountRef>"
                    MyXMLOUT += "<Amount>"
                    'Calculate the Amount 
                    Dim PayAmount As String
                    ' "0" is kept unless a cost field sets it, and the check after the memo uses
                    ' it to skip the bill.
                    PayAmount = "0"
                    XMLChildReader = XMLReaderLine.SelectNodes("DataExtRet")
                    For Each XMLChildReaderInner In XMLChildReader
                        ' Field names are compared in lower case. If both cost fields are present,
                        ' whichever appears later overwrites the amount.
                        Select Case LCase(XMLChildReaderInner.SelectSingleNode("DataExtName").InnerText)
                            Case "concostper" 'check to see if concostper is present
                                If Not XMLChildReaderInner.SelectSingleNode("DataExtValue").InnerText.ToString = "" Then
                                    ' A percentage of the retail value removed. For example,
                                    ' concostper 40, difference 3 and Price1 10.00 give 0.40 × 30
                                    ' = 12.00.
                                    PayAmount = FormatNumber((CDbl(XMLChildReaderInner.SelectSingleNode("DataExtValue").InnerText) / 100) * (Diffrence * CDbl(XMLReaderLine.SelectSingleNode("Price1").InnerText)), 2, TriState.True).ToString
                                End If
                            Case "concost" 'check to see if ConCost is present
                                If CDbl(XMLChildReaderInner.SelectSingleNode("DataExtValue").InnerText) <> 0 Then
                                    ' A fixed cost per unit. For example, concost 5 and difference
                                    ' 3 give 15.00; a value of 0 leaves the amount unchanged.
                                    PayAmount = FormatNumber((CDbl(XMLChildReaderInner.SelectSingleNode("DataExtValue").InnerText) * Diffrence), 2, TriState.True).ToString

                                End If
                        End Select

                    Next
                    MyXMLOUT += PayAmount
                    MyXMLOUT += "</Amount>"
                    MyXMLOUT += "<Memo>"
                    ' OnHandStore01 is read after the modification, so it is the new quantity.
                    ' Unless it equals 1, the memo adds the difference, e.g. "Reduced Inv:Widget
                    ' X3".
                    If Not CDbl(XMLReaderLine.SelectSingleNode("OnHandStore01").InnerText) = 1 Then
                        MyXMLOUT += "Reduced Inv:" & clsQBFunctions.XMLEncodeNonAscii(XMLReaderLine.SelectSingleNode("Desc1").InnerText) & " X" & CStr(Diffrence)
                    Else
                        MyXMLOUT += "Reduced Inv:" & clsQBFunctions.XMLEncodeNonAscii(XMLReaderLine.SelectSingleNode("Desc1").InnerText)
                    End If
                    MyXMLOUT += "</Memo>"
                    MyXMLOUT += "</ExpenseLineAdd>"
                    MyXMLOUT += "</BillAdd></BillAddRq></QBXMLMsgsRq></QBXML>"
                    ' No bill is sent when no cost field produced an amount.
                    If Not PayAmount = "0" Then

                        Dim Qbfs As QBPOSConsignment.QBFS.QBFSCommunication
                        Qbfs = New QBPOSConsignment.QBFS.QBFSCommunication
                        ' The financial file is opened from the QBWFileLoc setting on its own
                        ' connection, which is closed right after this single request.
                        Qbfs.Connect(APP_Config.getAppSetting("QBWFileLoc"))
                        MyResponse = Qbfs.ProcessRequest(MyXMLOUT)
                        Qbfs.Close()

                        If Not MyResponse.InnerXml.ToString = "" Then
                            If InStr(1, MyResponse.InnerXml.ToString, "statusSeverity=""Error""", CompareMethod.Text) <> 0 Then
                                MsgBox(MyResponse.InnerXml.ToString, MsgBoxStyle.Critical, "Please Note this error message")
                                ' By this point the POS and local quantities are already lowered,
                                ' so only the bill must be entered by hand.
                                MsgBox("The Qty of the item was lowered in Quickbooks but the bill was not entered. You will need to enter this bill manualy, since the automatic process failed.", MsgBoxStyle.Critical, "Please Note this error message")
                                cmdSaveTrans.Enabled = True
                                Exit Sub
                            End If
                        Else
                            MsgBox("No response from Quickbooks, please try again when the sytem is less busy.")
                            MsgBox("The Qty of the item was lowered in Quickbooks but the bill was not entered. You will need to enter this bill manualy, since the automatic process failed.", MsgBoxStyle.Critical, "Please Note this error message")
                            cmdSaveTrans.Enabled = True
                            Exit Sub
                        End If
                        ' The cached quantity and label are refreshed so the next save compares
                        ' against the new value.
                        ItemQtyArr(CInt(CType(cmbItem.SelectedItem, ValueDescriptionPair).Value)) = CInt(txtNewQty.Text)
                        lblOrigQty.Text = txtNewQty.Text
                        MsgBox("The process was a success, your POS inventory is up to date.")
                    Else
                        ' Without a bill, the quantity is still already lowered, so the cache is
                        ' refreshed the same way.
                        ItemQtyArr(CInt(CType(cmbItem.SelectedItem, ValueDescriptionPair).Value)) = CInt(txtNewQty.Text)
                        lblOrigQty.Text = txtNewQty.Text
                        MsgBox("A valid amount could not be calculated for this item's cost, No bill was inserted.", MsgBoxStyle.Critical)
                    End If
                Next

            Else
                ' When the bill option is not checked, the save ends after the POS and local
                ' updates.
                ItemQtyArr(CInt(CType(cmbItem.SelectedItem, ValueDescriptionPair).Value)) = CInt(txtNewQty.Text)
                lblOrigQty.Text = txtNewQty.Text
                MsgBox("The process was a success, your POS inventory is up to date.")
            End If
            cmdSaveTrans.Enabled = True
        Catch ex As Exception
            ' Unexpected failures are both logged and shown, and the button is enabled again.
            APP_Common.WriteLocalLog("frmQtyAdjustment.cmdSaveTrans.Click() --- " & ex.Message, "Error")
            MsgBox("An error has occured while saving the quantity adjustment: " & ex.Message)
            cmdSaveTrans.Enabled = True
        Finally
            ' The POS session opened for this save is ended on every way out.
            If Qb IsNot Nothing Then Qb.Close()
        End Try

    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try
            ' Disposing the form closes it without saving.
            MyBase.Dispose()
        Catch ex As Exception
            APP_Common.WriteLocalLog("frmQtyAdjustment.btnCancel.Click() --- " & ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' A combo box entry pairing an array slot (Value) with the item description shown to the user.
    ''' </summary>
    Private Class ValueDescriptionPair
        Public Value As Object, Description As String
        Public Sub New(ByVal NewValue As Object, ByVal NewDescription As String)
            Value = NewValue : Description = NewDescription
        End Sub
        ''' <summary>
        ''' Returning the description makes the combo box display it and sort by it.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Description
        End Function
    End Class
End Class
