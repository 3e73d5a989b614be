''' <summary>
''' Drives the outside result page as a signed-in user through form posts and page-method calls, and
''' reads the rendered list to check the filters, date warnings, group ticks and stored statuses.
''' Tests that change seeded rows restore them in Finally, so every test starts from the same data.
''' </summary>
Public Class PageTests
    Private ReadOnly user As New Site()

    ''' <summary>
    ''' Runs before each test, because xUnit builds a new instance per test.
    ''' </summary>
    Public Sub New()
        user.SignIn()
    End Sub

    ''' <summary>
    ''' The first load shows a seven-day range, ticks both of the user's groups P1 and P2, leaves
    ''' out P3, shows the service box and lists unattached tests 1 and 2.
    ''' </summary>
    <Fact>
    Public Sub OpeningListsTheLabsUnattachedTestsOfTheUsersGroups()
        Dim html As String = user.Html
        Assert.Contains("value=""" & Date.Today.AddDays(-7).ToString("dd/MM/yyyy") & """", Site.Tag(html, "id=""txtFrmDate"""))
        Assert.Contains("value=""" & Site.Today & """", Site.Tag(html, "id=""txtToDate"""))
        Assert.Contains("data-Nscode=P1><a href='#'  class='Active' ><input type='checkbox'  checked='checked'", html)
        Assert.Contains("data-Nscode=P2><a href='#'  class='Active' >", html)
        Assert.DoesNotContain("data-Nscode=P3", html)
        Assert.Contains("id=""txtserviceno""", html)
        Assert.Equal("1,2", Site.Listed(html))
    End Sub

    ''' <summary>
    ''' Setting the parameter to "N" must remove the service box from the HTML. The Finally sets it
    ''' back to "Y".
    ''' </summary>
    <Fact>
    Public Sub ServiceNumberFollowsTheLabParameter()
        Site.Db("UPDATE lab_parameter SET enable_srvce_nosearch = 'N'")
        Try
            Assert.DoesNotContain("id=""txtserviceno""", user.Open(Site.PagePath))
        Finally
            Site.Db("UPDATE lab_parameter SET enable_srvce_nosearch = 'Y'")
        End Try
    End Sub

    ''' <summary>
    ''' Each row changes one field. Thirty days back adds test 6. "pt002" is upper-cased to match
    ''' PT002. The hidden "'P1','P3'" intersected with the session's "'P1','P2'" leaves only P1.
    ''' </summary>
    <Theory>
    <InlineData("txtFrmDate", "-30", "1,6,2")>
    <InlineData("txtBillNo", "B001", "1")>
    <InlineData("txtPtNo", "pt002", "2")>
    <InlineData("txtserviceno", "S1002", "2")>
    <InlineData("hdnNSCode", "'P1','P3'", "1")>
    Public Sub SearchNarrowsTheList(field As String, value As String, expected As String)
        If field = "txtFrmDate" Then value = Date.Today.AddDays(CInt(value)).ToString("dd/MM/yyyy")
        Assert.Equal(expected, Site.Listed(user.PostBack("btnSearch", field, value)))
    End Sub

    <Fact>
    Public Sub GroupsTickedAreTheSessionsOwn()
        ' The session keeps the groups it opened with (P10, P2); P1, given after, stays unticked though P10 holds its code.
        Site.Db("INSERT INTO procedure_group VALUES ('P10', 'SEROLOGY', 'LR'); UPDATE user_procedure_group SET pg_code = 'P10' WHERE pg_code = 'P1'")
        Try
            Dim other As New Site()
            other.SignIn()
            Site.Db("INSERT INTO user_procedure_group VALUES ('LAB1', 'P1')")
            Assert.Contains("data-Nscode=P1><a href='#' ><input type='checkbox'  id=", other.Open(Site.PagePath))
        Finally
            ' Restores the seeded group assignments whether or not the test passed.
            Site.Db("DELETE FROM user_procedure_group WHERE pg_code IN ('P1', 'P10'); DELETE FROM procedure_group WHERE pg_code = 'P10'; INSERT INTO user_procedure_group VALUES ('LAB1', 'P1')")
        End Try
    End Sub

    ''' <summary>
    ''' "31/02/2026" fails the date parse. Tomorrow parses but falls after the To date, which is
    ''' today.
    ''' </summary>
    <Theory>
    <InlineData("31/02/2026", "Invalid From date")>
    <InlineData("tomorrow", "From date should be less than or equal to to date")>
    Public Sub BadDatesWarn(fromDate As String, warning As String)
        If fromDate = "tomorrow" Then fromDate = Date.Today.AddDays(1).ToString("dd/MM/yyyy")
        Assert.Contains("ShowError('Warning','" & warning, user.PostBack("btnSearch", "txtFrmDate", fromDate))
    End Sub

    ''' <summary>
    ''' The attached view lists test 3, with its title and the script that shows the row checkboxes.
    ''' </summary>
    <Fact>
    Public Sub ViewAttachedListsAttachedTestsWithTheirStatus()
        Dim html As String = user.PostBack("btnSearchAttached")
        Assert.Equal("3", Site.Listed(html))
        Assert.Contains("Attached View Only", html)
        Assert.Contains("$('.dipchkbox').show()", html)
    End Sub

    ''' <summary>
    ''' After a filtered search, Cancel empties the list and the bill box and restores the default
    ''' From date.
    ''' </summary>
    <Fact>
    Public Sub CancelClearsListAndFilters()
        user.PostBack("btnSearch", "txtBillNo", "B001", "txtFrmDate", Date.Today.AddDays(-30).ToString("dd/MM/yyyy"))
        Dim html As String = user.PostBack("btnCancel")
        Assert.Equal("", Site.Listed(html))
        Assert.DoesNotContain("B001", Site.Tag(html, "id=""txtBillNo"""))
        Assert.Contains("value=""" & Date.Today.AddDays(-7).ToString("dd/MM/yyyy") & """", Site.Tag(html, "id=""txtFrmDate"""))
    End Sub

    <Fact>
    Public Sub SaveEnteredCheckedStoresTheStatus()
        Const json As String = "{""paramData"":{""ptno"":""PT002"",""Bmc_slno"":""2"",""mainpdcode"":""CUL"",""subpdcode"":""CULS"",""bmccnt"":""1"",""chk"":""Y"",""flag"":""E""}}"
        Try
            Assert.Equal("{""d"":1}", user.CallPageMethod("SaveEnteredChecked", json))
            Assert.Contains("checked=""checked""", Site.Tag(user.PostBack("btnSearch"), "class=""chkEntered""", "data-bmcslno=""2"""))
        Finally
            Site.Db("UPDATE outside_test SET tsc_entered = 'N' WHERE bmc_slno = 2")
        End Try
    End Sub

    <Fact>
    Public Sub PageMethodsWithoutSessionChangeNothing()
        Dim stranger As New Site()
        stranger.CallPageMethod("SaveEnteredChecked", "{""paramData"":{""ptno"":""PT002"",""Bmc_slno"":""2"",""mainpdcode"":""CUL"",""subpdcode"":""CULS"",""bmccnt"":""1"",""chk"":""Y"",""flag"":""E""}}")
        stranger.CallPageMethod("SaveAttachStatusCount", "{""billNo"":"""",""ptno"":"""",""bmcslno"":""2"",""subpdcode"":""""}")
        stranger.CallPageMethod("UpdateTaskStatusCount", "{""billNo"":"""",""ptno"":"""",""bmcslno"":""2"",""subpdcode"":""""}")
        Assert.Equal("NNN", CStr(Site.Db("SELECT tsc_entered || bdc_docattached || tsc_taskdone FROM outside_test WHERE bmc_slno = 2")))
    End Sub
End Class
