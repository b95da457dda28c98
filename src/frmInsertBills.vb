''' <summary>
''' Fills the class and AP account choices from clsBillEntry and the saved settings, then enters
''' bills, deposit-based bills and returns for the import date range held in the settings. Load
''' fills the combo boxes only while the class list is still empty. Each handler creates and
''' disposes its own clsBillEntry. Errors are written to the local log and shown in a message box;
''' they are not rethrown.
''' </summary>
Public Class frmInsertBills
    Private Sub frmInsertBills_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' This guard stops a repeated Load from adding duplicate entries to the combo boxes.
            If cmbClassName.Items.Count = 0 Then
                Dim bl As New clsBillEntry
                ' With more than one store and QuickBooks POS, the class is one fixed choice.
                ' Otherwise the QB class list is loaded, and "Mapped With Sales" is offered first
                ' only when POS is off.
                If (CInt(getAppSetting("MultiStoreCount")) > 1 AndAlso CBool(getAppSetting("UseQuickBooksPOS"))) Then
                    Me.cmbClassName.Items.Add("Defined in Options")
                Else
                    If Not CBool(getAppSetting("UseQuickBooksPOS")) Then
                        Me.cmbClassName.Items.Add("Mapped With Sales")
                    End If
                    ' The nested Try means a failed class list still lets the AP account list
                    ' load.
                    Try
                        Dim arrEClasses() As String = bl.GetQBClassList(False)
                        If arrEClasses IsNot Nothing Then
                            For i As Integer = 0 To UBound(arrEClasses)
                                Me.cmbClassName.Items.Add(arrEClasses(i))
                            Next
                        End If
                    Catch ex As Exception
                        MsgBox("Error Loading QB Class List: " & ex.Message)
                    End Try
                End If

                'load ap
                Try
                    Dim cstAPAccounts As Collection = bl.GetQBApAccountList
                    ' A VB Collection is 1-based, so the loop runs from 1 to Count.
                    For i As Integer = 1 To cstAPAccounts.Count
                        Me.cmbAPAccountRef.Items.Add(cstAPAccounts.Item(i))
                    Next
                Catch ex As Exception
                    MsgBox("Error Loading AP Account List: " & ex.Message)
                End Try


                bl.Dispose()
                Me.txtRefNumber.Text = getAppSetting("BillRefNumber")
                Me.cmbAPAccountRef.Text = getAppSetting("BillAPAccount")
                ' Unlike the test above, this one ignores the POS setting. The text is set
                ' directly and the box is disabled even when that item was never added to the
                ' list.
                If CInt(getAppSetting("MultiStoreCount")) > 1 Then
                    Me.cmbClassName.Text = "Defined in Options"
                    Me.cmbClassName.Enabled = False
                Else
                    Me.cmbClassName.Text = getAppSetting("BillClass")
                End If
                Me.txtMemo.Text = getAppSetting("BillMemo")
            End If
        Catch ex As Exception
            WriteLocalLog("frmInsertBills.Load() --- " & ex.Message, "Error")
            MsgBox("Error Loading Bill Entry Screen: " & ex.Message)
        End Try
    End Sub

    Private Sub btnInsertBills_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertBills.Click
        Dim bl As clsBillEntry = Nothing
        Try
            If Not IsDate(DateValue(dtpBillDate.Value)) Then
                MsgBox("Please enter a valid bill entry date")
                dtpBillDate.Focus()
                Return
            End If

            If Not IsDate(DateValue(dtpBillDueDate.Value)) Then
                MsgBox("Please enter a valid bill due date")
                dtpBillDueDate.Focus()
                Return
            End If

            ' The date range comes from the settings, not from the form. Each setting string is
            ' converted to a Date here.
            Dim dtmStart As Date = getAppSetting("ImportStartDate")
            Dim dtmEnd As Date = getAppSetting("ImportEndDate")
            bl = New clsBillEntry
            frmMain.pb.Visible = True
            frmMain.lblStatus.Visible = True
            ' Bills from deposits are entered first, and only when sales orders are processed.
            If CBool(getAppSetting("ProcessSalesOrders")) Then
                bl.EnterBillsFromDeposits(dtmStart, dtmEnd, dtpBillDate.Value, dtpBillDueDate.Value, txtMemo.Text, cmbClassName.Text, cmbAPAccountRef.Text)
            End If
            Dim blnDetailCust As Boolean = CBool(getAppSetting("LinkBillLinesToCustomers"))
            bl.EnterBill(dtmStart, dtmEnd, dtpBillDate.Value, dtpBillDueDate.Value, txtMemo.Text, txtRefNumber.Text, cmbClassName.Text, cmbAPAccountRef.Text, blnDetailCust)
            ' Only the result of EnterReturns decides the success message and whether the class
            ' choice is saved. No result is read from EnterBill.
            Dim blnResult As Boolean = bl.EnterReturns(dtmStart, dtmEnd, dtpBillDate.Value, dtpBillDueDate.Value, txtMemo.Text, txtRefNumber.Text, cmbClassName.Text, cmbAPAccountRef.Text, blnDetailCust)
            bl.Dispose()
            bl = Nothing
            frmMain.lblStatus.Text = ""
            frmMain.pb.Visible = False
            If blnResult Then
                MsgBox("Bills and Returns have been entered into your QB Financial file.")
                ' The class is saved only after success, so a failed run keeps the stored choice.
                setAppSetting("BillClass", Me.cmbClassName.Text)
            End If
        Catch ex As Exception
            WriteLocalLog("frmInsertBills.btnInsertBills.Click() --- " & ex.Message, "Error")
            MsgBox("An error has occured while entering bills: " & ex.Message)
            ' bl is set to Nothing after normal disposal, so this only releases it when the
            ' exception came before that point.
            If bl IsNot Nothing Then bl.Dispose()
        End Try
    End Sub

End Class
