' Shows an ActiveReports document in a viewer form and adds toolbar buttons that save it to Excel
' or PDF, either as one file or as one file per page range. The constructor stores the document
' and a flag. The Load handler later reads that flag to decide whether the two per-range buttons
' are added. The ToolClick handler tells the buttons apart by their numeric Id. Every save path
' builds its suggested file name from the "ImportEndDate" app setting, and the per-range paths
' split the document using the start pages held in ReportPagesNumbers.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Viewer
Imports System.Windows.Forms
Imports QBPOSConsignment.clsQBFunctions
Public Class frmReportViewer
    ''' <summary>
    ''' Set once in the constructor, before Load runs. It decides whether buttons 1000 and 1001 are
    ''' added, whether clicks with those Ids are acted on, and which default name the single PDF
    ''' save offers.
    ''' </summary>
    Private _ShowExportMultiplePdfsButton As Boolean

    Private Sub frmReportViewer_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' The Ids 998 to 1001 given to these buttons are the values Viewer1_ToolClick matches on,
        ' so an Id changed here must be changed there as well.
        Dim btn As New DataDynamics.ActiveReports.Toolbar.Button()
        btn.Caption = "Save As Excel"
        btn.ToolTip = "Save all reports as a single Excel Sheet"
        btn.ImageIndex = 1
        btn.ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
        btn.Id = 998
        ' Each button is inserted at index 3, which pushes the ones inserted before it to the
        ' right, so the last one added shows first. With the flag set, the order from index 3 is
        ' Separate PDFs, Separate Excel Sheets, Save As PDF, Save As Excel.
        arvViewer.Toolbar.Tools.Insert(3, btn)

        Dim btn2 As New DataDynamics.ActiveReports.Toolbar.Button()
        btn2.Caption = "Save As PDF"
        btn2.ToolTip = "Save all reports as a single PDF"
        btn2.ImageIndex = 1
        btn2.ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
        btn2.Id = 999
        arvViewer.Toolbar.Tools.Insert(3, btn2)

        If _ShowExportMultiplePdfsButton Then
            Dim btn3 As New DataDynamics.ActiveReports.Toolbar.Button()
            btn3.Caption = "Save Separate Excel Sheets"
            btn3.ToolTip = "Save each vendor's report as a separate Excel file"
            btn3.ImageIndex = 1
            btn3.ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
            btn3.Id = 1000
            arvViewer.Toolbar.Tools.Insert(3, btn3)

            Dim btn4 As New DataDynamics.ActiveReports.Toolbar.Button()
            btn4.Caption = "Save Separate PDFs"
            btn4.ToolTip = "Save each vendor's report as a separate PDF file"
            btn4.ImageIndex = 1
            btn4.ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
            btn4.Id = 1001
            arvViewer.Toolbar.Tools.Insert(3, btn4)
        End If
    End Sub
    ''' <summary>
    ''' The flag must be stored here because Load, which reads it, fires only later, when the form
    ''' is first shown.
    ''' </summary>
    Public Sub New(ByVal Doc As DataDynamics.ActiveReports.Document.Document, ByVal ShowExportMultiplePdfsButton As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        arvViewer.Document = Doc
        ' The document's name becomes the window caption, and the caption is then reused as the
        ' tail of the suggested file name in the single-file saves.
        Me.Text = Doc.Name
        _ShowExportMultiplePdfsButton = ShowExportMultiplePdfsButton
    End Sub

    Private Sub Viewer1_ToolClick(sender As Object, e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) Handles arvViewer.ToolClick
        Try
            If e.Tool.Id = 998 Then
                Dim SFD As SaveFileDialog = New SaveFileDialog
                ' If the setting is missing or is not a date, the DateTime keeps its default value
                ' in year 1, so the suggested name starts with year 1 instead of the save failing.
                Dim dtImportEndDtm As DateTime = Nothing
                If IsDate(getAppSetting("ImportEndDate")) Then dtImportEndDtm = CDate(getAppSetting("ImportEndDate"))
                ' The suggested name is year, month and day joined by hyphens, with month and day
                ' passed through DoubleDigit, then a space and the window caption.
                SFD.FileName = String.Format("{0}-{1}-{2} {3}", dtImportEndDtm.Year, DoubleDigit(CStr(dtImportEndDtm.Month)), DoubleDigit(CStr(dtImportEndDtm.Day)), Me.Text)
                SFD.Filter = "xls files (*.xls)|*.xls|All files (*.*)|*.*"
                SFD.FilterIndex = 1
                SFD.RestoreDirectory = True

                If SFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.Cursor = Cursors.WaitCursor

                    Dim XLSXport As DataDynamics.ActiveReports.Export.Xls.XlsExport = New DataDynamics.ActiveReports.Export.Xls.XlsExport

                    Dim myStream As System.IO.Stream
                    ' OpenFile creates or overwrites the chosen file. The Finally closes the
                    ' stream even when Export throws, so the file handle is released before the
                    ' outer Catch runs.
                    myStream = SFD.OpenFile()

                    Try
                        XLSXport.Export(arvViewer.Document, myStream)
                    Finally
                        myStream.Close()
                    End Try
                    XLSXport.Dispose()

                    Me.Cursor = Cursors.Default

                    SFD.Dispose()
                End If

            ElseIf e.Tool.Id = 999 Then
                Dim SFD As SaveFileDialog = New SaveFileDialog
                Dim dtImportEndDtm As DateTime = Nothing
                If IsDate(getAppSetting("ImportEndDate")) Then dtImportEndDtm = CDate(getAppSetting("ImportEndDate"))
                ' With the flag set, the suggested name uses a fixed report title instead of the
                ' window caption.
                If _ShowExportMultiplePdfsButton Then
                    SFD.FileName = String.Format("{0}-{1}-{2} Consignment Payout Report", dtImportEndDtm.Year, DoubleDigit(CStr(dtImportEndDtm.Month)), DoubleDigit(CStr(dtImportEndDtm.Day)))
                Else
                    SFD.FileName = String.Format("{0}-{1}-{2} {3}", dtImportEndDtm.Year, DoubleDigit(CStr(dtImportEndDtm.Month)), DoubleDigit(CStr(dtImportEndDtm.Day)), Me.Text)
                End If

                SFD.Filter = "pdf files (*.pdf)|*.pdf|All files (*.*)|*.*"
                SFD.FilterIndex = 1
                SFD.RestoreDirectory = True

                If SFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.Cursor = Cursors.WaitCursor

                    Dim PDFXport As DataDynamics.ActiveReports.Export.Pdf.PdfExport = New DataDynamics.ActiveReports.Export.Pdf.PdfExport

                    Dim myStream As System.IO.Stream
                    myStream = SFD.OpenFile()

                    Try
                        PDFXport.Export(arvViewer.Document, myStream)
                    Finally
                        myStream.Close()
                    End Try
                    PDFXport.Dispose()

                    Me.Cursor = Cursors.Default

                    SFD.Dispose()
                End If

            ElseIf e.Tool.Id = 1000 And _ShowExportMultiplePdfsButton Then
                ' No single file is written here. The user picks a folder, and one Excel file is
                ' written into it for each entry in ReportPagesNumbers.
                Dim FBD As FolderBrowserDialog = New FolderBrowserDialog
                Dim dtImportEndDtm As DateTime = Nothing
                If IsDate(getAppSetting("ImportEndDate")) Then dtImportEndDtm = CDate(getAppSetting("ImportEndDate"))
                FBD.Description = "Select a folder for files to be saved in"
                FBD.RootFolder = Environment.SpecialFolder.MyComputer

                If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.Cursor = Cursors.WaitCursor

                    Dim XLSXport As DataDynamics.ActiveReports.Export.Xls.XlsExport = New DataDynamics.ActiveReports.Export.Xls.XlsExport

                    Dim x As Integer
                    Dim StartPage As clsQBFunctions.clsNameValuePair
                    Dim NextStartPage As clsQBFunctions.clsNameValuePair
                    Dim strPages As String
                    ' Entries are looked up by the string keys "0", "1" and so on, in order. Each
                    ' Value is a start page, and a range ends one page before the next entry's
                    ' start, or at the document's last page for the final entry. For example,
                    ' starts of 1, 4 and 9 in a 12-page document give "1-3", "4-8" and "9-12".
                    For x = 0 To ReportPagesNumbers.Count - 1
                        StartPage = CType(ReportPagesNumbers(x.ToString), clsQBFunctions.clsNameValuePair)
                        If x = ReportPagesNumbers.Count - 1 Then
                            strPages = StartPage.Value.ToString & "-" & CStr(arvViewer.Document.Pages.Count)
                        Else
                            NextStartPage = CType(ReportPagesNumbers(CStr(x + 1)), clsQBFunctions.clsNameValuePair)
                            strPages = StartPage.Value.ToString & "-" & CStr(CInt(NextStartPage.Value) - 1)
                        End If

                        ' This Export overload takes a file path and a page-range string and
                        ' writes only those pages. The entry's Name ends the file name, so each
                        ' range's file is named after its entry.
                        XLSXport.Export(arvViewer.Document, String.Format("{0}\{1}-{2}-{3} Consignment Payout Report {4}.xls", FBD.SelectedPath, dtImportEndDtm.Year, DoubleDigit(CStr(dtImportEndDtm.Month)), DoubleDigit(CStr(dtImportEndDtm.Day)), StartPage.Name), strPages)
                    Next


                    XLSXport.Dispose()

                    Me.Cursor = Cursors.Default

                    FBD.Dispose()
                End If
            ElseIf e.Tool.Id = 1001 And _ShowExportMultiplePdfsButton Then
                ' This branch repeats the per-range Excel branch but writes PDF files. The ranges
                ' are computed the same way, so any change to the splitting rule has to be made in
                ' both loops.
                Dim FBD As FolderBrowserDialog = New FolderBrowserDialog
                Dim dtImportEndDtm As DateTime = Nothing
                If IsDate(getAppSetting("ImportEndDate")) Then dtImportEndDtm = CDate(getAppSetting("ImportEndDate"))
                FBD.Description = "Select a folder for files to be saved in"
                FBD.RootFolder = Environment.SpecialFolder.MyComputer

                If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.Cursor = Cursors.WaitCursor

                    Dim PDFXPort As DataDynamics.ActiveReports.Export.Pdf.PdfExport = New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                    Dim x As Integer
                    Dim StartPage As clsQBFunctions.clsNameValuePair
                    Dim NextStartPage As clsQBFunctions.clsNameValuePair
                    Dim strPages As String
                    For x = 0 To ReportPagesNumbers.Count - 1
                        StartPage = CType(ReportPagesNumbers(x.ToString), clsQBFunctions.clsNameValuePair)
                        If x = ReportPagesNumbers.Count - 1 Then
                            strPages = StartPage.Value.ToString & "-" & CStr(arvViewer.Document.Pages.Count)
                        Else
                            NextStartPage = CType(ReportPagesNumbers(CStr(x + 1)), clsQBFunctions.clsNameValuePair)
                            strPages = StartPage.Value.ToString & "-" & CStr(CInt(NextStartPage.Value) - 1)
                        End If

                        ' The path has the same shape as the Excel one except for the .pdf
                        ' extension, and the files are written straight to the folder without a
                        ' save dialog per file.
                        PDFXPort.Export(arvViewer.Document, String.Format("{0}\{1}-{2}-{3} Consignment Payout Report {4}.pdf", FBD.SelectedPath, dtImportEndDtm.Year, DoubleDigit(CStr(dtImportEndDtm.Month)), DoubleDigit(CStr(dtImportEndDtm.Day)), StartPage.Name), strPages)
                    Next


                    PDFXPort.Dispose()

                    Me.Cursor = Cursors.Default

                    FBD.Dispose()
                End If
            End If
        Catch ex As Exception
            ' Any exception ends up here; the cursor is restored and the user is told.
            Me.Cursor = Cursors.Default
            MsgBox("The report could not be saved: " & ex.Message)
        End Try

    End Sub
End Class
