' Wraps a QuickBooks qbXML request processor for a local desktop company file. The constructor
' opens the connection. BeginSession or Connect then opens a session on QBFileLocation and stores
' its ticket. ProcessRequest and ReturnQueryResponseString send qbXML under that ticket, so a
' session must be begun before any request. Failures are caught and their message kept for
' ErrorMessage rather than thrown, and Close ends the session before the connection.
' GetOpenCompanyName works apart from this shared state, with its own short-lived processor.
Namespace QBFS

Public Class QBFSCommunication
    ''' <summary>
    ''' Shared by every instance method; the ticket held in Finticket comes from this processor's
    ''' BeginSession.
    ''' </summary>
    Private qbXMLRP As New Interop.QBXMLRP2.RequestProcessor2
    ''' <summary>
    ''' Session ticket from BeginSession, passed to each request; unset until a session is begun.
    ''' </summary>
    Private Finticket As String
    Protected QBFile As String
    Public QBResponse As String
    Protected _QBError As String
    Protected _connected As Boolean = False
    Protected _SessionOpen As Boolean = False
    Const cAppID = "YOUR_INTUIT_APP_ID" 'Application ID from Intuit
    Const cAppName = "Ability Consignment" 'Application Name given to Quickbooks

    Public Function ProcessRequest(ByVal xmlStream As String) As Xml.XmlDocument
        Dim xmlDoc As New Xml.XmlDocument
        ' Cleared first so ErrorMessage reflects only this call.
        _QBError = "" ''reset the error message
        Try
            ' A response that is not well-formed XML makes LoadXml throw into the same catch, so
            ' Nothing means either the SDK call or parsing failed.
            xmlDoc.LoadXml(qbXMLRP.ProcessRequest(Finticket, xmlStream))
            Return xmlDoc
        Catch ex As Exception
            WriteLocalLog("QBFSCommunication.ProcessRequest() --- " & ex.Message, "Error")
            _QBError = ex.Message
            Return Nothing
        End Try
    End Function
    Public Function ReturnQueryResponseString(ByVal xmlStream As String) As String
        _QBError = "" ''reset the error message
        Try
            ' Returns the raw response text without parsing it, so malformed XML is not caught
            ' here.
            Return qbXMLRP.ProcessRequest(Finticket, xmlStream)
        Catch ex As Exception
            WriteLocalLog("QBFSCommunication.ReturnQueryResponseString() --- " & ex.Message, "Error")
            _QBError = ex.Message
            Return Nothing
        End Try
    End Function


    Public Sub New()
        'Lets instantiate our QBFS object
        Try
            ' localQBD targets desktop QuickBooks on this machine; a failure is swallowed and only
            ' leaves Connected False for callers to check.
            qbXMLRP.OpenConnection2(cAppID, cAppName, Interop.QBXMLRP2.QBXMLRPConnectionType.localQBD)
            _connected = True
        Catch ex As Exception
            'Cannot connect 
        End Try
    End Sub

    Public Function BeginSession() As Boolean
        Try
            _QBError = String.Empty

            ' qbFileOpenDoNotCare accepts whatever mode the file is already open in; Connect sets
            ' QBFileLocation first when given a path.
            Finticket = qbXMLRP.BeginSession(QBFileLocation, Interop.QBXMLRP2.QBFileMode.qbFileOpenDoNotCare)
            _SessionOpen = True
            Return True
        Catch ex As Exception
            _QBError = ex.Message
            Return False
        End Try
    End Function
    Public Sub EndSession()
        Try
            _QBError = "" ''reset the error message
            ' Skips the SDK call when no session was begun, since there is no ticket to end.
            If _SessionOpen Then
                qbXMLRP.EndSession(Finticket)
            End If
        Catch ex As Exception
            _QBError = ex.Message
        End Try
    End Sub

    Public Sub Close()
        If _SessionOpen Then
            EndSession()
        End If
        ' The session is ended before the connection closes because the ticket belongs to this
        ' connection.
        If _connected Then qbXMLRP.CloseConnection()
        _connected = False
    End Sub
#Region "Properties"
    Public Property Connected() As Boolean
        Get
            Connected = _connected
        End Get
        Private Set(ByVal Value As Boolean)
            _connected = Value
        End Set
    End Property
    Public Property QBFileLocation() As String
        Get
            QBFileLocation = QBFile
        End Get
        Set(ByVal Value As String)
            QBFile = Value
        End Set
    End Property
    Public Property ErrorMessage() As String
        Get
            ErrorMessage = _QBError
        End Get
        Protected Set(ByVal Value As String)
            _QBError = Value
        End Set
    End Property
#End Region
    Public Function Connect(Optional ByVal fp As String = "") As Boolean
        ' An empty argument keeps the previously set location.
        If fp <> "" Then QBFileLocation = fp
        Return BeginSession()
    End Function

    Public Function GetOpenCompanyName() As String
        Dim response As String = String.Empty
        Dim processor As Interop.QBXMLRP2.RequestProcessor2 = Nothing
        Dim ticket As String = ""

        Try
            processor = New Interop.QBXMLRP2.RequestProcessor2
            processor.OpenConnection(cAppID, cAppName)
            ' An empty file path attaches to whichever company file QuickBooks already has open.
            ticket = processor.BeginSession("", Interop.QBXMLRP2.QBFileMode.qbFileOpenDoNotCare)
            response = processor.GetCurrentCompanyFileName(ticket)
            processor.EndSession(ticket)
            processor.CloseConnection()
        Catch ex As Exception
            ' Only this exact message, compared case-insensitively, shows the prompt; any other
            ' failure just returns an empty string.
            If LCase(ex.Message) = "could not start quickbooks." Then
                MsgBox("Could not find an open QuickBooks Financial company file.  Please make sure that you have opened QuickBooks Financial and have logged in to your Company File and try again.", , "Error connecting to QuickBooks")
            End If
            ' Releases the session and connection opened before the failure.
            Try
                ' Cleanup has its own Try so a failure here does not escape; the ticket check
                ' avoids ending a session that never began.
                If ticket <> "" Then processor.EndSession(ticket)
                processor.CloseConnection()
            Catch
            End Try
        End Try
        ' Empty unless the whole sequence succeeded.
        Return response
    End Function
End Class

End Namespace
