' Stores deposit records in the local SQLite database that APP_Common.curDatabase points to. A
' caller fills the public fields, calls SaveInfo to write them as one row keyed by ListID, and can
' reset the fields with clearVars before the next record. The connection opens in New and stays
' open until Dispose, which must be called after use. DeleteAllDeposits empties the whole table.
Imports System
Imports System.Net.Mail
Imports System.Data
Imports System.Data.SQLite
Public Class clsDBDeposits
    Private conn As SQLiteConnection
    Public ListID As String
    Public SalesOrderListID As String
    Public TxnDate As Date
    Public StoreNumber As Integer
    Public TenderTotal As Double
    Public TenderType As String


    Public Sub New()
        conn = New SQLiteConnection
        conn.ConnectionString = APP_Common.curDatabase
        conn.Open()
        End Sub
    Public Function SaveInfo() As Boolean
        Try
            Dim sSQL As String
            Dim sqlComm As SQLiteCommand

            ' The insert creates the row only when ListID is new, and the update below then writes
            ' every other column, so saving the same ListID twice overwrites the row rather than
            ' duplicating it.
            sSQL = "INSERT OR IGNORE INTO Deposits (ListID) VALUES(@ListID)"

            sqlComm = conn.CreateCommand
            sqlComm.CommandType = CommandType.Text
            sqlComm.CommandText = sSQL

            sqlComm.Parameters.AddWithValue("@ListID", ListID)
            sqlComm.ExecuteNonQuery()

            sSQL = "UPDATE Deposits SET TxnDate=@TxnDate, SalesOrderListID=@SalesOrderListID, TenderType=@TenderType, StoreNumber=@StoreNumber, TenderTotal=@TenderTotal WHERE ListID=@ListID"

            ' The @ListID parameter added for the insert stays on the reused command and feeds
            ' this WHERE clause.
            sqlComm.CommandText = sSQL

            sqlComm.Parameters.AddWithValue("@TxnDate", clsQBFunctions.FormatTextDate(TxnDate))
            sqlComm.Parameters.AddWithValue("@SalesOrderListID", SalesOrderListID)
            sqlComm.Parameters.AddWithValue("@TenderType", TenderType)
            sqlComm.Parameters.AddWithValue("@StoreNumber", StoreNumber)
            sqlComm.Parameters.AddWithValue("@TenderTotal", TenderTotal)
            sqlComm.ExecuteNonQuery()

            sqlComm.Dispose()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)

        End Try

    End Function
    Public Function clearVars() As Boolean

        ListID = ""
        SalesOrderListID = ""
        TxnDate = Nothing
        StoreNumber = 0
        TenderTotal = 0
        TenderType = ""

    End Function

    Public Function DeleteAllDeposits() As Boolean
        Dim sqlComm As SQLiteCommand
        sqlComm = New SQLiteCommand
        sqlComm.Connection = conn
        sqlComm.CommandType = CommandType.Text
        sqlComm.CommandText = "DELETE FROM Deposits;"

        sqlComm.ExecuteNonQuery()

        sqlComm.Dispose()
    End Function
    Public Sub Dispose()

        If Not conn Is Nothing Then
            conn.Close()
            conn = Nothing
        End If

    End Sub


End Class
