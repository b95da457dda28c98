''' <summary>
''' Dialog that collects a date range and, optionally, a store number. The constructor stores the
''' preselected dates and the store option. Load copies them into the pickers and fills the store
''' list. Continue reads the choices into the public fields and hides the form so the caller can
''' read them afterwards.
''' </summary>
Public Class frmDateSelection
    Public StartDate As Date
    Public EndDate As Date
    Public StoreFilter As Integer

    Private inStartDate As Date
    Private inEndDate As Date
    Private inShowStoreSelection As Boolean

    ''' <summary>
    ''' Combo box item pairing a display name, shown through ToString, with a numeric value read
    ''' back on Continue.
    ''' </summary>
    Public Class clsNameValuePair
        Private strName As String
        Private lngValue As Long

        Public Sub New(ByVal NewValue As Long, ByVal NewName As String) 'Set the values and name
            lngValue = NewValue
            strName = NewName
        End Sub

        Public Sub New() 'No New values
            lngValue = 0
            strName = String.Empty
        End Sub


        Public Overrides Function ToString() As String 'Show the friendly name
            Return strName
        End Function

        Public Property Name() As String
            Get
                Return strName
            End Get
            Set(ByVal NewName As String)
                strName = NewName
            End Set
        End Property

        Public Property Value() As Long
            Get
                Return lngValue
            End Get
            Set(ByVal NewValue As Long)
                lngValue = NewValue
            End Set
        End Property
    End Class

    Private Sub cmdContinue_Click(sender As System.Object, e As System.EventArgs) Handles cmdContinue.Click
        StartDate = dtpStartDate.Value
        EndDate = dtpEndDate.Value

        ' Every list item is a clsNameValuePair, so the cast holds; Nothing occurs only when no
        ' item is selected and maps to 0, the same as All.
        Dim NVP As clsNameValuePair = cmbStoreNumberFilter.SelectedItem
        If NVP Is Nothing Then
            StoreFilter = 0
        Else
            StoreFilter = NVP.Value
        End If

        ' Hides rather than closes so the caller can still read the fields.
        Me.Hide()
    End Sub

    Private Sub frmDateSelection_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        dtpStartDate.Value = inStartDate
        dtpEndDate.Value = inEndDate

        If inShowStoreSelection Then
            ' Index 0 is All (value 0), followed by stores 1 through 20, so item n carries value
            ' n.
            cmbStoreNumberFilter.Items.Add(New clsNameValuePair(0, "All"))
            For n As Integer = 1 To 20
                cmbStoreNumberFilter.Items.Add(New clsNameValuePair(n, n.ToString))
            Next
        Else
            ' The hidden list still holds All so that StoreFilter comes out 0.
            cmbStoreNumberFilter.Items.Add(New clsNameValuePair(0, "All"))
            cmbStoreNumberFilter.Visible = False
            lblStoreNumberFilter.Visible = False
        End If
        cmbStoreNumberFilter.SelectedIndex = 0
    End Sub

    Public Sub New(ByVal PreSelectedStartDate As Date, ByVal PreSelectedEndDate As Date, ShowStoreSelection As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Reset so the caller sees no dates until Continue is pressed.
        StartDate = Nothing
        EndDate = Nothing
        inStartDate = PreSelectedStartDate
        inEndDate = PreSelectedEndDate
        inShowStoreSelection = ShowStoreSelection

    End Sub
End Class
