Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support.UI
Imports Xunit

' Drives the System Settings page, as served by ./start.sh, in headless Chromium. Each test starts on
' a fresh copy of the database.
Public Class SystemSettingsPageTests
    Implements IDisposable

    ''' <summary>
    ''' Save compares the alert against this text exactly, so a change of wording on the page fails
    ''' every test that saves.
    ''' </summary>
    Private Const Saved As String = "The System Settings have been saved."
    ''' <summary>
    ''' Four levels above the test build output folder is taken as the folder that holds src.
    ''' </summary>
    Private Shared ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))
    Private ReadOnly Browser As ChromeDriver
    Private ReadOnly Wait As WebDriverWait

    Public Sub New()
        ' This runs before the browser starts, so each test begins from the schema alone unless it
        ' calls ResetDatabase again with its own SQL.
        ResetDatabase("")
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-quic", "--no-first-run",
                             "--disable-background-networking", "--disable-component-update", "--disable-sync")
        ' ChromeDriver passes disable-popup-blocking by default; excluding it keeps Chromium's
        ' popup blocker on.
        options.AddExcludedArgument("disable-popup-blocking")
        Browser = New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
        ' Every FindElement retries for up to 5 seconds before throwing.
        Browser.Manage().Timeouts().ImplicitWait = TimeSpan.FromSeconds(5)
        Wait = New WebDriverWait(Browser, TimeSpan.FromSeconds(60))
        ' Wait.Until retries a condition that throws either of these, so the alert and element
        ' waits keep polling for up to 60 seconds.
        Wait.IgnoreExceptionTypes(GetType(NoAlertPresentException), GetType(NoSuchElementException))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Browser.Quit()
    End Sub

    ' Recreates the database from its schema, then runs sql on it.
    Private Shared Sub ResetDatabase(sql As String)
        Dim database As String = Path.Combine(Root, "src/App_Data/PasswordResetPortal.db")
        ' File.Delete does nothing when the file is absent, so the first run needs no existing
        ' database.
        File.Delete(database)
        Using sqlite As Process = Process.Start(New ProcessStartInfo("sqlite3", database) With {.RedirectStandardInput = True})
            ' The schema script and the extra sql reach sqlite3 as one stream on standard input;
            ' an empty sql only builds the schema.
            sqlite.StandardInput.Write(File.ReadAllText(Path.Combine(Root, "src/App_Data/PasswordResetPortal.sql")) & sql)
            ' Closing standard input ends sqlite3's input so that it exits; WaitForExit would
            ' otherwise block.
            sqlite.StandardInput.Close()
            sqlite.WaitForExit()
        End Using
    End Sub

    ''' <summary>
    ''' The credentials go in the URL, so the browser sends them as Basic authentication. Each user
    ''' name doubles as its password.
    ''' </summary>
    Private Sub Open(Optional pagePath As String = "/default.aspx", Optional user As String = "secadmin")
        Browser.Navigate().GoToUrl("http://" & user & ":" & user & "@127.0.0.1:8080" & pagePath)
    End Sub

    Private Function Element(id As String) As IWebElement
        Return Browser.FindElement(By.Id(id))
    End Function

    Private Function Value(id As String) As String
        ' GetDomProperty reads the live value: for a select, the chosen option's value; for a text
        ' area, its current text.
        Return Element(id).GetDomProperty("value")
    End Function

    Private Sub Choose(id As String, optionValue As String)
        Element(id).FindElement(By.CssSelector("option[value='" & optionValue & "']")).Click()
    End Sub

    Private Sub Type(id As String, text As String)
        ' SendKeys appends to what the field holds, so the field is cleared first.
        Element(id).Clear()
        Element(id).SendKeys(text)
    End Sub

    Private Sub Tab(text As String)
        ' Each tab is an anchor whose text is the tab's name, so it can be found by link text.
        Browser.FindElement(By.LinkText(text)).Click()
    End Sub

    ' Waits for an alert, accepts it and answers its text.
    Private Function AcceptAlert() As String
        Dim alert As IAlert = Wait.Until(Function(driver) driver.SwitchTo().Alert())
        Dim text As String = alert.Text
        alert.Accept()
        Return text
    End Function

    ' Clicks the save link and checks that the page tells of the save.
    Private Sub Save(link As String)
        Element(link).Click()
        ' An alert with any other text, such as a validation message, fails the test here.
        Assert.Equal(Saved, AcceptAlert())
    End Sub

    ' Runs action, then waits for the page that its postback brings.
    Private Sub PostBack(action As Action)
        ' The old html element is captured first. After the postback loads a new document, finding
        ' html returns a different element, which ends the wait, so later checks do not read the
        ' old page.
        Dim page As IWebElement = Browser.FindElement(By.TagName("html"))
        action()
        Wait.Until(Function(driver) Not driver.FindElement(By.TagName("html")).Equals(page))
    End Sub

    Private Function LogoSource() As String
        Return Element("PasswordstateLogo").GetAttribute("src")
    End Function

    <Fact>
    Public Sub OpeningShowsTheStoredSettingsWithSanitizedHtml()
        ' The page is expected to drop the script tag and keep the paragraph, as checked below.
        ResetDatabase("UPDATE SystemSettings SET EnrollmentError = '<p>Call the Service Desk.</p><script>alert(1)</script>';")
        Open()
        ' Assert.Equal compares the sequences in order, so each expected value pairs with the ID
        ' at the same index.
        Assert.Equal({"7", "02", "30", "0", "default.css", "https://passwordreset.example.com", "15", "5", "08", "00", "Your password is about to expire", "", "514"},
                     {"EnrollmentEmailDays", "AD_HourRadComboBox", "AD_MinuteRadComboBox", "ADSyncInterval", "CSSFile", "PasswordResetPortalURL", "EventLogMonitor", "BruteForceAttempts", "EmailReminderHour", "EmailReminderMinute", "ExpiringPasswordEmailSubject", "SyslogServer", "SyslogServerPort"}.Select(AddressOf Value))
        ' An ID ending in _N names the Nth item of a list, and Selected means that item is
        ' checked.
        Assert.All({"ADNoSecurityGroups_1", "ShowDomainList_0", "UseRegExMatchingBadPasswords_1", "SyslogUDP_0"}, Sub(id) Assert.True(Element(id).Selected))
        Assert.Equal({True, True, False, False, True}, Enumerable.Range(0, 5).Select(Function(i) Element("SendReminderEmailDays_" & i).Selected))
        Assert.Equal("<p>Call the Service Desk.</p>", Value("EnrollmentError"))
        Assert.Equal("<p>Your account is not subscribed to the Password Reset Portal.</p>", Value("SubscriptionError"))
        Assert.Contains("Your password expires soon", Value("PasswordResetReminder"))
        Assert.EndsWith("/images/logos/portal_logo.png", LogoSource())
        ' GetCssValue gives the computed colour in rgba form, so the stored base colour is
        ' compared as the browser reports it.
        Assert.Equal("rgba(29, 79, 145, 1)", Element("LogoBaseColorDiv").GetCssValue("background-color"))
    End Sub

    <Fact>
    Public Sub AnAccountWithoutTheRoleLandsOnTheErrorPage()
        Open(user:="staff")
        Assert.EndsWith("/error/nonsecurityadmin.aspx", Browser.Url)
    End Sub

    <Fact>
    Public Sub SaveStoresTheFieldsOfEveryTab()
        Open()
        ' Fields on several tabs are set before one save, so values on hidden tabs must post as
        ' well.
        Element("ShowDomainList_1").Click()
        Choose("EnrollmentEmailDays", "14")
        Choose("AD_HourRadComboBox", "04")
        Tab("Error Customizations")
        Type("SubscriptionError", "<p>Ask for a subscription.</p>")
        Tab("Miscellaneous")
        Type("PasswordResetPortalURL", "https://reset.example.org")
        Type("BruteForceAttempts", "9")
        Choose("EventLogMonitor", "60")
        Tab("Password Expiry Reminder Template")
        Element("SendReminderEmailDays_2").Click()
        Choose("EmailReminderMinute", "45")
        Tab("Syslog Server")
        Type("SyslogServer", "syslog.example.org")
        Element("SyslogUDP_1").Click()
        Save("SaveButton")

        ' Reopening loads the page from the database, so the checks below read what was stored.
        ' AD_MinuteRadComboBox was left alone and must keep its 30.
        Open()
        Assert.Equal({"14", "04", "30", "<p>Ask for a subscription.</p>", "https://reset.example.org", "9", "60", "45", "syslog.example.org"},
                     {"EnrollmentEmailDays", "AD_HourRadComboBox", "AD_MinuteRadComboBox", "SubscriptionError", "PasswordResetPortalURL", "BruteForceAttempts", "EventLogMonitor", "EmailReminderMinute", "SyslogServer"}.Select(AddressOf Value))
        Assert.All({"ShowDomainList_1", "SendReminderEmailDays_2", "SyslogUDP_1"}, Sub(id) Assert.True(Element(id).Selected))
    End Sub

    <Fact>
    Public Sub SaveAndCloseStoresAndReturnsToThePreviousPage()
        Open("/error/nonsecurityadmin.aspx")
        ' The move to the settings page is made by script from the error page, leaving the error
        ' page as the one to return to.
        Browser.ExecuteScript("location.href = '/default.aspx';")
        Tab("Miscellaneous")
        Type("BruteForceAttempts", "12")
        Save("SaveCloseButton")
        ' Waits until the browser is back on the error page.
        Wait.Until(Function(driver) driver.Url.EndsWith("/error/nonsecurityadmin.aspx"))

        Open()
        Assert.Equal("12", Value("BruteForceAttempts"))
    End Sub

    <Fact>
    Public Sub AnEmptyBruteForceAttemptsStopsTheSave()
        Open()
        Tab("Miscellaneous")
        Element("BruteForceAttempts").Clear()
        Element("SaveButton").Click()
        ' The click brings a validation alert instead of the saved message.
        Assert.Contains("Brute Force Attempts authentiation is a required field", AcceptAlert())
        Assert.Equal("", Value("BruteForceAttempts"))
    End Sub

    <Fact>
    Public Sub ARecurringIntervalDisablesTheSchedule()
        Open()
        ' Choosing a non-zero interval posts back, and the page then shows the schedule boxes at
        ' 00 and disabled.
        PostBack(Sub() Choose("ADSyncInterval", "60"))
        Assert.Equal({"00", "00"}, {"AD_HourRadComboBox", "AD_MinuteRadComboBox"}.Select(AddressOf Value))
        Assert.All({"AD_HourRadComboBox", "AD_MinuteRadComboBox"}, Sub(id) Assert.False(Element(id).Enabled))

        PostBack(Sub() Choose("ADSyncInterval", "0"))
        Assert.All({"AD_HourRadComboBox", "AD_MinuteRadComboBox"}, Sub(id) Assert.True(Element(id).Enabled))
    End Sub

    <Fact>
    Public Sub APassiveNodeCannotSave()
        Dim original As String = File.ReadAllText(Path.Combine(Root, "src/web.config"))
        ' web.config is changed on disk, and Finally restores it so that later tests see
        ' PassiveNode False even when an assert fails.
        Try
            ' Configure waits for stLink2_Disabled, which only a site running the new setting
            ' renders.
            Configure(original.Replace("""PassiveNode"" value=""False""", """PassiveNode"" value=""True"""), "stLink2_Disabled")
            Open()
            Assert.All({"SaveButton", "SaveCloseButton"}, Sub(id) Assert.Contains("stLink2_Disabled", Element(id).GetAttribute("class")))
            ' The disabled links carry no href, so clicking them cannot save.
            Assert.All({"SaveButton", "SaveCloseButton"}, Sub(id) Assert.Null(Element(id).GetAttribute("href")))
        Finally
            ' Restoring waits for the normal SaveButton markup, so the next test does not meet the
            ' site while it restarts.
            Configure(original, "id=""SaveButton"" class=""stLink2""")
        End Try
    End Sub

    ' Replaces web.config in one step, then waits until the restarted site's page holds the text. A
    ' request that reaches the site while it unloads goes unanswered, so each try is short.
    Private Sub Configure(config As String, text As String)
        File.WriteAllText(Path.Combine(Root, "src/web.config.new"), config)
        ' Moving a finished file over web.config replaces it in one step, so the site never reads
        ' a half-written config.
        File.Move(Path.Combine(Root, "src/web.config.new"), Path.Combine(Root, "src/web.config"), True)
        Using client As New HttpClient With {.Timeout = TimeSpan.FromSeconds(5)}
            client.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Basic", Convert.ToBase64String(Encoding.ASCII.GetBytes("secadmin:secadmin")))
            ' The condition ignores the driver and polls over HTTP with the same secadmin
            ' credentials that Open uses.
            Wait.Until(Function(driver)
                           Try
                               Return client.GetStringAsync("http://127.0.0.1:8080/default.aspx").Result.Contains(text)
                           Catch ex As AggregateException
                               Return False
                           End Try
                       End Function)
        End Using
    End Sub

    <Fact>
    Public Sub TabsSwitchAndTheSelectedOneStaysAcrossAPostback()
        Dim views() As String = {"ActiveDirectoryOptionsPage", "BrandingPage", "ErrorCustomizationsPage", "MiscellaneousPage", "PasswordExpiryReminderPage", "ProxyServerPage"}
        Open()
        For i As Integer = 0 To views.Length - 1
            Browser.FindElements(By.CssSelector("#RadTabStrip1 a"))(i).Click()
            ' Single throws if no view or more than one is displayed, so exactly the i-th view
            ' must show.
            Assert.Equal(views(i), views.Single(Function(view) Element(view).Displayed))
        Next
        ' Proxy Server was the last tab clicked, and it must still be shown after the save's
        ' postback.
        Save("SaveButton")
        Assert.Equal("ProxyServerPage", views.Single(Function(view) Element(view).Displayed))
    End Sub

    <Fact>
    Public Sub AnUploadedLogoIsStoredAndShownAndAnotherTypeIsRefused()
        Dim text As String = Path.Combine(Path.GetTempPath(), "refused-logo.txt")
        Dim logo As String = Path.Combine(Path.GetTempPath(), "uploaded-logo.png")
        File.WriteAllText(text, "not an image")
        File.Copy(Path.Combine(Root, "src/images/logos/portal_logo.png"), logo, True)
        Open()
        Tab("Branding")
        Browser.FindElement(By.CssSelector("#AsyncUpload1 input")).SendKeys(text)
        ' The refused text file never reaches the server; the check at the end confirms it was not
        ' saved into the logos folder.
        Assert.StartsWith("Upload failed", AcceptAlert())
        Browser.FindElement(By.CssSelector("#AsyncUpload1 input")).SendKeys(logo)
        ' The allowed file goes with the save's postback.
        Save("SaveButton")
        Assert.EndsWith("/images/logos/uploaded-logo.png", LogoSource())

        Open()
        Assert.EndsWith("/images/logos/uploaded-logo.png", LogoSource())
        Assert.False(File.Exists(Path.Combine(Root, "src/images/logos/refused-logo.txt")))
    End Sub

    <Fact>
    Public Sub RestoreDefaultLogoClearsTheStoredLogo()
        ResetDatabase("UPDATE SystemSettings SET LogoFileName = 'custom-logo.png';")
        Open()
        Assert.EndsWith("/images/logos/custom-logo.png", LogoSource())
        Tab("Branding")
        ' Restore posts back on its own, without Save, and the reopen below shows it still reached
        ' the database.
        PostBack(Sub() Element("RestoreLogoButton").Click())
        Assert.EndsWith("/images/logos/portal_logo.png", LogoSource())

        Open()
        Assert.EndsWith("/images/logos/portal_logo.png", LogoSource())
    End Sub

    <Fact>
    Public Sub APickedBackgroundImageIsStored()
        Open()
        Tab("Branding")
        ' The second thumbnail in name order, which the test expects to be green.png.
        Element("RadImageGallery1_1").Click()
        Save("SaveButton")

        Open()
        Assert.Contains("BackgroundImage=green.png", Browser.PageSource)
    End Sub

    <Fact>
    Public Sub PreviewShowsTheChosenCssFileAndBackground()
        Open()
        Tab("Branding")
        PostBack(Sub() Choose("CSSFile", "pink.css"))
        ' The third thumbnail, which the test expects to be sand.png.
        Element("RadImageGallery1_2").Click()
        Element("PreviewDesktopButton").Click()
        ' The preview opens a second window, and the test switches to it to read its stylesheet
        ' link and body background.
        Wait.Until(Function(driver) driver.WindowHandles.Count = 2)
        Browser.SwitchTo().Window(Browser.WindowHandles(1))
        Assert.EndsWith("/css/pink.css", Browser.FindElement(By.CssSelector("link[rel=stylesheet]")).GetAttribute("href"))
        Assert.Contains("/images/passwordresetportal/sand.png", Browser.FindElement(By.TagName("body")).GetCssValue("background-image"))
    End Sub

End Class
