Imports System.IO

''' <summary>
''' The program's data folder (user application data + QBPOSConsignment), its log and its database.
''' </summary>
Public Module APP_Common

    Public ReadOnly Property DataFolder As String
        Get
            Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "QBPOSConsignment")
            Directory.CreateDirectory(folder)
            Return folder
        End Get
    End Property

    Public ReadOnly Property LogFile As String
        Get
            Return Path.Combine(DataFolder, "QBPOSConsignment.log")
        End Get
    End Property

    Public ReadOnly Property DatabaseFile As String
        Get
            Return Path.Combine(DataFolder, "QBPOSConsignment.db")
        End Get
    End Property

    ''' <summary>Full SQLite connection string of the database file in the data folder.</summary>
    Public ReadOnly Property curDatabase As String
        Get
            Return "Data Source=" & DatabaseFile & ";Version=3;"
        End Get
    End Property

    ''' <summary>Appends one dated line to the log file; never throws.</summary>
    Public Sub WriteLocalLog(ByVal message As String, ByVal level As String)
        Try
            File.AppendAllText(LogFile, String.Format("{0:yyyy-MM-dd HH:mm:ss} [{1}] {2}{3}", Now, level, message, Environment.NewLine))
        Catch ex As Exception
        End Try
    End Sub

End Module
