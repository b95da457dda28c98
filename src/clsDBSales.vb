' Stages point-of-sale receipt lines in the local SQLite Sales table and fills in their customer
' names from QuickBooks POS. A caller sets the receipt-level fields (reset with
' clearSalesReceiptVars) and the line-level fields (reset with clearSalesReceiptItemVars), then
' calls SaveInfo once per line, keyed by ListID, ItemListID and LineNumber. After the lines are
' saved, FindCustomerNames reads the distinct customer IDs, queries each one through the QBPOS
' communication object, writes the names back and reports lines whose customer POS no longer
' returns. The connection opens in New and lasts until Dispose.
Imports System
Imports System.Net.Mail
Imports System.Text
Imports System.Data
Imports System.Data.SQLite
Imports System.Xml
Public Class clsDBSales
	Private conn As SQLiteConnection
	Public ListID As String
	Public TxnDate As Date
	Public ItemListID As String
	Public ALU As String
	Public Attribute As String
	''' <summary>
	''' Receipt-level total that SaveInfo uses with TenderTotal to split the tender across lines; it
	''' is not stored itself.
	''' </summary>
	Public ReceiptSubtotal As Double
	Public Desc1 As String
	Public Desc2 As String
	Public TenderType As String
	Public ItemNumber As Long
	Public Price As Double
	Public Qty As Double
	Public Size As String
	Public SalesReceiptType As String
	Public ReceiptNumber As String
	Public SalesOrderTxnID As Long
	Public HistoryDocStatus As String
	Public StoreNumber As Integer
    Public ItemTotalDiscount As Double
	''' <summary>
	''' Holds the whole receipt's tender; SaveInfo stores only each line's share of it.
	''' </summary>
	Public TenderTotal As Double
	Public CustomerName As String
	Public CustomerListID As String
    Public ClassListID As String
    Public ClassName As String
	Public ExtendedPrice As Double
	Public ReceiptDiscount As Double
	Public ItemsCount As Integer
	Public LineNumber As String

	Public Sub New()
		conn = New SQLiteConnection
		conn.ConnectionString = APP_Common.curDatabase
		conn.Open()
	End Sub

	Public Function SaveInfo() As Boolean
		Try
			Dim sSQL As String
			Dim sqlComm As SQLiteCommand

			' New rows start with Done and DoneInQB false; because the update below never sets
			' those columns, re-saving an existing line keeps whatever flags it already has.
			sSQL = "INSERT OR IGNORE INTO Sales (ListID, ItemListID, LineNumber, Done, DoneInQB) VALUES(@ListID, @ItemListID, @LineNumber, @Done, @DoneInQB)"

			sqlComm = conn.CreateCommand
			sqlComm.CommandType = CommandType.Text
			sqlComm.CommandText = sSQL

			sqlComm.Parameters.AddWithValue("@ListID", ListID)
			sqlComm.Parameters.AddWithValue("@ItemListID", ItemListID)
			sqlComm.Parameters.AddWithValue("@LineNumber", LineNumber)
			sqlComm.Parameters.AddWithValue("@Done", False)
			sqlComm.Parameters.AddWithValue("@DoneInQB", False)
			sqlComm.ExecuteNonQuery()

			' The WHERE clause reuses the @ListID, @ItemListID and @LineNumber parameters already
			' on the command from the insert.
			sSQL = "UPDATE Sales SET "
			sSQL &= "ALU=@ALU, TxnDate=@TxnDate, Attribute=@Attribute, Desc1=@Desc1, Desc2=@Desc2, ItemNumber=@ItemNumber, Price=@Price, "
			sSQL &= "Qty=@Qty, TxnNumber=@TxnNumber, SOTxnID=@SOTxnID, TenderType=@TenderType, Size=@Size, SalesReceiptType=@SalesReceiptType, "
			sSQL &= "HistoryDocStatus=@HistoryDocStatus, StoreNumber=@StoreNumber, TenderTotal=@TenderTotal, ItemTotalDiscount=@ItemTotalDiscount, "
			sSQL &= "PastCutOff=@PastCutOff, CustomerListID=@CustomerListID, ClassListID=@ClassListID, ClassName=@ClassName "
			sSQL &= "WHERE ListID=@ListID AND ItemListID=@ItemListID AND LineNumber=@LineNumber"

			'description 2 can have max of 50 characters - trim anything extra
			Dim temp As String
			If Len(Desc2) > 50 Then
				temp = Left(Desc2, 50)
			Else
				temp = Desc2
			End If

			sqlComm.CommandText = sSQL
			sqlComm.Parameters.AddWithValue("@ALU", ALU)
			sqlComm.Parameters.AddWithValue("@TxnDate", clsQBFunctions.FormatTextDate(TxnDate))
			sqlComm.Parameters.AddWithValue("@Attribute", Attribute)
			sqlComm.Parameters.AddWithValue("@Desc1", Desc1)
			sqlComm.Parameters.AddWithValue("@Desc2", temp)
			sqlComm.Parameters.AddWithValue("@TenderType", TenderType)
			sqlComm.Parameters.AddWithValue("@ItemNumber", ItemNumber)
			sqlComm.Parameters.AddWithValue("@Price", Price)
			sqlComm.Parameters.AddWithValue("@Qty", Qty)
			' ReceiptNumber goes to the TxnNumber column and SalesOrderTxnID to SOTxnID.
			sqlComm.Parameters.AddWithValue("@TxnNumber", ReceiptNumber)
			sqlComm.Parameters.AddWithValue("@SOTxnID", SalesOrderTxnID)
			sqlComm.Parameters.AddWithValue("@Size", Size)
			sqlComm.Parameters.AddWithValue("@SalesReceiptType", SalesReceiptType)
			sqlComm.Parameters.AddWithValue("@HistoryDocStatus", HistoryDocStatus)
			sqlComm.Parameters.AddWithValue("@StoreNumber", StoreNumber)
			sqlComm.Parameters.AddWithValue("@ItemTotalDiscount", ItemTotalDiscount)
			' This stores the line's share of the receipt tender, weighted by Price over
			' ReceiptSubtotal and rounded to cents. For example, Price 25, subtotal 100 and tender
			' 108 give 27.00. Abs stores a positive share for negative prices too. A receipt with a
			' zero subtotal gives each line a share of 0.
			sqlComm.Parameters.AddWithValue("@TenderTotal", System.Math.Abs(Math.Round(If(ReceiptSubtotal = 0, 0, Price / ReceiptSubtotal * TenderTotal), 2, MidpointRounding.ToEven)))
			' PastCutOff is reset to false on every save, including re-saves of existing lines.
			sqlComm.Parameters.AddWithValue("@PastCutOff", False)
			sqlComm.Parameters.AddWithValue("@CustomerListID", CustomerListID)
            sqlComm.Parameters.AddWithValue("@ClassListID", ClassListID)
            sqlComm.Parameters.AddWithValue("@ClassName", ClassName)
			sqlComm.ExecuteNonQuery()

			sqlComm.Dispose()
			Return True
		Catch ex As Exception
			MsgBox(ex.Message)

		End Try

	End Function

	''' <summary>
	''' Fills Sales.CustomerName for every distinct CustomerListID other than '0' by asking
	''' QuickBooks POS for that customer, one request per ID. IDs for which POS returns no customer
	''' are collected and reported with the Desc1 of their unnamed lines. Status text and the
	''' progress bar on frmMain are updated as it goes.
	''' </summary>
	Public Function FindCustomerNames(ByRef InstQBPOS As QBPOS.QBPOSCommunication) As Boolean
		Dim CustomerName As String
		Dim iProgress As Integer
		Try
			Dim sqlComm As SQLiteCommand
			Dim sqlReader As SQLiteDataReader
			sqlComm = New SQLiteCommand
			sqlComm.Connection = conn
			sqlComm.CommandType = CommandType.Text
			sqlComm.CommandText = "SELECT DISTINCT CustomerListID FROM Sales WHERE CustomerListID <> '0'"

			' iProgress marks the step reached; the outer handler puts it in its message so a
			' failure can be located.
			iProgress = -1
			frmMain.lblStatus.Text = "Looking up Customer Names..."
			frmMain.pb.Value = frmMain.pb.Minimum
			' DoEvents lets the form repaint the status text before the query runs.
			Application.DoEvents()

			iProgress = 1
			sqlReader = sqlComm.ExecuteReader(CommandBehavior.Default)
			iProgress = 2

			Dim ColMissingCustomers As New Collection
			Dim arryCustomers() As Long = {}
			Dim cnt As Long

			If sqlReader.HasRows Then
				cnt = 0
				Do While (sqlReader.Read())
					' The array grows one slot per row, but cnt only advances after a successful
					' read, so a row whose ID can't be converted to Long leaves its slot to be
					' overwritten by the next row.
					ReDim Preserve arryCustomers(cnt)
					Try
						arryCustomers(cnt) = sqlReader("CustomerListID").ToString
						cnt += 1
					Catch ex As Exception
						' Empty IDs fail silently; other IDs that can't be read are reported.
						If sqlReader("CustomerListID").ToString.Length <> 0 Then
							MsgBox("Error reading Customer data from item Customer LISTID: " & sqlReader("CustomerListID").ToString)
						End If
					End Try
				Loop
				End If
			sqlReader.Close()
			sqlComm.Dispose()

			sqlComm = New SQLiteCommand
			'we opened a connection below to increase the speed of updated in this section of code, if we don't close it quickly database locks ensure
			If conn.State <> ConnectionState.Open Then
				conn.Open()
				Using SQLcacheCommand = New SQLiteCommand("PRAGMA cache_size=5000", conn)
					SQLcacheCommand.ExecuteNonQuery()
					SQLcacheCommand.Dispose()
				End Using
				Using SQLJournalCommand = New SQLiteCommand("PRAGMA journal_mode=OFF", conn)
					SQLJournalCommand.ExecuteNonQuery()
					SQLJournalCommand.Dispose()
				End Using
				sqlComm.ExecuteNonQuery()
			End If

			sqlComm.Connection = conn
			sqlComm.CommandType = CommandType.Text
			sqlComm.CommandType = CommandType.Text
			' One update command is reused for every customer; its parameters are cleared and
			' added again for each name.
			sqlComm.CommandText = "UPDATE Sales SET CustomerName = @CustomerName WHERE CustomerListID = @CustomerListID;"

			iProgress = 3
			For cnt = 0 To arryCustomers.Length - 1
				iProgress = 4
				Dim curListID As String = arryCustomers(cnt)
				If curListID <> "" Then
					iProgress = 5
					Dim MyCustomerDocument = New XmlDocument()
					iProgress = 6
					' get the customer name
					Dim Request As String = ""
					Dim Response As String = ""
					frmMain.lblStatus.Text = "Looking up Customer Names..." & curListID
					frmMain.pb.Value = frmMain.pb.Minimum
					Application.DoEvents()
					iProgress = 7
					' The request asks for one customer by ListID and limits the reply to
					' CompanyName, FirstName and LastName; stopOnError makes POS stop at the first
					' error, and the qbposxml version comes from APP_Config.POSXMLVersion.
					Request = String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?><QBPOSXML>", APP_Config.POSXMLVersion)
					Request &= "<QBPOSXMLMsgsRq onError = ""stopOnError""><CustomerQueryRq requestID = ""0"">"
					Request &= "<OwnerID>0</OwnerID>"
					Request &= "<ListID>" & curListID & "</ListID>"
					Request &= "<IncludeRetElement>CompanyName</IncludeRetElement>"
					Request &= "<IncludeRetElement>FirstName</IncludeRetElement>"
					Request &= "<IncludeRetElement>LastName</IncludeRetElement>"
					Request &= "</CustomerQueryRq></QBPOSXMLMsgsRq></QBPOSXML>"
					iProgress = 8
					Response = InstQBPOS.ReturnQueryResponseString(Request)
					iProgress = 10
					MyCustomerDocument.LoadXml(Response)
					iProgress = 11
					' An empty node list means POS has no customer with this ID, which sends the
					' ID to the missing-customer report below.
					Dim oCustomerListing As XmlNodeList = MyCustomerDocument.SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/CustomerQueryRs/CustomerRet")
					iProgress = 12
					If oCustomerListing.Count > 0 Then
						iProgress = 13
						For Each oCustomerNode As XmlNode In oCustomerListing
							iProgress = 14

							' The format puts LastName first: FirstName A and LastName B give "B,
							' A". With both absent the result is exactly ", ", which switches to
							' CompanyName.
							CustomerName = String.Format("{1}, {0}", clsQBFunctions.IsNullXML(oCustomerNode.SelectSingleNode("FirstName"), String.Empty), clsQBFunctions.IsNullXML(oCustomerNode.SelectSingleNode("LastName"), String.Empty))
							If CustomerName = ", " Then
								CustomerName = clsQBFunctions.IsNullXML(oCustomerNode.SelectSingleNode("CompanyName"), String.Empty)
							End If
							' A customer with neither a person nor a company name leaves its lines
							' unnamed, and the raw response is shown instead.
							If CustomerName <> "" Then
								Try
									sqlComm.Parameters.Clear()
									sqlComm.Parameters.AddWithValue("@CustomerName", CustomerName)
									sqlComm.Parameters.AddWithValue("@CustomerListID", curListID)
									sqlComm.ExecuteNonQuery()
								Catch ex As Exception
									MsgBox("Unable to save Customer info " & cnt & " " & ex.Message & " " & conn.State)
									'we opened a connection below to increase the speed of updated in this section of code, if we don't close it quickly database locks ensure
									If conn.State <> ConnectionState.Open Then
										conn.Open()
										Using SQLcacheCommand = New SQLiteCommand("PRAGMA cache_size=5000", conn)
											SQLcacheCommand.ExecuteNonQuery()
											SQLcacheCommand.Dispose()
										End Using
										Using SQLJournalCommand = New SQLiteCommand("PRAGMA journal_mode=OFF", conn)
											SQLJournalCommand.ExecuteNonQuery()
											SQLJournalCommand.Dispose()
										End Using
										sqlComm.ExecuteNonQuery()
									End If
								End Try
								iProgress = 15
							Else
								MsgBox("Unable to look up customer name, Name was null? " & Response)
							End If
						Next
					Else
						' The ID is kept as a string here and converted to Long when the report
						' loop reads it.
						ColMissingCustomers.Add(curListID, Nothing, Nothing, Nothing)
					End If
				Else
					MsgBox("Customer ID was NULL")
				End If

			Next
			Try
				sqlComm.Dispose()
			Catch ex As Exception
				MsgBox("unable to clean up")
			End Try
			Try

				' For each missing customer, the Desc1 of its lines that still have an empty
				' CustomerName is listed, and all of them go into one message box.
				If (ColMissingCustomers.Count > 0) Then
					Dim reportMissingCustomers As New StringBuilder
					reportMissingCustomers.Append("The following item sales have no customer listed in QuickBooks POS, it may have been deleted. You can only correct this if the information has not been sent to quickbooks.")
					reportMissingCustomers.Append(vbCrLf)
					For Each curMissingCustomer As Long In ColMissingCustomers
						sqlComm = New SQLiteCommand
						sqlComm.Connection = conn
						sqlComm.CommandType = CommandType.Text
						sqlComm.CommandText = "SELECT Desc1 FROM Sales WHERE CustomerListID = @CustomerListID AND CustomerName = ''"
						sqlComm.Parameters.AddWithValue("@CustomerListID", curMissingCustomer)
						sqlReader = sqlComm.ExecuteReader(CommandBehavior.Default)
						If sqlReader.HasRows Then
							Do While (sqlReader.Read())
								reportMissingCustomers.AppendFormat("{0}{1}", sqlReader("Desc1"), vbCrLf)
							Loop
						End If
						sqlReader.Close()
						sqlComm.Dispose()
					Next
					MsgBox(reportMissingCustomers.ToString)
				End If
			Catch ex As Exception
				MsgBox("Some of the items in QuickBooks Point of sale are missing a customer. However there was a problem showing you a list of the affected items. Please Contact Contoso Support.")
			End Try
		Catch ex As Exception
			MsgBox("unable to open connection to local data for customer lookup: " & iProgress & ex.Message)
		End Try

	End Function

	''' <summary>
	''' Resets the receipt-level fields before the next receipt; line fields are left to
	''' clearSalesReceiptItemVars.
	''' </summary>
	Public Sub clearSalesReceiptVars()
		ListID = ""
		TxnDate = "1/1/2000"
		SalesReceiptType = ""
		HistoryDocStatus = ""
		StoreNumber = 0
		ReceiptDiscount = 0
		ItemsCount = 0
		TenderTotal = 0
		SalesOrderTxnID = 0
		ReceiptSubtotal = 0
		ReceiptNumber = 0
	End Sub
	''' <summary>
	''' Resets the line-level fields, including LineNumber, between lines of one receipt.
	''' </summary>
	Public Function clearSalesReceiptItemVars() As Boolean
		ItemListID = ""
		ALU = ""
		Attribute = ""
		Desc1 = ""
		Desc2 = ""
		ExtendedPrice = 0
		ItemNumber = 0
		Price = 0
		Qty = 0
		Size = ""
		LineNumber = 0
		ItemTotalDiscount = 0
	End Function
	''' <summary>
	''' Empties the Sales table; unlike SaveInfo it has no handler, so an error reaches the caller.
	''' </summary>
	Public Function DeleteAllSales() As Boolean
		Dim sqlComm As SQLiteCommand
		sqlComm = New SQLiteCommand
		sqlComm.Connection = conn
		sqlComm.CommandType = CommandType.Text
		sqlComm.CommandText = "Delete from Sales;"

		sqlComm.ExecuteNonQuery()

		sqlComm.Dispose()
	End Function
	''' <summary>
	''' Closes this instance's connection; setting it to Nothing makes a second call do nothing.
	''' </summary>
	Public Sub Dispose()

		If Not conn Is Nothing Then
			conn.Close()
			conn = Nothing
		End If

	End Sub

End Class
