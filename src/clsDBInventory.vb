' Holds one inventory item's fields in memory and writes them to the local SQLite Inventory table.
' It then fills in vendor and department details on that table by querying QuickBooks POS or the
' QBFS connection. The constructor opens one connection, and every method shares it until Dispose
' closes it, so all other calls must come between those two. A caller sets the properties and
' calls SaveInfo per item, using clearVars to reset fields. FindVendorNames and
' FindDepartmentNames read distinct IDs back out of the table, query QuickBooks once per ID, and
' write the results onto every matching row. Progress appears on frmMain's status label and
' progress bar, and problems surface as message boxes and entries in the local log.
Imports System.Data.SQLite
Public Class clsDBInventory

    Private conn As SQLiteConnection
    ''' <summary>
    ''' Key of the Inventory row. SaveInfo inserts it when absent and matches its UPDATE on it;
    ''' UpdateItemQty matches on the same column.
    ''' </summary>
    Private m_ListID As String
    Private m_TimeCreated As DateTime
    Private m_TimeModified As DateTime
    Private m_VendorListID As String
    ''' <summary>
    ''' Saved to ConCost. The vendor lookups and the missing-vendor reports only look at rows where
    ''' ConCost or ConCostPer is nonzero.
    ''' </summary>
    Private m_ConCost As Decimal
    Private m_ConCostPer As Decimal
    Private m_QtyCounted As Integer
    Private m_ItemNumber As Long

    Private m_Desc1 As String
    Private m_Desc2 As String
    Private m_Attribute As String
    Private m_Size As String
    Private m_Qty As Decimal
    Private m_Price As Decimal

    Private m_DepartmentListID As String
    Private m_DepartmentName As String
    Private m_COGSAccount As String


    ''' <summary>
    ''' Opens the connection at once, so building this object needs curDatabase to hold a usable
    ''' connection string; Open throws otherwise and no instance is returned.
    ''' </summary>
    Public Sub New()
        conn = New SQLiteConnection
        conn.ConnectionString = curDatabase
        conn.Open()

        ' A positive cache_size is a page count, so this connection caches up to 5000 pages. The
        ' setting lasts only as long as the connection, which is why each reopen later in the
        ' class repeats it.
        Using cacheCommand As New SQLiteCommand("PRAGMA cache_size=5000", conn)
            cacheCommand.ExecuteNonQuery()
            cacheCommand.Dispose()
        End Using
        ' journal_mode=OFF drops SQLite's rollback journal. Writes skip journal I/O, but a write
        ' cut off partway cannot be rolled back.
        Using journalCommand As New SQLiteCommand("PRAGMA journal_mode=OFF", conn)
            journalCommand.ExecuteNonQuery()
            journalCommand.Dispose()
        End Using
    End Sub

    Public Property ItemNumber() As Integer
        Get
            Return m_ItemNumber
        End Get
        Set(value As Integer)
            m_ItemNumber = value
        End Set
    End Property

    Public Property COGSAccount() As String
        Get
            Return m_COGSAccount
        End Get
        Set(value As String)
            m_COGSAccount = value
        End Set
    End Property
    Public Property DepartmentName() As String
        Get
            Return m_DepartmentName
        End Get
        Set(value As String)
            m_DepartmentName = value
        End Set
    End Property

    Public Property DepartmentListID() As String
        Get
            Return m_DepartmentListID
        End Get
        Set(value As String)
            m_DepartmentListID = value
        End Set
    End Property

    Property Desc1() As String
        Get
            Return m_Desc1
        End Get
        Set(ByVal Value As String)
            m_Desc1 = Value
        End Set
    End Property

    Property Desc2() As String
        Get
            Return m_Desc2
        End Get
        Set(ByVal Value As String)
            m_Desc2 = Value
        End Set
    End Property

    Property Attribute() As String
        Get
            Return m_Attribute
        End Get
        Set(ByVal Value As String)
            m_Attribute = Value
        End Set
    End Property

    Property Size() As String
        Get
            Return m_Size
        End Get
        Set(ByVal Value As String)
            m_Size = Value
        End Set
    End Property

    Public Property Price() As Decimal
        Get
            Return m_Price
        End Get
        Set(ByVal Value As Decimal)
            m_Price = Value
        End Set
    End Property
    Public Property Qty() As Decimal
        Get
            Return m_Qty
        End Get
        Set(ByVal Value As Decimal)
            m_Qty = Value
        End Set
    End Property

    Public Property ListID() As String
        Get
            Return m_ListID
        End Get
        Set(ByVal Value As String)
            m_ListID = Value
        End Set
    End Property

    Public Property VendorListID() As String
        Get
            Return m_VendorListID
        End Get
        Set(ByVal Value As String)
            m_VendorListID = Value
        End Set
    End Property

    Public Property TimeCreated() As DateTime
        Get
            Return m_TimeCreated
        End Get
        Set(ByVal Value As DateTime)
            m_TimeCreated = Value
        End Set
    End Property

    Public Property TimeModified() As DateTime
        Get
            Return m_TimeModified
        End Get
        Set(ByVal Value As DateTime)
            m_TimeModified = Value
        End Set
    End Property

    Public Property ConCost() As Decimal
        Get
            Return m_ConCost
        End Get
        Set(ByVal Value As Decimal)
            m_ConCost = Value
        End Set
    End Property

    Public Property ConCostPer() As Decimal
        Get
            Return m_ConCostPer
        End Get
        Set(ByVal Value As Decimal)
            m_ConCostPer = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the largest TimeModified stored in Inventory. It returns a fixed early fallback date
    ''' when the table is empty, when the top value is NULL, or when any step throws.
    ''' </summary>
    Public Function GetNewestModifiedDate() As DateTime
        Try
            Dim result As String = String.Empty
            Dim command As SQLiteCommand = conn.CreateCommand()
            command.CommandType = CommandType.Text
            ' Only the first row is read, so the descending sort acts as a maximum. It compares
            ' the stored values, so the first row is the newest only if the stored format sorts in
            ' time order. NULLs sort last in descending order, so NULL reaches the top only when
            ' every row is NULL.
            command.CommandText = "SELECT TimeModified FROM Inventory ORDER BY TimeModified Desc"
            Dim reader As SQLiteDataReader = command.ExecuteReader()
            If reader.HasRows Then
                reader.Read()
                If (reader.Item(0) IsNot DBNull.Value) Then
                    ' The cell is kept as text here and converted to Date only when returned.
                    result = reader.Item(0)
                End If
            End If
            reader.Close()
            command.Dispose()
            ' An empty result covers both no rows and a NULL top value.
            If result = String.Empty Then
                Return New Date(1970, 1, 1)
            Else
                ' The string converts to Date on return. Text that cannot be parsed throws into
                ' the Catch, which yields the same fallback date.
                Return result
            End If
        Catch ex As Exception
            ' The failure is only logged at Info level; callers get the fallback date and no
            ' exception.
            WriteLocalLog(String.Format("GetNewestModifiedDate() - Error Details: {0}", ex.Message), "Info")

            Return New Date(1970, 1, 1)

        End Try
    End Function
    ''' <summary>
    ''' Writes the current field values as one Inventory row keyed by ListID. An INSERT OR IGNORE
    ''' makes sure the row exists, then an UPDATE sets every other column. Saving the same ListID
    ''' twice therefore overwrites the row instead of adding a second one.
    ''' </summary>
    Public Function SaveInfo() As Boolean
        Try


            ' OR IGNORE skips the insert when it would break a constraint such as a unique ListID.
            ' The existing row is then left for the UPDATE below.
            Dim SQL As String = "INSERT OR IGNORE INTO Inventory (ListID) VALUES(@ListID)"
            Dim insertCommand As SQLiteCommand = conn.CreateCommand()
            insertCommand.CommandType = CommandType.Text
            insertCommand.CommandText = SQL
            ' @ListID is added once here and stays in the parameter collection. The UPDATE below
            ' reuses it in its WHERE clause, so clearing the parameters between the two statements
            ' would leave the UPDATE without it.
            insertCommand.Parameters.AddWithValue("@ListID", m_ListID)
            insertCommand.ExecuteNonQuery()

            SQL = "UPDATE Inventory SET TimeCreated=@TimeCreated, TimeModified=@TimeModified, VendorListID=@VendorListID, ConCostPer=@ConCostPer, ConCost=@ConCost, ItemNumber=@ItemNumber,"
            SQL += " Desc1=@Desc1, Desc2=@Desc2, Attribute=@Attribute, Size=@Size, Qty=@Qty, Price=@Price, DepartmentListID=@DepartmentListID, DepartmentName=@DepartmentName, CogsAccount=@CogsAccount WHERE ListID=@ListID"


            ' The same command object gets new SQL. The parameters accumulate and SQLite binds
            ' each one by name.
            insertCommand.CommandText = SQL
            ' Both timestamps pass through clsQBFunctions.FormatTextDate before storage. That
            ' stored text is what GetNewestModifiedDate later sorts and converts back.
            insertCommand.Parameters.AddWithValue("@TimeCreated", clsQBFunctions.FormatTextDate(m_TimeCreated))
            insertCommand.Parameters.AddWithValue("@TimeModified", clsQBFunctions.FormatTextDate(m_TimeModified))
            insertCommand.Parameters.AddWithValue("@VendorListID", m_VendorListID)
            insertCommand.Parameters.AddWithValue("@ConCostPer", m_ConCostPer)
            insertCommand.Parameters.AddWithValue("@ConCost", m_ConCost)

            insertCommand.Parameters.AddWithValue("@ItemNumber", m_ItemNumber)

            insertCommand.Parameters.AddWithValue("@Desc1", m_Desc1)
            insertCommand.Parameters.AddWithValue("@Desc2", m_Desc2)
            insertCommand.Parameters.AddWithValue("@Attribute", m_Attribute)
            insertCommand.Parameters.AddWithValue("@Size", m_Size)
            insertCommand.Parameters.AddWithValue("@Qty", m_Qty)
            insertCommand.Parameters.AddWithValue("@Price", m_Price)

            insertCommand.Parameters.AddWithValue("@DepartmentListID", m_DepartmentListID)
            insertCommand.Parameters.AddWithValue("@DepartmentName", m_DepartmentName)
            insertCommand.Parameters.AddWithValue("@CogsAccount", m_COGSAccount)

            insertCommand.ExecuteNonQuery()
            insertCommand.Dispose()
        Catch ex As Exception
            ' The one message kept from the user is the unique-ListID constraint text, compared
            ' exactly including its line break. Every error, that one included, still goes to the
            ' local log below.
            If ex.Message <> "Abort due to constraint violation" & vbCrLf & "column ListID is not unique" Then
                MsgBox(String.Format("There was a problem with saving inventory information. Item number: {0}, ItemName: {1}, Item ListID {2}. Error Details: {3}", m_ItemNumber, m_Desc1, m_ListID, ex.Message))
            End If
            WriteLocalLog(String.Format("There was a problem with saving inventory information. Item number: {0}, ItemName: {1}, Item ListID {2}. Error Details: {3}", m_ItemNumber, m_Desc1, m_ListID, ex.Message), "Info")

        End Try
    End Function
    ''' <summary>
    ''' Copies vendor name, email, address and a drop flag onto inventory rows from QuickBooks POS.
    ''' It collects the distinct vendor IDs of rows with a nonzero ConCost or ConCostPer, sends one
    ''' VendorQueryRq per ID, and updates the matching rows. Afterwards it shows one box for IDs
    ''' that returned no vendor and one for items with no vendor ID at all.
    ''' </summary>
    Public Function FindVendorNames(ByRef InstQBPOS As QBPOSConsignment.QBPOS.QBPOSCommunication) As Boolean


        ' These fields hold the VendorRet currently being written and are overwritten for each
        ' returned vendor.
        Dim Vendor_CompanyName As String
        Dim Vendor_EMail As String
        Dim Vendor_Street As String
        Dim Vendor_City As String
        Dim Vendor_State As String
        Dim Vendor_ZIP As String
        Dim Vendor_DROP As Boolean
        ' Records the last step reached, so the outer Catch message shows where the lookup
        ' stopped. For example, 8 means the call into QuickBooks POS was running, and 10 means
        ' parsing its reply failed.
        Dim QBXML_Current_Step As Integer

        Try
            Dim XML_Request As String
            Dim xmlDOC As System.Xml.XmlDocument
            Dim XMLNodes As System.Xml.XmlNodeList
            Dim XMLNode As System.Xml.XmlNode
            Dim command As SQLiteCommand
            command = New SQLiteCommand
            command.Connection = conn
            command.CommandType = CommandType.Text

            'Using this so we don't keep query over and over again that gets nothing.

            command.CommandText = "SELECT DISTINCT VendorListID FROM Inventory WHERE ConCostPer <> '0' OR ConCost <> '0'"
            QBXML_Current_Step = -1

            ' The status text and progress-bar reset live on frmMain. DoEvents lets the form
            ' repaint before the query blocks the UI thread.
            frmMain.lblStatus.Text = "Looking up Vendor Names..."
            frmMain.pb.Value = frmMain.pb.Minimum
            Application.DoEvents()
            QBXML_Current_Step = 1
            Dim reader As SQLiteDataReader
            reader = command.ExecuteReader()
            QBXML_Current_Step = 2
            Dim errColection As New Collection

            'First stmt is to get a list of vendors we are dealing with.
            Dim vendors() As Int64
            ' ReDim to -1 gives an empty array. With no qualifying rows, the lookup loop below
            ' therefore runs zero times.
            ReDim vendors(-1)
            If reader.HasRows Then
                Dim itemsLooped As Int64 = 0
                Do While reader.Read()
                    ' The array grows by one slot for each row read. itemsLooped advances only
                    ' after the store succeeds, so when a row fails, the next row reuses its slot.
                    ReDim Preserve vendors(itemsLooped)
                    Try
                        If reader("VendorListID").ToString() <> "" Then
                            ' The array is Int64, so the ID text is converted to a number here.
                            ' Text that cannot convert throws into the Catch below.
                            vendors(itemsLooped) = reader("VendorListID").ToString()
                        End If
                        itemsLooped += 1
                    Catch ex As Exception
                        ' Only non-empty IDs are reported, both in a message box and in the local
                        ' log.
                        If reader("VendorListID").ToString.Length <> 0 Then
                            MsgBox("QBPOS Error reading Vendor data from item Vendor LISTID: " & reader("VendorListID").ToString())
                            WriteLocalLog(String.Format("QBPOS Error reading Vendor data from item Vendor LISTID: {1}. Error Details: {0}", ex.Message, reader("VendorListID").ToString()), "Info")

                        End If
                    End Try

                Loop
            End If
            ' Closing the reader here releases the select before the update loop starts on the
            ' same connection.
            reader.Close()
            command.Dispose()

            command = New SQLiteCommand

            If conn.State <> ConnectionState.Open Then
                conn.Open()
                Using cacheCommand As New SQLiteCommand("PRAGMA cache_size=5000", conn)
                    cacheCommand.ExecuteNonQuery()
                    cacheCommand.Dispose()
                End Using
                Using journalCommand As New SQLiteCommand("PRAGMA journal_mode=OFF", conn)
                    journalCommand.ExecuteNonQuery()
                    journalCommand.Dispose()
                End Using
                command.ExecuteNonQuery()
            End If


            command.Connection = conn
            command.CommandType = CommandType.Text
            command.CommandType = CommandType.Text
            ' One UPDATE text is prepared and reused for every vendor; only the parameters change.
            ' It touches only rows of that vendor with a nonzero ConCost or ConCostPer, the same
            ' filter used to collect the IDs.
            command.CommandText = "UPDATE Inventory" & " SET " _
                   & "VendorName = @VendorName" _
                   & ", VendorEmail = @VendorEmail" _
                       & ", VendorStreet = @VendorStreet" _
                           & ", VendorCity = @VendorCity" _
                               & ", VendorState = @VendorState" _
                                   & ", VendorZip = @VendorZip" _
                                       & ", VendorDrop = @VendorDrop" _
                                   & " WHERE VendorListID = @VendorListID AND (ConCostPer <> '0' OR ConCost <> '0');"
            Dim i As Int64
            QBXML_Current_Step = 3
            ' On an empty array this loop runs no iterations, because the upper bound is -1.
            For i = 0 To vendors.Length - 1
                QBXML_Current_Step = 4
                ' The stored number becomes text again for both the XML request and the UPDATE
                ' parameter.
                Dim VendorListID As String = vendors(i)

                'getting vendor info.

                If VendorListID <> "" Then
                    QBXML_Current_Step = 5
                    xmlDOC = New System.Xml.XmlDocument

                    QBXML_Current_Step = 6
                    frmMain.lblStatus.Text = "Looking up Vendor Names..." & VendorListID
                    frmMain.pb.Value = frmMain.pb.Minimum
                    Application.DoEvents()

                    QBXML_Current_Step = 7
                    ' POSXMLVersion fills the qbposxml processing instruction. stopOnError tells
                    ' POS to stop at the first failing request in the message set.
                    XML_Request = String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?><QBPOSXML>", POSXMLVersion)


                    XML_Request += "<QBPOSXMLMsgsRq onError = ""stopOnError""><VendorQueryRq requestID = ""0"">"


                    ' OwnerID 0 asks for data extension values along with the vendor. The
                    ' DataExtRet nodes checked below depend on it.
                    XML_Request += "<OwnerID>0</OwnerID>"

                    XML_Request += "<ListID>" & VendorListID & "</ListID>"
                    ' The IncludeRetElement lines limit the reply to the six vendor fields read
                    ' below.
                    XML_Request += "<IncludeRetElement>City</IncludeRetElement>"
                    XML_Request += "<IncludeRetElement>CompanyName</IncludeRetElement>"
                    XML_Request += "<IncludeRetElement>EMail</IncludeRetElement>"
                    XML_Request += "<IncludeRetElement>PostalCode</IncludeRetElement>"
                    XML_Request += "<IncludeRetElement>State</IncludeRetElement>"
                    XML_Request += "<IncludeRetElement>Street</IncludeRetElement>"

                    XML_Request += "</VendorQueryRq></QBPOSXMLMsgsRq></QBPOSXML>"

                    QBXML_Current_Step = 8
                    Dim QBXML_Return As String
                    ' This is a blocking call into QuickBooks POS that returns the whole reply as
                    ' one string.
                    QBXML_Return = InstQBPOS.ReturnQueryResponseString(XML_Request)


                    QBXML_Current_Step = 10
                    xmlDOC.LoadXml(QBXML_Return)

                    QBXML_Current_Step = 11
                    ' This absolute path starts at the document root. A reply without VendorRet,
                    ' such as for a deleted vendor, gives an empty list, and the ID goes to
                    ' errColection.
                    XMLNodes = xmlDOC.SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/VendorQueryRs/VendorRet")

                    QBXML_Current_Step = 12
                    If XMLNodes.Count > 0 Then
                        QBXML_Current_Step = 13
                        For Each XMLNode In XMLNodes
                            QBXML_Current_Step = 14
                            ' A field the vendor lacks makes SelectSingleNode return Nothing. That
                            ' result is passed to IsNullXML with "" as its default argument.
                            Vendor_CompanyName = clsQBFunctions.IsNullXML(XMLNode.SelectSingleNode("CompanyName"), "")
                            Vendor_EMail = clsQBFunctions.IsNullXML(XMLNode.SelectSingleNode("EMail"), "")
                            Vendor_Street = clsQBFunctions.IsNullXML(XMLNode.SelectSingleNode("Street"), "")
                            Vendor_City = clsQBFunctions.IsNullXML(XMLNode.SelectSingleNode("City"), "")
                            Vendor_State = clsQBFunctions.IsNullXML(XMLNode.SelectSingleNode("State"), "")
                            Vendor_ZIP = clsQBFunctions.IsNullXML(XMLNode.SelectSingleNode("PostalCode"), "")

                            'check the datafields to see if rep is set to drop.
                            Dim DataExts As System.Xml.XmlNodeList
                            Dim DataExt As System.Xml.XmlNode

                            DataExts = XMLNode.SelectNodes("DataExtRet")
                            ' Drop defaults to True. Only a data extension named regconsign (in
                            ' any case) with a non-empty value sets it False, and when there are
                            ' several such extensions the last one wins. Example: regconsign = X
                            ' gives VendorDrop "0"; no regconsign field gives "1".
                            Vendor_DROP = True
                            For Each DataExt In DataExts
                                If LCase(DataExt.SelectSingleNode("DataExtName").InnerText) = "regconsign" Then
                                    If DataExt.SelectSingleNode("DataExtValue").InnerText <> "" Then
                                        Vendor_DROP = False
                                    Else
                                        Vendor_DROP = True
                                    End If
                                End If
                            Next

                            ' A vendor without a company name updates nothing and only shows a
                            ' message.
                            If Vendor_CompanyName <> "" Then
                                Try
                                    ' The command is reused for every vendor, so its parameters
                                    ' are cleared first. Without that, AddWithValue would keep
                                    ' appending duplicate names.
                                    command.Parameters.Clear()

                                    command.Parameters.AddWithValue("@VendorName", Vendor_CompanyName)
                                    command.Parameters.AddWithValue("@VendorEmail", Vendor_EMail)
                                    command.Parameters.AddWithValue("@VendorStreet", Vendor_Street)
                                    command.Parameters.AddWithValue("@VendorCity", Vendor_City)
                                    command.Parameters.AddWithValue("@VendorState", Vendor_State)
                                    command.Parameters.AddWithValue("@VendorZip", Vendor_ZIP)
                                    ' The flag is stored as the text "1" or "0", not as a boolean.
                                    If Vendor_DROP = True Then
                                        command.Parameters.AddWithValue("@VendorDrop", "1")
                                    Else
                                        command.Parameters.AddWithValue("@VendorDrop", "0")
                                    End If
                                    command.Parameters.AddWithValue("@VendorListID", VendorListID)

                                    command.ExecuteNonQuery()
                                Catch ex As Exception
                                    MsgBox("Unable to save vendor info " & i & " " & ex.Message & " " & conn.State)
                                    If conn.State <> ConnectionState.Open Then
                                        conn.Open()
                                        Using cacheCommand As New SQLiteCommand("PRAGMA cache_size=5000", conn)
                                            cacheCommand.ExecuteNonQuery()
                                            cacheCommand.Dispose()
                                        End Using
                                        Using journalCommand As New SQLiteCommand("PRAGMA journal_mode=OFF", conn)
                                            journalCommand.ExecuteNonQuery()
                                            journalCommand.Dispose()
                                        End Using
                                        command.ExecuteNonQuery()
                                    End If


                                End Try
                                QBXML_Current_Step = 15
                            Else
                                MsgBox("Name was null?")
                            End If
                        Next
                    Else
                        ' IDs that came back without a VendorRet are kept for the deleted-vendor
                        ' report after the loop.
                        errColection.Add(VendorListID)
                    End If
                Else
                    MsgBox("Vendor ID was NULL")
                End If
            Next




            Try
                ' A failure to dispose is only reported, so the reports below still run.
                command.Dispose()
            Catch ex As Exception
                MsgBox("unable to clean up")
            End Try

            Try
                ' For each ID that POS returned nothing for, the Desc1 of every affected row is
                ' gathered into one message box.
                If errColection.Count > 0 Then
                    Dim errString As New System.Text.StringBuilder
                    errString.Append("The following items have no vendor listed in QuickBooks POS, it may have been deleted. You should correct this missing vendor and refresh data before processing a payout.")
                    errString.Append(vbCrLf)
                    ' Collection items are read as Int64 and formatted into the SQL text without
                    ' quotes, so the column is compared with a number.
                    For Each vlist As Int64 In errColection
                        command = New SQLiteCommand
                        command.Connection = conn
                        command.CommandType = CommandType.Text
                        command.CommandText = String.Format("SELECT Desc1 FROM Inventory WHERE VendorListID = {0} AND (ConCostPer <> '0' OR ConCost <> '0')", vlist)

                        reader = command.ExecuteReader()
                        If reader.HasRows Then
                            Do While reader.Read()
                                errString.AppendFormat("{0}{1}", reader("Desc1"), vbCrLf)
                            Loop
                        End If

                        reader.Close()
                        command.Dispose()
                    Next
                    ' All affected items from every missing vendor appear in this single box.
                    MsgBox(errString.ToString())
                End If
            Catch ex As Exception
                MsgBox("Some of the items in QuickBooks Point of sale are missing a vendor. However there was a problem showing you a list of the affected items. Please Contact AlroLor.")
            End Try

            ' Items with a nonzero cost field whose VendorListID is empty or NULL never got a
            ' vendor lookup. They are listed here, and the box appears only if at least one such
            ' item exists.
            Try
                Dim DidWeHaveErrors As Boolean = False
                Dim errString As New System.Text.StringBuilder
                errString.Append("The following items have no vendor Selected in QuickBooks POS. You should correct this missing vendor and refresh data before processing a payout.")
                errString.Append(vbCrLf)

                command = New SQLiteCommand
                command.Connection = conn
                command.CommandType = CommandType.Text
                command.CommandText = String.Format("SELECT Desc1 FROM Inventory WHERE (VendorListID = '' OR VendorListID is null) AND (ConCostPer <> '0' OR ConCost <> '0')")

                reader = command.ExecuteReader()
                If reader.HasRows Then
                    Do While reader.Read()
                        errString.AppendFormat("{0}{1}", reader("Desc1"), vbCrLf)
                        DidWeHaveErrors = True
                    Loop
                End If

                reader.Close()
                command.Dispose()
                If DidWeHaveErrors Then
                    MsgBox(errString.ToString())
                End If
            Catch ex As Exception
                MsgBox("Some of the items in QuickBooks Point of sale are missing a vendor entry. However there was a problem showing you a list of the affected items. Please Contact AlroLor.")
            End Try

        Catch ex As Exception
            ' Any error not caught further in ends the whole lookup. It is shown with
            ' QBXML_Current_Step placed just before the error text.
            MsgBox("unable to open connection to local data for vendor lookup: " & QBXML_Current_Step & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Follows the same flow as the POS overload, but against the QBFS connection using qbXML
    ''' requests. There the name falls back from CompanyName to Name, and address parts come from
    ''' the VendorAddress aggregate. As in the POS overload, the IDs come only from rows with a
    ''' nonzero ConCost or ConCostPer, and the same two reports follow the lookup.
    ''' </summary>
    Public Function FindVendorNames(ByRef InstQBFS As QBPOSConsignment.QBFS.QBFSCommunication) As Boolean


        Dim Vendor_CompanyName As String
        Dim Vendor_EMail As String
        Dim Vendor_Street As String
        Dim Vendor_City As String
        Dim Vendor_State As String
        Dim Vendor_ZIP As String
        Dim Vendor_DROP As Boolean
        Dim QBXML_Current_Step As Integer


        Try
            Dim command As SQLiteCommand
            command = New SQLiteCommand
            command.Connection = conn
            command.CommandType = CommandType.Text

            'Using this so we don't keep query over and over again that gets nothing.

            command.CommandText = "SELECT DISTINCT VendorListID FROM Inventory WHERE ConCostPer <> '0' OR ConCost <> '0'"
            QBXML_Current_Step = -1

            frmMain.lblStatus.Text = "Looking up Vendor Names..."
            frmMain.pb.Value = frmMain.pb.Minimum
            Application.DoEvents()
            QBXML_Current_Step = 1
            Dim reader As SQLiteDataReader
            reader = command.ExecuteReader()
            QBXML_Current_Step = 2
            Dim errColection As New Collection


            'First stmt is to get a list of vendors we are dealing with.
            Dim vendors() As String
            ' vendors is a String array here, so IDs are kept as text with no conversion. An empty
            ' ID is stored as "" and skipped by the loop.
            ReDim vendors(-1)
            If reader.HasRows Then
                Dim itemsLooped As Int64 = 0
                Do While reader.Read()
                    ReDim Preserve vendors(itemsLooped)
                    Try
                        ' As in the POS overload, itemsLooped advances only after a successful
                        ' store.
                        vendors(itemsLooped) = reader("VendorListID").ToString()
                        itemsLooped += 1
                    Catch ex As Exception
                        If reader("VendorListID").ToString.Length <> 0 Then
                            MsgBox("QBFS Error reading Vendor data from item Vendor LISTID: " & reader("VendorListID").ToString())
                            WriteLocalLog(String.Format("QBFS Error reading Vendor data from item Vendor LISTID: {1}. Error Details: {0}", ex.Message, reader("VendorListID").ToString()), "Info")

                        End If
                    End Try
                Loop
            End If
            reader.Close()
            command.Dispose()

            command = New SQLiteCommand

            If conn.State <> ConnectionState.Open Then
                conn.Open()
                'We run some optimizations.
                Using cacheCommand As New SQLiteCommand("PRAGMA cache_size=5000", conn)
                    cacheCommand.ExecuteNonQuery()
                    cacheCommand.Dispose()
                End Using
                Using journalCommand As New SQLiteCommand("PRAGMA journal_mode=OFF", conn)
                    journalCommand.ExecuteNonQuery()
                    journalCommand.Dispose()
                End Using
                command.ExecuteNonQuery()
            End If


            command.Connection = conn
            command.CommandType = CommandType.Text
            command.CommandType = CommandType.Text
            ' This is the same single reusable UPDATE as in the POS overload, limited to this
            ' vendor's rows with a nonzero cost field.
            command.CommandText = "UPDATE Inventory" & " SET " _
                   & "VendorName = @VendorName" _
                   & ", VendorEmail = @VendorEmail" _
                       & ", VendorStreet = @VendorStreet" _
                           & ", VendorCity = @VendorCity" _
                               & ", VendorState = @VendorState" _
                                   & ", VendorZip = @VendorZip" _
                                       & ", VendorDrop = @VendorDrop" _
                                   & " WHERE VendorListID = @VendorListID AND (ConCostPer <> '0' OR ConCost <> '0');"
            Dim i As Int64
            QBXML_Current_Step = 3
            For i = 0 To vendors.Length - 1
                QBXML_Current_Step = 4
                Dim VendorListID As String = vendors(i)

                'getting vendor info.
                If VendorListID <> "" Then
                    QBXML_Current_Step = 5

                    Dim xml_request As System.Text.StringBuilder
                    Dim xmlResponse As String
                    Dim qbXML As System.Xml.XmlDocument = New System.Xml.XmlDocument
                    Dim result As System.Xml.XmlNodeList
                    Dim vendorNode As System.Xml.XmlNode


                    QBXML_Current_Step = 6
                    frmMain.lblStatus.Text = "Looking up Vendor Names..." & VendorListID
                    frmMain.pb.Value = frmMain.pb.Minimum
                    Application.DoEvents()

                    QBXML_Current_Step = 7
                    xml_request = New System.Text.StringBuilder
                    ' QBXMLVersion fills the qbxml processing instruction at the head of the
                    ' request.
                    xml_request.AppendFormat("<?xml version=""1.0"" ?><?qbxml version=""{0}"" ?>", QBXMLVersion)
                    xml_request.Append("<QBXML><QBXMLMsgsRq onError = ""stopOnError"">")
                    xml_request.Append("<VendorQueryRq requestID = ""0"">")
                    xml_request.AppendFormat("<ListID>{0}</ListID>", VendorListID)
                    ' Only Name, CompanyName, VendorAddress and Email are asked for. The drop
                    ' check below relies on the OwnerID element added after them.
                    xml_request.Append("<IncludeRetElement>Name</IncludeRetElement>")
                    xml_request.Append("<IncludeRetElement>CompanyName</IncludeRetElement>")
                    xml_request.Append("<IncludeRetElement>VendorAddress</IncludeRetElement>")
                    xml_request.Append("<IncludeRetElement>Email</IncludeRetElement>")
                    xml_request.Append("<OwnerID>0</OwnerID>")
                    xml_request.Append("</VendorQueryRq></QBXMLMsgsRq></QBXML>")
                    QBXML_Current_Step = 8
                    ' This is a blocking call through the QBFS connection that returns the reply
                    ' as a string.
                    xmlResponse = InstQBFS.ReturnQueryResponseString(xml_request.ToString())


                    QBXML_Current_Step = 10
                    qbXML.LoadXml(xmlResponse)

                    QBXML_Current_Step = 11
                    ' The path is rooted at QBXML. No VendorRet means the vendor was not found,
                    ' and the ID goes to errColection.
                    result = qbXML.SelectNodes("//QBXML/QBXMLMsgsRs/VendorQueryRs/VendorRet")
                    QBXML_Current_Step = 12
                    If result.Count > 0 Then
                        QBXML_Current_Step = 13
                        For Each vendorNode In result

                            QBXML_Current_Step = 14
                            ' CompanyName is preferred. A vendor without one falls back to Name,
                            ' so a vendor with only Name set is still written instead of reaching
                            ' the "Name was null?" box.
                            Vendor_CompanyName = clsQBFunctions.IsNullXML(vendorNode.SelectSingleNode("CompanyName"), "")
                            If Vendor_CompanyName = "" Then
                                Vendor_CompanyName = clsQBFunctions.IsNullXML(vendorNode.SelectSingleNode("Name"), "")
                            End If
                            Vendor_EMail = clsQBFunctions.IsNullXML(vendorNode.SelectSingleNode("Email"), "")
                            ' Street comes from Addr1 only; other address lines in VendorAddress
                            ' are not read.
                            Vendor_Street = clsQBFunctions.IsNullXML(vendorNode.SelectSingleNode("VendorAddress/Addr1"), "")
                            Vendor_City = clsQBFunctions.IsNullXML(vendorNode.SelectSingleNode("VendorAddress/City"), "")
                            Vendor_State = clsQBFunctions.IsNullXML(vendorNode.SelectSingleNode("VendorAddress/State"), "")
                            Vendor_ZIP = clsQBFunctions.IsNullXML(vendorNode.SelectSingleNode("VendorAddress/PostalCode"), "")

                            'check the datafields to see if rep is set to drop.
                            Dim DataExts As System.Xml.XmlNodeList
                            Dim DataExt As System.Xml.XmlNode

                            DataExts = vendorNode.SelectNodes("DataExtRet")
                            ' Uses the same drop rule as the POS overload: True unless a
                            ' regconsign extension holds a value.
                            Vendor_DROP = True
                            For Each DataExt In DataExts
                                If LCase(DataExt.SelectSingleNode("DataExtName").InnerText) = "regconsign" Then
                                    If DataExt.SelectSingleNode("DataExtValue").InnerText <> "" Then
                                        Vendor_DROP = False
                                    Else
                                        Vendor_DROP = True
                                    End If
                                End If
                            Next

                            If Vendor_CompanyName <> "" Then
                                Try
                                    ' The parameters are cleared for each vendor because the one
                                    ' UPDATE command is reused.
                                    command.Parameters.Clear()

                                    command.Parameters.AddWithValue("@VendorName", Vendor_CompanyName)
                                    command.Parameters.AddWithValue("@VendorEmail", Vendor_EMail)
                                    command.Parameters.AddWithValue("@VendorStreet", Vendor_Street)
                                    command.Parameters.AddWithValue("@VendorCity", Vendor_City)
                                    command.Parameters.AddWithValue("@VendorState", Vendor_State)
                                    command.Parameters.AddWithValue("@VendorZip", Vendor_ZIP)
                                    If Vendor_DROP = True Then
                                        command.Parameters.AddWithValue("@VendorDrop", "1")
                                    Else
                                        command.Parameters.AddWithValue("@VendorDrop", "0")
                                    End If
                                    command.Parameters.AddWithValue("@VendorListID", VendorListID)

                                    command.ExecuteNonQuery()
                                Catch ex As Exception
                                    ' On failure the error is shown and the connection is reopened
                                    ' if it has closed.
                                    MsgBox("Unable to save vendor info " & i & " " & ex.Message & " " & conn.State)
                                    If conn.State <> ConnectionState.Open Then
                                        conn.Open()
                                        Using cacheCommand As New SQLiteCommand("PRAGMA cache_size=5000", conn)
                                            cacheCommand.ExecuteNonQuery()
                                            cacheCommand.Dispose()
                                        End Using
                                        Using journalCommand As New SQLiteCommand("PRAGMA journal_mode=OFF", conn)
                                            journalCommand.ExecuteNonQuery()
                                            journalCommand.Dispose()
                                        End Using
                                        command.ExecuteNonQuery()
                                    End If
                                End Try
                                QBXML_Current_Step = 15
                            Else
                                MsgBox("Name was null?")
                            End If
                        Next
                    Else
                        ' IDs the QBFS connection returned nothing for are kept for the report
                        ' below.
                        errColection.Add(VendorListID)
                    End If
                End If
            Next

            Try
                command.Dispose()
            Catch ex As Exception
                MsgBox("unable to clean up")
            End Try

            Try
                If errColection.Count > 0 Then
                    Dim errString As New System.Text.StringBuilder
                    errString.Append("The following items have no vendor listed in QuickBooks POS, it may have been deleted. You should correct this missing vendor and refresh data before processing a payout.")
                    errString.Append(vbCrLf)
                    ' Here the collection holds strings and each ID is bound as a parameter, so
                    ' IDs are compared as text.
                    For Each vlist As String In errColection
                        command = New SQLiteCommand
                        command.Connection = conn
                        command.CommandType = CommandType.Text
                        command.CommandText = "SELECT Desc1 FROM Inventory WHERE VendorListID = @VendorListID AND (ConCostPer <> '0' OR ConCost <> '0')"
                        command.Parameters.AddWithValue("@VendorListID", vlist)

                        reader = command.ExecuteReader()
                        If reader.HasRows Then
                            Do While reader.Read()
                                errString.AppendFormat("{0}{1}", reader("Desc1"), vbCrLf)
                            Loop
                        End If

                        reader.Close()
                        command.Dispose()
                    Next
                    ' One box lists every affected item across all missing vendors.
                    MsgBox(errString.ToString())
                End If
            Catch ex As Exception
                MsgBox("Some of the items in QuickBooks Point of sale are missing a vendor. However there was a problem showing you a list of the affected items. Please Contact AlroLor.")
            End Try

            Try
                Dim DidWeHaveErrors As Boolean = False
                Dim errString As New System.Text.StringBuilder
                errString.Append("The following items have no vendor Selected in QuickBooks POS. You should correct this missing vendor and refresh data before processing a payout.")
                errString.Append(vbCrLf)

                command = New SQLiteCommand
                command.Connection = conn
                command.CommandType = CommandType.Text
                ' This lists cost-bearing items with an empty or NULL vendor ID, shown only if any
                ' exist.
                command.CommandText = String.Format("SELECT Desc1 FROM Inventory WHERE (VendorListID = '' OR VendorListID is null) AND (ConCostPer <> '0' OR ConCost <> '0')")

                reader = command.ExecuteReader()
                If reader.HasRows Then
                    Do While reader.Read()
                        errString.AppendFormat("{0}{1}", reader("Desc1"), vbCrLf)
                        DidWeHaveErrors = True
                    Loop
                End If

                reader.Close()
                command.Dispose()
                If DidWeHaveErrors Then
                    MsgBox(errString.ToString())
                End If
            Catch ex As Exception
                MsgBox("Some of the items in QuickBooks Point of sale are missing a vendor entry. However there was a problem showing you a list of the affected items. Please Contact AlroLor.")
            End Try

        Catch ex As Exception
            ' Errors not caught inside end the lookup, and the last step number is shown with the
            ' message.
            MsgBox("unable to open connection to local data for vendor lookup: " & QBXML_Current_Step & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' For each distinct DepartmentListID in Inventory, asks QuickBooks POS for the department's
    ''' name and code and copies them onto every row of that department. When
    ''' WriteDeparemtsAsVendors is set, the name also goes into VendorName. When HowToCalcCost is
    ''' departmentnames, a numeric code prefix becomes ConCostPer, and items whose department POS no
    ''' longer returns are reported one by one.
    ''' </summary>
    Public Function FindDepartmentNames(ByRef InstQBPOS As QBPOSConsignment.QBPOS.QBPOSCommunication, ByVal WriteDeparemtsAsVendors As Boolean) As Boolean
        Dim DepartmentName As String
        Dim DepartmentCode As String
        ' This is the text form of the ConCostPer derived from the department code. An empty value
        ' means ConCostPer is left unchanged.
        Dim AverageConCost As String

        Dim strSQL As String

        Try
            Dim getSelect As SQLiteCommand = Nothing
            getSelect = New SQLiteCommand
            getSelect.Connection = conn
            getSelect.CommandType = CommandType.Text
            ' The select includes empty and NULL IDs, and the loop skips those rows.
            getSelect.CommandText = "SELECT DISTINCT DepartmentListID FROM Inventory"

            ' A second command on the same connection runs the updates while the select reader is
            ' still open.
            Dim updateCommand As SQLiteCommand = Nothing
            updateCommand = New SQLiteCommand
            updateCommand.Connection = conn

            updateCommand.CommandType = CommandType.Text
            Dim reader As SQLiteDataReader
            frmMain.lblStatus.Text = "Looking up Department Names..."
            frmMain.pb.Value = frmMain.pb.Minimum
            Dim errColection As New Collection
            reader = getSelect.ExecuteReader()
            ' The reader stays open for the whole loop, across every QuickBooks call and update.
            Do While reader.Read
                If reader("DepartmentListID").ToString() <> "" Then
                    Dim xmlRetData As System.Xml.XmlDocument = New System.Xml.XmlDocument
                    Dim strRequestXML As String

                    strRequestXML = String.Format("<?xml version=""1.0"" encoding=""UTF-8""?><?qbposxml version=""{0}""?><QBPOSXML>", POSXMLVersion)
                    strRequestXML &= "<QBPOSXMLMsgsRq onError = ""stopOnError""><DepartmentQueryRq requestID = ""0"">"
                    strRequestXML &= "<ListID>" & reader("DepartmentListID").ToString() & "</ListID>"
                    strRequestXML &= "<IncludeRetElement>DepartmentCode</IncludeRetElement>"
                    strRequestXML &= "<IncludeRetElement>DepartmentName</IncludeRetElement>"
                    strRequestXML &= "</DepartmentQueryRq></QBPOSXMLMsgsRq></QBPOSXML>"

                    ' The parsed reply is queried straight away for DepartmentRet nodes. An empty
                    ' result means POS no longer knows the department.
                    Dim xmlDepartmentNodes As System.Xml.XmlNodeList = InstQBPOS.ReturnQueryResponse(strRequestXML).SelectNodes("//QBPOSXML/QBPOSXMLMsgsRs/DepartmentQueryRs/DepartmentRet")

                    If xmlDepartmentNodes.Count > 0 Then
                        For Each xmlDepartmentRet As System.Xml.XmlNode In xmlDepartmentNodes
                            ' DoEvents runs once per returned department so the form can repaint
                            ' during long runs.
                            Application.DoEvents()
                            AverageConCost = ""
                            DepartmentName = clsQBFunctions.IsNullXML(xmlDepartmentRet.SelectSingleNode("DepartmentName"), "")
                            DepartmentCode = clsQBFunctions.IsNullXML(xmlDepartmentRet.SelectSingleNode("DepartmentCode"), "")

                            ' This setting check ignores case, as does the check before the
                            ' missing-department report.
                            If getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                                Try
                                    ' Example: code "35 Shoes" gives "35", which is numeric, so
                                    ' ConCostPer becomes 35. Code "100" hits the special case and
                                    ' keeps 100 instead of being cut to 10. Code "AB" is not
                                    ' numeric, so ConCostPer stays unchanged.
                                    If IsNumeric(Mid(DepartmentCode, 1, 2)) Then
                                        If DepartmentCode = "100" Then
                                            AverageConCost = "100"
                                        Else
                                            AverageConCost = Mid(DepartmentCode, 1, 2)
                                        End If
                                    End If
                                Catch
                                    ' Any error while reading the code just leaves ConCostPer
                                    ' unchanged.
                                    AverageConCost = ""
                                End Try
                            End If

                            ' There are four SQL shapes. WriteDeparemtsAsVendors adds VendorName,
                            ' and ConCostPer is set only when a value was derived.
                            If WriteDeparemtsAsVendors Then
                                If AverageConCost = "" Then
                                    strSQL = "UPDATE Inventory SET VendorName = @DepartmentName, DepartmentName = @DepartmentName, DepartmentCode = @DepartmentCode WHERE DepartmentListID = @DepartmentListID;"
                                Else
                                    strSQL = "UPDATE Inventory SET VendorName = @DepartmentName, DepartmentName = @DepartmentName, DepartmentCode = @DepartmentCode, ConCostPer = @ConCostPer WHERE DepartmentListID = @DepartmentListID;"
                                End If
                            Else
                                If AverageConCost = "" Then
                                    strSQL = "UPDATE Inventory SET DepartmentName = @DepartmentName, DepartmentCode = @DepartmentCode WHERE DepartmentListID = @DepartmentListID;"
                                Else
                                    strSQL = "UPDATE Inventory SET DepartmentName = @DepartmentName, DepartmentCode = @DepartmentCode, ConCostPer = @ConCostPer WHERE DepartmentListID = @DepartmentListID;"
                                End If
                            End If
                            updateCommand.CommandText = strSQL

                            ' A department without a name updates nothing. Its rows keep their
                            ' earlier values.
                            If DepartmentName <> "" Then
                                updateCommand.Parameters.Clear()
                                updateCommand.Parameters.AddWithValue("@DepartmentName", DepartmentName)
                                updateCommand.Parameters.AddWithValue("@DepartmentCode", DepartmentCode)
                                ' The ID comes from the open reader's current row, which is the
                                ' row this request was built from.
                                updateCommand.Parameters.AddWithValue("@DepartmentListID", reader("DepartmentListID"))
                                If AverageConCost <> "" Then
                                    ' CInt turns the two- or three-digit text into the integer
                                    ' that is stored.
                                    updateCommand.Parameters.AddWithValue("@ConCostPer", CInt(AverageConCost))
                                End If
                                updateCommand.ExecuteNonQuery()
                            End If
                        Next
                    Else
                        ' Department IDs with no DepartmentRet are kept for the report after the
                        ' loop.
                        errColection.Add(reader("DepartmentListID"))
                    End If
                End If
            Loop
            reader.Close()
            getSelect.Dispose()

            ' Missing departments are reported only when HowToCalcCost is departmentnames, with
            ' case ignored.
            If getAppSetting("HowToCalcCost").ToLower = "departmentnames" Then
                If errColection.Count > 0 Then
                    Dim output As MsgBoxResult = MsgBoxResult.No
                    For Each DepartMentList As Int64 In errColection
                        getSelect = New SQLiteCommand
                        getSelect.Connection = conn
                        getSelect.CommandType = CommandType.Text
                        ' The ID is read from the collection as Int64 and formatted into the SQL
                        ' without quotes.
                        getSelect.CommandText = String.Format("SELECT Desc1 FROM Inventory WHERE DepartmentListID = {0} AND (ConCostPer <> '0' OR ConCost <> '0')", DepartMentList)
                        reader = getSelect.ExecuteReader()
                        If reader.HasRows Then
                            Do While reader.Read()
                                ' There is one box per affected item, and each box overwrites
                                ' output. So only the answer to a department's last box decides
                                ' whether to stop; Yes ends the report after that department.
                                output = MsgBox(String.Format("Item Named {0} has no department listed in QuickBooks POS, it may have been deleted. You should correct this missing department and refresh data before processing a payout. Repress futher errors?", reader("Desc1")), MsgBoxStyle.YesNo)
                            Loop
                        End If

                        reader.Close()
                        getSelect.Dispose()

                        If output = MsgBoxResult.Yes Then
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MsgBox("Error in looking up Item's Departments - " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Removes every row from Inventory on the shared connection. There is no Try here, so
    ''' exceptions reach the caller.
    ''' </summary>
    Public Function DeleteAllInv() As Boolean

        Dim command As SQLiteCommand = New SQLiteCommand


        command.Connection = conn
        command.CommandType = CommandType.Text

        command.CommandText = "DELETE FROM Inventory;"

        command.ExecuteNonQuery()
        command.Dispose()
    End Function
    ''' <summary>
    ''' Sets Qty on the row with the given ListID. An unknown ID updates zero rows without raising
    ''' an error.
    ''' </summary>
    Public Function UpdateItemQty(ByVal ItemListID As String, ByVal NewQty As Integer) As Boolean
        Dim command As SQLiteCommand = New SQLiteCommand


        command.Connection = conn
        command.CommandType = CommandType.Text

        command.CommandText = "UPDATE Inventory SET Qty = @QTY WHERE (ListID = @ListID);"
        command.Parameters.AddWithValue("@QTY", NewQty)
        command.Parameters.AddWithValue("@ListID", ItemListID)
        command.ExecuteNonQuery()
        command.Dispose()
    End Function
    ''' <summary>
    ''' Resets the item fields so another item can be loaded. TimeModified, Desc2, Attribute and
    ''' Size are not touched here, so they keep the earlier item's values until set again.
    ''' </summary>
    Public Function clearVars() As Boolean
        m_ListID = ""
        ' Nothing on a value type gives its default, so DateTime.MinValue for times and 0 for the
        ' decimals below.
        m_TimeCreated = Nothing
        m_VendorListID = ""
        m_ConCost = Nothing
        m_ConCostPer = Nothing
        m_QtyCounted = 0
        m_Desc1 = ""
        m_Qty = Nothing
        m_Price = Nothing
        m_DepartmentListID = ""
        m_DepartmentName = ""
        m_COGSAccount = ""
        m_ItemNumber = 0
    End Function

    ''' <summary>
    ''' Closes the shared connection and drops the reference, so a second call does nothing. Any
    ''' other method called afterwards has no connection to use.
    ''' </summary>
    Public Sub Dispose()
        If conn IsNot Nothing Then
            conn.Close()
            conn = Nothing
        End If
    End Sub
End Class
