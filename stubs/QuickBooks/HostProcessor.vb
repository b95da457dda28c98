' Stand-in for the QuickBooks hosts: the connection and session bookkeeping that the Point of
' Sale and the Financial request processors share. Written from the program's callers, not from
' the vendor's code.
Imports System
Imports System.Collections.Generic

Namespace QuickBooksStandIn
    Public MustInherit Class HostProcessor
        Private ReadOnly _hostName As String
        Private _connected As Boolean
        Private ReadOnly _sessions As New Dictionary(Of String, Session)(StringComparer.Ordinal)

        Friend Sub New(hostName As String)
            _hostName = hostName
        End Sub

        Public Sub OpenConnection(appID As String, appName As String)
            _connected = True
        End Sub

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

        Friend Sub CheckConnected()
            If Not _connected Then Throw New InvalidOperationException("OpenConnection must be called before BeginSession.")
        End Sub

        ''' <summary>Opens the company file in a new session and returns its ticket.</summary>
        Friend Function OpenSession(file As String, kind As HostKind) As String
            Dim ticket As String = "{" & Guid.NewGuid().ToString() & "}"
            _sessions(ticket) = New Session(CompanyFile.Open(file, kind))
            Return ticket
        End Function

        Friend Function SessionFor(ticket As String) As Session
            Dim s As Session = Nothing
            If ticket Is Nothing OrElse Not _sessions.TryGetValue(ticket, s) Then
                Throw New InvalidOperationException("The ticket """ & ticket & """ names no open " & _hostName & " session.")
            End If
            Return s
        End Function
    End Class
End Namespace
