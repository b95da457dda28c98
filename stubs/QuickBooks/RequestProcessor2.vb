' Stand-in for the QuickBooks Financial request processor (a host program that can't be had
' here). Skeleton: the behaviour comes with the QuickBooks issues.
Namespace Interop.QBXMLRP2
    Public Enum QBXMLRPConnectionType
        localQBD = 1
    End Enum
    Public Enum QBFileMode
        qbFileOpenSingleUser = 0
        qbFileOpenMultiUser = 1
        qbFileOpenDoNotCare = 2
    End Enum
    Public Class RequestProcessor2
        Public Sub OpenConnection(appID As String, appName As String)
        End Sub
        Public Sub OpenConnection2(appID As String, appName As String, connType As QBXMLRPConnectionType)
        End Sub
        Public Function BeginSession(path As String, mode As QBFileMode) As String
            Return ""
        End Function
        Public Function ProcessRequest(ticket As String, xml As String) As String
            Return ""
        End Function
        Public Sub EndSession(ticket As String)
        End Sub
        Public Sub CloseConnection()
        End Sub
        Public Function GetCurrentCompanyFileName(ticket As String) As String
            Return ""
        End Function
    End Class
End Namespace
