''' <summary>
''' Keeps the connection details for a QuickBooks POS company and the path of a company data file.
''' On load it fills the text boxes from app settings, and SaveSettings writes them back. Values can
''' come from three places: an automatic server search (AutoConfig, run once per form instance
''' through RunAutoConfig), the server selection dialog behind btnChange, or browsing or querying
''' for the data file. The text boxes hold the working state that all the methods share. After any
''' change to the path, SetQBbtnStatus refreshes the clear button.
''' </summary>
Public Class frmCompany
    Private HasRunConfig As Boolean

    Public Sub RunAutoConfig()
        ' The flag is set before AutoConfig runs, so later calls do nothing even if the first
        ' search failed or found nothing.
        If Not HasRunConfig Then
            HasRunConfig = True
            AutoConfig()
        End If
    End Sub

    'Loads Form
    Private Sub frmCompany_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Settings load first so that SetQBbtnStatus sees the loaded file path.
        LoadSettings()

        SetQBbtnStatus()
    End Sub

    'Loads any saved configurations
    Private Sub LoadSettings()
        Try
            txtQBComputerName.Text = getAppSetting("QBComputerName")
            txtQBCompanyName.Text = getAppSetting("QBCompanyName")
            txtQBVersionNumber.Text = getAppSetting("QBVersionNumber")
            txtQBWFileLoc.Text = getAppSetting("QBWFileLoc")

            ' CBool throws on an empty or non-boolean setting and the empty Catch swallows it.
            ' Because this line comes last, the four text boxes are already filled when that
            ' happens.
            chkUseQuickBooksPOS.Checked = CBool(getAppSetting("UseQuickBooksPOS"))
        Catch ex As Exception

        End Try
    End Sub

    'Saves configurations
    Friend Sub SaveSettings()
        Try
            setAppSetting("QBComputerName", txtQBComputerName.Text)
            setAppSetting("QBCompanyName", txtQBCompanyName.Text)
            setAppSetting("QBVersionNumber", txtQBVersionNumber.Text)
            setAppSetting("QBWFileLoc", txtQBWFileLoc.Text)

            ' CStr turns the Boolean into "True" or "False", which CBool in LoadSettings reads
            ' back.
            setAppSetting("UseQuickBooksPOS", CStr(chkUseQuickBooksPOS.Checked))
        Catch ex As Exception

        End Try
    End Sub

    'Configures all automatic settings
    Private Sub AutoConfig()
        'Start PopUp Form to inform user search has begun
        Dim hourglassProcess As System.Diagnostics.Process = Nothing

        ' The search runs only when all three server fields are empty, for example on first use.
        ' The file location plays no part in this test.
        If txtQBComputerName.Text = String.Empty And txtQBCompanyName.Text = String.Empty And txtQBVersionNumber.Text = String.Empty Then
            Dim POSComm As New QBPOS.QBPOSConfiguration
            Dim TestResult As Boolean
            ' The values TestPOSConnection leaves in these locals are copied into the text boxes
            ' only when it returns True.
            Dim sComputerName = txtQBComputerName.Text
            Dim sCompanyName = txtQBCompanyName.Text
            Dim sQBVersionNum = txtQBVersionNumber.Text

            Try
                Try
                    hourglassProcess = New System.Diagnostics.Process
                    hourglassProcess.StartInfo.FileName = "Hourglass_POSServerSearch"
                    ' A failed launch of the popup is ignored, so the search still goes ahead
                    ' without it.
                    hourglassProcess.Start()
                Catch ex As Exception

                End Try

                ' The popup is killed right after the test returns, whether or not the test
                ' succeeded.
                TestResult = POSComm.TestPOSConnection(True, sComputerName, sCompanyName, sQBVersionNum)
                Try
                    ' hourglassProcess is Nothing or was never started if the launch above failed;
                    ' the resulting error is ignored.
                    hourglassProcess.Kill()
                Catch ex As Exception

                End Try

                If TestResult = True Then
                    txtQBComputerName.Text = sComputerName
                    txtQBCompanyName.Text = sCompanyName
                    txtQBVersionNumber.Text = sQBVersionNum

                    ' The text box is reloaded from the stored setting when they differ, so the
                    ' stored value replaces what is shown.
                    If getAppSetting("QBWFileLoc") <> txtQBWFileLoc.Text Then
                        txtQBWFileLoc.Text = getAppSetting("QBWFileLoc")
                    End If
                    SetQBbtnStatus()
                End If
            Catch ex As Exception
                ' If the test or the updates throw, the popup is still closed and the error is
                ' dropped.
                Try
                    hourglassProcess.Kill()
                Catch
                End Try
            End Try
        End If
    End Sub

    'Starts the file dialog to let a user manually browse for thir datafile location
    Private Sub btnBrowseForQBWFile_Click(sender As Object, e As EventArgs) Handles btnBrowseForQBWFile.Click
        OpenFileDialog1.Filter = "QuickBooks files (*.qbw)|*.qbw|All files|*.*"

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtQBWFileLoc.Text = OpenFileDialog1.FileName
            SetQBbtnStatus()
        End If

        OpenFileDialog1.Dispose()
    End Sub

    'Automatically sets the company datafile location
    Private Sub btnSetQBWFile_Click(sender As Object, e As EventArgs) Handles btnSetQBWFile.Click
        Dim QBFSComm As New QBFS.QBFSCommunication()
        txtQBWFileLoc.Text = QBFSComm.GetOpenCompanyName
        QBFSComm.Close()
        SetQBbtnStatus()
    End Sub

    'Opens the QBPOS server selection form in order to locate desired QBPOS company
    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        ' Disabling the button blocks a second dialog while this one is open. Both branches below
        ' lead to re-enabling it.
        btnChange.Enabled = False

        Dim POSComm As New QBPOS.QBPOSConfiguration
        Dim sComputerName = ""
        Dim sCompanyName = ""
        Dim sQBVersionNum = ""

        Try
            ' An exception from the dialog leaves sComputerName empty, so it is handled the same
            ' as a cancelled dialog.
            POSComm.ServerSelectDialog(sComputerName, sCompanyName, sQBVersionNum, False)

        Catch

        End Try

        If sComputerName <> "" Then
            txtQBComputerName.Text = sComputerName
            txtQBCompanyName.Text = sCompanyName
            txtQBVersionNumber.Text = sQBVersionNum

            ' Unlike other edits on this form, a new selection is saved immediately rather than
            ' waiting for SaveSettings.
            setAppSetting("QBComputerName", txtQBComputerName.Text)
            setAppSetting("QBCompanyName", txtQBCompanyName.Text)
            setAppSetting("QBVersionNumber", txtQBVersionNumber.Text)
            setAppSetting("QBWFileLoc", txtQBWFileLoc.Text)

            ' The extra connection test runs only while HasPulledStoreName is false, and it uses
            ' the settings just written.
            If Not CBool(getAppSetting("HasPulledStoreName")) Then
                'Get store name when user first changes companies
                POSComm.TestPOSConnection(False, getAppSetting("QBComputerName"), getAppSetting("QBCompanyName"), getAppSetting("QBVersionNumber"))
            End If

            If getAppSetting("QBWFileLoc") <> txtQBWFileLoc.Text Then
                txtQBWFileLoc.Text = getAppSetting("QBWFileLoc")
            End If
            SetQBbtnStatus()
        Else
            MsgBox("Nothing selected")
        End If

        ' The button caption is refreshed after both a selection and "Nothing selected".
        SetPOSbtnTXT()
        btnChange.Enabled = True
    End Sub

    'Empties the datafile location
    Private Sub btnClearQBWFile_Click(sender As Object, e As EventArgs) Handles btnClearQBWFile.Click
        txtQBWFileLoc.Text = String.Empty

        SetQBbtnStatus()
    End Sub

    'Sets the button status for datafile buttons
    Private Sub SetQBbtnStatus()
        ' The clear button is usable only when there is a path to clear.
        If String.IsNullOrEmpty(txtQBWFileLoc.Text) Then
            btnClearQBWFile.Enabled = False
        Else
            btnClearQBWFile.Enabled = True
        End If
    End Sub

    'Sets the QBPOS Server selection button text based on if the server is set
    Private Sub SetPOSbtnTXT()
        ' The caption reads "Find" until a company name is set and "Change" after that.
        If String.IsNullOrEmpty(txtQBCompanyName.Text) Then
            btnChange.Text = "Find"
        Else
            btnChange.Text = "Change"
        End If
    End Sub
End Class
