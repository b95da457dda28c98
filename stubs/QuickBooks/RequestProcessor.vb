' Stand-in for the QuickBooks Point of Sale request processor (a host program that can't be had
' here). Skeleton: the behaviour comes with the QuickBooks issues.
Namespace Interop.QBPOSXMLRPLIB
    Public Class RequestProcessor
        Public Sub OpenConnection(appID As String, appName As String)
        End Sub
        Public Function BeginSession(connStr As String) As String
            Return ""
        End Function
        Public Function ProcessRequest(ticket As String, xml As String) As String
            Return ""
        End Function
        Public Sub EndSession(ticket As String)
        End Sub
        Public Sub CloseConnection()
        End Sub
        Public Function POSServers(isPractice As Boolean) As String
            Return "<POSServers></POSServers>"
        End Function
        Default Public ReadOnly Property QBPOSXMLVersionsForSession(ticket As String) As String()
            Get
                Return New String() {"3.0"}
            End Get
        End Property
    End Class
End Namespace
