Imports OpenQA.Selenium.Chrome

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A user of the started site (SITE_URL): its own cookies, and forms posted back with all their fields.</summary>
Public Class Site
    ''' <summary>
    ''' The trailing slash matters because HttpClient resolves relative paths against BaseAddress,
    ''' and Browser joins Url directly to "Login.aspx".
    ''' </summary>
    Public Shared ReadOnly Url As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8090/")
    Public Const PagePath As String = "LabResult/OutSideResultAttachment.aspx"
    ''' <summary>
    ''' In a custom format the "/" becomes the current culture's date separator, so the text depends
    ''' on the machine's culture.
    ''' </summary>
    Public Shared ReadOnly Today As String = Date.Today.ToString("dd/MM/yyyy")
    ''' <summary>
    ''' The cookie container keeps the session and sign-in cookies for later calls, so each Site
    ''' instance acts as one separate user.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New Net.CookieContainer()}) With {.BaseAddress = New Uri(Url)}
    Public Property Html As String
    Public Property LastUrl As String

    Public Function Open(path As String) As String
        Return Answer(client.GetAsync(path).Result)
    End Function

    Private Function Answer(response As HttpResponseMessage) As String
        ' Because redirects are followed, the request URI is the final page's URI, so PostBack
        ' posts to the page actually shown, such as the page reached after signing in.
        LastUrl = response.RequestMessage.RequestUri.ToString()
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    ''' <summary>Posts the form of the last page back, as its control eventTarget does, with the fields given changed.</summary>
    Public Function PostBack(eventTarget As String, ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, String)
        ' Only double-quoted attributes are read, and a later input with the same name replaces an
        ' earlier one. An input without a value is sent as an empty string, because a failed
        ' match's group value is "".
        For Each input As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim name As Match = Regex.Match(input.Value, "name=""([^""]+)""")
            ' Buttons are left out so that only the one named in fields is sent. Checkboxes are
            ' left out too, which means they post as unchecked unless they are given in fields.
            If name.Success AndAlso Not Regex.IsMatch(input.Value, "type=""(button|submit|checkbox)""") Then
                ' Decoding turns attribute-encoded values, such as the view state, back into their
                ' raw text before they are URL-encoded again.
                form(name.Groups(1).Value) = Net.WebUtility.HtmlDecode(Regex.Match(input.Value, "value=""([^""]*)""").Groups(1).Value)
            End If
        Next
        ' This is set after scraping, so it overrides the page's hidden field. It is empty for
        ' plain button submits.
        form("__EVENTTARGET") = eventTarget
        ' Fields are taken as name/value pairs. An odd trailing name is ignored: with
        ' ("a","1","b"), only i=0 runs.
        For i As Integer = 0 To fields.Length - 2 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Answer(client.PostAsync(LastUrl, New FormUrlEncodedContent(form)).Result)
    End Function

    Public Function SignIn(Optional userCode As String = "LAB1", Optional password As String = "lab123") As String
        Open("Login.aspx")
        ' The login button is named here because the scraping step never sends submit inputs.
        Return PostBack("", "txtUserCode", userCode, "txtPassword", password, "btnLogin", "Sign In")
    End Function

    Public Function CallPageMethod(method As String, json As String) As String
        ' This leaves Html and LastUrl untouched and returns the raw response body.
        Return client.PostAsync(PagePath & "/" & method, New StringContent(json, Text.Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>The first input tag of the page that holds every part given.</summary>
    Public Shared Function Tag(html As String, ParamArray parts() As String) As String
        ' Each part is a plain substring test. First throws InvalidOperationException when no tag
        ' holds every part.
        Return Regex.Matches(html, "<input[^>]*>").Select(Function(m) m.Value).First(Function(t) parts.All(Function(p) t.Contains(p)))
    End Function

    ''' <summary>The bmc_slno of each listed test, in the order shown.</summary>
    Public Shared Function Listed(html As String) As String
        ' Only single-quoted numeric values match. When nothing is listed, the result is an empty
        ' string.
        Return String.Join(",", Regex.Matches(html, "class=""hdnBmcslno"" value='(\d+)'").Select(Function(m) m.Groups(1).Value))
    End Function

    Public Shared Function Db(sql As String) As Object
        ' A new connection is opened and disposed on each call. ExecuteScalar gives the first
        ' column of the first row.
        Using con As New NpgsqlConnection(If(Environment.GetEnvironmentVariable("LAB_DB"), "Host=127.0.0.1;Database=outside_result;Username=labapp;Password=labapp"))
            con.Open()
            Return New NpgsqlCommand(sql, con).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Headless Chromium, signed in, on the Outside Result page.</summary>
    Public Shared Function Browser() As ChromeDriver
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium", .UnhandledPromptBehavior = UnhandledPromptBehavior.Ignore}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking", "--window-size=1600,1000")
        Dim driver As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
        ' ReturnUrl makes the sign-in land on the Outside Result page.
        driver.Navigate().GoToUrl(Url & "Login.aspx?ReturnUrl=/" & PagePath)
        driver.FindElement(By.Id("txtUserCode")).SendKeys("LAB1")
        driver.FindElement(By.Id("txtPassword")).SendKeys("lab123")
        driver.FindElement(By.Id("btnLogin")).Click()
        ' Sign-in raises an alert that has to be dismissed. Without one, this throws
        ' TimeoutException after 15 seconds.
        AcceptAlert(driver)
        Return driver
    End Function

    Public Shared Function AcceptAlert(driver As IWebDriver) As String
        Dim text As String = Nothing
        ' While no alert is open, SwitchTo().Alert() throws a WebDriverException, which WaitFor
        ' swallows before it retries.
        WaitFor(Function()
                    Dim alert As IAlert = driver.SwitchTo().Alert()
                    text = alert.Text
                    alert.Accept()
                    Return True
                End Function)
        Return text
    End Function

    Public Shared Sub WaitFor(condition As Func(Of Boolean))
        ' The condition runs at least once and is then polled every 100 ms. Only
        ' WebDriverException counts as "not yet"; any other exception propagates.
        Dim until As Date = Date.Now.AddSeconds(15)
        Do
            Try
                If condition() Then Return
            Catch ex As WebDriverException
            End Try
            If Date.Now > until Then Throw New TimeoutException("condition not met")
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Clicks the element and waits until the UpdatePanel has been drawn anew.</summary>
    Public Shared Sub ClickAndWait(driver As IWebDriver, element As IWebElement)
        ' The element is captured before the click so that its reference goes stale once the
        ' UpdatePanel replaces its content.
        Dim title As IWebElement = driver.FindElement(By.Id("divtitle"))
        element.Click()
        WaitFor(Function()
                    Try
                        ' While the old element is still attached, the result is False and waiting
                        ' continues. Once it is stale, the wait ends as soon as Idle is true.
                        Return title.Displayed AndAlso False
                    Catch ex As StaleElementReferenceException
                        Return Idle(driver)
                    End Try
                End Function)
    End Sub

    ''' <summary>No partial postback is under way.</summary>
    Public Shared Function Idle(driver As IWebDriver) As Boolean
        ' This needs the page's ASP.NET AJAX PageRequestManager. A script error surfaces as a
        ' WebDriverException.
        Return Not CBool(CType(driver, IJavaScriptExecutor).ExecuteScript("return Sys.WebForms.PageRequestManager.getInstance().get_isInAsyncPostBack()"))
    End Function

    Public Shared Function ListedIn(driver As IWebDriver) As String
        ' The live DOM property is read, so values set by script are reflected.
        Return String.Join(",", driver.FindElements(By.CssSelector(".hdnBmcslno")).Select(Function(e) e.GetDomProperty("value")))
    End Function
End Class
