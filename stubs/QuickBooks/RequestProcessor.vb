' Stand-in for the QuickBooks Point of Sale request processor (a host program that can't be had
' here: no COM, no Windows). It answers qbposXML requests from the company files in the data
' folder (QB_STANDIN_DATA, else QuickBooksData beside this DLL), one "<Company>.pos.xml" per
' company. Written from the program's callers, not from the vendor's code.
Imports System
Imports System.Collections.Generic
Imports System.Xml
Imports QuickBooksStandIn

Namespace Interop.QBPOSXMLRPLIB
    Public Class RequestProcessor
        Inherits HostProcessor

        ''' <summary>The qbposXML message set versions this stand-in understands (last = newest).</summary>
        Private Shared ReadOnly SupportedVersions As String() = {"1.0", "2.0", "3.0"}

        Public Sub New()
            MyBase.New("QuickBooks Point of Sale")
        End Sub

        ''' <summary>
        ''' Opens the company named by "Company Data=" in a connection string such as
        ''' "Computer Name=POS1;Company Data=Sample Store;Version=12" and returns its ticket.
        ''' </summary>
        Public Function BeginSession(connStr As String) As String
            CheckConnected()
            Dim companyName As String = Nothing
            For Each part As String In If(connStr, "").Split(";"c)
                Dim eq As Integer = part.IndexOf("="c)
                If eq > 0 AndAlso String.Equals(part.Substring(0, eq).Trim(), "Company Data", StringComparison.OrdinalIgnoreCase) Then
                    companyName = part.Substring(eq + 1).Trim()
                End If
            Next
            If String.IsNullOrEmpty(companyName) Then
                Throw New ArgumentException("The connection string """ & connStr & """ names no company (Company Data=...).")
            End If
            Dim file As String = CompanyFolder.FindPosCompany(companyName)
            If file Is Nothing Then
                Dim known As New List(Of String)
                For Each f As String In CompanyFolder.CompanyFiles(CompanyFolder.PosSuffix)
                    known.Add(CompanyFolder.PosCompanyName(f))
                Next
                Throw New ArgumentException("QuickBooks Point of Sale could not find the company data """ & companyName & """ in " &
                                            CompanyFolder.DataFolder() & ". Companies there: " &
                                            If(known.Count = 0, "none", String.Join(", ", known.ToArray())) & ".")
            End If
            Return OpenSession(file, HostKind.PointOfSale)
        End Function

        ''' <summary>
        ''' Lists the companies of the data folder as
        ''' &lt;POSServers&gt;&lt;POSServer&gt;&lt;ServerName/&gt;&lt;CompanyName/&gt;&lt;Version/&gt;&lt;/POSServer&gt;...,
        ''' without an XML declaration. A company file whose root says Practice="true" is a
        ''' practice company and is listed only when isPractice is True.
        ''' </summary>
        Public Function POSServers(isPractice As Boolean) As String
            Dim doc As New XmlDocument()
            Dim root As XmlElement = doc.CreateElement("POSServers")
            doc.AppendChild(root)
            For Each f As String In CompanyFolder.CompanyFiles(CompanyFolder.PosSuffix)
                Dim version As String = "12"
                Dim practice As Boolean = False
                Try
                    Dim company As CompanyFile = CompanyFile.Open(f, HostKind.PointOfSale)
                    company.Refresh()
                    version = company.Setting("Version", "12")
                    practice = String.Equals(company.Setting("Practice", "false"), "true", StringComparison.OrdinalIgnoreCase)
                Catch ex As InvalidOperationException
                    Continue For
                End Try
                If practice <> isPractice Then Continue For
                Dim server As XmlElement = doc.CreateElement("POSServer")
                Dim e As XmlElement = doc.CreateElement("ServerName")
                e.InnerText = Environment.MachineName
                server.AppendChild(e)
                e = doc.CreateElement("CompanyName")
                e.InnerText = CompanyFolder.PosCompanyName(f)
                server.AppendChild(e)
                e = doc.CreateElement("Version")
                e.InnerText = version
                server.AppendChild(e)
                root.AppendChild(server)
            Next
            If Not root.HasChildNodes Then Return "<POSServers></POSServers>"
            Return root.OuterXml
        End Function

        ''' <summary>The qbposXML versions the session's host supports; the last is the newest.</summary>
        Default Public ReadOnly Property QBPOSXMLVersionsForSession(ticket As String) As String()
            Get
                SessionFor(ticket)
                Return DirectCast(SupportedVersions.Clone(), String())
            End Get
        End Property

    End Class
End Namespace
