' Finds and tests a connection to a POS server through the POS request processor COM library, and
' fills the computer, company and version values that identify it. TestPOSConnection opens a
' session, sends a company query, and copies company details into empty app settings; with blank
' identity values it hands off to ServerConnectLocal. ServerConnectLocal prefers a server on this
' machine, takes a lone network server unasked, and otherwise prompts or falls back to
' ServerSelectDialog. ServerSelectDialog builds a form in code and spins on the shared Finished
' flag until one of three handlers sets it. The picked values come back through hidden text boxes
' and ByRef arguments.
Namespace QBPOS
Public Class QBPOSConfiguration
    Const cAppID = "YOUR_APP_ID"
    Const cAppName = "Ability Consignment"
    ''' <summary>
    ''' Shared between ServerSelectDialog's wait loop and the three event handlers; any of the
    ''' handlers ends the wait by setting it True.
    ''' </summary>
    Protected Finished As Boolean = False

    ''' <summary>
    ''' Returns True only after a company query reply without an Error severity. It returns False on
    ''' blank identity without auto-connect, on any exception, on an empty reply, or after showing
    ''' an error reply, since those paths never assign a result. With blank identity and
    ''' AutoConnectOnFail, the ByRef values are filled by ServerConnectLocal.
    ''' </summary>
    Public Function TestPOSConnection(Optional ByVal AutoConnectOnFail As Boolean = False, Optional ByRef QBPOSComputerName As String = "", Optional ByRef QBPOSCompanyName As String = "", Optional ByRef QBPOSVersion As String = "") As Boolean
        Dim results As String = ""

        If (QBPOSComputerName = "" Or QBPOSCompanyName = "") Then
            If AutoConnectOnFail = True Then
                Return ServerConnectLocal(AutoConnectOnFail, QBPOSComputerName, QBPOSCompanyName, QBPOSVersion)
            Else
                results = "Database Connection String is invalid."
                Return False
            End If
        Else

            Dim attachparms As String
            ' Version "11" gets no Version key in the attach string; every other value, including
            ' empty, is passed as Version=.
            If QBPOSVersion = "11" Then
                attachparms = String.Format("Computer Name={0};Company Data={1}", QBPOSComputerName, QBPOSCompanyName)
            Else
                attachparms = String.Format("Computer Name={0};Company Data={1};Version={2}", QBPOSComputerName, QBPOSCompanyName, QBPOSVersion)
            End If

            ' Records the last step reached, so a failure message shows how far the session got;
            ' for example 3 means BeginSession threw.
            Dim authstep As Integer = 0
            Dim RP As Interop.QBPOSXMLRPLIB.RequestProcessor = Nothing
            Dim ticket As String = ""

            Try
                'Request Processor  http://developer.intuit.com/IDN/QuickBooksPOS2012/htmlhelp/filelist.htm 

                authstep = 1
                RP = New Interop.QBPOSXMLRPLIB.RequestProcessor

                authstep = 2
                'Open Connection to Point of Sale by specifying an App ID and App Name.
                RP.OpenConnection(cAppID, cAppName)
                authstep = 3
                'Start a Session on the underlying QuickBooks file.
                ticket = RP.BeginSession(attachparms)
                authstep = 4
                Try
                    'Set the correct XML message set version so QuickBooks understands your request
                    Dim myVersions() As String = RP.QBPOSXMLVersionsForSession(ticket)
                    ' Takes the element at UBound, the last version the session lists; if the
                    ' query throws, POSXMLVersion keeps its earlier value and the request still
                    ' goes out.
                    POSXMLVersion = myVersions(UBound(myVersions))
                Catch ex As Exception
                    WriteLocalLog("TestPOSConnection POSXMLVersions " & ex.Message, "Info")
                End Try

                authstep = 5

                Dim Request As New System.Text.StringBuilder
                ' The version chosen above is written into the qbposxml processing instruction,
                ' which tells the processor which message set to parse.
                Request.AppendFormat("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?>", POSXMLVersion)
                Request.Append("<QBPOSXML><QBPOSXMLMsgsRq onError = ""stopOnError"">")
                Request.Append("<CompanyQueryRq>")
                Request.Append("<OwnerID>0</OwnerID>")
                Request.Append("</CompanyQueryRq>")
                Request.Append("</QBPOSXMLMsgsRq></QBPOSXML>")

                authstep = 6

                results = RP.ProcessRequest(ticket, Request.ToString)

                authstep = 7

                Dim doc As New Xml.XmlDocument
                ' With no resolver, loading the reply does not fetch external DTDs or entities.
                doc.XmlResolver = Nothing
                doc.LoadXml(results)
                Dim CompanyInfoNode As Xml.XmlNode
                Dim CompanyNode As Xml.XmlNodeList

                CompanyNode = doc.SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/CompanyQueryRs/CompanyRet")

                For Each CompanyInfoNode In CompanyNode
                    'Gets Store Name on BOL and Email invoices
                    'Tax Header code
                    If getAppSetting("HasPulledStoreName") = False Then
                        If getAppSetting("StoreDetailLines1") = String.Empty Then
                            setAppSetting("StoreDetailLines1", clsQBFunctions.IsNullXML(CompanyInfoNode.SelectSingleNode("CompanyName"), String.Empty))
                        End If
                        If getAppSetting("StoreDetailLines2") = String.Empty Then
                            setAppSetting("StoreDetailLines2", clsQBFunctions.IsNullXML(CompanyInfoNode.SelectSingleNode("Address/Misc1"), String.Empty))
                        End If
                        If getAppSetting("StoreDetailLines3") = String.Empty Then
                            setAppSetting("StoreDetailLines3", clsQBFunctions.IsNullXML(CompanyInfoNode.SelectSingleNode("Address/Misc2"), String.Empty))
                        End If
                        If getAppSetting("StoreDetailLines4") = String.Empty Then
                            setAppSetting("StoreDetailLines4", clsQBFunctions.IsNullXML(CompanyInfoNode.SelectSingleNode("Address/Misc3"), String.Empty))
                        End If
                        setAppSetting("HasPulledStoreName", True)
                    End If

                    ' Filled only when empty, so the first company file path reported is kept.
                    If getAppSetting("QBWFileLoc") = String.Empty Then
                        setAppSetting("QBWFileLoc", clsQBFunctions.IsNullXML(CompanyInfoNode.SelectSingleNode("QuickBooksCompanyFile"), String.Empty))
                    End If

                Next

                'Close down this Session on the QuickBooks file.
                RP.EndSession(ticket)
                authstep = 8
                'Close Connection to Point of Sale
                RP.CloseConnection()
                authstep = 9

            Catch ex As Exception

                ' Includes the raw reply and attach string so the message shows what was sent and
                ' received before the failure.
                MsgBox("test to open pos inventory file failed. " & ex.Message & ": " & results & attachparms & " Auth Step = " & authstep)
                WriteLocalLog("TestPOSConnection test to open pos inventory file failed. " & ex.Message & ": " & results & attachparms & " Auth Step = " & authstep, "Info")

                ' Exit Function returns False here, after the session and connection opened are
                ' released.
                Try
                    ' An empty ticket means BeginSession was never reached, so only the connection
                    ' is closed; if RP is Nothing the empty Catch absorbs the resulting exception.
                    If ticket <> "" Then RP.EndSession(ticket)
                    RP.CloseConnection()
                Catch
                End Try
                ' The return value was never assigned, so the caller gets False.
                Exit Function
            End Try


            If results = "" Then
                TestPOSConnection = False
                MsgBox("POS is not responding to a standard Test")
            ElseIf results <> "<?xml version=""1.0""?> <QBPOSXML/>" AndAlso InStr(1, results, "statusSeverity=""Error""", vbTextCompare) <> 0 Then
                MsgBox(results)
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Picks a server on this machine, prompting when the choice is unclear. It fills the ByRef
    ''' values and the QB* settings when a local server, or the only one on the network, is accepted.
    ''' </summary>
    Private Function ServerConnectLocal(ByVal AllowSelectDialogOnFail As Boolean, Optional ByRef QBPOSComputerName As String = "", Optional ByRef QBPOSCompanyName As String = "", Optional ByRef QBPOSVersion As String = "") As Boolean
        Try
            ' Lists servers without a dialog; any parse or COM failure falls to the outer Catch
            ' and returns False.
            Dim servers As String = (New Interop.QBPOSXMLRPLIB.RequestProcessor).POSServers(False)
            Dim doc As New Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.LoadXml("<?xml version=""1.0""?>" & servers)
            Dim serversnode As Xml.XmlNodeList
            serversnode = doc.SelectNodes("//POSServers/POSServer")

            Dim serverToUse As String = ""
            Dim companyToUse As String = ""
            ' Holds "0" so the first numeric comparison accepts any local server whose version is
            ' above zero; CInt makes "12" beat "9" numerically.
            Dim serverVersion As String = 0

            'Loop through the servers
            Dim qtyServers As Integer = 0

            If serversnode.Count > 0 Then
                For Each servernode As Xml.XmlNode In serversnode
                    ' Only servers whose name matches this machine, ignoring case, are candidates
                    ' in this pass.
                    If My.Computer.Name.ToLower = servernode.Item("ServerName").InnerText.ToLower Then
                        If CInt(servernode.Item("Version").InnerText) > CInt(serverVersion) Then

                            serverToUse = servernode.Item("ServerName").InnerText
                            companyToUse = servernode.Item("CompanyName").InnerText
                            serverVersion = servernode.Item("Version").InnerText
                            ' Counts how often a higher version replaced the pick, not how many
                            ' local servers exist: local versions 11 then 12 give 2, while 12 then
                            ' 11 give 1.
                            qtyServers = qtyServers + 1
                        End If
                    End If
                Next
            End If

            If serversnode.Count = 0 Then
                MsgBox("Unable to Find a QB POS Database." & vbCrLf & "Please make sure POS is installed and in Multi User mode.")
                Return False

            ElseIf serverToUse = String.Empty Then
                ' A single non-local server is adopted without a prompt or a test connection; if
                ' its version is not above zero nothing is set and the result stays False.
                If serversnode.Count = 1 Then
                    For Each servernode As Xml.XmlNode In serversnode
                        If CInt(servernode.Item("Version").InnerText) > CInt(serverVersion) Then

                            serverToUse = servernode.Item("ServerName").InnerText
                            companyToUse = servernode.Item("CompanyName").InnerText
                            serverVersion = servernode.Item("Version").InnerText
                            QBPOSComputerName = serverToUse
                            QBPOSCompanyName = companyToUse
                            QBPOSVersion = serverVersion

                            setAppSetting("QBComputerName", serverToUse)
                            setAppSetting("QBCompanyName", companyToUse)
                            setAppSetting("QBVersionNumber", serverVersion)
                            ServerConnectLocal = True
                        End If
                    Next
                ElseIf AllowSelectDialogOnFail = True Then
                    If MsgBox("Unable to Find a local QB POS Database." & vbCrLf & "Would you like to select a server from a list of available servers?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        ' True tells ServerSelectDialog not to start the hourglass process.
                        Return ServerSelectDialog(QBPOSComputerName, QBPOSCompanyName, QBPOSVersion, True)
                    Else
                        Return False
                    End If
                Else : Return False
                End If

            Else

                ' One replacement means the pick is accepted without asking and without a test
                ' connection.
                If qtyServers = 1 Then
                    QBPOSComputerName = serverToUse
                    QBPOSCompanyName = companyToUse
                    QBPOSVersion = serverVersion

                    setAppSetting("QBComputerName", serverToUse)
                    setAppSetting("QBCompanyName", companyToUse)
                    setAppSetting("QBVersionNumber", serverVersion)

                    Return True
                Else
                    ' No opens the full list; Yes runs a test connection with the local pick,
                    ' passing non-empty values and AutoConnectOnFail False so TestPOSConnection
                    ' does not come back here.
                    If MsgBox("A Local QuickBooks Point Of Sale Database has been found: " & vbCrLf & "Computer - " & serverToUse & vbCrLf & "Company - " & companyToUse & vbCrLf & "Version - " & serverVersion & vbCrLf & vbCrLf & "Select yes to use the local server or select no to choose a server from a list of available servers.", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Return ServerSelectDialog(QBPOSComputerName, QBPOSCompanyName, QBPOSVersion, False)
                    ElseIf TestPOSConnection(False, serverToUse, companyToUse, serverVersion) = True Then

                        ' Reached only after Yes and a successful test, so the saved settings
                        ' point at a server that answered the company query.
                        QBPOSComputerName = serverToUse
                        QBPOSCompanyName = companyToUse
                        QBPOSVersion = serverVersion

                        setAppSetting("QBComputerName", serverToUse)
                        setAppSetting("QBCompanyName", companyToUse)
                        setAppSetting("QBVersionNumber", serverVersion)

                        Return True
                    Else : Return False
                    End If
                End If
            End If

        Catch ex As Exception
            ' Also catches non-numeric Version text from CInt and missing ServerName or Version
            ' elements.
            MsgBox("Connection failed, reason: " & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when OK supplied a non-empty computer name. It returns False when the
    ''' server list cannot be loaded, on Cancel or closing, or when an exception occurs while the
    ''' form is shown. Because the values come back through ByRef arguments, callers must pass
    ''' variables to receive them.
    ''' </summary>
    Function ServerSelectDialog(Optional ByRef QBPOSComputerName As String = "", Optional ByRef QBPOSCompanyName As String = "", Optional ByRef QBPOSVersion As String = "", Optional ByVal DontDisplayServerDialog As Boolean = False) As Boolean
        Dim hourglassProcess As Process = Nothing

        If Not DontDisplayServerDialog Then
            Try
                hourglassProcess = New Process
                ' Starts a separate hourglass program by name while the server search runs; a
                ' failure to start is ignored.
                hourglassProcess.StartInfo.FileName = "Hourglass_POSServerSearch"
                hourglassProcess.Start()
            Catch ex As Exception

            End Try
        End If

        ' The form is built entirely in code; handlers find its controls later by the Name values
        ' set here.
        Dim myform As New Form
        myform.Width = 600
        myform.Height = 180
        myform.FormBorderStyle = FormBorderStyle.FixedSingle
        myform.ControlBox = False
        myform.ShowIcon = False
        myform.ShowInTaskbar = False
        myform.Text = "Select Server"
        myform.TopMost = True
        myform.StartPosition = FormStartPosition.CenterScreen

        Dim myGroupBox As New GroupBox
        myGroupBox.Name = "Groupbox1"
        myGroupBox.Width = 560
        myGroupBox.Height = 80
        myGroupBox.Text = "Select POS Server"
        myGroupBox.Location = New Point(15, 15)

        Dim myCombo As New ComboBox
        Dim txtQBComputerName As New TextBox
        Dim txtQBCompanyName As New TextBox
        Dim txtQBVersionNumber As New TextBox
        Dim button1 As New Button
        Dim button2 As New Button

        Dim doc As New Xml.XmlDocument
        doc.XmlResolver = Nothing
        Dim servers As String

        Dim serverNodes As Xml.XmlNodeList
        Dim serverNode As Xml.XmlNode

        Dim ServerLoop As Integer

        Try
            'Request Processor  http://developer.intuit.com/IDN/QuickBooksPOS2012/htmlhelp/filelist.htm 
            Dim RP As New Interop.QBPOSXMLRPLIB.RequestProcessor

            servers = RP.POSServers(False)
            doc.LoadXml(servers)
        Catch ex As Exception
            MsgBox("Server Load failed, reason: " & ex.Message)
            ' Exit Function here returns False before any form is created.
            Exit Function
        End Try

        Try
            serverNodes = doc.GetElementsByTagName("POSServer")

            Dim myString As String

            For ServerLoop = 0 To serverNodes.Count - 1
                myString = ""

                ' A ServerName element restarts the string, so the combo text depends on
                ' ServerName coming before CompanyName and Version.
                For Each serverNode In serverNodes.Item(ServerLoop).ChildNodes
                    Select Case serverNode.Name
                        Case "ServerName"
                            myString = "SERVER: " & serverNode.InnerText
                        Case "CompanyName"
                            myString = myString & "     COMPANY NAME: " & serverNode.InnerText
                        Case "Version"
                            myString = myString & "     POS VERSION: " & serverNode.InnerText
                    End Select
                Next
                ' Each entry reads "SERVER: PC1     COMPANY NAME: Store     POS VERSION: 12", the
                ' exact format Button0_Click takes apart.
                myCombo.Items.Add(myString)
            Next
        Catch ex As Exception
            MsgBox("Unable to parse servers: " & ex.Message)
        End Try

        Try

            myCombo.Size = New System.Drawing.Size(510, 25)
            myCombo.Location = New Point(25, 30)
            myCombo.Name = "combo1"
            ' Only listed entries can be chosen; Button0_Click splits the chosen entry's text.
            myCombo.DropDownStyle = ComboBoxStyle.DropDownList
            myGroupBox.Controls.Add(myCombo)

            myform.Controls.Add(myGroupBox)

            button1.Size = New System.Drawing.Size(67, 23)
            button1.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            button1.Location = New Point(myform.Width - 90, myform.Height - 67)
            button1.Name = "button1"
            button1.Text = "OK"
            button1.Visible = True
            myform.Controls.Add(button1)

            button2.Size = New System.Drawing.Size(80, 23)
            button2.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            button2.Location = New Point(myform.Width - 200, myform.Height - 67)
            button2.Name = "button2"
            button2.Text = "Cancel"
            button2.Visible = True
            myform.Controls.Add(button2)

        Catch ex As Exception
            MsgBox("unable to draw form: " & ex.Message)
        End Try

        Try
            ' Hidden boxes carry the chosen values from Button0_Click back to the wait loop below.
            txtQBComputerName.Visible = False
            txtQBComputerName.Location = New Point(1, 1)
            txtQBComputerName.Name = "txtQBComputerName"
            myform.Controls.Add(txtQBComputerName)

            txtQBCompanyName.Visible = False
            txtQBCompanyName.Location = New Point(2, 2)
            txtQBCompanyName.Name = "txtQBCompanyName"
            myform.Controls.Add(txtQBCompanyName)

            txtQBVersionNumber.Visible = False
            txtQBVersionNumber.Location = New Point(3, 3)
            txtQBVersionNumber.Name = "txtQBVersionNumber"
            myform.Controls.Add(txtQBVersionNumber)

            ' Button0_Click handles OK and Button1_Click handles Cancel; the differing numbers do
            ' not match the button variable names.
            AddHandler button1.Click, AddressOf Button0_Click
            AddHandler button2.Click, AddressOf Button1_Click
            AddHandler myform.FormClosing, AddressOf Form_FormClosing

        Catch ex As Exception
            MsgBox("unable to load choices: " & ex.Message)
        End Try

        Try
            ' If the hourglass process never started, Kill throws and the exception is ignored.
            If Not DontDisplayServerDialog Then hourglassProcess.Kill()
        Catch ex As Exception

        End Try

        Try

            ' Cleared first, in case this object showed the form before.
            Finished = False
            myform.Show()
            myform.Refresh()

            ' Pumps messages so the form stays responsive while this call blocks; the loop exits
            ' only when a handler sets Finished.
            While Finished = False
                Application.DoEvents()
            End While
            QBPOSComputerName = txtQBComputerName.Text
            QBPOSCompanyName = txtQBCompanyName.Text
            QBPOSVersion = txtQBVersionNumber.Text
            ' Only OK fills the boxes, so an empty computer name means Cancel or closing.
            Return QBPOSComputerName <> ""
        Catch ex As Exception
            MsgBox("Problem loading data: " & ex.Message)
        End Try


        ' Reached only after an exception in the show block, so the result is False.
        Exit Function
    End Function

    ''' <summary>
    ''' Handles OK by reversing the combo text format into three fields and storing them in the
    ''' hidden boxes.
    ''' </summary>
    Private Sub Button0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim mySender As System.Windows.Forms.Button = sender
        Dim myParent As Form = mySender.Parent

        Dim myCombo As ComboBox = myParent.Controls("Groupbox1").Controls("combo1")
        Dim txtQBComputerName As TextBox = myParent.Controls("txtQBComputerName")
        Dim txtQBCompanyName As TextBox = myParent.Controls("txtQBCompanyName")
        Dim txtQBVersionNumber As TextBox = myParent.Controls("txtQBVersionNumber")

        ' An empty selection keeps the dialog open and Finished False, so the wait loop continues.
        If myCombo.Text <> "" Then

            ' "SERVER: PC1     COMPANY NAME: Store     POS VERSION: 12" becomes "PC1~Store~12",
            ' which Split turns into PC1, Store and 12.
            Dim mystring As String = Replace(Replace(Replace(myCombo.Text, "SERVER: ", ""), "     COMPANY NAME: ", "~"), "     POS VERSION: ", "~")

            Dim myArray() As String = mystring.Split("~")


            txtQBComputerName.Text = myArray(0)
            txtQBCompanyName.Text = myArray(1)
            txtQBVersionNumber.Text = myArray(2)


            myParent.Hide()
            myCombo.Dispose()
            mySender.Dispose()
            myParent.Dispose()
            ' Set last, after the hidden boxes are filled, so the wait loop reads the chosen
            ' values.
            Finished = True

        Else
            MsgBox("Please select a POS server from the drop down.")
        End If
    End Sub

    ''' <summary>
    ''' Cancel leaves the hidden boxes empty, so ServerSelectDialog returns False.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim mySender As Button = sender
        Dim myParent As Form = mySender.Parent

        Dim myCombo As ComboBox = myParent.Controls("Groupbox1").Controls("combo1")

        myParent.Hide()
        myCombo.Dispose()
        mySender.Dispose()
        myParent.Dispose()
        Finished = True
    End Sub

    ''' <summary>
    ''' Ends the wait on any close of the form; with the boxes still empty, the dialog returns
    ''' False.
    ''' </summary>
    Private Sub Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        Finished = True
    End Sub

End Class
End Namespace
