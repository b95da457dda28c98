' Builds text that can safely sit in XML, SQL or date strings, and uses it to send consignment
' data to a website. Updatewebsitedata reads vendors and in-stock items from the SQLite Inventory
' table, then sale lines in a date range joined to Inventory. It works out a vendor amount for
' each sale line and puts everything into one XML document. PostSalesSiteUpdate POSTs that
' document to the URL from app settings and returns the reply. Status text on frmMain changes as
' each stage runs, DoEvents keeps the form responsive, and every failure is caught and logged, so
' callers get no exception.
Imports System.Text
Imports QBPOSConsignment.APP_Config
Imports QBPOSConsignment.APP_Common
Imports System.IO
Imports System.Net

Public Class clsQBFunctions

    ''' <summary>
    ''' Pairs a display name with a value of any type; ToString returns only the name, so a list
    ''' control that shows items by ToString shows the name while Value carries the data.
    ''' </summary>
    Public Class clsNameValuePair
        Private strName As String
        Private lngValue As Object
        Public Sub New(NewValue As Object, NewName As String)
            lngValue = NewValue
            strName = NewName
        End Sub
        Public Sub New()
            lngValue = Nothing
            strName = String.Empty
        End Sub
        Public Overrides Function ToString() As String
            Return strName
        End Function
        Public Property Name() As String
            Get
                Return strName
            End Get
            Set(ByVal value As String)
                strName = value
            End Set
        End Property
        Public Property Value() As Object
            Get
                Return lngValue
            End Get
            Set(ByVal value As Object)
                lngValue = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Returns the fallback when the node is absent, otherwise the node's inner text as a string,
    ''' so a missing element reads as a default instead of raising.
    ''' </summary>
    Public Shared Function IsNullXML(incoming As System.Xml.XmlNode, NullReturnValue As Object) As Object
        On Error Resume Next
        If incoming Is Nothing Then
            IsNullXML = NullReturnValue
        Else
            IsNullXML = incoming.InnerText.ToString
        End If
    End Function

    ''' <summary>
    ''' Treats both Nothing and DBNull as missing, so a null database field such as TenderType
    ''' becomes the fallback and can be compared as a string.
    ''' </summary>
    Public Shared Function IsNull(incoming As Object, NullReturnValue As Object) As Object
        On Error Resume Next
        If incoming Is Nothing OrElse IsDBNull(incoming) Then
            IsNull = NullReturnValue
        Else
            IsNull = incoming
        End If
    End Function

    Public Shared Function Clean4XML(ByVal incoming As String) As String
        'This sub cleans or fix a string of text so it can be added to an xml doc without causing an error
        Dim strTemp As String
        strTemp = incoming
        ' The ampersand must be replaced first; if it ran after the other replacements it would
        ' turn the entities they add into text like "&amp;lt;". For example "A<B" becomes
        ' "A&lt;B".
        If InStr(strTemp, "&") <> 0 Then strTemp = Replace(strTemp, "&", "&amp;")
        If InStr(strTemp, "'") <> 0 Then strTemp = Replace(strTemp, "'", "&apos;")
        If InStr(strTemp, Chr(34)) <> 0 Then strTemp = Replace(strTemp, Chr(34), "&quot;")
        If InStr(strTemp, "<") <> 0 Then strTemp = Replace(strTemp, "<", "&lt;")
        If InStr(strTemp, ">") <> 0 Then strTemp = Replace(strTemp, ">", "&gt;")
        Return strTemp
    End Function

    ''' <summary>
    ''' Walks the text one character at a time; codes above 127 and the slash become numeric
    ''' references, the five XML special characters become named entities, and the rest are copied.
    ''' For example "a/b" becomes "a&amp;#47;b". Nothing gives an empty string.
    ''' </summary>
    Public Shared Function XMLEncodeNonAscii(ByVal input As String) As String
        If (input Is Nothing) Then
            Return String.Empty
        End If
        Dim chars() As Char = input.ToCharArray()
        Dim builder As New StringBuilder()
        For i As Integer = 0 To chars.Length - 1
            Select Case Asc(chars(i))
                Case Is > 127
                    builder.AppendFormat("&#{0};", Asc(chars(i)).ToString())
                Case 38 ' ampersand
                    builder.Append("&amp;")
                Case 60 ' less than
                    builder.Append("&lt;")
                Case 62 ' greater than
                    builder.Append("&gt;")
                Case 34 ' xml quote
                    builder.Append("&quot;")
                Case 39 ' xml apostrophe
                    builder.Append("&apos;")
                Case 47 ' slash
                    builder.AppendFormat("&#{0};", Asc(chars(i)).ToString())
                Case Else
                    builder.Append(chars(i))
            End Select
        Next

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, for example
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Public Shared Function Clean4SQL(ByVal incoming As String) As String
        If InStr(incoming, "'") <> 0 Then
            Return Replace(incoming, "'", "''")
        Else
            Return incoming
        End If
    End Function

    Public Shared Function FormatTextDate(incoming As Date) As String
        'This is used to insert a date into the txt file in the right format regardless of the locale
        ' Year-month-day with padded digits sorts the same as the date, so the text comparison
        ' against Sales.txnDate in the sales query keeps the range. For example, 5 March 2024
        ' gives 2024-03-05.
        Return incoming.Year & "-" & DoubleDigit(incoming.Month) & "-" & DoubleDigit(incoming.Day)
    End Function

    ''' <summary>
    ''' Gives the same year-month-day text as FormatTextDate, for example 9 December 2023 becomes
    ''' 2023-12-09.
    ''' </summary>
    Public Shared Function FormateSqlLiteDate(incoming As Date) As String
        'This is used to insert a date into the database in the right format regardless of the locale
        Return incoming.Year & "-" & DoubleDigit(incoming.Month) & "-" & DoubleDigit(incoming.Day)
    End Function


    ''' <summary>
    ''' Only one-character text is padded; longer text comes back unchanged, so "123" stays "123",
    ''' and an empty string becomes "00".
    ''' </summary>
    Public Shared Function DoubleDigit(incoming As String) As String
        'This accepts a string and forces it into a two digit format (2 becomes 02, 15 stays 15)
        If incoming.Length > 1 Then
            Return incoming
        Else
            Return incoming.PadLeft(2, "0")
        End If
    End Function

    ''' <summary>
    ''' The dates limit only the sales part; the inventory part always sends current stock with
    ''' quantity above zero.
    ''' </summary>
    Public Shared Sub Updatewebsitedata(rptStartDate As Date, rptEndDate As Date)
        'This procedure sends info to the website to keep it current
        'For now it send down vendors and their items.
        Try
            Dim QBMarket_XMLString As StringBuilder, strSQL As String, i As Integer, X As Integer
            Const NumOfDataFields As Integer = 3
            ' The second dimension starts with upper bound -1, meaning no vendors yet, so the
            ' first ReDim in the loop grows it to index 0. Vendors go in the last dimension
            ' because ReDim Preserve can resize only that one. Row 0 holds the name, row 1 the
            ' list ID and row 2 the email.
            Dim VDList(NumOfDataFields - 1, -1) As String, strTemp As String
            Dim cnDataConnect As New SQLite.SQLiteConnection 'Create a connection to the database
            cnDataConnect.ConnectionString = curDatabase
            cnDataConnect.Open()
            Dim DBCmd As New SQLite.SQLiteCommand, dr As SQLite.SQLiteDataReader
            'First Get the vendor list with their listids
            strSQL = "SELECT DISTINCT VendorName, VendorListID, VendorEmail "
            strSQL &= "FROM Inventory "
            strSQL &= "Order By VendorName"
            DBCmd.Connection = cnDataConnect
            DBCmd.CommandType = CommandType.Text
            DBCmd.CommandText = strSQL
            dr = DBCmd.ExecuteReader
            ' With no rows in Inventory nothing is built or sent.
            If Not dr.HasRows Then
                frmMain.lblStatus.Text = ""
                dr.Close()
                dr = Nothing
                Exit Sub
            End If
            frmMain.lblStatus.Text = "Updating vendor Info for website..."
            Application.DoEvents()
            'fill an array with the vendors
            i = 0
            While dr.Read()
                Application.DoEvents()
                ReDim Preserve VDList(NumOfDataFields - 1, UBound(VDList, 2) + 1)
                ' A row with a null vendor name still takes a slot, so index i stays equal to the
                ' count of rows read; that slot keeps Nothing, which equals "" in the check below,
                ' so it is skipped.
                If dr("VendorName") IsNot DBNull.Value Then
                    VDList(0, i) = dr("VendorName")
                    VDList(1, i) = dr("VendorListID")
                    VDList(2, i) = dr("VendorEmail")
                End If
                i += 1
            End While
            dr.Close()
            dr = Nothing
            'now for each vendor get the associated inventory
            QBMarket_XMLString = New StringBuilder
            ' The document opens with the website username and password from app settings; the
            ' root element is closed only after the sales list.
            QBMarket_XMLString.AppendFormat("<XML><Username>{0}</Username><Password>{1}</Password>", getAppSetting("WebsiteUsername"), getAppSetting("WebsitePassword"))
            Dim dblCost As String
            Dim creditCardPayoutFrom As String
            Dim howToCalcPer As String
            Dim creditCardPer As String
            For i = 0 To VDList.GetUpperBound(1)
                Application.DoEvents()
                If Clean4XML(VDList(0, i)) <> "" Then
                    ' Vendor name and email are escaped, while the vendor list ID is written as
                    ' stored.
                    QBMarket_XMLString.AppendFormat("<DataGroup><VendorName>{0}</VendorName><VendorEmail>{1}</VendorEmail><VendorListID>{2}</VendorListID><InventoryList>", Clean4XML(VDList(0, i)), Clean4XML(VDList(2, i)), VDList(1, i))
                    strSQL = "SELECT Inventory.ListID, Inventory.ItemNumber, Inventory.Desc1, Inventory.Desc2, Inventory.Size, Inventory.Attribute, Inventory.Qty, Inventory.ConCostPer, Inventory.ConCost, Inventory.Price "
                    strSQL &= "FROM Inventory WHERE (Inventory.Qty > 0 AND Inventory.VendorName=@VendorName) ORDER BY Inventory.ListID"
                    DBCmd.CommandText = strSQL
                    ' The same command object is reused for every vendor, so clearing its
                    ' parameters keeps each query bound to that vendor's name alone.
                    DBCmd.Parameters.Clear()
                    DBCmd.Parameters.AddWithValue("@VendorName", VDList(0, i))
                    dr = DBCmd.ExecuteReader
                    While dr.Read()
                        Application.DoEvents()
                        QBMarket_XMLString.Append("<Item>")
                        QBMarket_XMLString.AppendFormat("<ListID>{0}</ListID>", dr("ListID"))
                        QBMarket_XMLString.AppendFormat("<ItemNum>{0}</ItemNum>", dr("ItemNumber"))
                        QBMarket_XMLString.AppendFormat("<Desc1>{0}</Desc1>", Clean4XML(dr("Desc1")))
                        QBMarket_XMLString.AppendFormat("<Desc2>{0}</Desc2>", Clean4XML(dr("Desc2")))
                        QBMarket_XMLString.AppendFormat("<Attribute>{0}</Attribute>", Clean4XML(dr("Attribute")))
                        QBMarket_XMLString.AppendFormat("<Size>{0}</Size>", Clean4XML(dr("Size")))
                        QBMarket_XMLString.AppendFormat("<Qty>{0}</Qty>", dr("Qty"))
                        ' With no fixed cost the amount is the stock value times the percentage,
                        ' for example Price 20, Qty 3 and ConCostPer 40 give 20 × 3 × 0.4 = 24;
                        ' with a fixed cost of 5 and Qty 3 it is 15.
                        If dr("ConCost") = 0 Then  'Do this if there is no fixed cost
                            dblCost = CDbl(dr("Price")) * CDbl(dr("Qty"))
                            dblCost *= CDbl(dr("ConCostPer") / 100)
                        Else  'Use this fixed cost
                            dblCost = (CInt(dr("Qty")) * CDbl(dr("ConCost")))
                        End If
                        QBMarket_XMLString.AppendFormat("<Cost>{0}</Cost>", dblCost)
                        QBMarket_XMLString.Append("</Item>")
                    End While
                    dr.Close()
                    dr = Nothing
                    QBMarket_XMLString.Append("</InventoryList></DataGroup>")
                End If
            Next i
            'Credit Card Payout
            strSQL = "SELECT Sales.ListID, Sales.ItemListID, Sales.TxnDate, Sales.ItemNumber, Sales.Desc1, Sales.Desc2, Sales.Qty, Sales.Attribute, Sales.Size, Sales.Price, "
            strSQL &= "Sales.ItemTotalDiscount, Sales.TenderType, Sales.PastCutOff, Sales.LineNumber, Sales.SalesReceiptType, "
            strSQL &= "Inventory.ConCostPer, Inventory.ConCost, Inventory.VendorListID, Inventory.Price as InvPrice "
            strSQL &= "FROM Inventory "
            strSQL &= "INNER JOIN Sales ON Inventory.ListID = Sales.ItemListID "
            strSQL &= "WHERE '" & FormatTextDate(rptStartDate) & "' <= Sales.txnDate AND '" & FormatTextDate(rptEndDate) & "' >= Sales.txnDate AND Sales.HistoryDocStatus = 'Regular' "
            strSQL &= "ORDER BY Sales.ListID"
            ' The three settings are lowercased once, so the comparisons below ignore case.
            creditCardPayoutFrom = getAppSetting("CCPaymentReductionFrom").ToLower
            howToCalcPer = getAppSetting("HowToCalcPer").ToLower
            creditCardPer = getAppSetting("CreditCardFeePercent").ToLower
            DBCmd.CommandText = strSQL
            dr = DBCmd.ExecuteReader
            QBMarket_XMLString.Append("<SalesList>")
            Dim dblPricePer As Double = 0
            While dr.Read()
                Application.DoEvents()
                ' Lines of type Sales are sent when their quantity is not zero, and lines of type
                ' Return only when their quantity is negative; every other receipt type is
                ' skipped.
                If (dr("Qty") <> 0 And dr("SalesReceiptType") = "Sales") Or (dr("Qty") < 0 And dr("SalesReceiptType") = "Return") Then
                    QBMarket_XMLString.Append("<Sale>")
                    QBMarket_XMLString.AppendFormat("<ListID>{0}</ListID>", dr("ListID"))
                    QBMarket_XMLString.AppendFormat("<VendorListID>{0}</VendorListID>", dr("VendorListID"))
                    QBMarket_XMLString.AppendFormat("<ItemNum>{0}</ItemNum>", dr("ItemNumber"))
                    QBMarket_XMLString.AppendFormat("<ItemListID>{0}</ItemListID>", dr("ItemListID"))
                    QBMarket_XMLString.AppendFormat("<TxnDate>{0}</TxnDate>", dr("TxnDate"))
                    QBMarket_XMLString.AppendFormat("<Desc1>{0}</Desc1>", Clean4XML(dr("Desc1")))
                    QBMarket_XMLString.AppendFormat("<Desc2>{0}</Desc2>", Clean4XML(dr("Desc2")))
                    QBMarket_XMLString.AppendFormat("<Qty>{0}</Qty>", dr("Qty"))
                    QBMarket_XMLString.AppendFormat("<Attribute>{0}</Attribute>", Clean4XML(dr("Attribute")))
                    QBMarket_XMLString.AppendFormat("<Size>{0}</Size>", Clean4XML(dr("Size")))
                    QBMarket_XMLString.AppendFormat("<LineNumber>{0}</LineNumber>", Clean4XML(dr("LineNumber")))
                    ' The card fee for one unit is worked out only when CreditCardFeePercent is
                    ' numeric and the tender is "Credit Card". The line discount is spread over
                    ' the quantity, so percent 3, Price 50, discount 10 and Qty 2 give 0.03 × (50
                    ' − 5) = 1.35.
                    If IsNumeric(creditCardPer) Then
                        If IsNull(dr("TenderType"), "") = "Credit Card" Then
                            dblPricePer = ((creditCardPer / 100.0) * (CDbl(dr("Price")) - (dr("ItemTotalDiscount") / Math.Abs(CDbl(dr("Qty"))))))
                        Else
                            dblPricePer = 0
                        End If
                    Else
                        dblPricePer = 0
                    End If
                    ' Lines past the cut-off earn the vendor nothing here, but the payout
                    ' deduction below still runs for them.
                    If dr("PastCutOff") = 1 Then
                        dblCost = "0"
                    Else
                        ' HowToCalcPer "inv" bases the amount on the inventory price and ignores
                        ' the sale price and discount; any other value uses the sale price less
                        ' the line's total discount. CCPaymentReductionFrom "price" takes the unit
                        ' fee off the price before the percentage. For example Price 50, fee 1.35,
                        ' Qty 2, discount 10 and ConCostPer 60 give ((48.65 × 2) − 10) × 0.6 =
                        ' 52.38.
                        If dr("ConCost") = 0 Then  'Do this if there is no fixed cost
                            If howToCalcPer = "inv" Then
                                If creditCardPayoutFrom = "price" Then
                                    dblCost = CDbl(dr("InvPrice") - dblPricePer) * CDbl(dr("Qty"))
                                Else
                                    dblCost = CDbl(dr("InvPrice") * CDbl(dr("Qty")))
                                End If
                            Else
                                If creditCardPayoutFrom = "price" Then
                                    dblCost = (((CDbl(dr("Price")) - dblPricePer) * CDbl(dr("Qty"))) - dr("ItemTotalDiscount"))
                                Else
                                    dblCost = ((CDbl(dr("Price")) * CDbl(dr("Qty"))) - dr("ItemTotalDiscount"))
                                End If
                            End If
                            dblCost *= CDbl(dr("ConCostPer") / 100)
                        Else  'Use this fixed cost
                            ' A fixed cost ignores price, discount and fee, and depends only on
                            ' quantity.
                            dblCost = (CDbl(dr("Qty")) * CDbl(dr("ConCost")))
                        End If
                    End If
                    ' In "payout" mode the whole line fee, unit fee times quantity, comes off the
                    ' vendor amount after the percentage, for example 1.35 × 2 = 2.70.
                    If creditCardPayoutFrom = "payout" Then
                        dblCost -= ((dblPricePer * CDbl(dr("Qty"))))
                    End If
                    QBMarket_XMLString.AppendFormat("<Cost>{0}</Cost>", dblCost)
                    QBMarket_XMLString.Append("</Sale>")
                End If
            End While
            dr.Close()
            dr = Nothing
            QBMarket_XMLString.Append("</SalesList>")
            QBMarket_XMLString.Append("</XML>")
            cnDataConnect.Close()
            cnDataConnect = Nothing
            frmMain.lblStatus.Text = "Uploading vendor Info for website..."
            Application.DoEvents()
            ' The site's reply is only written to the log.
            strTemp = PostSalesSiteUpdate(QBMarket_XMLString.ToString)
            WriteLocalLog("clsQBFunctions.UpdateWebsitedata() --- Sucess " & strTemp, "Info")
            frmMain.lblStatus.Text = ""
        Catch ex As Exception
            WriteLocalLog("clsQBFunctions.UpdateWebsitedata() --- " & ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Encodes the text with the default encoding of XmlWriterSettings, which is UTF-8, and sends
    ''' the whole XML as the raw request body, not as name=value fields.
    ''' </summary>
    Private Shared Function PostSalesSiteUpdate(DataToSend As String) As String

        Try
            Dim xmlSettings As Xml.XmlWriterSettings = New Xml.XmlWriterSettings()
            Dim arrByte As Byte() = xmlSettings.Encoding.GetBytes(DataToSend)

            ' Send Request data
            Dim req As HttpWebRequest = CType(WebRequest.Create(getAppSetting("ReportingSiteURL")), HttpWebRequest)
            req.Method = "POST"
            req.ContentType = "application/x-www-form-urlencoded"
            ' The timeout is in milliseconds, so the call may wait about 16.7 minutes.
            req.Timeout = 1000000
            req.GetRequestStream().Write(arrByte, 0, arrByte.Length)
            req.GetRequestStream().Close()

            ' Reads the whole response body as text and returns it to the caller.
            Dim resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
            Dim responsePostData As String
            Dim reader As New StreamReader(resp.GetResponseStream())
            responsePostData = reader.ReadToEnd()
            reader.Dispose()
            resp.Close()

            Return responsePostData
        Catch ex As Exception
            ' On failure the user sees a message box and the error goes on to the caller, which
            ' logs it as an error.
            MsgBox(ex.Message)
            Throw
        End Try

    End Function
End Class
