Imports System.Data.SQLite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test runs on a fresh data folder (XDG_CONFIG_HOME) and a fresh copy of the sample
''' QuickBooks companies (QB_STANDIN_DATA), as a user's first start would.
''' </summary>
Public Module TestData

    ''' <summary>
    ''' Each call makes a new folder under the temp path, named by a 32-digit Guid, and points
    ''' XDG_CONFIG_HOME at it. It copies any sample companies from the build output into the new
    ''' folder's QuickBooksData and points QB_STANDIN_DATA there. Both variables are process-wide,
    ''' which is why the assembly attribute runs tests one at a time.
    ''' </summary>
    Public Function UseFreshDataFolder() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "qbposc-tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(root)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", root)
        Dim companies As String = Path.Combine(root, "QuickBooksData")
        Directory.CreateDirectory(companies)
        Dim sample As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "QuickBooksData")
        If Directory.Exists(sample) Then
            For Each f As String In Directory.GetFiles(sample)
                ' No overwrite is needed because the folder was just created empty.
                File.Copy(f, Path.Combine(companies, Path.GetFileName(f)))
            Next
        End If
        Environment.SetEnvironmentVariable("QB_STANDIN_DATA", companies)
        Return root
    End Function

    Public Function QueryScalar(sql As String) As Object
        ' curDatabase serves as the connection string, and each query opens and closes its own
        ' connection.
        Using conn As New SQLiteConnection(APP_Common.curDatabase)
            conn.Open()
            Using cmd As New SQLiteCommand(sql, conn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function QueryTable(sql As String) As DataTable
        Dim table As New DataTable
        Using conn As New SQLiteConnection(APP_Common.curDatabase)
            conn.Open()
            Using adapter As New SQLiteDataAdapter(sql, conn)
                adapter.Fill(table)
            End Using
        End Using
        Return table
    End Function

    ' A row as its values joined by "|", NULL as "".
    Public Function RowText(row As DataRow) As String
        ' For the values 1, NULL and "a" this gives "1||a".
        Return String.Join("|", row.ItemArray.Select(Function(v) If(IsDBNull(v), "", CStr(v))))
    End Function

End Module
