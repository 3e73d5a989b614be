Imports OpenQA.Selenium.Interactions

''' <summary>
''' xUnit makes a new instance for each test and disposes it afterwards, so every test gets its own
''' browser and quits it.
''' </summary>
Public Class BrowserTests
    Implements IDisposable
    Private ReadOnly driver As IWebDriver = Site.Browser()

    Public Sub Dispose() Implements IDisposable.Dispose
        driver.Quit()
    End Sub

    Private Function Find(css As String) As IWebElement
        Return driver.FindElement(By.CssSelector(css))
    End Function

    Private Sub Search()
        Site.ClickAndWait(driver, Find("#btnSearch"))
    End Sub

    ''' <summary>
    ''' Opens the jQuery UI date picker by clicking the box and waits until it shows. It then picks
    ''' today's cell, or the first day of the previous month.
    ''' </summary>
    Private Sub PickDay(box As String, previousMonth As Boolean)
        Find(box).Click()
        Site.WaitFor(Function() Find("#ui-datepicker-div").Displayed)
        If previousMonth Then
            Find(".ui-datepicker-prev").Click()
            driver.FindElements(By.CssSelector(".ui-datepicker-calendar a")).First().Click()
        Else
            Find(".ui-datepicker-today a").Click()
        End If
    End Sub

    ''' <summary>
    ''' Today as both From and To should list test 1.
    ''' </summary>
    <Fact>
    Public Sub PickedDatesDriveTheSearch()
        PickDay("#txtFrmDate", False)
        PickDay("#txtToDate", False)
        Assert.Equal(Site.Today, Find("#txtFrmDate").GetDomProperty("value"))
        Search()
        Assert.Equal("1", Site.ListedIn(driver))
    End Sub

    ''' <summary>
    ''' From today and To on the first day of last month is a reversed range. The server's warning
    ''' appears in a jQuery UI dialog.
    ''' </summary>
    <Fact>
    Public Sub ReversedRangeWarnsInADialog()
        PickDay("#txtFrmDate", False)
        PickDay("#txtToDate", True)
        Search()
        Site.WaitFor(Function() Find(".ui-dialog").Displayed)
        Assert.Contains("From date should be less than or equal to to date", Find(".ui-dialog").Text, StringComparison.OrdinalIgnoreCase)
    End Sub

    ' The box's left part, which the search buttons don't cover.
    Private Sub OpenGroupBox()
        Call New Actions(driver).MoveToElement(Find("#txtNursestation"), -50, 0).Click().Perform()
    End Sub

    ''' <summary>
    ''' Clicking a group's link toggles its tick. OK applies the choice, closes the box and names
    ''' the chosen group in the box. Toggling P1 and pressing Cancel leaves the applied choice and
    ''' the listed tests unchanged.
    ''' </summary>
    <Fact>
    Public Sub GroupBoxChoosesTheGroupsSearched()
        OpenGroupBox()
        driver.FindElement(By.XPath("//li[@data-nscode='P2']/a")).Click()
        Find("#btnNurseOk").Click()
        Assert.False(Find("#divNurseStationSel").Displayed)
        Assert.Equal("Biochemistry", Find("#txtNursestation").GetDomProperty("value"))
        Search()
        Assert.Equal("1", Site.ListedIn(driver))
        OpenGroupBox()
        driver.FindElement(By.XPath("//li[@data-nscode='P1']/a")).Click()
        Find("#btnNurseClose").Click()
        Search()
        Assert.Equal("1", Site.ListedIn(driver))
    End Sub

    ''' <summary>
    ''' Leaving the bill box upper-cases it. Shift+Alt+R runs the search, giving test 2 for B002.
    ''' Clearing the box lists 1 and 2. Clicking the PtName header twice reverses the order to 2,1.
    ''' </summary>
    <Fact>
    Public Sub ShiftAltRSearchesAndHeadersSort()
        Find("#txtBillNo").SendKeys("b002" & Keys.Tab)
        Assert.Equal("B002", Find("#txtBillNo").GetDomProperty("value"))
        Call New Actions(driver).KeyDown(Keys.Shift).KeyDown(Keys.Alt).SendKeys("r").KeyUp(Keys.Alt).KeyUp(Keys.Shift).Perform()
        Site.WaitFor(Function() Site.ListedIn(driver) = "2" AndAlso Site.Idle(driver))
        Find("#txtBillNo").Clear()
        Search()
        Assert.Equal("1,2", Site.ListedIn(driver))
        ' The header click is made only after the DataTables container exists.
        Site.WaitFor(Function() driver.FindElements(By.CssSelector(".dt-container")).Count > 0)
        driver.FindElement(By.XPath("//th[normalize-space()='PtName']")).Click()
        driver.FindElement(By.XPath("//th[normalize-space()='PtName']")).Click()
        Site.WaitFor(Function() Site.ListedIn(driver) = "2,1")
    End Sub

    ''' <summary>
    ''' Attaching moves test 1 from the unattached list to the attached one. The Finally restores it
    ''' so other tests see the seeded data.
    ''' </summary>
    <Fact>
    Public Sub AttachMarksTheEnteredTestAttached()
        Try
            Find("#btnAttachTask").Click()
            Assert.Equal("1 Test(s) Attached", Site.AcceptAlert(driver))
            Site.ClickAndWait(driver, Find("#btnSearchAttached"))
            Assert.Equal("3,1", Site.ListedIn(driver))
            Search()
            Assert.Equal("2", Site.ListedIn(driver))
        Finally
            Site.Db("UPDATE outside_test SET bdc_docattached = 'N' WHERE bmc_slno = 1")
        End Try
    End Sub

    <Fact>
    Public Sub ViewMarksTheCheckedTestsTaskDone()
        Try
            Find("#btnViewTask").Click()
            Assert.Equal("1 Task(s) Updated", Site.AcceptAlert(driver))
            Assert.Equal("Y", CStr(Site.Db("SELECT tsc_taskdone FROM outside_test WHERE bmc_slno = 2")))
        Finally
            Site.Db("UPDATE outside_test SET tsc_taskdone = 'N' WHERE bmc_slno = 2")
        End Try
    End Sub

    ''' <summary>
    ''' Patient PT002's list has no entered test, so attaching asks the user to save first.
    ''' </summary>
    <Fact>
    Public Sub AttachWithNoEnteredTestAsksToSave()
        Find("#txtPtNo").SendKeys("PT002")
        Search()
        Find("#btnAttachTask").Click()
        Site.WaitFor(Function() Find(".ui-dialog").Displayed)
        Assert.Contains("Please Click Save To Update", Find(".ui-dialog").Text, StringComparison.OrdinalIgnoreCase)
    End Sub
End Class
