Imports Microsoft.Win32

Namespace QBFS

Public Class QBFSConfiguration
    '********************************************
    'This class is used to set the Quickbooks
    'settings for this program. When a user goes
    'to connect to QB, they will need to tell
    'the application to allow the program to
    'connect to QuickBooks.
    '********************************************
    Const cAppID = "YOUR_INTUIT_APP_ID" 'Application ID from Intuit
    Const cAppName = "Ability Consignment" 'Application Name given to Quickbooks
#Region " Variables "
    Protected Finished As Boolean = False
#End Region

    ''' <summary>
    ''' Returns True only when a listed edition is found and the company file answers the probe
    ''' query without an error status. QBFSFound reports the edition check alone.
    ''' </summary>
    Public Function TestFSConnection(ByVal QBFSFileLoc As String, ByRef QBFSFound As Boolean) As Boolean
        TestFSConnection = False

        Try
            Dim request As String
            Dim ticket As String
            Dim response As String = ""
            QBFSFound = False
            'Check for Premier Versions of Quickbooks
            Dim QBKey As RegistryKey
            ' Editions are recognised by the subkey names under each version key. Machine-wide
            ' installs are checked first; a missing machine-wide key counts as no versions.
            QBKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Intuit\QuickBooks", False)

            Dim VersionSubKeys() As String = If(QBKey Is Nothing, New String() {}, QBKey.GetSubKeyNames)
            Dim StateSubKeys() As String
            ' Any one matching subkey is enough. The loop keeps scanning, but nothing sets the
            ' flag back to False.
            For x As Integer = 0 To VersionSubKeys.Length - 1
                Dim QBVersionKey As RegistryKey
                QBVersionKey = Registry.LocalMachine.OpenSubKey(String.Format("SOFTWARE\Intuit\QuickBooks\{0}", VersionSubKeys(x)), False)
                StateSubKeys = QBVersionKey.GetSubKeyNames
                For y As Integer = 0 To QBVersionKey.SubKeyCount - 1
                    Select Case StateSubKeys(y)
                        Case "accountant"
                            QBFSFound = True
                        Case "pro"
                            QBFSFound = True
                        Case "superpro"
                            QBFSFound = True
                        Case "bel"
                            QBFSFound = True
                        Case "belacct"
                            QBFSFound = True
                        Case Else
                            'Do Nothing
                    End Select
                Next y
            Next x

            If Not QBFSFound Then
                ' The per-user hive is searched only when no machine-wide edition matched.
                QBKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Intuit\QuickBooks", False)

                VersionSubKeys = QBKey.GetSubKeyNames
                For x As Integer = 0 To QBKey.SubKeyCount - 1
                    Dim QBVersionKey As RegistryKey
                    QBVersionKey = Registry.CurrentUser.OpenSubKey(String.Format("SOFTWARE\Intuit\QuickBooks\{0}", VersionSubKeys(x)), False)
                    StateSubKeys = QBVersionKey.GetSubKeyNames
                    For y As Integer = 0 To QBVersionKey.SubKeyCount - 1
                        Select Case StateSubKeys(y)
                            Case "accountant"
                                QBFSFound = True
                            Case "pro"
                                QBFSFound = True
                            Case "superpro"
                                QBFSFound = True
                            Case "bel"
                                QBFSFound = True
                            Case "belacct"
                                QBFSFound = True
                            Case Else
                                'Do Nothing
                        End Select
                    Next y
                Next x
            End If

            ' Without a recognised edition, no SDK connection is attempted.
            If Not QBFSFound Then
                Return False
            End If

            If QBFSFileLoc = "" Then
                'Database path couldn't be found in config file
                response = "Database Connection String is invalid."
                Return False
            End If

            Dim qbxmlrp As Interop.QBXMLRP2.RequestProcessor2 = Nothing
            Try
                qbxmlrp = New Interop.QBXMLRP2.RequestProcessor2

                qbxmlrp.OpenConnection(cAppID, cAppName)

                ' qbFileOpenDoNotCare accepts the file in either single-user or multi-user mode.
                ticket = qbxmlrp.BeginSession(QBFSFileLoc, Interop.QBXMLRP2.QBFileMode.qbFileOpenDoNotCare)

                request = "<?xml version=""1.0"" encoding=""UTF-8""?>"
                request &= String.Format("<?qbxml version=""{0}""?>", APP_Config.QBXMLVersion)
                ' stopOnError makes QuickBooks stop the message set at the first failing request.
                request &= "<QBXML><QBXMLMsgsRq onError = ""stopOnError"">"

                ' This query for SalesReceipt data extension definitions is only a probe. The
                ' reply is checked for an error status and nothing else.
                request &= "<DataExtDefQueryRq>"
                request &= "<AssignToObject>SalesReceipt</AssignToObject>"
                request &= "</DataExtDefQueryRq>"
                request &= "</QBXMLMsgsRq></QBXML>"

                response = qbxmlrp.ProcessRequest(ticket, request)
                qbxmlrp.EndSession(ticket)
                qbxmlrp.CloseConnection()

            Catch ex As Exception
                response = ex.Message & ": " & response
                ' Any SDK failure leaves the function value at False, after the session and
                ' connection it opened are released.
                Try
                    If ticket <> "" Then qbxmlrp.EndSession(ticket)
                    qbxmlrp.CloseConnection()
                Catch
                End Try
                Exit Function
            End Try

            ' An empty reply means failure and an empty QBPOSXML element counts as success. An
            ' error severity anywhere in the text, compared case-insensitively, means failure.
            If response = "" Then
                'No response from POS
                Return False
            ElseIf response = "<?xml version=""1.0""?><QBPOSXML/>" Then
                'No data in response XML
            ElseIf InStr(1, response, "statusSeverity=""Error""", vbTextCompare) Then
                'Error in XML Response from POS
                response = Err.Number & ": " & Err.Description
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Unexpected errors are logged, and the function value stays False.
            WriteLocalLog("QBFS.TestFSConnection() --- " & ex.Message, "Error")
        End Try
    End Function
End Class

End Namespace
