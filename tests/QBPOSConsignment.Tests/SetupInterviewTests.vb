''' <summary>
''' The setup interview (frmSetupInterview and its pages): walking the pages, Save and Exit, and
''' the rules the pages load and save by.
''' </summary>
Public Class SetupInterviewTests

    ''' <summary>
    ''' Sets FirstRun to False so the interview opens on Company. It walks back to Welcome, then
    ''' forward through the other eight pages, and edits fields on five pages. It then checks that
    ''' Save and Exit closes the form, writes each value as a key=value line, and that a second
    ''' interview loads them back.
    ''' </summary>
    <Fact>
    Public Sub SaveAndExitWritesEveryPageAndReopeningShowsIt()
        FreshStart()
        setAppSetting("FirstRun", False)
        Using watcher As New DialogDriver With {.AnyModal = True}
            Dim frm As frmSetupInterview = OpenSetup()
            ' Later launches open on Company; Back walks to Welcome, Next through every page.
            frm.btnBack.PerformClick()
            ' Two Back clicks go from Company to Directions to Welcome, the reverse of the order
            ' the array below walks forward.
            frm.btnBack.PerformClick()
            Assert.Same(frm.Welcome, FrontPage(frm))
            For Each page As Form In {frm.Directions, frm.Company, frm.ItemPayout, frm.ReportOptions, frm.Misc, frm.ReportingWebsite, frm.MultiStore, frm.Complete}
                frm.btnNext.PerformClick()
                Assert.Same(page, FrontPage(frm))
            Next
            ' Complete is the last page, so Next is off there.
            Assert.False(frm.btnNext.Enabled)

            frm.ItemPayout.rbFlatRate.Checked = True
            frm.ItemPayout.txtFixedPercentValue.Text = "40"
            frm.ReportOptions.txtSalesReportTitle.Text = "Consignor Payouts"
            frm.ReportOptions.cmbReportType.Text = "Landscape Report"
            frm.Misc.ckEnableVendorCutOff.Checked = True
            frm.Misc.txtCutOffNumber.Text = "90"
            frm.ReportingWebsite.txtWebsiteUsername.Text = "shop"
            ' The count is set before the second store's box is looked up by name, because
            ' ClassBox gives Nothing when no such box exists.
            frm.MultiStore.nStoreCount.Value = 2
            ClassBox(frm.MultiStore, 2).Text = "Mall Store"
            frm.btnSaveExit.PerformClick()
            Assert.True(frm.IsDisposed)

            ' Assert.Contains on the line array needs an exact whole-line match, so spacing around
            ' the = matters.
            Dim lines As String() = File.ReadAllLines(APP_Config.SettingsFile)
            For Each line As String In {"HowToCalcCost=flatrate", "GlobalItemPercentage=40", "SalesReportTitle=Consignor Payouts", "ReportType=Landscape Report",
                                        "CutOffNumber=90", "WebsiteUsername=shop", "MultiStoreCount=2", "dispWelcome=True", "dispMultistore=True", "dispComplete=True"}
                Assert.Contains(line, lines)
            Next

            ' Reload drops the in-memory My.Settings values, so the reopened form shows what was
            ' stored, not what the first form left behind.
            Global.QBPOSConsignment.My.MySettings.Default.Reload()
            frm = OpenSetup()
            Try
                Assert.True(frm.ItemPayout.rbFlatRate.Checked)
                Assert.Equal("40", frm.ItemPayout.txtFixedPercentValue.Text)
                Assert.Equal("Consignor Payouts", frm.ReportOptions.txtSalesReportTitle.Text)
                Assert.Equal("Landscape Report", frm.ReportOptions.cmbReportType.Text)
                ' A cut-off of 90 is non-zero, so the box loads enabled, as the cut-off theory
                ' below also checks.
                Assert.True(frm.Misc.txtCutOffNumber.Enabled)
                Assert.Equal("90", frm.Misc.txtCutOffNumber.Text)
                Assert.Equal("shop", frm.ReportingWebsite.txtWebsiteUsername.Text)
                Assert.Equal(2D, frm.MultiStore.nStoreCount.Value)
                Assert.Equal("Mall Store", ClassBox(frm.MultiStore, 2).Text)
            Finally
                frm.Dispose()
            End Try
            ' No titles recorded means no modal dialog came up during the walk, the save or the
            ' reopen.
            Assert.Empty(watcher.Titles)
        End Using
        ' Load, the page set-up and the check images log what they swallow.
        Assert.False(File.Exists(APP_Common.LogFile) AndAlso File.ReadAllText(APP_Common.LogFile).Contains("frmSetupInterview"))
    End Sub

    <Fact>
    Public Sub LaterLaunchesOpenOnTheCompanyPage()
        FreshStart()
        ' Stored as a string here, and opening the interview must leave it as "False".
        setAppSetting("FirstRun", "False")
        Using watcher As New DialogDriver With {.AnyModal = True}
            Dim frm As frmSetupInterview = OpenSetup()
            Try
                Assert.Equal("frmCompany", FrontPage(frm).Name)
                Assert.Equal("False", getAppSetting("FirstRun"))
            Finally
                frm.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With "0" the checkbox and the box load off, and with "90" they load on; in both cases
    ''' unchecking and saving writes "0".
    ''' </summary>
    <Theory>
    <InlineData("0", False)>
    <InlineData("90", True)>
    Public Sub MiscCutOffOfZeroMeansTheCutOffIsOff(cutOff As String, isOn As Boolean)
        FreshStart()
        setAppSetting("CutOffNumber", cutOff)
        Using page As New frmMisc
            page.Show()
            Assert.Equal(isOn, page.ckEnableVendorCutOff.Checked)
            Assert.Equal(isOn, page.txtCutOffNumber.Enabled)
            ' Turning the cut-off off stores "0" again.
            page.ckEnableVendorCutOff.Checked = False
            Assert.False(page.txtCutOffNumber.Enabled)
            page.SaveSettings()
        End Using
        ' This is read after the page is disposed, so the value is what SaveSettings wrote.
        Assert.Equal("0", getAppSetting("CutOffNumber"))
    End Sub

    <Fact>
    Public Sub MultistoreOffersTheActiveClassesOfTheFinancialFile()
        Dim root As String = FreshStart()
        ' Points at the sample company that UseFreshDataFolder copied into the fresh folder; its
        ' active classes are expected in the order listed.
        setAppSetting("QBWFileLoc", Path.Combine(root, "QuickBooksData", "Sample Company.qbw"))
        Using watcher As New DialogDriver With {.AnyModal = True}, page As New frmMultiStore
            page.Show()
            Assert.Equal({"Main Street Store", "Mall Store"}, ClassBox(page, 1).Items.Cast(Of String))
            Assert.Empty(watcher.Titles)
        End Using
    End Sub

    ''' <summary>A fresh data folder, and My.Settings (kept in user.config elsewhere) back to its defaults.</summary>
    Private Shared Function FreshStart() As String
        Dim root As String = UseFreshDataFolder()
        Global.QBPOSConsignment.My.MySettings.Default.Reset()
        Return root
    End Function

    Private Shared Function OpenSetup() As frmSetupInterview
        Dim frm As New frmSetupInterview
        frm.Show()
        ' Pumps queued window messages so that work posted during Show has run before the caller
        ' inspects the pages.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>The page on top in pMain, the one the user sees.</summary>
    Private Shared Function FrontPage(frm As frmSetupInterview) As Control
        ' Index 0 is the top of the z-order, so this holds only while the shown page is brought to
        ' the front.
        Return frm.pMain.Controls(0)
    End Function

    Private Shared Function ClassBox(page As frmMultiStore, store As Integer) As ComboBox
        ' Store 2 gives the name cmbStoreClass2 within pStores.
        Return CType(page.pStores.Controls("cmbStoreClass" & store), ComboBox)
    End Function

    ''' <summary>
    ''' An empty ApplyReceiptWideDiscountsToLines must not stop the other five settings from
    ''' loading; after SaveSettings it reads "False" and the rest come back unchanged.
    ''' </summary>
    <Fact>
    Public Sub ItemPayoutLoadsAndKeepsEverySettingWhenTheDiscountSettingIsEmpty()
        FreshStart()
        Dim stored As New Dictionary(Of String, String) From {{"ApplyReceiptWideDiscountsToLines", ""}, {"GlobalItemPercentage", "40"}, {"POSLevel", "Pro"},
                                                              {"CreditCardFeePercent", "3"}, {"CCPaymentReductionFrom", "Price"}, {"LinkBillLinesToCustomers", "True"}}
        For Each kv In stored
            setAppSetting(kv.Key, kv.Value)
        Next
        Using page As New frmItemPayout
            page.Show()
            Assert.Equal({"40", "Pro", "3"}, {page.txtFixedPercentValue.Text, page.cmbPOSLevel.Text, page.txtCCPaymentReduction.Text})
            Assert.True(page.radCCPaymentReductionFromPrice.Checked)
            Assert.True(page.chkSetJobOnVendorBills.Checked)
            page.SaveSettings()
        End Using
        stored("ApplyReceiptWideDiscountsToLines") = "False"
        For Each kv In stored
            Assert.Equal(kv.Value, getAppSetting(kv.Key))
        Next
    End Sub

End Class
