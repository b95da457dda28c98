' Stand-in for the DataDynamics ActiveReports report engine: a plain engine written for this
' program, not the real library. Access to the current data row during a run.

Namespace DataDynamics.ActiveReports

    ''' <summary>One column of the current row.</summary>
    Public Class Field
        Private ReadOnly _layer As DataLayer
        Private ReadOnly _name As String

        Friend Sub New(ByVal layer As DataLayer, ByVal name As String)
            _layer = layer
            _name = name
        End Sub

        ''' <summary>The current row's value (DBNull for NULL, for a missing column, or when there is
        ''' no current row).</summary>
        Public ReadOnly Property Value As Object
            Get
                Return _layer.GetValue(_name)
            End Get
        End Property
    End Class

    ''' <summary>The columns of the data source, looked up by name without regard to case.</summary>
    Public Class FieldCollection
        Private ReadOnly _layer As DataLayer

        Friend Sub New(ByVal layer As DataLayer)
            _layer = layer
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return New Field(_layer, name)
            End Get
        End Property
    End Class

    ''' <summary>The report's data: all rows read from the DataSource, and the current one.</summary>
    Public Class DataLayer
        Private ReadOnly _columns As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _rows As New List(Of Object())
        Private _current As Integer = -1
        Private ReadOnly _fields As FieldCollection

        Friend Sub New()
            _fields = New FieldCollection(Me)
        End Sub

        Public ReadOnly Property Fields As FieldCollection
            Get
                Return _fields
            End Get
        End Property

        ''' <summary>DataLayer()!Name is the same as Fields("Name").</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return _fields(name)
            End Get
        End Property

        Friend ReadOnly Property RowCount As Integer
            Get
                Return _rows.Count
            End Get
        End Property

        Friend Property CurrentRow As Integer
            Get
                Return _current
            End Get
            Set(ByVal value As Integer)
                _current = value
            End Set
        End Property

        ''' <summary>Reads every row of an IDataReader (e.g. an open SQLiteDataReader) or a DataTable.
        ''' A reader is closed afterwards.</summary>
        Friend Sub Load(ByVal source As Object)
            _columns.Clear()
            _rows.Clear()
            _current = -1
            If source Is Nothing Then Return
            If TypeOf source Is System.Data.DataTable Then
                source = CType(source, System.Data.DataTable).CreateDataReader()
            End If
            Dim reader As System.Data.IDataReader = TryCast(source, System.Data.IDataReader)
            If reader Is Nothing Then
                Throw New ArgumentException("DataSource must be an IDataReader or a DataTable.")
            End If
            Try
                For i As Integer = 0 To reader.FieldCount - 1
                    Dim n As String = reader.GetName(i)
                    If Not _columns.ContainsKey(n) Then _columns.Add(n, i)
                Next
                While reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    reader.GetValues(values)
                    _rows.Add(values)
                End While
            Finally
                reader.Close()
            End Try
        End Sub

        Friend Function GetValue(ByVal name As String) As Object
            If _current < 0 OrElse _current >= _rows.Count Then Return DBNull.Value
            Dim i As Integer
            If name Is Nothing OrElse Not _columns.TryGetValue(name, i) Then Return DBNull.Value
            Dim v As Object = _rows(_current)(i)
            If v Is Nothing Then Return DBNull.Value
            Return v
        End Function

        ''' <summary>The value as plain text: NULL, a missing column or no current row give "".</summary>
        Friend Function GetText(ByVal name As String) As String
            Dim v As Object = GetValue(name)
            If v Is DBNull.Value Then Return ""
            Return CStr(v)
        End Function
    End Class

End Namespace
