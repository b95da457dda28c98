''' <summary>
''' Hosts a nine-page setup wizard in which each page is a separate form embedded in the pMain
''' panel, while the nav labels and the Back and Next buttons choose which page is on top. Load
''' first marks every status picture with QB_Check_O and creates and embeds the page forms. It then
''' switches to QB_Check_X the pictures whose disp setting is stored as true. Each nav Click handler
''' sets the caption, subIndex and Back/Next state, brings its page forward, and records the visit
''' through setAppSetting so the mark returns on the next load. Back and Next map subIndex to the
''' neighbouring handler, and Save &amp; Exit asks six pages to save before disposing the wizard.
''' </summary>
Public Class frmSetupInterview
    Private subFocus As Form
    ''' <summary>
    ''' Position of the visible page, from 0 for Welcome through 8 for Complete. Next and Back use
    ''' it to pick the neighbouring handler, and the hover handlers use it to skip the hand cursor
    ''' on the current page.
    ''' </summary>
    Private subIndex As Integer
    Private UnsavedChanges As Boolean

    ''' <summary>
    ''' These page fields stay Nothing until InitSubForms runs from Load. Every nav Click handler
    ''' and btnSave_Click dereference them, so none of those can run before Load.
    ''' </summary>
    Friend Welcome As frmWelcome
    Friend Company As frmCompany
    Friend ItemPayout As frmItemPayout
    Friend Misc As frmMisc
    Friend MultiStore As frmMultiStore
    Friend ReportOptions As frmReportOptions
    Friend Complete As frmComplete
    Friend ReportingWebsite As frmReportingWebsite
    Friend Directions As frmDirections

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Process.Start("http://www.vendor.example")
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmSetupInterview_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.lblVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)

            ' Order matters here. PreInitButtons resets every mark to QB_Check_O, InitSubForms
            ' must create the pages before any nav handler touches them, and InitButtons then
            ' restores the QB_Check_X marks from the stored settings.
            PreInitButtons()
            InitSubForms()
            InitButtons()

            ' Showing Welcome first also stores dispWelcome as True. UnsavedChanges is cleared
            ' only after this startup navigation.
            navWelcome_Click(sender, e)

            UnsavedChanges = False

            ' On the first run the flag is stored as False and the wizard stays on Welcome. On any
            ' later run it jumps straight to the Company page, which also runs
            ' Company.RunAutoConfig. If the stored value cannot be converted by CBool, the
            ' exception lands in the Catch below and Welcome stays visible.
            If CBool(getAppSetting("FirstRun")) Then
                setAppSetting("FirstRun", False)
            Else
                navCompany_Click(sender, e)
            End If
        Catch ex As Exception
            WriteLocalLog("frmSetupInterview.frmSettings.Load() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSaveExit.Click
        ' Saves the six settings pages in a fixed order, then disposes the wizard; Welcome,
        ' Directions and Complete have no save call. If any SaveSettings throws, the pages after
        ' it are not saved, the error is logged and the form stays open.
        Try
            Company.SaveSettings()
            ItemPayout.SaveSettings()
            Misc.SaveSettings()
            MultiStore.SaveSettings()
            ReportOptions.SaveSettings()
            ReportingWebsite.SaveSettings()

            Me.Dispose()
        Catch ex As Exception
            WriteLocalLog("frmSetupInterview.btnSave.Click() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        ' Moves one page forward by calling the handler for subIndex + 1. For example, subIndex 3
        ' (ItemPayout) calls navPayoutReport_Click, which sets subIndex to 4. Index 8 has no case,
        ' so Next on Complete does nothing, which matches its disabled button. Exceptions from a
        ' page, such as from Company.RunAutoConfig, are logged with the index the move started
        ' from.
        Try
            Select Case subIndex
                Case 0
                    navDirections_Click(sender, e)
                Case 1
                    navCompany_Click(sender, e)
                Case 2
                    navItemPayout_Click(sender, e)
                Case 3
                    navPayoutReport_Click(sender, e)
                Case 4
                    navMiscOptions_Click(sender, e)
                Case 5
                    navReportingWebsite_Click(sender, e)
                Case 6
                    navMultistore_Click(sender, e)
                Case 7
                    navComplete_Click(sender, e)
            End Select
        Catch ex As Exception
            WriteLocalLog("frmSetupInterview.btnNext.Click(" & subIndex.ToString & ") --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        ' Mirrors btnNext_Click by calling the handler for subIndex - 1, so index 5 (Misc) returns
        ' to navPayoutReport_Click. Index 0 has no case, since Back is disabled on Welcome.
        Try
            Select Case subIndex
                Case 1
                    navWelcome_Click(sender, e)
                Case 2
                    navDirections_Click(sender, e)
                Case 3
                    navCompany_Click(sender, e)
                Case 4
                    navItemPayout_Click(sender, e)
                Case 5
                    navPayoutReport_Click(sender, e)
                Case 6
                    navMiscOptions_Click(sender, e)
                Case 7
                    navReportingWebsite_Click(sender, e)
                Case 8
                    navMultistore_Click(sender, e)
            End Select
        Catch ex As Exception
            WriteLocalLog("frmSetupInterview.btnBack.Click(" & subIndex.ToString & ") --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub navWelcome_MouseHover(sender As Object, e As EventArgs) Handles navWelcome.MouseHover
        ' Each nav label's hover pair shows a hand cursor only when that label is not the current
        ' page, and MouseLeave always restores the default cursor.
        If subIndex <> 0 Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub navWelcome_MouseLeave(sender As Object, e As EventArgs) Handles navWelcome.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub navWelcome_Click(sender As Object, e As EventArgs) Handles navWelcome.Click
        ' Every nav Click handler follows the same pattern. It sets the caption, subFocus and
        ' subIndex, brings the page to the front and marks its picture QB_Check_X. It also sets
        ' Back/Next enablement and stores its disp setting as True so that InitButtons restores
        ' the mark on the next load.
        Me.Text = "Ability Consignment©::  Welcome to Ability Consignment©"
        subFocus = Welcome
        subIndex = 0

        Welcome.BringToFront()

        pbWelcome.Image = My.Resources.QB_Check_X

        ' Back is disabled because Welcome is index 0 and btnBack_Click has no case for it.
        btnBack.Enabled = False
        btnNext.Enabled = True

        setAppSetting("dispWelcome", "True")
    End Sub

    Private Sub navDirections_MouseHover(sender As Object, e As EventArgs) Handles navDirections.MouseHover
        If subIndex <> 1 Then Me.Cursor = Cursors.Hand
    End Sub
    Private Sub navDirections_MouseLeave(sender As Object, e As EventArgs) Handles navDirections.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub navDirections_Click(sender As Object, e As EventArgs) Handles navDirections.Click
        Me.Text = "Ability Consignment©::  Setting up Ability Consignment©"
        subFocus = Directions
        subIndex = 1

        Directions.BringToFront()

        pbDirections.Image = My.Resources.QB_Check_X

        btnBack.Enabled = True
        btnNext.Enabled = True

        setAppSetting("dispDirections", "True")

    End Sub
    Private Sub navCompany_MouseHover(sender As Object, e As EventArgs) Handles navCompany.MouseHover
        If subIndex <> 2 Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub navCompany_MouseLeave(sender As Object, e As EventArgs) Handles navCompany.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub navCompany_Click(sender As Object, e As EventArgs) Handles navCompany.Click
        Me.Text = "Ability Consignment©:: Connect to Company Data"
        subFocus = Company

        ' RunAutoConfig runs on every visit to this page, whether from Load, Next, Back or a
        ' direct click. It runs before subIndex changes, so if it throws, the index still names
        ' the previous page while the caption and subFocus already point here.
        Company.RunAutoConfig()
        subIndex = 2

        Company.BringToFront()

        pbCompany.Image = My.Resources.QB_Check_X

        btnBack.Enabled = True
        btnNext.Enabled = True

        setAppSetting("dispCompany", "True")
    End Sub

    Private Sub navItemPayout_MouseHover(sender As Object, e As EventArgs) Handles navItemPayout.MouseHover
        If subIndex <> 3 Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub navItemPayout_MouseLeave(sender As Object, e As EventArgs) Handles navItemPayout.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub navItemPayout_Click(sender As Object, e As EventArgs) Handles navItemPayout.Click
        Me.Text = "Ability Consignment©:: Payout Options"
        subFocus = ItemPayout
        subIndex = 3

        ItemPayout.BringToFront()

        pbItemPayout.Image = My.Resources.QB_Check_X

        btnBack.Enabled = True
        btnNext.Enabled = True

        setAppSetting("dispItemPayout", "True")
    End Sub

    Private Sub navPayoutReport_MouseHover(sender As Object, e As EventArgs) Handles navPayoutReport.MouseHover
        If subIndex <> 4 Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub navPayoutReport_MouseLeave(sender As Object, e As EventArgs) Handles navPayoutReport.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub navPayoutReport_Click(sender As Object, e As EventArgs) Handles navPayoutReport.Click
        Me.Text = "Ability Consignment©:: Report Options"
        subFocus = ReportOptions
        subIndex = 4

        ' Each of the four store-detail boxes is reloaded from its stored setting whenever the two
        ' differ. Text typed there but not yet saved through ReportOptions.SaveSettings is
        ' therefore replaced with the stored value each time this page is shown.
        If ReportOptions.txtStoreDetailLines1.Text <> getAppSetting("StoreDetailLines1") Then ReportOptions.txtStoreDetailLines1.Text = getAppSetting("StoreDetailLines1")
        If ReportOptions.txtStoreDetailLines2.Text <> getAppSetting("StoreDetailLines2") Then ReportOptions.txtStoreDetailLines2.Text = getAppSetting("StoreDetailLines2")
        If ReportOptions.txtStoreDetailLines3.Text <> getAppSetting("StoreDetailLines3") Then ReportOptions.txtStoreDetailLines3.Text = getAppSetting("StoreDetailLines3")
        If ReportOptions.txtStoreDetailLines4.Text <> getAppSetting("StoreDetailLines4") Then ReportOptions.txtStoreDetailLines4.Text = getAppSetting("StoreDetailLines4")

        ReportOptions.BringToFront()

        pbPayoutReport.Image = My.Resources.QB_Check_X

        btnBack.Enabled = True
        btnNext.Enabled = True

        setAppSetting("dispPayoutReport", "True")
    End Sub

    Private Sub navMiscOptions_MouseHover(sender As Object, e As EventArgs) Handles navMiscOptions.MouseHover
        If subIndex <> 5 Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub navMiscOptions_MouseLeave(sender As Object, e As EventArgs) Handles navMiscOptions.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub navMiscOptions_Click(sender As Object, e As EventArgs) Handles navMiscOptions.Click
        Me.Text = "Ability Consignment©:: Misc Options"
        subFocus = Misc
        subIndex = 5

        Misc.BringToFront()

        pbMiscOptions.Image = My.Resources.QB_Check_X

        btnBack.Enabled = True
        btnNext.Enabled = True

        setAppSetting("dispMiscOptions", "True")
    End Sub

    Private Sub navReportingWebsite_MouseHover(sender As Object, e As EventArgs) Handles navReportingWebsite.MouseHover
        If subIndex <> 6 Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub navReportingWebsite_MouseLeave(sender As Object, e As EventArgs) Handles navReportingWebsite.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub navReportingWebsite_Click(sender As Object, e As EventArgs) Handles navReportingWebsite.Click
        Me.Text = "Ability Consignment©:: Reporting Website"
        subFocus = ReportingWebsite
        subIndex = 6

        ReportingWebsite.BringToFront()

        pbReportingWebsite.Image = My.Resources.QB_Check_X

        btnBack.Enabled = True
        btnNext.Enabled = True

        setAppSetting("dispReportingWebsite", "True")
    End Sub

    Private Sub navMultistore_MouseHover(sender As Object, e As EventArgs) Handles navMultistore.MouseHover
        If subIndex <> 7 Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub navMultistore_MouseLeave(sender As Object, e As EventArgs) Handles navMultistore.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub navMultistore_Click(sender As Object, e As EventArgs) Handles navMultistore.Click
        Me.Text = "Ability Consignment©:: Multistore Options"
        subFocus = MultiStore
        subIndex = 7

        MultiStore.BringToFront()

        pbMultistore.Image = My.Resources.QB_Check_X

        btnBack.Enabled = True
        btnNext.Enabled = True

        setAppSetting("dispMultistore", "True")
    End Sub

    Private Sub navComplete_MouseHover(sender As Object, e As EventArgs) Handles navComplete.MouseHover
        If subIndex <> 8 Then Me.Cursor = Cursors.Hand
    End Sub

    Private Sub navComplete_MouseLeave(sender As Object, e As EventArgs) Handles navComplete.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub navComplete_Click(sender As Object, e As EventArgs) Handles navComplete.Click
        Me.Text = "Ability Consignment©:: Setup Complete"
        subFocus = Complete
        subIndex = 8

        Complete.BringToFront()

        pbComplete.Image = My.Resources.QB_Check_X

        btnBack.Enabled = True
        ' Next is disabled because Complete is the last page, index 8, which btnNext_Click has no
        ' case for.
        btnNext.Enabled = False

        setAppSetting("dispComplete", "True")
    End Sub

    Private Sub SetupLicenseFeatures()
        navMultistore.Enabled = (True)
    End Sub

    Private Sub InitSubForms()
        ' Creates, embeds and shows all nine pages in pMain, then brings Welcome to the front
        ' explicitly so it is the visible page before any nav handler runs. An exception stops
        ' creation at that page, so the page fields after it stay Nothing and are never embedded.
        Try
            Company = New frmCompany
            PrepareInteriorForm(Company)
            Company.Show()

            Complete = New frmComplete
            PrepareInteriorForm(Complete)
            Complete.Show()

            Directions = New frmDirections
            PrepareInteriorForm(Directions)
            Directions.Show()

            ItemPayout = New frmItemPayout
            PrepareInteriorForm(ItemPayout)
            ItemPayout.Show()

            Misc = New frmMisc
            PrepareInteriorForm(Misc)
            Misc.Show()

            MultiStore = New frmMultiStore
            PrepareInteriorForm(MultiStore)
            MultiStore.Show()

            ReportingWebsite = New frmReportingWebsite
            PrepareInteriorForm(ReportingWebsite)
            ReportingWebsite.Show()

            ReportOptions = New frmReportOptions
            PrepareInteriorForm(ReportOptions)
            ReportOptions.Show()

            Welcome = New frmWelcome
            PrepareInteriorForm(Welcome)
            Welcome.Show()

            Welcome.BringToFront()
        Catch ex As Exception
            WriteLocalLog("frmSetupInterview.InitSubForms() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub PrepareInteriorForm(ByRef frm As Form)
        ' TopLevel must be False before a form can be added to another control's Controls
        ' collection, because WinForms throws otherwise. The page is placed at the panel's origin
        ' and sized to pMain's size at the moment it is embedded.
        Try
            frm.TopLevel = False
            frm.Location = New Point(0, 0)
            frm.Height = pMain.Height
            frm.Width = pMain.Width
            pMain.Controls.Add(frm)
        Catch ex As Exception
            WriteLocalLog("frmSetupInterview.PrepareInteriorForm() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub PreInitButtons()
        ' Resets all nine status pictures to QB_Check_O so InitButtons starts from a known state,
        ' even for pages whose settings are later unreadable.
        Try
            pbCompany.Image = My.Resources.QB_Check_O
            pbComplete.Image = My.Resources.QB_Check_O
            pbItemPayout.Image = My.Resources.QB_Check_O
            pbMiscOptions.Image = My.Resources.QB_Check_O
            pbMultistore.Image = My.Resources.QB_Check_O
            pbPayoutReport.Image = My.Resources.QB_Check_O
            pbWelcome.Image = My.Resources.QB_Check_O
            pbDirections.Image = My.Resources.QB_Check_O
            pbReportingWebsite.Image = My.Resources.QB_Check_O
        Catch ex As Exception
            WriteLocalLog("frmSetupInterview.PreInitButtons() --- " & ex.Message, "Error")
        End Try
    End Sub

    Private Sub InitButtons()
        Try
            ' Welcome is always marked because Load shows it right away. Every other picture gets
            ' QB_Check_X only if its disp setting converts to True. A value CBool cannot convert
            ' throws here, and the pictures after it in this list keep QB_Check_O.
            pbWelcome.Image = My.Resources.QB_Check_X

            If CBool(getAppSetting("dispCompany")) Then pbCompany.Image = My.Resources.QB_Check_X
            If CBool(getAppSetting("dispItemPayout")) Then pbItemPayout.Image = My.Resources.QB_Check_X
            If CBool(getAppSetting("dispDirections")) Then pbDirections.Image = My.Resources.QB_Check_X
            If CBool(getAppSetting("dispPayoutReport")) Then pbPayoutReport.Image = My.Resources.QB_Check_X
            If CBool(getAppSetting("dispReportingWebsite")) Then pbReportingWebsite.Image = My.Resources.QB_Check_X
            If CBool(getAppSetting("dispMiscOptions")) Then pbMiscOptions.Image = My.Resources.QB_Check_X
            If CBool(getAppSetting("dispMultistore")) Then pbMultistore.Image = My.Resources.QB_Check_X
            If CBool(getAppSetting("dispComplete")) Then pbComplete.Image = My.Resources.QB_Check_X
        Catch ex As Exception
            WriteLocalLog("frmSetupInterview.InitButtons() --- " & ex.Message, "Error")
        End Try
    End Sub

End Class
