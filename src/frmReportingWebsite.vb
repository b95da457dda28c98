Imports System.Net
Imports System.Text
Imports System.IO
''' <summary>
''' Windows form for entering the reporting website's username and password, storing them in
''' application settings and checking them against the website.
''' </summary>
Public Class frmReportingWebsite

    Private Sub frmReportingWebsite_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadSettings()
    End Sub

    ''' <summary>
    ''' Fills the password and its confirmation from the same stored setting, so a freshly loaded
    ''' form passes PasswordsMatch. Any exception while reading is swallowed and leaves the boxes as
    ''' they were.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            txtWebsiteUsername.Text = APP_Config.getAppSetting("WebsiteUsername")
            txtWebsitePassword.Text = APP_Config.getAppSetting("WebsitePassword")
            txtConfirmWebsitePassword.Text = APP_Config.getAppSetting("WebsitePassword")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the username and the first password box only; the confirmation box is never stored.
    ''' </summary>
    Friend Sub SaveSettings()
        Try
            APP_Config.setAppSetting("WebsiteUsername", txtWebsiteUsername.Text)
            APP_Config.setAppSetting("WebsitePassword", txtWebsitePassword.Text)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnTestConnection_Click(sender As Object, e As EventArgs)
        ' Both fields must be non-empty before any request is sent.
        If String.IsNullOrEmpty(txtWebsiteUsername.Text) = True Or String.IsNullOrEmpty(txtWebsitePassword.Text) = True Then
            MsgBox("Please enter a Website Username and Password to test.", , "Username and Password Required")
            Exit Sub
        End If
        ' On a mismatch, both password boxes are cleared and tinted pink so the user must retype
        ' them.
        If Not PasswordsMatch() Then
            MsgBox("Passwords do not match.  Please correct passwords before moving on.", MsgBoxStyle.OkOnly, "Invalid Passwords")

            txtWebsitePassword.Text = String.Empty
            txtConfirmWebsitePassword.Text = String.Empty

            txtWebsitePassword.Focus()

            txtWebsitePassword.BackColor = Color.Pink
            txtConfirmWebsitePassword.BackColor = Color.Pink
            Exit Sub
        End If

        ' SecurityElement.Escape turns characters such as < and & into XML entities, so a password
        ' containing them keeps the XML well formed.
        Dim requestXml As String = String.Format("<XML><Username>{0}</Username><Password>{1}</Password></XML>",
                                        System.Security.SecurityElement.Escape(txtWebsiteUsername.Text),
                                        System.Security.SecurityElement.Escape(txtWebsitePassword.Text))
        Dim request As HttpWebRequest = WebRequest.Create("https://ConsignmentSales.vendor.example/Update.aspx")
        request.Method = "POST"
        request.ContentType = "application/x-www-form-urlencoded"
        ' The timeout is in milliseconds, so 10000 waits 10 seconds for a response.
        request.Timeout = 10000
        Try
            Dim requestBytes As Byte() = Encoding.Default.GetBytes(requestXml)
            request.GetRequestStream().Write(requestBytes, 0, requestBytes.Length)
            request.GetRequestStream().Close()
            ' A non-success HTTP status raises a WebException here, and the catch below shows its
            ' message instead of the result.
            Dim response As HttpWebResponse = request.GetResponse()
            Dim sr As New StreamReader(response.GetResponseStream())
            Dim result As String = sr.ReadToEnd()
            sr.Dispose()
            response.Close()
            MsgBox(result, MsgBoxStyle.OkOnly, "Test Connection")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Test Connection Failed")
        End Try

    End Sub

    ''' <summary>
    ''' The comparison is case-sensitive, so "Abc" and "abc" do not match.
    ''' </summary>
    Private Function PasswordsMatch() As Boolean
        If (String.Equals(txtWebsitePassword.Text, txtConfirmWebsitePassword.Text,
                          StringComparison.InvariantCulture)) Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
