' Stages sales-order lines in the local SQLite SalesOrders table. A caller sets the order-level
' fields, reset with clearSalesReceiptVars, and the line-level fields, reset with
' clearSalesReceiptItemVars, then calls SaveInfo for each line. SaveInfo inserts the row if its
' key is new and then overwrites its columns, storing SalesOrderNumber as TxnNumber. Each instance
' opens its own connection in New and keeps it until Dispose.
Imports System
Imports System.Net.Mail
Imports System.Data
Imports System.Data.SQLite
Public Class clsDBSalesOrders
	Private conn As SQLiteConnection
	Public ListID As String
	Public TxnDate As Date
	Public ItemListID As String
	Public ALU As String
	Public Attribute As String
	Public Desc1 As String
	Public Desc2 As String
	Public ItemNumber As Long
	Public Price As Double
	Public Qty As Double
	Public Size As String
	Public SalesOrderNumber As String
	Public SalesReceiptType As String
	Public HistoryDocStatus As String
    Public ItemTotalDiscount As Double
	Public TotalWeight As Double
	Public ExtendedPrice As Double
	Public ReceiptDiscount As Double
	Public ItemsCount As Integer
	Public ReceiptSubtotal As Double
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

			' This upsert is keyed on ListID, ItemListID and LineNumber, so two lines of one order
			' with the same item keep a row each.
			sSQL = "INSERT OR IGNORE INTO SalesOrders (ListID, ItemListID, LineNumber) VALUES(@ListID, @ItemListID, @LineNumber)"

			sqlComm = conn.CreateCommand
			sqlComm.CommandType = CommandType.Text
			sqlComm.CommandText = sSQL

			sqlComm.Parameters.AddWithValue("@ListID", ListID)
			sqlComm.Parameters.AddWithValue("@ItemListID", ItemListID)
			sqlComm.Parameters.AddWithValue("@LineNumber", LineNumber)
			sqlComm.ExecuteNonQuery()

			' The update rewrites every stored column, so a re-saved line takes the latest values;
			' unlike the Sales table, no status flags are seeded and no tender, customer or store
			' fields are stored.
			sSQL = "Update SalesOrders SET ALU=@ALU, TxnDate=@TxnDate, Attribute=@Attribute, "
			sSQL &= "Desc1=@Desc1, Desc2=@Desc2, ItemNumber=@ItemNumber, Price=@Price, Qty=@Qty, TxnNumber=@TxnNumber, TotalWeight=@TotalWeight, "
			sSQL &= "Size=@Size, SalesReceiptType=@SalesReceiptType, HistoryDocStatus=@HistoryDocStatus, ItemTotalDiscount=@ItemTotalDiscount "
			sSQL &= "WHERE ListID=@ListID AND ItemListID = @ItemListID AND LineNumber = @LineNumber"

			'description 2 can have max of 50 characters - trim anything extra
			Dim temp As String
			If Len(Desc2) > 50 Then
				temp = Left(Desc2, 50)
			Else
				temp = Desc2
			End If
			sqlComm.CommandText = sSQL
			sqlComm.Parameters.AddWithValue("@ListID", ListID)
			sqlComm.Parameters.AddWithValue("@ItemListID", ItemListID)
			sqlComm.Parameters.AddWithValue("@ALU", ALU)
			sqlComm.Parameters.AddWithValue("@TxnDate", clsQBFunctions.FormatTextDate(TxnDate))
			sqlComm.Parameters.AddWithValue("@Attribute", Attribute)
			sqlComm.Parameters.AddWithValue("@Desc1", Desc1)
			sqlComm.Parameters.AddWithValue("@Desc2", temp)
			sqlComm.Parameters.AddWithValue("@ItemNumber", ItemNumber)
			sqlComm.Parameters.AddWithValue("@Price", Price)
			sqlComm.Parameters.AddWithValue("@Qty", Qty)
			sqlComm.Parameters.AddWithValue("@Size", Size)
			sqlComm.Parameters.AddWithValue("@TxnNumber", SalesOrderNumber)
			sqlComm.Parameters.AddWithValue("@SalesReceiptType", SalesReceiptType)
			sqlComm.Parameters.AddWithValue("@HistoryDocStatus", HistoryDocStatus)
			sqlComm.Parameters.AddWithValue("@TotalWeight", TotalWeight)
			sqlComm.Parameters.AddWithValue("@ItemTotalDiscount", ItemTotalDiscount)
			sqlComm.ExecuteNonQuery()

			sqlComm.Dispose()
			Return True
		Catch ex As Exception
			MsgBox(ex.Message)

		End Try

	End Function

	''' <summary>
	''' Resets the order-level fields, including SalesOrderNumber, before the next order.
	''' </summary>
	Public Sub clearSalesReceiptVars()
		ListID = ""
		TxnDate = "1/1/2000"
		SalesReceiptType = ""
		SalesOrderNumber = ""
		HistoryDocStatus = ""
		ReceiptDiscount = 0
		ReceiptSubtotal = 0
		ItemsCount = 0
	End Sub
	''' <summary>
	''' Resets the line-level fields; LineNumber is not among them, so it must be set for every line
	''' before SaveInfo.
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
		ItemTotalDiscount = 0

	End Function
	''' <summary>
	''' Empties SalesOrders; it has no error handler, so failures reach the caller.
	''' </summary>
	Public Function DeleteAllSales() As Boolean
		Dim sqlComm As SQLiteCommand
		sqlComm = New SQLiteCommand
		sqlComm.Connection = conn
		sqlComm.CommandType = CommandType.Text
		sqlComm.CommandText = "Delete from SalesOrders;"

		sqlComm.ExecuteNonQuery()

		sqlComm.Dispose()
	End Function
	''' <summary>
	''' Closes the connection opened in New; a second call does nothing since conn is then Nothing.
	''' </summary>
	Public Sub Dispose()

		If Not conn Is Nothing Then
			conn.Close()
			conn = Nothing
		End If

	End Sub


End Class
