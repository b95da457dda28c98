' Stand-in for the QuickBooks hosts (Point of Sale and Financial), which can't be had here: no
' COM, no Windows. This file keeps the company files: XML documents holding the host's records as
' the "...Ret" elements its queries return. Written from the program's callers, not from the
' vendor's code.
Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace QuickBooksStandIn

    Friend Enum HostKind
        PointOfSale
        Financial
    End Enum

    ''' <summary>
    ''' Where the company files live and how they are named. The folder is the environment
    ''' variable QB_STANDIN_DATA, else "QuickBooksData" beside this DLL. Point of Sale companies
    ''' are "&lt;Company&gt;.pos.xml"; Financial companies are "*.qbw" files holding XML.
    ''' </summary>
    Friend NotInheritable Class CompanyFolder
        Public Const PosSuffix As String = ".pos.xml"
        Public Const FinancialExtension As String = ".qbw"

        Private Sub New()
        End Sub

        Public Shared Function DataFolder() As String
            Dim fromEnv As String = Environment.GetEnvironmentVariable("QB_STANDIN_DATA")
            If Not String.IsNullOrEmpty(fromEnv) Then Return Path.GetFullPath(fromEnv)
            Dim dllFolder As String = Path.GetDirectoryName(GetType(CompanyFolder).Assembly.Location)
            Return Path.Combine(dllFolder, "QuickBooksData")
        End Function

        ''' <summary>Full paths of the company files whose names end in suffix (PosSuffix or
        ''' FinancialExtension), sorted by name.</summary>
        Public Shared Function CompanyFiles(suffix As String) As List(Of String)
            Dim found As New List(Of String)
            Dim folder As String = DataFolder()
            If Directory.Exists(folder) Then
                For Each f As String In Directory.GetFiles(folder)
                    If f.EndsWith(suffix, StringComparison.OrdinalIgnoreCase) Then found.Add(f)
                Next
            End If
            found.Sort(StringComparer.OrdinalIgnoreCase)
            Return found
        End Function

        Public Shared Function PosCompanyName(filePath As String) As String
            Dim name As String = Path.GetFileName(filePath)
            Return name.Substring(0, name.Length - PosSuffix.Length)
        End Function

        ''' <summary>The file of the Point of Sale company named in "Company Data=", or Nothing.</summary>
        Public Shared Function FindPosCompany(companyName As String) As String
            For Each f As String In CompanyFiles(PosSuffix)
                If String.Equals(PosCompanyName(f), companyName.Trim(), StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The Financial company file for a path as the program passes it: the path itself when it
        ''' exists, else a file of that name in the data folder (so a Windows path such as
        ''' "C:\...\Sample Company.qbw" finds the sample file). Nothing when there is none.
        ''' </summary>
        Public Shared Function FindFinancialCompany(requested As String) As String
            Dim candidate As String = requested.Trim()
            Try
                If File.Exists(candidate) Then Return Path.GetFullPath(candidate)
            Catch ex As ArgumentException
            End Try
            Dim parts As String() = candidate.Split("\"c, "/"c)
            Dim fileName As String = parts(parts.Length - 1)
            If fileName = "" Then Return Nothing
            For Each f As String In CompanyFiles(FinancialExtension)
                If String.Equals(Path.GetFileName(f), fileName, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' One company file in memory. All sessions of this process share one instance per file; a
    ''' change on disk by someone else is picked up by Refresh, and every write is saved at once.
    ''' </summary>
    Friend NotInheritable Class CompanyFile
        Private Shared ReadOnly Opened As New Dictionary(Of String, CompanyFile)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly FilePath As String
        Public ReadOnly Kind As HostKind
        Private _doc As XmlDocument
        Private _stampTime As DateTime
        Private _stampLength As Long

        Private Sub New(filePath As String, kind As HostKind)
            Me.FilePath = filePath
            Me.Kind = kind
            Load()
        End Sub

        Public Shared Function Open(filePath As String, kind As HostKind) As CompanyFile
            Dim full As String = Path.GetFullPath(filePath)
            Dim company As CompanyFile = Nothing
            If Not Opened.TryGetValue(full, company) Then
                company = New CompanyFile(full, kind)
                Opened(full) = company
            End If
            Return company
        End Function

        Public ReadOnly Property Document As XmlDocument
            Get
                Return _doc
            End Get
        End Property

        Public ReadOnly Property Root As XmlElement
            Get
                Return _doc.DocumentElement
            End Get
        End Property

        Private Sub Load()
            Dim doc As New XmlDocument()
            doc.XmlResolver = Nothing
            doc.PreserveWhitespace = False
            Try
                doc.Load(FilePath)
            Catch ex As XmlException
                Throw New InvalidOperationException("The company file """ & FilePath & """ is not readable XML: " & ex.Message, ex)
            End Try
            If doc.DocumentElement Is Nothing Then
                Throw New InvalidOperationException("The company file """ & FilePath & """ holds no records.")
            End If
            _doc = doc
            Dim info As New FileInfo(FilePath)
            _stampTime = info.LastWriteTimeUtc
            _stampLength = info.Length
        End Sub

        ''' <summary>Reloads the file when it changed on disk since it was read or written here.</summary>
        Public Sub Refresh()
            Dim info As New FileInfo(FilePath)
            If Not info.Exists Then
                Throw New InvalidOperationException("The company file """ & FilePath & """ is no longer there.")
            End If
            If info.LastWriteTimeUtc <> _stampTime OrElse info.Length <> _stampLength Then Load()
        End Sub

        Public Sub Save()
            Dim settings As New XmlWriterSettings()
            settings.Indent = True
            settings.IndentChars = "  "
            settings.Encoding = New UTF8Encoding(False)
            Dim temp As String = FilePath & ".saving"
            Using w As XmlWriter = XmlWriter.Create(temp, settings)
                _doc.Save(w)
            End Using
            File.Copy(temp, FilePath, True)
            File.Delete(temp)
            Dim info As New FileInfo(FilePath)
            _stampTime = info.LastWriteTimeUtc
            _stampLength = info.Length
        End Sub

        ''' <summary>Root attribute of the company file, or a default.</summary>
        Public Function Setting(name As String, defaultValue As String) As String
            Dim v As String = Root.GetAttribute(name)
            If v = "" Then Return defaultValue
            Return v
        End Function

        ''' <summary>The records (top-level elements) whose element name is exactly that.</summary>
        Public Function Records(elementName As String) As List(Of XmlElement)
            Dim found As New List(Of XmlElement)
            For Each n As XmlNode In Root.ChildNodes
                Dim e As XmlElement = TryCast(n, XmlElement)
                If e IsNot Nothing AndAlso e.Name = elementName Then found.Add(e)
            Next
            Return found
        End Function

        ''' <summary>
        ''' The records of an object kind, such as "Vendor" (VendorRet). "Item" is the umbrella
        ''' kind of the hosts: it takes every ItemXxxRet.
        ''' </summary>
        Public Function RecordsOfKind(kind As String) As List(Of XmlElement)
            Dim found As New List(Of XmlElement)
            For Each n As XmlNode In Root.ChildNodes
                Dim e As XmlElement = TryCast(n, XmlElement)
                If e IsNot Nothing AndAlso IsOfKind(e.Name, kind) Then found.Add(e)
            Next
            Return found
        End Function

        Public Shared Function IsOfKind(elementName As String, kind As String) As Boolean
            If elementName = kind & "Ret" Then Return True
            If kind = "Item" Then
                Return elementName.StartsWith("Item", StringComparison.Ordinal) AndAlso elementName.EndsWith("Ret", StringComparison.Ordinal) AndAlso elementName.Length > 7
            End If
            Return False
        End Function

        ' ---------- new identifiers ----------

        ''' <summary>
        ''' A new ListID, TxnID or TxnLineID, unique in the file. Point of Sale uses whole
        ''' numbers; Financial uses "HEXCOUNTER-unixseconds".
        ''' </summary>
        Public Function NewId() As String
            If Kind = HostKind.PointOfSale Then
                Dim highest As Decimal = 0D
                For Each e As XmlElement In AllIdElements()
                    Dim v As Decimal
                    If Decimal.TryParse(e.InnerText.Trim(), NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, v) Then
                        If v > highest Then highest = v
                    End If
                Next
                Return (highest + 1D).ToString(CultureInfo.InvariantCulture)
            Else
                Dim highest As Long = 0
                For Each e As XmlElement In AllIdElements()
                    Dim text As String = e.InnerText.Trim()
                    Dim dash As Integer = text.IndexOf("-"c)
                    If dash > 0 Then
                        Dim v As Long
                        If Long.TryParse(text.Substring(0, dash), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, v) Then
                            If v > highest Then highest = v
                        End If
                    End If
                Next
                Dim seconds As Long = CLng(Math.Floor((DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds))
                Return (highest + 1).ToString("X", CultureInfo.InvariantCulture) & "-" & seconds.ToString(CultureInfo.InvariantCulture)
            End If
        End Function

        Private Iterator Function AllIdElements() As IEnumerable(Of XmlElement)
            For Each name As String In New String() {"ListID", "TxnID", "TxnLineID"}
                For Each n As XmlNode In _doc.GetElementsByTagName(name)
                    Yield DirectCast(n, XmlElement)
                Next
            Next
        End Function

        ''' <summary>The next TxnNumber (Financial transactions are numbered across kinds).</summary>
        Public Function NextTxnNumber() As String
            Dim highest As Long = 0
            For Each n As XmlNode In _doc.GetElementsByTagName("TxnNumber")
                Dim v As Long
                If Long.TryParse(n.InnerText.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, v) AndAlso v > highest Then highest = v
            Next
            Return (highest + 1).ToString(CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>Dates, times and amounts as the hosts write and read them.</summary>
    Friend NotInheritable Class QbText
        Private Sub New()
        End Sub

        Public Shared Function Now() As String
            Return DateTime.Now.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Reads "yyyy-mm-dd" or "yyyy-mm-ddThh:mm:ss" (an offset, if any, is ignored: the clock
        ''' time as written counts). Returns False for anything else.
        ''' </summary>
        Public Shared Function TryDate(text As String, ByRef value As DateTime) As Boolean
            Dim t As String = If(text, "").Trim()
            If t.Length >= 19 AndAlso t(10) = "T"c Then
                If DateTime.TryParseExact(t.Substring(0, 19), "yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then Return True
            End If
            If t.Length >= 10 Then
                If DateTime.TryParseExact(t.Substring(0, 10), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then Return True
            End If
            Return DateTime.TryParse(t, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Function

        Public Shared Function TryAmount(text As String, ByRef value As Decimal) As Boolean
            Return Decimal.TryParse(If(text, "").Trim(), NumberStyles.Number, CultureInfo.InvariantCulture, value)
        End Function

        Public Shared Function Amount(value As Decimal) As String
            Return value.ToString("0.00", CultureInfo.InvariantCulture)
        End Function

        Public Shared Function Quantity(value As Decimal) As String
            If value = Decimal.Truncate(value) Then Return Decimal.Truncate(value).ToString(CultureInfo.InvariantCulture)
            Return value.ToString("0.#####", CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
