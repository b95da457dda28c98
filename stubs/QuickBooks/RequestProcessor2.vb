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
        Private _connected As Boolean
        Private ReadOnly _sessions As New Dictionary(Of String, Session)(StringComparer.Ordinal)

        Public Sub OpenConnection(appID As String, appName As String)
            _connected = True
        End Sub

        Public Sub OpenConnection2(appID As String, appName As String, connType As QBXMLRPConnectionType)
            _connected = True
        End Sub

        ''' <summary>
        ''' Opens the company file at path (a ".qbw" holding XML; a path that is not there is
        ''' looked up by its file name in the data folder). An empty path opens the one ".qbw" of
        ''' the data folder, as QuickBooks attaches to the file it has open.
        ''' </summary>
        Public Function BeginSession(path As String, mode As QBFileMode) As String
            If Not _connected Then Throw New InvalidOperationException("OpenConnection must be called before BeginSession.")
            Dim file As String
            If String.IsNullOrEmpty(If(path, "").Trim()) Then
                Dim all As List(Of String) = CompanyFolder.FinancialCompanyFiles()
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
            Dim ticket As String = "{" & Guid.NewGuid().ToString() & "}"
            _sessions(ticket) = New Session(CompanyFile.Open(file, HostKind.Financial))
            Return ticket
        End Function

        Public Function ProcessRequest(ticket As String, xml As String) As String
            Return RequestEngine.Process(SessionFor(ticket), xml)
        End Function

        Public Sub EndSession(ticket As String)
            SessionFor(ticket)
            _sessions.Remove(ticket)
        End Sub

        Public Sub CloseConnection()
            _sessions.Clear()
            _connected = False
        End Sub

        ''' <summary>The full path of the session's company file.</summary>
        Public Function GetCurrentCompanyFileName(ticket As String) As String
            Return SessionFor(ticket).Company.FilePath
        End Function

        Private Function SessionFor(ticket As String) As Session
            Dim s As Session = Nothing
            If ticket Is Nothing OrElse Not _sessions.TryGetValue(ticket, s) Then
                Throw New InvalidOperationException("The ticket """ & ticket & """ names no open QuickBooks session.")
            End If
            Return s
        End Function
    End Class
End Namespace
