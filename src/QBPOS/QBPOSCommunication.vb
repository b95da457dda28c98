' Wraps a point-of-sale XML request processor: the constructor opens a connection under a fixed
' application ID and name, Connect builds or accepts a connection string and starts a session, and
' the query methods send XML requests under the stored session ticket. The ConnectionString setter
' stores the raw string and also parses the server, company file and optional version out of it.
' Close ends any open session before closing the connection, so the expected order is New,
' Connect, queries, then Close. Errors are caught and logged locally, and the connection steps
' also show them in a message box instead of throwing.
Imports Interop.QBPOSXMLRPLIB
Imports System.Xml

Namespace QBPOS

    ''' <summary>
    ''' QBPOSCommunication is universal for all QBPOS Customers of any Developer
    ''' </summary>
    Public Class QBPOSCommunication

        '========== Start SessionTicker ==========

        'Interop.QBPOSXMLRPLib.dll required AS Reference
        'Interop.QBPOSXMLRPLIB Namespace. used by - QBPOSCommunication
        Private qbposXMLRP As Interop.QBPOSXMLRPLIB.RequestProcessor = New RequestProcessor

        ''' <summary>
        ''' Set by BeginSession; ProcessRequest and EndSession both pass it, so queries need a
        ''' session to have begun.
        ''' </summary>
        Protected SessionTicket As String
        '========== End SessionTicker ==========

        Protected ConStr As String
        ''' <summary>
        ''' Close reads _SessionOpen to decide whether EndSession is still owed.
        ''' </summary>
        Protected _SessionOpen As Boolean = False
        Protected _Connected As Boolean = False
        Protected _Server As String = ""
        Protected _CompanyFile As String = ""
        Protected _Version As Byte = 0

        Const cAppID As String = "YOUR_QBPOS_APP_ID"
        Const cAppName As String = "Ability Consignment"

        ''' <summary>
        ''' On failure the error is logged and the empty document is returned, so callers get a
        ''' document without a root element instead of an exception.
        ''' </summary>
        Public Function ReturnQueryResponse(ByVal xmlQ As String) As Xml.XmlDocument
            Dim docOut As XmlDocument = New XmlDocument
            Try
                docOut.LoadXml(qbposXMLRP.ProcessRequest(Me.SessionTicket, xmlQ))
            Catch ex As Exception
                Call WriteLocalLog("QBPOSCommunication.ReturnQueryResponse() --- " & ex.Message, "Error")
            End Try
            Return docOut
        End Function

        ''' <summary>
        ''' Same request path as ReturnQueryResponse, but it returns the raw response text, or an
        ''' empty string on failure.
        ''' </summary>
        Public Function ReturnQueryResponseString(ByVal xmlQ As String) As String
            Dim strOut As String = ""
            Try
                strOut = qbposXMLRP.ProcessRequest(Me.SessionTicket, xmlQ)
            Catch ex As Exception
                Call WriteLocalLog("QBPOSCommunication.ReturnQueryResponseString() --- " & ex.Message, "Error")
            End Try
            Return strOut
        End Function

        Public Function Connect(cs As String) As Boolean

            ' An empty argument keeps whatever connection string was stored before.
            If cs <> "" Then
                'a full ConnectionString was provided
                ConnectionString = cs
            End If

            Call BeginSession()
            ' BeginSession handles its own errors, so this result is True either way, and
            ' Connected shows whether the session began.
            Return True
        End Function

        Public Function Connect(ComputerName As String, CompanyName As String, VersionNumber As String) As Boolean
            Dim ConStr As String = ""
            If ComputerName <> "" Then ConStr = "Computer Name=" & ComputerName
            If CompanyName <> "" Then ConStr &= ";Company Data=" & CompanyName

            ' A version of "11" adds no Version part, so the setter finds two parts and leaves
            ' Version unchanged.
            If VersionNumber <> "" AndAlso VersionNumber <> "11" Then ConStr &= ";Version=" & VersionNumber

            ' If all three arguments are empty, the earlier connection string stays in place.
            If ConStr <> "" Then
                ConnectionString = ConStr
            End If

            Call BeginSession()
            Return True
        End Function

        Private Function getServers() As String
            Dim processor As Interop.QBPOSXMLRPLIB.RequestProcessor = New Interop.QBPOSXMLRPLIB.RequestProcessor
            Return processor.POSServers(False)
        End Function

        Public Sub BeginSession()
            Try
                SessionTicket = qbposxmlrp.BeginSession(ConStr)

                ' Both flags are set only after BeginSession returns, so a thrown error leaves
                ' them unchanged.
                _Connected = True
                _SessionOpen = True
            Catch ex As Exception
                MsgBox(ex.Message)
                Call WriteLocalLog("QBPOSCommunication.BeginSession() --- " & ex.Message, "Error")
            End Try
        End Sub

        Public Sub New()
            Try
                qbposXMLRP.OpenConnection(cAppID, cAppName)
            Catch ex As Exception
                MsgBox(ex.Message)
                Call WriteLocalLog("QBPOSCommunication.New() --- " & ex.Message, "Error")
            End Try
            ' Connected stays False until BeginSession succeeds.
            Me.Connected = False
        End Sub

        Public Sub EndSession()
            Try
                qbposxmlrp.EndSession(SessionTicket)
                ' The flag is cleared only on success, so a failed end leaves _SessionOpen True.
                _SessionOpen = False
            Catch ex As Exception
                MsgBox(ex.Message)
                Call WriteLocalLog("QBPOSCommunication.EndSession() --- " & ex.Message, "Error")
            End Try
        End Sub

        Public Sub Close()
            Try
                If _SessionOpen = True Then
                    Call EndSession()
                End If

                qbposXMLRP.CloseConnection()
                _Connected = False
            Catch ex As Exception
                MsgBox(ex.Message)
                Call WriteLocalLog("QBPOSCommunication.Close() --- " & ex.Message, "Error")
            End Try
        End Sub

        Public Property ConnectionString() As String
            Get
                Return ConStr
            End Get
            Set(ByVal value As String)
                ConStr = value
                ' For example, "Computer Name=POS1;Company Data=Store;Version=12" gives the server
                ' POS1, the company file Store and the version 12.
                Dim ConStrs As String() = value.Split(";"c)
                _Server = ConStrs(0).Replace("Computer Name=", "")
                _CompanyFile = ConStrs(1).Replace("Company Data=", "")
                ' The version is read only when a third part exists, and otherwise it keeps its
                ' earlier value.
                If ConStrs.Length > 2 Then _Version = Convert.ToByte(ConStrs(2).Replace("Version=", ""))
            End Set
        End Property

        Public Property Connected() As Boolean
            Get
                Return _Connected
            End Get
            Private Set(ByVal value As Boolean)
                _Connected = value
            End Set
        End Property

        Public Property server() As String
            Get
                Return _Server
            End Get
            Private Set(ByVal value As String)
                _Server = value
            End Set
        End Property

        Public Property CompanyFile() As String
            Get
                Return _CompanyFile
            End Get
            Private Set(ByVal value As String)
                _CompanyFile = value
            End Set
        End Property

        Public Property Version() As Byte
            Get
                Return _Version
            End Get
            Private Set(ByVal value As Byte)
                _Version = value
            End Set
        End Property

    End Class

End Namespace
