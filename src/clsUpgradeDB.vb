Imports System.Data.SQLite

''' <summary>
''' Creates the tables of the local database that are missing. Runs at start-up, before anything
''' opens the database.
''' </summary>
Public Class clsUpgradeDB

    ''' <summary>
    ''' The statements run in one command, separated by semicolons. IF NOT EXISTS leaves tables that
    ''' exist, with their rows, as they are, so a column added here does not reach an existing
    ''' table. A receipt line is stored once, by the unique or primary key on ListID, ItemListID and
    ''' LineNumber.
    ''' </summary>
    Private Const Schema As String =
        "CREATE TABLE IF NOT EXISTS Inventory (ListID TEXT PRIMARY KEY, TimeCreated TEXT, TimeModified TEXT, " &
        "VendorListID TEXT, VendorName TEXT, VendorEmail TEXT, VendorStreet TEXT, VendorCity TEXT, " &
        "VendorState TEXT, VendorZip TEXT, VendorDrop TEXT, ConCost REAL DEFAULT 0, " &
        "ConCostPer REAL DEFAULT 0, ItemNumber INTEGER, Desc1 TEXT, Desc2 TEXT, Attribute TEXT, " &
        "Size TEXT, Qty REAL DEFAULT 0, Price REAL DEFAULT 0, DepartmentListID TEXT, " &
        "DepartmentName TEXT, DepartmentCode TEXT, CogsAccount TEXT DEFAULT '');" &
        "CREATE TABLE IF NOT EXISTS Sales (UID INTEGER PRIMARY KEY AUTOINCREMENT, ListID TEXT NOT NULL, " &
        "ItemListID TEXT NOT NULL, LineNumber TEXT NOT NULL, TxnDate TEXT, TxnNumber TEXT, " &
        "SOTxnID INTEGER DEFAULT 0, ALU TEXT, Attribute TEXT, Desc1 TEXT, Desc2 TEXT, Size TEXT, " &
        "ItemNumber INTEGER, Price REAL, Qty REAL, ItemTotalDiscount REAL DEFAULT 0, TenderType TEXT, " &
        "TenderTotal REAL, SalesReceiptType TEXT, HistoryDocStatus TEXT, StoreNumber INTEGER DEFAULT 0, " &
        "CustomerListID TEXT, CustomerName TEXT DEFAULT '', ClassListID TEXT, ClassName TEXT, " &
        "PastCutOff INTEGER NOT NULL DEFAULT 0, Done INTEGER NOT NULL DEFAULT 0, " &
        "DoneInQB INTEGER NOT NULL DEFAULT 0, UNIQUE (ListID, ItemListID, LineNumber));" &
        "CREATE TABLE IF NOT EXISTS SalesOrders (ListID TEXT NOT NULL, ItemListID TEXT NOT NULL, LineNumber TEXT NOT NULL, TxnDate TEXT, " &
        "TxnNumber TEXT, ALU TEXT, Attribute TEXT, Desc1 TEXT, Desc2 TEXT, Size TEXT, " &
        "ItemNumber INTEGER, Price REAL, Qty REAL, TotalWeight REAL, ItemTotalDiscount REAL DEFAULT 0, " &
        "SalesReceiptType TEXT, HistoryDocStatus TEXT, PRIMARY KEY (ListID, ItemListID, LineNumber));" &
        "CREATE TABLE IF NOT EXISTS Deposits (ListID TEXT PRIMARY KEY, SalesOrderListID TEXT, TxnDate TEXT, " &
        "StoreNumber INTEGER DEFAULT 0, TenderTotal REAL, TenderType TEXT);" &
        "CREATE TABLE IF NOT EXISTS Transactions (TDate TEXT, TType TEXT, TDesc TEXT, TVendName TEXT);"

    Public Shared Sub UpgradeDB()
        ' Opening the connection creates the database file when it does not exist yet.
        Using conn As New SQLiteConnection(APP_Common.curDatabase)
            conn.Open()
            ' A SalesOrders table of an earlier build, keyed without LineNumber, is dropped so that
            ' it is made anew; the next Refresh Data fills it again from QuickBooks.
            Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM pragma_table_info('SalesOrders') WHERE name = 'LineNumber'", conn)
                If CInt(cmd.ExecuteScalar()) = 0 Then cmd.CommandText = "DROP TABLE IF EXISTS SalesOrders" : cmd.ExecuteNonQuery()
            End Using
            ' This must run after the drop, so that the CREATE recreates SalesOrders with its
            ' three-column key.
            Using cmd As New SQLiteCommand(Schema, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Class
