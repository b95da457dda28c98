''' <summary>
''' Keeps payout-calculation settings in step between the application config store and this form's
''' radio buttons, check boxes, text boxes and POS-level combo. LoadSettings runs when the form
''' loads and maps each stored string onto its controls, with a default where the value is unknown.
''' SaveSettings is reachable from outside the form and writes the controls back under the same
''' keys. The Free and Basic POS levels disable the custom-fields option, both on load and whenever
''' the combo changes. Each method swallows any exception, so one failure silently skips every
''' setting after it.
''' </summary>
Public Class frmItemPayout

    Private Sub LoadSettings()
        Try
            ' LCase makes the match case-insensitive. A missing or unrecognised value checks
            ' department names.
            Select Case LCase(APP_Config.getAppSetting("HowToCalcCost"))
                Case "flatrate"
                    rbFlatRate.Checked = True
                    txtFixedPercentValue.Enabled = True
                Case "customfields"
                    rbCustomFields.Checked = True
                Case Else
                    rbDepartmentNames.Checked = True
            End Select

            ' Only "inv" selects inventory. Any other value, including empty, checks sales.
            Select Case LCase(APP_Config.getAppSetting("HowToCalcPer"))
                Case "inv"
                    rbInv.Checked = True
                Case Else
                    'Anything else fall back to sales
                    rbSales.Checked = True
            End Select
            ' The stored string is converted to Boolean. An empty value leaves the box unchecked; a
            ' non-Boolean value throws, and the empty Catch then skips every setting loaded after it.
            If APP_Config.getAppSetting("ApplyReceiptWideDiscountsToLines") <> "" Then chkApplyReceiptWideDiscountsToLines.Checked = APP_Config.getAppSetting("ApplyReceiptWideDiscountsToLines")
            txtFixedPercentValue.Text = APP_Config.getAppSetting("GlobalItemPercentage")

            cmbPOSLevel.Text = APP_Config.getAppSetting("POSLevel")
            ' On load this only disables the custom-fields button. It does not move a checked
            ' choice the way the combo's change handler does.
            If cmbPOSLevel.Text = "Free" Or cmbPOSLevel.Text = "Basic" Then
                rbCustomFields.Enabled = False
            End If
            txtCCPaymentReduction.Text = APP_Config.getAppSetting("CreditCardFeePercent")
            ' SaveSettings stores "Payout" or "Price" with a capital letter, and LCase still
            ' matches them here. An empty or unknown value defaults to payout.
            Select Case LCase(APP_Config.getAppSetting("CCPaymentReductionFrom"))
                Case "payout"
                    radCCPaymentReductionFromPayout.Checked = True
                    txtFixedPercentValue.Enabled = True
                Case "price"
                    radCCPaymentReductionFromPrice.Checked = True
                Case Else
                    radCCPaymentReductionFromPayout.Checked = True
            End Select
            If APP_Config.getAppSetting("LinkBillLinesToCustomers") <> "" Then chkSetJobOnVendorBills.Checked = APP_Config.getAppSetting("LinkBillLinesToCustomers")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Cost and per choices are saved in lowercase. If no cost button is checked, the stored cost
    ''' choice is left unchanged.
    ''' </summary>
    Friend Sub SaveSettings()
        Try
            If rbFlatRate.Checked = True Then
                APP_Config.setAppSetting("HowToCalcCost", "flatrate")
            ElseIf rbDepartmentNames.Checked = True Then
                APP_Config.setAppSetting("HowToCalcCost", "departmentnames")
            ElseIf rbCustomFields.Checked = True Then
                APP_Config.setAppSetting("HowToCalcCost", "customfields")
            End If

            If rbInv.Checked = True Then
                APP_Config.setAppSetting("HowToCalcPer", "inv")
            ElseIf rbSales.Checked = True Then
                APP_Config.setAppSetting("HowToCalcPer", "sales")
            End If
            ' Boolean.ToString writes "True" or "False", which LoadSettings converts back when it
            ' sets the check box.
            APP_Config.setAppSetting("ApplyReceiptWideDiscountsToLines", chkApplyReceiptWideDiscountsToLines.Checked.ToString)
            APP_Config.setAppSetting("POSLevel", cmbPOSLevel.Text)
            APP_Config.setAppSetting("GlobalItemPercentage", txtFixedPercentValue.Text)
            APP_Config.setAppSetting("CreditCardFeePercent", txtCCPaymentReduction.Text)
            ' Any state other than payout checked saves "Price".
            If radCCPaymentReductionFromPayout.Checked Then
                APP_Config.setAppSetting("CCPaymentReductionFrom", "Payout")
            Else
                APP_Config.setAppSetting("CCPaymentReductionFrom", "Price")
            End If
            APP_Config.setAppSetting("LinkBillLinesToCustomers", chkSetJobOnVendorBills.Checked.ToString)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmItemPayout_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        LoadSettings()
    End Sub

    ''' <summary>
    ''' On Free or Basic, a checked custom-fields choice moves to department names before the
    ''' button is disabled, so no disabled option is left checked.
    ''' </summary>
    Private Sub cmbPOSLevel_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles cmbPOSLevel.SelectedValueChanged
        If cmbPOSLevel.Text = "Free" Or cmbPOSLevel.Text = "Basic" Then
            If rbCustomFields.Checked Then
                rbDepartmentNames.Checked = True
            End If
            rbCustomFields.Enabled = False
        Else
            rbCustomFields.Enabled = True
        End If
    End Sub

End Class
