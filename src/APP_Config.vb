Imports System.IO

''' <summary>
''' Program settings, kept as key=value lines in one plain text file in the data folder. The file
''' is written from ConfigDefaults on first use; keys with no screen are set by editing it.
''' </summary>
Public Module APP_Config

    ''' <summary>
    ''' The file name only; SettingsFile joins it to DataFolder, whose getter creates the folder
    ''' when it is missing, so the path always points into an existing directory.
    ''' </summary>
    Public Const SettingsFileName As String = "QBPOSConsignment.settings.txt"

    ''' <summary>qbXML message set version used for QuickBooks Financial requests.</summary>
    Public ReadOnly Property QBXMLVersion As String = "13.0"

    ''' <summary>qbposXML message set version; TestPOSConnection sets it from the server's list.</summary>
    Public Property POSXMLVersion As String = "3.0"

    ''' <summary>Per-vendor page records filled by the sales reports, read by the report viewer.</summary>
    Public Property ReportPagesNumbers As Collection = New Collection

    ''' <summary>
    ''' Parsed settings, keyed case-insensitively; Nothing until the first LoadSettings call, which
    ''' every public read or write makes first.
    ''' </summary>
    Private Settings As Dictionary(Of String, String)
    ''' <summary>
    ''' SettingsLoadedFrom and SettingsLoadedAt hold the path and UTC last-write time that Settings
    ''' was read from; LoadSettings compares both to decide whether to parse the file again.
    ''' </summary>
    Private SettingsLoadedFrom As String
    Private SettingsLoadedAt As DateTime

    ''' <summary>
    ''' Builds a new list on each call; its order is the line order of a newly written file. Entries
    ''' with True as third argument are section headings, written as "# heading" lines and never
    ''' turned into keys.
    ''' </summary>
    Public Function ConfigDefaults() As ConfigDefaultList
        Dim list As New ConfigDefaultList
        list.Add(New ConfigDefault("Settings of the consignment program: one key=value a line.", "", True))
        list.Add(New ConfigDefault("Company", "", True))
        For Each key As String In {"QBComputerName", "QBCompanyName", "QBVersionNumber", "QBWFileLoc"}
            list.Add(New ConfigDefault(key))
        Next
        list.Add(New ConfigDefault("UseQuickBooksPOS", "True"))
        list.Add(New ConfigDefault("HasPulledStoreName", "False"))
        list.Add(New ConfigDefault("Item payout", "", True))
        list.Add(New ConfigDefault("HowToCalcCost", "departmentnames"))
        list.Add(New ConfigDefault("HowToCalcPer", "sales"))
        list.Add(New ConfigDefault("ApplyReceiptWideDiscountsToLines", "False"))
        list.Add(New ConfigDefault("GlobalItemPercentage", "0"))
        list.Add(New ConfigDefault("POSLevel"))
        list.Add(New ConfigDefault("CreditCardFeePercent"))
        list.Add(New ConfigDefault("CCPaymentReductionFrom", "Payout"))
        list.Add(New ConfigDefault("LinkBillLinesToCustomers", "False"))
        list.Add(New ConfigDefault("Report options", "", True))
        For Each key As String In {"SalesReportTitle", "StoreDetailLines1", "StoreDetailLines2", "StoreDetailLines3", "StoreDetailLines4", "SalesReportImageLoc"}
            list.Add(New ConfigDefault(key))
        Next
        For Each key As String In {"IncludeVendorAddress", "ShowItemDescription", "UseALUOverItemNum", "ShowAllSales", "ShowSelectionBeforeReport", "IncludeSalesSummary"}
            list.Add(New ConfigDefault(key, "False"))
        Next
        list.Add(New ConfigDefault("ReportType", "Classic Report"))
        list.Add(New ConfigDefault("Misc options", "", True))
        list.Add(New ConfigDefault("EnableMaxDiscount", "False"))
        list.Add(New ConfigDefault("MaxDiscount", "0"))
        list.Add(New ConfigDefault("CutOffNumber", "0"))
        For Each key As String In {"HideCutOffItems", "ShowZeroOnHandInventory", "CutOffAfterLastPriceDrop"}
            list.Add(New ConfigDefault(key, "False"))
        Next
        list.Add(New ConfigDefault("Reporting website", "", True))
        list.Add(New ConfigDefault("WebsiteUsername"))
        list.Add(New ConfigDefault("WebsitePassword"))
        list.Add(New ConfigDefault("ReportingSiteURL", "https://ConsignmentSales.vendor.example/Update.aspx"))
        list.Add(New ConfigDefault("Multistore", "", True))
        list.Add(New ConfigDefault("MultiStoreCount", "1"))
        list.Add(New ConfigDefault("Sales orders and bills", "", True))
        list.Add(New ConfigDefault("ProcessSalesOrders", "False"))
        For Each key As String In {"BillAPAccount", "BillClass", "BillMemo", "BillRefNumber"}
            list.Add(New ConfigDefault(key))
        Next
        list.Add(New ConfigDefault("Price drop schedule (days)", "", True))
        For Each key As String In {"PriceDropDefault1", "PriceDropDefault2", "PriceDropDefault3", "PriceDropRarity1", "PriceDropRarity2", "PriceDropRarity3",
                                   "PriceRare1Date1", "PriceRare1Date2", "PriceRare1Date3", "PriceRare2Date1", "PriceRare2Date2", "PriceRare2Date3",
                                   "PriceRare3Date1", "PriceRare3Date2", "PriceRare3Date3"}
            list.Add(New ConfigDefault(key))
        Next
        list.Add(New ConfigDefault("Import and setup state", "", True))
        ' The date keys start as a time with no date part, which CDate in frmMain turns into
        ' midnight of Date's minimum value.
        list.Add(New ConfigDefault("ImportStartDate", "12:00:00 AM"))
        list.Add(New ConfigDefault("ImportEndDate", "12:00:00 AM"))
        list.Add(New ConfigDefault("LastDataImportDate", "12:00:00 AM"))
        list.Add(New ConfigDefault("FirstRun", "True"))
        For Each key As String In {"dispWelcome", "dispDirections", "dispCompany", "dispItemPayout", "dispPayoutReport", "dispMiscOptions", "dispReportingWebsite", "dispMultistore", "dispComplete"}
            list.Add(New ConfigDefault(key, "False"))
        Next
        Return list
    End Function

    Public ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(APP_Common.DataFolder, SettingsFileName)
        End Get
    End Property

    ''' <summary>
    ''' Loads the settings file, writing it from the defaults when it is missing, and reloads it
    ''' whenever it changed on disk.
    ''' </summary>
    Private Sub LoadSettings()
        Dim file As String = SettingsFile
        ' The file is written from the defaults only when it is missing; an existing file is never
        ' merged with keys added to ConfigDefaults later, and those keys are answered from the
        ' seeded defaults below.
        If Not IO.File.Exists(file) Then
            Dim lines As New List(Of String)
            For Each item As ConfigDefault In ConfigDefaults()
                lines.Add(If(item.IsComment, "# " & item.ConfigName, item.ConfigName & "=" & item.DefaultValue))
            Next
            IO.File.WriteAllLines(file, lines)
        End If
        ' The parse is skipped only while the dictionary exists, the path is the same and the
        ' file's write time is unchanged; editing the file by hand changes that time, so the next
        ' read picks the edit up.
        If Settings IsNot Nothing AndAlso SettingsLoadedFrom = file AndAlso SettingsLoadedAt = IO.File.GetLastWriteTimeUtc(file) Then Return

        ' Defaults are seeded first, so a key missing from the file still yields its default
        ' rather than "".
        Settings = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each item As ConfigDefault In ConfigDefaults()
            If Not item.IsComment Then Settings(item.ConfigName) = item.DefaultValue
        Next
        For Each line As String In IO.File.ReadAllLines(file)
            Dim pos As Integer = line.IndexOf("="c)
            ' Comment lines and lines with no "=" or an empty key ("=x") are skipped.
            If line.StartsWith("#") OrElse pos <= 0 Then Continue For
            ' Only the key is trimmed; the value keeps its spaces and any later "=": "BillMemo =
            ' a=b" gives key "BillMemo" and value " a=b". When a key appears twice, the later line
            ' wins.
            Settings(line.Substring(0, pos).Trim) = line.Substring(pos + 1)
        Next
        SettingsLoadedFrom = file
        SettingsLoadedAt = IO.File.GetLastWriteTimeUtc(file)
    End Sub

    Public Function getAppSetting(ByVal key As String) As String
        LoadSettings()
        Dim value As String = Nothing
        If Settings.TryGetValue(key, value) Then Return value
        Return ""
    End Function

    ''' <summary>
    ''' Stores the value as text and rewrites the file at once, keeping its comments and order.
    ''' </summary>
    Public Sub setAppSetting(ByVal key As String, ByVal value As Object)
        LoadSettings()
        ' Line breaks become spaces so the value stays on one line and is not read back as extra
        ' lines; a Decimal 3 from a NumericUpDown is stored as "3".
        Dim text As String = If(value Is Nothing, "", CStr(value)).Replace(vbCr, " ").Replace(vbLf, " ")
        Dim lines As New List(Of String)(IO.File.ReadAllLines(SettingsFile))
        Dim found As Boolean = False
        ' Every uncommented line with the key is rewritten, duplicates included, using the
        ' caller's casing of the key; all other lines keep their text and order.
        For i As Integer = 0 To lines.Count - 1
            Dim pos As Integer = lines(i).IndexOf("="c)
            If Not lines(i).StartsWith("#") AndAlso pos > 0 AndAlso String.Equals(lines(i).Substring(0, pos).Trim, key, StringComparison.OrdinalIgnoreCase) Then
                lines(i) = key & "=" & text
                found = True
            End If
        Next
        ' A key not yet in the file is appended at its end.
        If Not found Then lines.Add(key & "=" & text)
        IO.File.WriteAllLines(SettingsFile, lines)
        ' The dictionary is updated in place and the new write time recorded, so the next
        ' LoadSettings does not parse the file just written.
        Settings(key) = text
        SettingsLoadedAt = IO.File.GetLastWriteTimeUtc(SettingsFile)
    End Sub

End Module
