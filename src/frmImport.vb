' Lets the user choose a date range and run one of two sales import routines, picked by a stored
' boolean setting. On load, the form restores the saved start and end dates from app settings and
' enables only the button that matches that setting. Each button handler checks the range and asks
' for confirmation when it reaches today. It then saves the range back to settings, hides the
' form, runs the import, optionally pushes website data, records the import on success, and
' disposes the form.
Imports System.Security.Cryptography
Imports Microsoft.Win32

Public Class frmImport

    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The upload checkbox is usable only when both website credential settings are
            ' non-empty; `Or` evaluates both reads.
            If APP_Config.getAppSetting("WebsiteUsername").Length = 0 Or APP_Config.getAppSetting("WebsitePassword").Length = 0 Then
                Me.chkUploadToWebsite.Enabled = False
            Else
                Me.chkUploadToWebsite.Enabled = True
            End If
            ' A stored value equal to the midnight time string is treated as unset, so today's
            ' date is written back to settings and shown. For example, "12:00:00 AM" becomes today
            ' at midnight.
            If APP_Config.getAppSetting("ImportStartDate") = "12:00:00 AM" Then
                APP_Config.setAppSetting("ImportStartDate", Now().Date.ToString)
                dtpStartDate.Value = Now.Date
            Else
                dtpStartDate.Value = CDate(APP_Config.getAppSetting("ImportStartDate"))
            End If
            If APP_Config.getAppSetting("ImportEndDate") = "12:00:00 AM" Then
                APP_Config.setAppSetting("ImportEndDate", Now.Date.ToString)
                dtpEndDate.Value = Now.Date
            Else
                dtpEndDate.Value = CDate(APP_Config.getAppSetting("ImportEndDate"))
            End If
            ' If the setting is not a valid boolean string, `CBool` throws. The catch then logs
            ' the error and leaves both buttons in their designer state.
            If CBool(APP_Config.getAppSetting("UseQuickBooksPOS")) = True Then
                btnImportQBData.Enabled = False
                btnImportDate.Enabled = True
            Else
                btnImportQBData.Enabled = True
                btnImportDate.Enabled = False
            End If
        Catch ex As Exception
            APP_Common.WriteLocalLog("frmImport.Load() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnImportData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportDate.Click
        Try
            If IsDate(dtpStartDate.Value) = False Then
                MsgBox("Invalid Start Date")
                Return
            End If

            If IsDate(dtpEndDate.Value) = False Then
                MsgBox("Invalid Ending Date")
                Return
            End If

            ' Equal start and end dates pass, so a single-day import is allowed.
            If dtpStartDate.Value > dtpEndDate.Value Then
                MsgBox("Start date must be before the ending date")
                Return
            End If

            ' The end value is compared with today at midnight, so any end date of today or later
            ' triggers the prompt.
            If dtpEndDate.Value >= Now.Date Then
                If MsgBox("Your import dates include today and / or a future date, this may cause duplicate bills in QB Financial. Are you sure you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Return
                End If
            End If

            ' `CStr` writes the dates in the current culture's format. That is the text `CDate`
            ' parses on the next load.
            APP_Config.setAppSetting("ImportStartDate", CStr(dtpStartDate.Value))
            APP_Config.setAppSetting("ImportEndDate", CStr(dtpEndDate.Value))
            btnImportDate.Enabled = False

            ' Hiding the form and pumping messages lets it vanish before the import blocks the UI
            ' thread.
            Me.Hide()
            Application.DoEvents()
            Dim oImport As New clsSalesImport
            ' The returned flag alone decides the success path below.
            Dim blnViewResults As Boolean = oImport.DoFullPOSImport(dtpStartDate.Value, dtpEndDate.Value, chkUploadToWebsite.Checked, True)

            If Me.chkUploadToWebsite.Checked = True Then
                ' The website update runs whenever the box is checked, whether or not the import
                ' succeeded.
                clsQBFunctions.Updatewebsitedata(dtpStartDate.Value, dtpEndDate.Value)
            End If
            If blnViewResults = True Then
                MsgBox("Data has been refreshed, you can proceed to step two and review your sales reports.")
                APP_Common.WriteLocalLog("btnImportDate.Click() --- Data has been refreshed", "Info")
                ' The last-import record is written only on success, with the current time as its
                ' timestamp.
                oImport.UpDateLastImport(Now, dtpStartDate.Value, dtpEndDate.Value)
            Else
                APP_Common.WriteLocalLog("btnImportDate.Click() --- Data was not refreshed sucessfully", "Info")
            End If
            My.Forms.frmMain.lblStatus.Text = If(blnViewResults, "Refresh Successful", "Refresh Failed")
            Application.DoEvents()
            ' The form is disposed after both success and failure, and also in the catch block.
            ' Each run therefore ends this form instance.
            Me.Dispose()
        Catch ex As Exception
            APP_Common.WriteLocalLog("frmImport.btnImportDate.Click() --- " & ex.Message, "Error")
            MsgBox("Data was not refreshed: " & ex.Message)
            Me.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' This follows the same validation, save and hide steps as the other handler. The difference
    ''' is that it calls the alternate import routine, which takes three arguments, and it does not
    ''' update the main form's status label.
    ''' </summary>
    Private Sub btnImportQBData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportQBData.Click
        Try
            If IsDate(dtpStartDate.Value) = False Then
                MsgBox("Invalid Start Date")
                Return
            End If

            If IsDate(dtpEndDate.Value) = False Then
                MsgBox("Invalid Ending Date")
                Return
            End If

            If dtpStartDate.Value > dtpEndDate.Value Then
                MsgBox("Start date must be before the ending date")
                Return
            End If

            If dtpEndDate.Value >= Now.Date Then
                If MsgBox("Your import dates include today and / or a future date, this may cause duplicate bills in QB Financial. Are you sure you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Return
                End If
            End If

            APP_Config.setAppSetting("ImportStartDate", CStr(dtpStartDate.Value))
            APP_Config.setAppSetting("ImportEndDate", CStr(dtpEndDate.Value))
            btnImportDate.Enabled = False

            Me.Hide()
            Application.DoEvents()
            Dim oImport As New clsSalesImport
            Dim blnViewResults As Boolean = oImport.DoFullQBFSImport(dtpStartDate.Value, dtpEndDate.Value, chkUploadToWebsite.Checked)

            If Me.chkUploadToWebsite.Checked = True Then
                clsQBFunctions.Updatewebsitedata(dtpStartDate.Value, dtpEndDate.Value)
            End If
            If blnViewResults = True Then
                MsgBox("Data has been refreshed, you can proceed to step two and review your sales reports.")
                APP_Common.WriteLocalLog("btnImportDate.Click() --- Data has been refreshed", "Info")
                oImport.UpDateLastImport(Now, dtpStartDate.Value, dtpEndDate.Value)
            Else
                APP_Common.WriteLocalLog("btnImportDate.Click() --- Data was not refreshed sucessfully", "Info")
            End If
            Application.DoEvents()
            Me.Dispose()
        Catch ex As Exception
            APP_Common.WriteLocalLog("frmImport.btnImportQBData.Click() --- " & ex.Message, "Error")
            MsgBox("Data was not refreshed: " & ex.Message)
            Me.Dispose()
        End Try

    End Sub

End Class
