''' <summary>
''' Form for discount and vendor cut-off options, read from and written back to APP_Config. Load
''' fills the controls, and SaveSettings is Friend so other code can store them. A cut-off number of
''' "0" stands for a disabled vendor cut-off, and the checkbox handler keeps the text box in step
''' with that. An exception ends the load or save, and the remaining settings are left untouched.
''' </summary>
Public Class frmMisc

#Region "Form Events"
    Private Sub frmMisc_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        LoadSettings()
    End Sub
#End Region

#Region "Save/Load Settings"
    Private Sub LoadSettings()
        Try

            ' Stored values convert implicitly to Boolean or Decimal here, so a value that fails
            ' to convert skips every later setting.
            ckEnableMaxDiscount.Checked = APP_Config.getAppSetting("EnableMaxDiscount")
            nMaxDiscount.Value = APP_Config.getAppSetting("MaxDiscount")
            txtCutOffNumber.Text = APP_Config.getAppSetting("CutOffNumber")
            ' CheckedChanged does not fire when Checked is already False, so the text box is
            ' disabled directly.
            If txtCutOffNumber.Text = "0" Then
                ckEnableVendorCutOff.Checked = False
                txtCutOffNumber.Enabled = False
            Else
                ckEnableVendorCutOff.Checked = True
            End If
            ckHideCutOffItems.Checked = APP_Config.getAppSetting("HideCutOffItems")
            chkShowZeroOnHandInventory.Checked = APP_Config.getAppSetting("ShowZeroOnHandInventory")
            chkCutOffAfterLastPriceDrop.Checked = APP_Config.getAppSetting("CutOffAfterLastPriceDrop")
        Catch ex As Exception

        End Try
    End Sub

    Friend Sub SaveSettings()
        Try
            APP_Config.setAppSetting("EnableMaxDiscount", ckEnableMaxDiscount.Checked)
            APP_Config.setAppSetting("MaxDiscount", nMaxDiscount.Value)
            APP_Config.setAppSetting("CutOffNumber", txtCutOffNumber.Text)
            APP_Config.setAppSetting("HideCutOffItems", ckHideCutOffItems.Checked)
            APP_Config.setAppSetting("ShowZeroOnHandInventory", chkShowZeroOnHandInventory.Checked)
            APP_Config.setAppSetting("CutOffAfterLastPriceDrop", chkCutOffAfterLastPriceDrop.Checked)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Checkbox Click Events"
    Private Sub ckEnableVendorCutOff_CheckedChanged(sender As Object, e As EventArgs) Handles ckEnableVendorCutOff.CheckedChanged
        If ckEnableVendorCutOff.Checked = True Then
            txtCutOffNumber.Enabled = True
        Else
            ' Resetting to "0" ensures the saved value reloads as a disabled cut-off.
            txtCutOffNumber.Text = "0"
            txtCutOffNumber.Enabled = False
        End If

    End Sub
#End Region
End Class
