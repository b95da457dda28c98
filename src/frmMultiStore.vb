Imports System.Collections.Specialized

''' <summary>
''' Setup interview page: the number of stores and, for each store, the QuickBooks Financial class
''' that its bills carry (My.Settings.MultiStoreClasses, index = store number - 1).
''' </summary>
Public Class frmMultiStore

    Private StoreClasses As New List(Of ComboBox)

#Region "Form Events"
    Private Sub frmMultiStore_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        LoadSettings()
    End Sub

    Private Sub nStoreCount_ValueChanged(sender As Object, e As EventArgs) Handles nStoreCount.ValueChanged
        For i As Integer = 0 To StoreClasses.Count - 1
            StoreClasses(i).Visible = i < nStoreCount.Value
            pStores.Controls("lblStore" & (i + 1)).Visible = StoreClasses(i).Visible
        Next
    End Sub
#End Region

#Region "Save/Load Settings"
    Private Sub LoadSettings()
        Try
            ' Nothing when no Financial file is set up; the classes can still be typed then.
            Dim bl As New clsBillEntry
            Dim classNames() As String = bl.GetQBClassList(True)
            bl.Dispose()

            Dim saved As StringCollection = My.Settings.MultiStoreClasses
            For i As Integer = 0 To CInt(nStoreCount.Maximum) - 1
                Dim lbl As New Label With {.Name = "lblStore" & (i + 1), .Text = "Store " & (i + 1) & ":", .AutoSize = True, .Location = New Point(10, 8 + i * 28)}
                Dim cmb As New ComboBox With {.Name = "cmbStoreClass" & (i + 1), .DropDownStyle = ComboBoxStyle.DropDown, .Location = New Point(80, 5 + i * 28), .Width = 300}
                If classNames IsNot Nothing Then cmb.Items.AddRange(classNames)
                If saved IsNot Nothing AndAlso i < saved.Count Then cmb.Text = saved(i)
                pStores.Controls.Add(lbl)
                pStores.Controls.Add(cmb)
                StoreClasses.Add(cmb)
            Next

            ' Rows first follow the current count, so they match even when the stored count is out of
            ' range and throws; a different count then fires ValueChanged itself.
            nStoreCount_ValueChanged(Me, EventArgs.Empty)
            nStoreCount.Value = CInt(APP_Config.getAppSetting("MultiStoreCount"))
        Catch ex As Exception

        End Try
    End Sub

    Friend Sub SaveSettings()
        Try
            APP_Config.setAppSetting("MultiStoreCount", nStoreCount.Value)
            Dim classes As New StringCollection
            For i As Integer = 0 To CInt(nStoreCount.Value) - 1
                classes.Add(StoreClasses(i).Text)
            Next
            My.Settings.MultiStoreClasses = classes
            My.Settings.Save()
        Catch ex As Exception

        End Try
    End Sub
#End Region

End Class
