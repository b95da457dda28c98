' Lets the report settings stored through APP_Config be viewed and edited. On load, each text box,
' check box and the report-type box is filled from its stored key, and SaveSettings writes the
' same keys back from the controls. Both methods use matching key names, and a blank report type
' falls back to Classic Report on both read and write. A browse button fills the report image path
' from a file dialog.
Imports System.Windows.Forms

Public Class frmReportOptions

    Private Sub frmReportOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Filling the controls on Load means the form opens showing the stored values, so edits
        ' start from what SaveSettings last wrote.
        LoadSettings()
    End Sub

    Private Sub LoadSettings()
        ' A failing read ends loading silently: controls not yet reached keep their designer
        ' values, and no message is shown.
        Try
            'load form with settings
            txtSalesReportTitle.Text = APP_Config.getAppSetting("SalesReportTitle")
            txtStoreDetailLines1.Text = APP_Config.getAppSetting("StoreDetailLines1")
            txtStoreDetailLines2.Text = APP_Config.getAppSetting("StoreDetailLines2")
            txtStoreDetailLines3.Text = APP_Config.getAppSetting("StoreDetailLines3")
            txtStoreDetailLines4.Text = APP_Config.getAppSetting("StoreDetailLines4")
            txtSalesReportImageLoc.Text = APP_Config.getAppSetting("SalesReportImageLoc")
            ' Each check box is set from the stored value; one that is no Boolean leaves its box
            ' unticked, and the later settings still load.
            Boolean.TryParse(APP_Config.getAppSetting("IncludeVendorAddress"), chkShowVendorAddress.Checked)
            Boolean.TryParse(APP_Config.getAppSetting("ShowItemDescription"), chkShowItemDescription.Checked)
            Boolean.TryParse(APP_Config.getAppSetting("UseALUOverItemNum"), ckUseALUOverItemNum.Checked)
            Boolean.TryParse(APP_Config.getAppSetting("ShowAllSales"), ckShowAllSales.Checked)
            ' An empty stored type shows as Classic Report, the same default SaveSettings writes
            ' for an empty box, so a blank type that is saved and reloaded reads back as Classic
            ' Report.
            If APP_Config.getAppSetting("ReportType").Length = 0 Then
                cmbReportType.Text = "Classic Report"
        Else
            cmbReportType.Text = APP_Config.getAppSetting("ReportType")
        End If
            Boolean.TryParse(APP_Config.getAppSetting("ShowSelectionBeforeReport"), ckShowSelectionBeforeReport.Checked)
            Boolean.TryParse(APP_Config.getAppSetting("IncludeSalesSummary"), ckIncludeSalesSummary.Checked)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Friend so the host can save without showing this form. A failing write ends the save
    ''' with a message and passes the error on, so Save and Exit keeps the setup open to save
    ''' again; until then later settings keep their old stored values.
    ''' </summary>
    Friend Sub SaveSettings()
        Try
            APP_Config.setAppSetting("SalesReportTitle", txtSalesReportTitle.Text)
            APP_Config.setAppSetting("StoreDetailLines1", txtStoreDetailLines1.Text)
            APP_Config.setAppSetting("StoreDetailLines2", txtStoreDetailLines2.Text)
            APP_Config.setAppSetting("StoreDetailLines3", txtStoreDetailLines3.Text)
            APP_Config.setAppSetting("StoreDetailLines4", txtStoreDetailLines4.Text)
            APP_Config.setAppSetting("SalesReportImageLoc", txtSalesReportImageLoc.Text)
            APP_Config.setAppSetting("IncludeVendorAddress", chkShowVendorAddress.Checked)
            APP_Config.setAppSetting("ShowItemDescription", chkShowItemDescription.Checked)
            APP_Config.setAppSetting("UseALUOverItemNum", ckUseALUOverItemNum.Checked)
            APP_Config.setAppSetting("ShowAllSales", ckShowAllSales.Checked)
            If cmbReportType.Text.Length = 0 Then
                APP_Config.setAppSetting("ReportType", "Classic Report")
            Else
                APP_Config.setAppSetting("ReportType", cmbReportType.Text)
            End If

            APP_Config.setAppSetting("ShowSelectionBeforeReport", ckShowSelectionBeforeReport.Checked)
            APP_Config.setAppSetting("IncludeSalesSummary", ckIncludeSalesSummary.Checked)
        Catch ex As Exception
            ' Throw without an argument passes the same exception on with its original stack
            ' trace.
            MsgBox("The report options could not be saved: " & ex.Message)
            Throw

        End Try

    End Sub

    Private Sub btnBrowseForReportImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseForReportImage.Click
        ' Each filter is a description and pattern pair split by bars; the first of the five, all
        ' image types, is the one shown when the dialog opens.
        OpenFileDialog1.Filter = "Image files (*.bmp, *.gif, *.jpg, *.jpeg)|*.bmp;*.gif;*.jpg;*.jpeg|Bitmap files (*.bmp)|*.bmp|GIF files (*.gif)|*.gif|JPeg files (*.jpg, *.jpeg)|*.jpg;*.jpeg|All files|*.*"
        ' Cancelling leaves the current image path unchanged.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            txtSalesReportImageLoc.Text = OpenFileDialog1.FileName
        End If
        OpenFileDialog1.Dispose()
    End Sub
End Class
