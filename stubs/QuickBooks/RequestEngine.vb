' Stand-in for the QuickBooks hosts (Point of Sale and Financial), which can't be had here: no
' COM, no Windows. This file answers request envelopes (qbposXML / qbXML) from a company file:
' queries, adds and mods of the records it holds. Every answer is computed from the file.
' Written from the program's callers, not from the vendor's code.
Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Text
Imports System.Xml

Namespace QuickBooksStandIn

    ''' <summary>One open session on a company file (what a ticket names).</summary>
    Friend NotInheritable Class Session
        Public ReadOnly Company As CompanyFile
        Public ReadOnly Iterators As New Dictionary(Of String, QueryIterator)(StringComparer.Ordinal)

        Public Sub New(company As CompanyFile)
            Me.Company = company
        End Sub
    End Class

    ''' <summary>The rest of a paged query: its records as found at the Start page.</summary>
    Friend NotInheritable Class QueryIterator
        Public ReadOnly Records As List(Of XmlElement)
        Public ReadOnly PageSize As Integer
        Public Position As Integer

        Public Sub New(records As List(Of XmlElement), pageSize As Integer)
            Me.Records = records
            Me.PageSize = pageSize
        End Sub

        Public ReadOnly Property Remaining As Integer
            Get
                Return Records.Count - Position
            End Get
        End Property
    End Class

    ''' <summary>A status to put on a response element.</summary>
    Friend NotInheritable Class RsStatus
        Public ReadOnly Code As String
        Public ReadOnly Severity As String
        Public ReadOnly Message As String

        Public Sub New(code As String, severity As String, message As String)
            Me.Code = code
            Me.Severity = severity
            Me.Message = message
        End Sub

        Public Shared ReadOnly OK As New RsStatus("0", "Info", "Status OK")
        Public Shared ReadOnly NoMatch As New RsStatus("1", "Info", "A query request did not find a matching object in QuickBooks")
    End Class

    Friend NotInheritable Class RequestEngine
        ' Status codes of the hosts' error replies that the stand-in gives.
        Private Const CodeNotFound As String = "3120"     ' object named by ListID/TxnID is not there
        Private Const CodeBadReference As String = "3140" ' a ...Ref names no record
        Private Const CodeBadIterator As String = "3170"  ' Continue with an unknown or spent iterator
        Private Const CodeBadRequest As String = "3000"   ' unknown request kind or missing element

        Private ReadOnly _session As Session
        Private ReadOnly _company As CompanyFile
        Private ReadOnly _kind As HostKind
        Private _out As XmlDocument

        Private Sub New(session As Session)
            _session = session
            _company = session.Company
            _kind = session.Company.Kind
        End Sub

        Private ReadOnly Property IsPos As Boolean
            Get
                Return _kind = HostKind.PointOfSale
            End Get
        End Property

        ''' <summary>
        ''' Answers every "...Rq" of the envelope inside QBPOSXML/QBPOSXMLMsgsRs (Point of Sale) or
        ''' QBXML/QBXMLMsgsRs (Financial). Throws when the text is not such an envelope.
        ''' </summary>
        Public Shared Function Process(session As Session, requestXml As String) As String
            Return New RequestEngine(session).Run(requestXml)
        End Function

        Private Function Run(requestXml As String) As String
            Dim rootName As String = If(IsPos, "QBPOSXML", "QBXML")
            Dim rqSetName As String = If(IsPos, "QBPOSXMLMsgsRq", "QBXMLMsgsRq")
            Dim rsSetName As String = If(IsPos, "QBPOSXMLMsgsRs", "QBXMLMsgsRs")

            If requestXml Is Nothing OrElse requestXml.Trim() = "" Then
                Throw New ArgumentException("The request is empty.")
            End If
            Dim request As New XmlDocument()
            request.XmlResolver = Nothing
            Try
                request.LoadXml(requestXml)
            Catch ex As XmlException
                Throw New ArgumentException("The request is not well-formed XML: " & ex.Message, ex)
            End Try
            If request.DocumentElement Is Nothing OrElse request.DocumentElement.Name <> rootName Then
                Throw New ArgumentException("The request must be a " & rootName & " envelope; got " &
                                            If(request.DocumentElement Is Nothing, "nothing", "<" & request.DocumentElement.Name & ">") & ".")
            End If
            Dim msgsRq As XmlElement = ChildElement(request.DocumentElement, rqSetName)
            If msgsRq Is Nothing Then
                Throw New ArgumentException("The request has no " & rqSetName & " element.")
            End If
            Dim stopOnError As Boolean = Not String.Equals(msgsRq.GetAttribute("onError").Trim(), "continueOnError", StringComparison.OrdinalIgnoreCase)

            _out = New XmlDocument()
            Dim outRoot As XmlElement = _out.CreateElement(rootName)
            _out.AppendChild(outRoot)
            Dim msgsRs As XmlElement = _out.CreateElement(rsSetName)
            outRoot.AppendChild(msgsRs)

            _company.Refresh()
            For Each rq As XmlElement In ChildElements(msgsRq)
                If Not rq.Name.EndsWith("Rq", StringComparison.Ordinal) Then Continue For
                Dim rs As XmlElement = Answer(rq)
                msgsRs.AppendChild(rs)
                If stopOnError AndAlso rs.GetAttribute("statusSeverity") = "Error" Then Exit For
            Next

            Return "<?xml version=""1.0"" ?>" & outRoot.OuterXml
        End Function

        Private Function Answer(rq As XmlElement) As XmlElement
            Dim name As String = rq.Name
            Dim rsName As String = name.Substring(0, name.Length - 2) & "Rs"
            Dim rs As XmlElement = _out.CreateElement(rsName)
            Try
                If name.EndsWith("QueryRq", StringComparison.Ordinal) AndAlso name.Length > 7 Then
                    AnswerQuery(rq, rs, name.Substring(0, name.Length - 7))
                ElseIf name.EndsWith("AddRq", StringComparison.Ordinal) AndAlso name.Length > 5 Then
                    AnswerAdd(rq, rs, name.Substring(0, name.Length - 5))
                ElseIf name.EndsWith("ModRq", StringComparison.Ordinal) AndAlso name.Length > 5 Then
                    AnswerMod(rq, rs, name.Substring(0, name.Length - 5))
                Else
                    SetStatus(rs, New RsStatus(CodeBadRequest, "Error", "The request " & name & " is not supported by this host."), rq)
                End If
            Catch ex As Exception
                rs.RemoveAll()
                SetStatus(rs, New RsStatus(CodeBadRequest, "Error", "The request " & name & " failed: " & ex.Message), rq)
            End Try
            Return rs
        End Function

        ''' <summary>
        ''' Status attributes first (statusCode, statusSeverity, statusMessage: the program reads
        ''' Attributes(0) and (1)), then the iterator ones, then requestID.
        ''' </summary>
        Private Sub SetStatus(rs As XmlElement, status As RsStatus, rq As XmlElement,
                              Optional retCount As Integer = -1, Optional remaining As Integer = -1, Optional iteratorId As String = Nothing)
            rs.Attributes.RemoveAll()
            rs.SetAttribute("statusCode", status.Code)
            rs.SetAttribute("statusSeverity", status.Severity)
            rs.SetAttribute("statusMessage", status.Message)
            If retCount >= 0 Then rs.SetAttribute("retCount", retCount.ToString(CultureInfo.InvariantCulture))
            If remaining >= 0 Then rs.SetAttribute("iteratorRemainingCount", remaining.ToString(CultureInfo.InvariantCulture))
            If iteratorId IsNot Nothing Then rs.SetAttribute("iteratorID", iteratorId)
            If rq.HasAttribute("requestID") Then rs.SetAttribute("requestID", rq.GetAttribute("requestID").Trim())
        End Sub

        ' =====================================================================================
        ' Queries
        ' =====================================================================================

        Private Sub AnswerQuery(rq As XmlElement, rs As XmlElement, kind As String)
            Dim iteratorMode As String = rq.GetAttribute("iterator").Trim()
            Dim page As List(Of XmlElement)

            If String.Equals(iteratorMode, "Continue", StringComparison.OrdinalIgnoreCase) Then
                Dim id As String = rq.GetAttribute("iteratorID").Trim()
                Dim it As QueryIterator = Nothing
                If Not _session.Iterators.TryGetValue(id, it) Then
                    SetStatus(rs, New RsStatus(CodeBadIterator, "Error", "The iteratorID """ & id & """ is not valid: it was never started in this session or it has no records left."), rq, 0, 0, id)
                    Return
                End If
                page = TakePage(it)
                If it.Remaining = 0 Then _session.Iterators.Remove(id)
                WritePage(rs, rq, page, it.Remaining, id)
                Return
            End If

            Dim found As New List(Of XmlElement)
            For Each record As XmlElement In _company.RecordsOfKind(kind)
                If Matches(rq, record) Then found.Add(Shape(rq, record))
            Next
            Dim maxReturned As Integer = ReadMaxReturned(rq)

            If String.Equals(iteratorMode, "Start", StringComparison.OrdinalIgnoreCase) Then
                Dim it As New QueryIterator(found, If(maxReturned > 0, maxReturned, Math.Max(found.Count, 1)))
                Dim id As String = "{" & Guid.NewGuid().ToString() & "}"
                page = TakePage(it)
                If it.Remaining > 0 Then _session.Iterators(id) = it
                WritePage(rs, rq, page, it.Remaining, id)
            Else
                If maxReturned > 0 AndAlso found.Count > maxReturned Then found = found.GetRange(0, maxReturned)
                WritePage(rs, rq, found, -1, Nothing)
            End If
        End Sub

        Private Shared Function TakePage(it As QueryIterator) As List(Of XmlElement)
            Dim n As Integer = Math.Min(it.PageSize, it.Remaining)
            Dim page As List(Of XmlElement) = it.Records.GetRange(it.Position, n)
            it.Position += n
            Return page
        End Function

        Private Sub WritePage(rs As XmlElement, rq As XmlElement, page As List(Of XmlElement), remaining As Integer, iteratorId As String)
            Dim status As RsStatus = If(page.Count = 0, RsStatus.NoMatch, RsStatus.OK)
            If iteratorId Is Nothing Then
                SetStatus(rs, status, rq)
            Else
                SetStatus(rs, status, rq, page.Count, remaining, iteratorId)
            End If
            For Each record As XmlElement In page
                rs.AppendChild(_out.ImportNode(record, True))
            Next
        End Sub

        Private Shared Function ReadMaxReturned(rq As XmlElement) As Integer
            Dim text As String = ChildText(rq, "MaxReturned")
            Dim n As Integer
            If text IsNot Nothing AndAlso Integer.TryParse(text.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, n) AndAlso n > 0 Then Return n
            Return 0
        End Function

        ''' <summary>The query's filters, each applied only when the request names it.</summary>
        Private Function Matches(rq As XmlElement, record As XmlElement) As Boolean
            ' ListID / FullName / TxnID: any of the values given.
            Dim listIds As List(Of String) = ChildTexts(rq, "ListID")
            If listIds.Count > 0 AndAlso Not listIds.Contains(If(ChildText(record, "ListID"), "").Trim()) Then Return False
            Dim txnIds As List(Of String) = ChildTexts(rq, "TxnID")
            If txnIds.Count > 0 AndAlso Not txnIds.Contains(If(ChildText(record, "TxnID"), "").Trim()) Then Return False
            Dim fullNames As List(Of String) = ChildTexts(rq, "FullName")
            If fullNames.Count > 0 Then
                Dim any As Boolean = False
                For Each f As String In fullNames
                    If NameMatches(record, f) Then any = True : Exit For
                Next
                If Not any Then Return False
            End If

            Dim refNumbers As List(Of String) = ChildTexts(rq, "RefNumber")
            If refNumbers.Count > 0 Then
                Dim mine As String = ChildText(record, "RefNumber")
                Dim ok As Boolean = False
                If mine IsNot Nothing Then
                    For Each r As String In refNumbers
                        If String.Equals(r, mine.Trim(), StringComparison.OrdinalIgnoreCase) Then ok = True : Exit For
                    Next
                End If
                If Not ok Then Return False
            End If

            ' Transaction dates: TxnDateRangeFilter/FromTxnDate-ToTxnDate, or the two bare.
            Dim dateHolder As XmlElement = If(ChildElement(rq, "TxnDateRangeFilter"), rq)
            If Not InRange(ChildText(record, "TxnDate"), ChildText(dateHolder, "FromTxnDate"), ChildText(dateHolder, "ToTxnDate"), True) Then Return False

            ' Modification time: ModifiedDateRangeFilter/FromModifiedDate-ToModifiedDate, or bare.
            Dim modHolder As XmlElement = If(ChildElement(rq, "ModifiedDateRangeFilter"), rq)
            If Not InRange(ChildText(record, "TimeModified"), ChildText(modHolder, "FromModifiedDate"), ChildText(modHolder, "ToModifiedDate"), False) Then Return False

            ' ActiveStatus: ActiveOnly, InactiveOnly or All (a record without IsActive is active).
            Dim activeStatus As String = ChildText(rq, "ActiveStatus")
            If activeStatus IsNot Nothing Then
                Dim isActive As Boolean = Not String.Equals(If(ChildText(record, "IsActive"), "true").Trim(), "false", StringComparison.OrdinalIgnoreCase)
                Select Case activeStatus.Trim().ToLowerInvariant()
                    Case "activeonly"
                        If Not isActive Then Return False
                    Case "inactiveonly"
                        If isActive Then Return False
                End Select
            End If

            Dim accountTypes As List(Of String) = ChildTexts(rq, "AccountType")
            If accountTypes.Count > 0 Then
                Dim mine As String = If(ChildText(record, "AccountType"), "").Trim()
                Dim ok As Boolean = False
                For Each t As String In accountTypes
                    If String.Equals(t, mine, StringComparison.OrdinalIgnoreCase) Then ok = True : Exit For
                Next
                If Not ok Then Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' True when the value lies in [from, to]. Dates compare by day (a bare "to" date takes
        ''' its whole day); a record without the value never matches a named range.
        ''' </summary>
        Private Shared Function InRange(value As String, fromText As String, toText As String, byDay As Boolean) As Boolean
            If fromText Is Nothing AndAlso toText Is Nothing Then Return True
            Dim v As DateTime
            If value Is Nothing OrElse Not QbText.TryDate(value, v) Then Return False
            If byDay Then v = v.Date
            Dim bound As DateTime
            If fromText IsNot Nothing AndAlso QbText.TryDate(fromText, bound) Then
                If byDay Then bound = bound.Date
                If v < bound Then Return False
            End If
            If toText IsNot Nothing AndAlso QbText.TryDate(toText, bound) Then
                If byDay Then
                    If v > bound.Date Then Return False
                ElseIf toText.Trim().Length <= 10 Then
                    If v >= bound.Date.AddDays(1) Then Return False
                Else
                    If v > bound Then Return False
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' The copy of a record that a query returns: IncludeRetElement keeps only the named
        ''' elements; DataExtRet comes only when the request names an OwnerID (and only that
        ''' owner's); Financial line items ("...LineRet") only with IncludeLineItems.
        ''' </summary>
        Private Function Shape(rq As XmlElement, record As XmlElement) As XmlElement
            Dim copy As XmlElement = DirectCast(record.CloneNode(True), XmlElement)
            Dim include As List(Of String) = ChildTexts(rq, "IncludeRetElement")
            Dim owners As List(Of String) = ChildTexts(rq, "OwnerID")
            Dim withLines As Boolean = IsPos OrElse IsTrue(ChildText(rq, "IncludeLineItems"))

            Dim drop As New List(Of XmlElement)
            For Each child As XmlElement In ChildElements(copy)
                If child.Name = "DataExtRet" Then
                    If owners.Count = 0 Then
                        drop.Add(child)
                    Else
                        Dim owner As String = If(ChildText(child, "OwnerID"), "0")
                        Dim ok As Boolean = False
                        For Each o As String In owners
                            If SameOwner(o, owner) Then ok = True : Exit For
                        Next
                        If Not ok Then drop.Add(child)
                    End If
                ElseIf include.Count > 0 AndAlso Not include.Contains(child.Name) Then
                    drop.Add(child)
                ElseIf Not withLines AndAlso (child.Name.EndsWith("LineRet", StringComparison.Ordinal) OrElse child.Name.EndsWith("LineGroupRet", StringComparison.Ordinal)) Then
                    drop.Add(child)
                End If
            Next
            For Each child As XmlElement In drop
                copy.RemoveChild(child)
            Next
            Return copy
        End Function

        Private Shared Function SameOwner(a As String, b As String) As Boolean
            Dim x As String = NormalOwner(a)
            Dim y As String = NormalOwner(b)
            Return String.Equals(x, y, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function NormalOwner(owner As String) As String
            Dim t As String = If(owner, "").Trim().Trim("{"c, "}"c)
            If t = "" OrElse t = "0" OrElse t = "00000000-0000-0000-0000-000000000000" Then Return "0"
            Return t
        End Function

        ' =====================================================================================
        ' References
        ' =====================================================================================

        ''' <summary>The object kinds a "...Ref" element may name.</summary>
        Private Shared Function RefKinds(refName As String) As String()
            Select Case refName
                Case "VendorRef", "PrefVendorRef"
                    Return New String() {"Vendor"}
                Case "CustomerRef"
                    Return New String() {"Customer"}
                Case "ClassRef"
                    Return New String() {"Class"}
                Case "ItemRef"
                    Return New String() {"Item"}
                Case "EntityRef", "PayeeEntityRef"
                    Return New String() {"Vendor", "Customer", "Employee", "OtherName"}
                Case Else
                    If refName.EndsWith("AccountRef", StringComparison.Ordinal) Then Return New String() {"Account"}
                    Return New String() {refName.Substring(0, refName.Length - 3)}
            End Select
        End Function

        ''' <summary>How a host's message names the kind of a reference ("Vendor", "Account"...).</summary>
        Private Shared Function RefKindTitle(refName As String) As String
            Dim kinds As String() = RefKinds(refName)
            If kinds.Length > 1 Then Return "Entity"
            Return SpacedWords(kinds(0))
        End Function

        Private Shared Function SpacedWords(name As String) As String
            Dim sb As New StringBuilder()
            For i As Integer = 0 To name.Length - 1
                If i > 0 AndAlso Char.IsUpper(name(i)) AndAlso Not Char.IsUpper(name(i - 1)) Then sb.Append(" "c)
                sb.Append(name(i))
            Next
            Return sb.ToString()
        End Function

        ''' <summary>The record a "...Ref" names by ListID or FullName, or Nothing.</summary>
        Private Function ResolveRef(refEl As XmlElement) As XmlElement
            Dim listId As String = ChildText(refEl, "ListID")
            Dim fullName As String = ChildText(refEl, "FullName")
            If listId Is Nothing AndAlso fullName Is Nothing Then Return Nothing
            For Each kind As String In RefKinds(refEl.Name)
                For Each record As XmlElement In _company.RecordsOfKind(kind)
                    If listId IsNot Nothing Then
                        If If(ChildText(record, "ListID"), "").Trim() = listId.Trim() Then Return record
                    ElseIf NameMatches(record, fullName) Then
                        Return record
                    End If
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>A record's name as references carry it: FullName, else Name, else CompanyName.</summary>
        Private Shared Function RecordName(record As XmlElement) As String
            Dim n As String = ChildText(record, "FullName")
            If n Is Nothing Then n = ChildText(record, "Name")
            If n Is Nothing Then n = ChildText(record, "CompanyName")
            Return If(n, "")
        End Function

        Private Shared Function NameMatches(record As XmlElement, name As String) As Boolean
            Dim wanted As String = If(name, "").Trim()
            If wanted = "" Then Return False
            For Each field As String In New String() {"FullName", "Name", "CompanyName"}
                Dim v As String = ChildText(record, field)
                If v IsNot Nothing AndAlso String.Equals(v.Trim(), wanted, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The first "...Ref" under the element that names no record, as a 3140 status; Nothing
        ''' when every reference is good.
        ''' </summary>
        Private Function CheckRefs(holder As XmlElement, objectKind As String) As RsStatus
            For Each n As XmlNode In holder.GetElementsByTagName("*")
                Dim e As XmlElement = DirectCast(n, XmlElement)
                If e.Name.EndsWith("Ref", StringComparison.Ordinal) AndAlso e.Name.Length > 3 Then
                    If ResolveRef(e) Is Nothing Then
                        Dim shown As String = ChildText(e, "FullName")
                        If shown Is Nothing Then shown = If(ChildText(e, "ListID"), "")
                        Return New RsStatus(CodeBadReference, "Error",
                            "There is an invalid reference to QuickBooks " & RefKindTitle(e.Name) & " """ & shown.Trim() & """ in the " & SpacedWords(objectKind) & ". " &
                            "QuickBooks error message: Invalid argument.  The specified record does not exist in the list.")
                    End If
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>A reference as the host stores it: both ListID and FullName of the record.</summary>
        Private Function CompletedRef(refEl As XmlElement) As XmlElement
            Dim record As XmlElement = ResolveRef(refEl)
            Dim doc As XmlDocument = _company.Document
            Dim e As XmlElement = doc.CreateElement(refEl.Name)
            Dim id As String = If(ChildText(record, "ListID"), If(ChildText(refEl, "ListID"), ""))
            AppendText(e, "ListID", id.Trim())
            AppendText(e, "FullName", RecordName(record))
            Return e
        End Function

        ' =====================================================================================
        ' Adds
        ' =====================================================================================

        Private Sub AnswerAdd(rq As XmlElement, rs As XmlElement, kind As String)
            Dim addEl As XmlElement = ChildElement(rq, kind & "Add")
            If addEl Is Nothing Then
                SetStatus(rs, New RsStatus(CodeBadRequest, "Error", "The request " & rq.Name & " has no " & kind & "Add element."), rq)
                Return
            End If
            Dim bad As RsStatus = CheckRefs(addEl, kind)
            If bad IsNot Nothing Then
                SetStatus(rs, bad, rq)
                Return
            End If

            Dim doc As XmlDocument = _company.Document
            Dim record As XmlElement = doc.CreateElement(kind & "Ret")
            Dim stamp As String = QbText.Now()
            ' Every add gets a TxnID, and on Financial also a TxnNumber, whatever its kind. The
            ' hosts instead give a list record, such as the VendorRet of a VendorAdd, a ListID and
            ' no TxnNumber. So a list record added here can't be found afterwards by a query, a
            ' reference or a mod that names it by ListID.
            AppendText(record, "TxnID", _company.NewId())
            AppendText(record, "TimeCreated", stamp)
            AppendText(record, "TimeModified", stamp)
            If Not IsPos Then
                AppendText(record, "EditSequence", EditSequenceNow())
                AppendText(record, "TxnNumber", _company.NextTxnNumber())
            End If

            For Each child As XmlElement In ChildElements(addEl)
                If child.Name.EndsWith("Add", StringComparison.Ordinal) AndAlso child.Name.Length > 3 Then
                    record.AppendChild(LineFromAdd(child))
                Else
                    record.AppendChild(StoredField(child))
                End If
            Next

            If Not IsPos AndAlso (kind = "Bill" OrElse kind = "VendorCredit") Then
                If ChildElement(record, "APAccountRef") Is Nothing Then
                    Dim ap As XmlElement = FirstAccountOfType("AccountsPayable")
                    If ap IsNot Nothing Then
                        Dim refEl As XmlElement = doc.CreateElement("APAccountRef")
                        AppendText(refEl, "ListID", If(ChildText(ap, "ListID"), ""))
                        AppendText(refEl, "FullName", RecordName(ap))
                        InsertAfter(record, refEl, "VendorRef")
                    End If
                End If
            End If
            SetTotals(record, kind)

            _company.Root.AppendChild(record)
            _company.Save()
            SetStatus(rs, RsStatus.OK, rq)
            rs.AppendChild(_out.ImportNode(record, True))
        End Sub

        Private Function FirstAccountOfType(accountType As String) As XmlElement
            For Each a As XmlElement In _company.Records("AccountRet")
                If String.Equals(If(ChildText(a, "AccountType"), "").Trim(), accountType, StringComparison.OrdinalIgnoreCase) Then Return a
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' "...LineAdd" becomes "...LineRet". An amount the request left out is the quantity times
        ''' the rate (or cost / price).
        ''' </summary>
        Private Function LineFromAdd(lineAdd As XmlElement) As XmlElement
            Dim doc As XmlDocument = _company.Document
            Dim line As XmlElement = doc.CreateElement(lineAdd.Name.Substring(0, lineAdd.Name.Length - 3) & "Ret")
            If Not IsPos Then AppendText(line, "TxnLineID", _company.NewId())
            For Each child As XmlElement In ChildElements(lineAdd)
                line.AppendChild(StoredField(child))
            Next
            If ChildElement(line, "Amount") Is Nothing Then
                Dim qty, rate As Decimal
                Dim rateText As String = If(ChildText(line, "Rate"), If(ChildText(line, "Cost"), ChildText(line, "SalesPrice")))
                If QbText.TryAmount(ChildText(line, "Quantity"), qty) AndAlso QbText.TryAmount(rateText, rate) Then
                    line.AppendChild(MakeText("Amount", QbText.Amount(qty * rate)))
                End If
            End If
            Return line
        End Function

        ''' <summary>A field of a request as the record keeps it: a "...Ref" completed, anything else copied.</summary>
        Private Function StoredField(field As XmlElement) As XmlElement
            If field.Name.EndsWith("Ref", StringComparison.Ordinal) Then Return CompletedRef(field)
            Return DirectCast(_company.Document.ImportNode(field, True), XmlElement)
        End Function

        ''' <summary>The totals a transaction carries, summed from its lines.</summary>
        Private Sub SetTotals(record As XmlElement, kind As String)
            Dim lines As New List(Of XmlElement)
            For Each child As XmlElement In ChildElements(record)
                If child.Name.EndsWith("LineRet", StringComparison.Ordinal) Then lines.Add(child)
            Next
            If lines.Count = 0 Then Return

            Dim sum As Decimal = 0D
            For Each l As XmlElement In lines
                Dim v As Decimal
                If QbText.TryAmount(ChildText(l, "Amount"), v) Then sum += v
            Next
            ' Only Bill and VendorCredit get a total here. Other transaction kinds are stored
            ' without the totals that the Financial host computes for them, such as an invoice's
            ' Subtotal.
            Select Case kind
                Case "Bill"
                    PutBeforeLines(record, "AmountDue", QbText.Amount(sum))
                    If ChildElement(record, "IsPaid") Is Nothing Then PutBeforeLines(record, "IsPaid", "false")
                Case "VendorCredit"
                    PutBeforeLines(record, "CreditAmount", QbText.Amount(sum))
            End Select
        End Sub

        ' =====================================================================================
        ' Mods
        ' =====================================================================================

        Private Sub AnswerMod(rq As XmlElement, rs As XmlElement, kind As String)
            Dim modEl As XmlElement = ChildElement(rq, kind & "Mod")
            If modEl Is Nothing Then
                SetStatus(rs, New RsStatus(CodeBadRequest, "Error", "The request " & rq.Name & " has no " & kind & "Mod element."), rq)
                Return
            End If
            Dim idName As String = If(ChildElement(modEl, "ListID") IsNot Nothing, "ListID", "TxnID")
            Dim id As String = If(ChildText(modEl, idName), "").Trim()
            Dim record As XmlElement = Nothing
            For Each r As XmlElement In _company.Records(kind & "Ret")
                If If(ChildText(r, idName), "").Trim() = id Then record = r : Exit For
            Next
            If record Is Nothing OrElse id = "" Then
                SetStatus(rs, New RsStatus(CodeNotFound, "Error", "Object """ & id & """ specified in the request cannot be found."), rq)
                Return
            End If
            Dim bad As RsStatus = CheckRefs(modEl, kind)
            If bad IsNot Nothing Then
                SetStatus(rs, bad, rq)
                Return
            End If

            ' Work on a copy, so a failure part way leaves the record as it was.
            Dim work As XmlElement = DirectCast(record.CloneNode(True), XmlElement)
            Dim storeChanged As Boolean = False
            For Each child As XmlElement In ChildElements(modEl)
                ' EditSequence is neither required nor compared here: any mod is applied and the
                ' stored value is only moved on. The Financial host refuses a mod whose
                ' EditSequence is missing or out of date.
                If child.Name = idName OrElse child.Name = "EditSequence" Then Continue For
                ' Each child replaces the first stored child of the same name. So a ...LineMod is
                ' kept as a copy of itself, rather than editing the line its TxnLineID names as
                ' the Financial host does, and the totals are not summed again after the change.
                Dim replacement As XmlElement = StoredField(child)
                Dim existing As XmlElement = ChildElement(work, child.Name)
                If existing IsNot Nothing Then
                    work.ReplaceChild(replacement, existing)
                Else
                    InsertBeforeTail(work, replacement)
                End If
                If IsOnHandStore(child.Name) Then storeChanged = True
            Next

            If storeChanged Then
                Dim total As Decimal = 0D
                For Each c As XmlElement In ChildElements(work)
                    Dim v As Decimal
                    If IsOnHandStore(c.Name) AndAlso QbText.TryAmount(c.InnerText, v) Then total += v
                Next
                Dim qoh As XmlElement = ChildElement(work, "QuantityOnHand")
                If qoh Is Nothing Then
                    InsertBeforeTail(work, MakeText("QuantityOnHand", QbText.Quantity(total)))
                Else
                    qoh.InnerText = QbText.Quantity(total)
                End If
            End If
            Dim tm As XmlElement = ChildElement(work, "TimeModified")
            If tm IsNot Nothing Then tm.InnerText = QbText.Now() Else InsertBeforeTail(work, MakeText("TimeModified", QbText.Now()))
            Dim es As XmlElement = ChildElement(work, "EditSequence")
            If es IsNot Nothing Then es.InnerText = EditSequenceNow(es.InnerText)

            _company.Root.ReplaceChild(work, record)
            _company.Save()
            SetStatus(rs, RsStatus.OK, rq)
            rs.AppendChild(_out.ImportNode(work, True))
        End Sub

        Private Shared Function IsOnHandStore(name As String) As Boolean
            If Not name.StartsWith("OnHandStore", StringComparison.Ordinal) Then Return False
            Dim digits As String = name.Substring(11)
            If digits.Length = 0 Then Return False
            For Each c As Char In digits
                If Not Char.IsDigit(c) Then Return False
            Next
            Return True
        End Function

        Private Shared Function EditSequenceNow(Optional previous As String = Nothing) As String
            Dim seconds As Long = CLng(Math.Floor((DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds))
            Dim prev As Long
            If previous IsNot Nothing AndAlso Long.TryParse(previous.Trim(), prev) AndAlso prev >= seconds Then seconds = prev + 1
            Return seconds.ToString(CultureInfo.InvariantCulture)
        End Function

        ' =====================================================================================
        ' XML helpers
        ' =====================================================================================

        Private Shared Function ChildElements(parent As XmlElement) As List(Of XmlElement)
            Dim list As New List(Of XmlElement)
            For Each n As XmlNode In parent.ChildNodes
                Dim e As XmlElement = TryCast(n, XmlElement)
                If e IsNot Nothing Then list.Add(e)
            Next
            Return list
        End Function

        Private Shared Function ChildElement(parent As XmlElement, name As String) As XmlElement
            If parent Is Nothing Then Return Nothing
            For Each n As XmlNode In parent.ChildNodes
                Dim e As XmlElement = TryCast(n, XmlElement)
                If e IsNot Nothing AndAlso e.Name = name Then Return e
            Next
            Return Nothing
        End Function

        Private Shared Function ChildText(parent As XmlElement, name As String) As String
            Dim e As XmlElement = ChildElement(parent, name)
            If e Is Nothing Then Return Nothing
            Return e.InnerText
        End Function

        Private Shared Function ChildTexts(parent As XmlElement, name As String) As List(Of String)
            Dim list As New List(Of String)
            For Each e As XmlElement In ChildElements(parent)
                If e.Name = name Then list.Add(e.InnerText.Trim())
            Next
            Return list
        End Function

        Private Shared Function IsTrue(text As String) As Boolean
            If text Is Nothing Then Return False
            Dim t As String = text.Trim().ToLowerInvariant()
            Return t = "true" OrElse t = "1"
        End Function

        Private Function MakeText(name As String, value As String) As XmlElement
            Dim e As XmlElement = _company.Document.CreateElement(name)
            e.InnerText = value
            Return e
        End Function

        Private Shared Sub AppendText(parent As XmlElement, name As String, value As String)
            Dim e As XmlElement = parent.OwnerDocument.CreateElement(name)
            e.InnerText = value
            parent.AppendChild(e)
        End Sub

        ''' <summary>Inserts after the named child, or at the start of the fields when it is missing.</summary>
        Private Shared Sub InsertAfter(record As XmlElement, e As XmlElement, afterName As String)
            Dim anchor As XmlElement = ChildElement(record, afterName)
            If anchor IsNot Nothing Then
                record.InsertAfter(e, anchor)
            Else
                InsertBeforeTail(record, e)
            End If
        End Sub

        ''' <summary>Sets a field, placing a new one before the line items and custom fields.</summary>
        Private Shared Sub PutBeforeLines(record As XmlElement, name As String, value As String)
            Dim existing As XmlElement = ChildElement(record, name)
            If existing IsNot Nothing Then
                existing.InnerText = value
            Else
                Dim e As XmlElement = record.OwnerDocument.CreateElement(name)
                e.InnerText = value
                InsertBeforeTail(record, e)
            End If
        End Sub

        ''' <summary>Inserts before the first line item ("...Ret" child) or custom field.</summary>
        Private Shared Sub InsertBeforeTail(record As XmlElement, e As XmlElement)
            For Each c As XmlElement In ChildElements(record)
                If c.Name.EndsWith("Ret", StringComparison.Ordinal) Then
                    record.InsertBefore(e, c)
                    Return
                End If
            Next
            record.AppendChild(e)
        End Sub
    End Class

End Namespace
