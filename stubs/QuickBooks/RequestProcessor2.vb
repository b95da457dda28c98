' Stand-in for the QuickBooks Financial request processor (a host program that can't be had
' here: no COM, no Windows). It answers qbXML requests from a company file: a ".qbw" in the data
' folder (QB_STANDIN_DATA, else QuickBooksData beside this DLL) that holds XML. Written from the
' program's callers, not from the vendor's code.
Imports System
Imports System.Collections.Generic
Imports QuickBooksStandIn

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
        Inherits HostProcessor

        Public Sub New()
            MyBase.New("QuickBooks")
        End Sub

        Public Sub OpenConnection2(appID As String, appName As String, connType As QBXMLRPConnectionType)
            OpenConnection(appID, appName)
        End Sub

        ''' <summary>
        ''' Opens the company file at path (a ".qbw" holding XML; a path that is not there is
        ''' looked up by its file name in the data folder). An empty path opens the one ".qbw" of
        ''' the data folder, as QuickBooks attaches to the file it has open.
        ''' </summary>
        Public Function BeginSession(path As String, mode As QBFileMode) As String
            CheckConnected()
            Dim file As String
            If String.IsNullOrEmpty(If(path, "").Trim()) Then
                Dim all As List(Of String) = CompanyFolder.CompanyFiles(CompanyFolder.FinancialExtension)
                If all.Count = 0 Then
                    Throw New InvalidOperationException("Could not start QuickBooks.")
                ElseIf all.Count > 1 Then
                    Throw New InvalidOperationException("More than one QuickBooks company file is in " & CompanyFolder.DataFolder() &
                                                        "; name the one to open.")
                End If
                file = all(0)
            Else
                file = CompanyFolder.FindFinancialCompany(path)
                If file Is Nothing Then
                    Throw New ArgumentException("The QuickBooks company data file """ & path & """ could not be found (looked there and in " &
                                                CompanyFolder.DataFolder() & ").")
                End If
            End If
            Return OpenSession(file, HostKind.Financial)
        End Function

        ''' <summary>The full path of the session's company file.</summary>
        Public Function GetCurrentCompanyFileName(ticket As String) As String
            Return SessionFor(ticket).Company.FilePath
        End Function

    End Class
End Namespace
