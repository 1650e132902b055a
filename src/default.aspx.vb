' Loads the password reset portal's system settings into a tabbed admin form and writes them back
' on save. On the first request the page applies session-based styling and sends users without the
' settings admin role to an error page. It then fills the controls through PopulateFields and
' disables saving when the session marks a passive node. Hidden text boxes carry the logo file
' name, a logo-changed flag and the chosen gallery index between requests, and SaveSystemSettings
' and the preview handlers read them. The sync schedule, reminder time and reminder weekdays
' travel as colon-joined strings, so loading and saving must keep the same field order.
Imports System.Data.SqlClient
Imports Telerik.Web.UI
Imports System.Web.UI
Imports Passwordstate

Public Class admin_passwordresetportal_systemsettings_default
    Inherits System.Web.UI.Page

    Protected WithEvents litHead As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents RadCodeBlock1 As Global.Telerik.Web.UI.RadCodeBlock
    Protected WithEvents Head1 As Global.System.Web.UI.HtmlControls.HtmlHead
    Protected WithEvents RadScriptManager1 As Global.Telerik.Web.UI.RadScriptManager
    Protected WithEvents RadAjaxManager1 As Global.Telerik.Web.UI.RadAjaxManager
    Protected WithEvents RadScriptBlock1 As Global.Telerik.Web.UI.RadScriptBlock
    Protected WithEvents Image2 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents RadTabStrip1 As Global.Telerik.Web.UI.RadTabStrip
    Protected WithEvents ADNoSecurityGroups As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents ShowDomainList As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents EnrollmentEmailDays As Global.Telerik.Web.UI.RadComboBox
    Protected WithEvents AD_HourRadComboBox As Global.Telerik.Web.UI.RadComboBox
    Protected WithEvents AD_MinuteRadComboBox As Global.Telerik.Web.UI.RadComboBox
    Protected WithEvents ADSyncInterval As Global.Telerik.Web.UI.RadComboBox
    Protected WithEvents ActiveDirectoryOptionsPage As Global.Telerik.Web.UI.RadPageView
    Protected WithEvents CSSFile As Global.Telerik.Web.UI.RadComboBox
    Protected WithEvents PreviewMobileButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents PreviewDesktopButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents PasswordstateLogo As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents LogoBaseColorDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents RestoreLogoButton As Global.Telerik.Web.UI.RadButton
    Protected WithEvents AsyncUpload1 As Global.Telerik.Web.UI.RadAsyncUpload
    Protected WithEvents RadImageGallery1 As Global.Telerik.Web.UI.RadImageGallery
    Protected WithEvents galleriesPanel As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents BrandingPage As Global.Telerik.Web.UI.RadPageView
    Protected WithEvents EnrollmentError As Global.Telerik.Web.UI.RadEditor
    Protected WithEvents SubscriptionError As Global.Telerik.Web.UI.RadEditor
    Protected WithEvents VerificationPolicyError As Global.Telerik.Web.UI.RadEditor
    Protected WithEvents ErrorCustomizationsPage As Global.Telerik.Web.UI.RadPageView
    Protected WithEvents PasswordResetPortalURL As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents EventLogMonitor As Global.Telerik.Web.UI.RadComboBox
    Protected WithEvents Image1 As Global.System.Web.UI.WebControls.Image
    Protected WithEvents UseRegExMatchingBadPasswords As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents BruteForceAttempts As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents MiscellaneousPage As Global.Telerik.Web.UI.RadPageView
    Protected WithEvents SendReminderEmailDays As Global.System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents EmailReminderHour As Global.Telerik.Web.UI.RadComboBox
    Protected WithEvents EmailReminderMinute As Global.Telerik.Web.UI.RadComboBox
    Protected WithEvents ExpiringPasswordEmailSubject As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents PasswordResetReminder As Global.Telerik.Web.UI.RadEditor
    Protected WithEvents PasswordExpiryReminderPage As Global.Telerik.Web.UI.RadPageView
    Protected WithEvents SyslogServer As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents SyslogServerPort As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents SyslogUDP As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents ProxyServerPage As Global.Telerik.Web.UI.RadPageView
    Protected WithEvents RadMultiPage1 As Global.Telerik.Web.UI.RadMultiPage
    Protected WithEvents SaveButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents SaveCloseButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents RequiredFieldValidator2 As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents ValidationSummary1 As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents MainPanel As Global.Telerik.Web.UI.RadAjaxPanel
    ''' <summary>
    ''' Holds the logo file name now shown; an empty value means the default portal_logo.png.
    ''' Page_Load's postback branch and SaveSystemSettings both rebuild the logo src from it.
    ''' </summary>
    Protected WithEvents HiddenTitleLogoFileName As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Compared with the exact string "True". SaveSystemSettings touches the stored logo only when
    ''' it matches, and resets it to "False" afterwards.
    ''' </summary>
    Protected WithEvents TitleLogoChanged As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Holds, as text, the index of the chosen background in RadImageGallery1.Items. Text that does
    ''' not parse as an integer leaves no background chosen.
    ''' </summary>
    Protected WithEvents BrandingImageIndex As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm


    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The session check, role check, field population and passive-node lock run only on the
        ' first request. Postbacks keep their control state and only restore the logo image.
        If Page.IsPostBack = False Then
            'Call this function to retain the users TimeZone, and Date & Time format preferences
            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            ' The head literal receives the styling markup returned by Common, with a newline
            ' before it.
            Dim javaScriptCommand As String = Environment.NewLine & Common.ReturnCSSStyling()
            litHead.Text = javaScriptCommand

            ' The redirect passes True for endResponse, so the request stops here and
            ' PopulateFields never runs for a user without the role.
            If SecurityAdmin.QueryIfSecurityAdminRole("PR System Settings") = False Then
                Response.Redirect("/error/nonsecurityadmin.aspx", True)
            End If

            PopulateFields()

            ' The session value is compared with True. On a passive node both save links are
            ' disabled, lose their client click script and take the disabled style, so no save can
            ' be posted from this page.
            If Session("PassiveNode") = True Then
                SaveButton.Enabled = False
                SaveButton.OnClientClick = Nothing
                SaveButton.CssClass = "stLink2_Disabled"
                SaveCloseButton.Enabled = False
                SaveCloseButton.OnClientClick = Nothing
                SaveCloseButton.CssClass = "stLink2_Disabled"
            End If

        Else
            ' On postback the logo src is rebuilt from the hidden file name so the image matches
            ' the last choice. An empty name falls back to portal_logo.png.
            If HiddenTitleLogoFileName.Text <> "" Then
                PasswordstateLogo.Attributes("src") = "/images/logos/" & HiddenTitleLogoFileName.Text
            Else
                PasswordstateLogo.Attributes("src") = "/images/logos/portal_logo.png"
            End If

        End If

    End Sub


    ''' <summary>
    ''' Copies the settings table onto the controls. The loop runs once per row, so with several
    ''' rows the last one wins, and with no rows the controls keep their markup defaults. A new
    ''' sanitizer is made on each pass and is used only for the four HTML editor contents.
    ''' </summary>
    Public Sub PopulateFields()
        Dim dt As DataTable = PasswordResetPortal.SystemSetting.QuerySystemSettings()

        For Each dr As DataRow In dt.Rows

            Dim sanitizer As New Ganss.XSS.HtmlSanitizer

            ADNoSecurityGroups.SelectedValue = dr("ADNoSecurityGroups").ToString()
            EnrollmentEmailDays.SelectedValue = dr("EnrollmentEmailDays")
            ShowDomainList.SelectedValue = dr("ShowDomainList")

            ' Only an interval of 0 uses the stored schedule. For example, "02:30" splits into
            ' hour "02" and minute "30". Any other interval locks both combos at "00", the same as
            ' ADSyncInterval_SelectedIndexChanged does.
            ADSyncInterval.SelectedValue = dr("ADSyncInterval")
            If dr("ADSyncInterval") = 0 Then
                Dim adSyncSchedule() As String = dr("ADSyncSchedule").Split(New Char() {":"c})
                AD_HourRadComboBox.SelectedValue = adSyncSchedule(0)
                AD_MinuteRadComboBox.SelectedValue = adSyncSchedule(1)
            Else
                AD_HourRadComboBox.Enabled = False
                AD_MinuteRadComboBox.Enabled = False
                AD_HourRadComboBox.SelectedValue = "00"
                AD_MinuteRadComboBox.SelectedValue = "00"
            End If

            ' The logo box's background colour comes from the session's base colour, not from the
            ' settings row.
            LogoBaseColorDiv.Style.Add("background-color", Session("BaseColor"))
            CSSFile.SelectedValue = dr("CSSFile")

            ' The stored background image name is copied into the session rather than into a
            ' control; this page does not read it back.
            Session("BackgroundImage") = dr("BackgroundImage")

            ' ToString turns a database null into an empty string, which selects the default logo.
            If dr("LogoFileName").ToString() <> "" Then
                PasswordstateLogo.Attributes("src") = "/images/logos/" & dr("LogoFileName").ToString()
            Else
                PasswordstateLogo.Attributes("src") = "/images/logos/portal_logo.png"
            End If

            PasswordResetPortalURL.Text = dr("PasswordResetPortalURL")
            EventLogMonitor.SelectedValue = dr("EventLogMonitor")
            BruteForceAttempts.Text = dr("BruteForceAttempts")
            UseRegExMatchingBadPasswords.SelectedValue = dr("UseRegExMatchingBadPasswords")

            ' Holds five colon-separated Boolean strings, such as "True:False:False:True:False",
            ' matched in order to the first five checkbox items. Each part goes through VB's
            ' string-to-Boolean conversion when assigned to Selected.
            Dim reminderDays() As String = dr("SendReminderEmailDays").Split(New Char() {":"c})
            SendReminderEmailDays.Items(0).Selected = reminderDays(0)
            SendReminderEmailDays.Items(1).Selected = reminderDays(1)
            SendReminderEmailDays.Items(2).Selected = reminderDays(2)
            SendReminderEmailDays.Items(3).Selected = reminderDays(3)
            SendReminderEmailDays.Items(4).Selected = reminderDays(4)

            ' The reminder time is stored as "HH:MM" and split into the hour and minute combos.
            Dim reminderSchedule() As String = dr("EmailReminderSchedule").Split(New Char() {":"c})
            EmailReminderHour.SelectedValue = reminderSchedule(0)
            EmailReminderMinute.SelectedValue = reminderSchedule(1)

            ' Stored HTML for the reminder and the three error messages passes through
            ' HtmlSanitizer before it reaches the editors. The plain-text subject does not.
            PasswordResetReminder.Content = sanitizer.Sanitize(dr("PasswordResetReminder").ToString())
            ExpiringPasswordEmailSubject.Text = dr("ExpiringPasswordEmailSubject").ToString()
            EnrollmentError.Content = sanitizer.Sanitize(dr("EnrollmentError").ToString())
            SubscriptionError.Content = sanitizer.Sanitize(dr("SubscriptionError").ToString())
            VerificationPolicyError.Content = sanitizer.Sanitize(dr("VerificationPolicyError").ToString())

            ' ToString turns a database null into an empty text box.
            SyslogServer.Text = dr("SyslogServer").ToString()
            SyslogServerPort.Text = dr("SyslogServerPort").ToString()
            SyslogUDP.SelectedValue = dr("SyslogUDP").ToString()

        Next
        dt.Dispose()
    End Sub


    ''' <summary>
    ''' Saves and stays on the page; the client function receives "False".
    ''' </summary>
    Protected Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        SaveSystemSettings(False)
    End Sub


    ''' <summary>
    ''' Saves and tells the client function "True", which is the only difference from SaveButton.
    ''' </summary>
    Protected Sub SaveCloseButton_Click(sender As Object, e As EventArgs) Handles SaveCloseButton.Click
        SaveSystemSettings(True)
    End Sub


    ''' <summary>
    ''' Applies any pending logo change first, then sends the whole form to a single
    ''' UpdateSystemSettings call. Redirect only decides what the client script is told once saving
    ''' is done.
    ''' </summary>
    Sub SaveSystemSettings(ByVal Redirect As Boolean)
        Dim filename, imageUrl As String
        Dim rowIndex As Integer = 0
        filename = ""
        imageUrl = ""

        ' If the gallery index does not parse, imageUrl stays empty and an empty background file
        ' name is saved.
        If Int32.TryParse(BrandingImageIndex.Text, rowIndex) Then
            imageUrl = RadImageGallery1.Items(rowIndex).ImageUrl
        End If
        ' Only the last path segment of the gallery URL is stored; for example, "a/b/c.jpg" gives
        ' "c.jpg". With no slash, the whole string is the name, and an empty URL gives an empty
        ' name.
        Dim urlSegments() As String = imageUrl.Split("/")
        Dim size As Integer = urlSegments.Count
        If size = 1 Then
            filename = urlSegments(0)
        Else
            filename = urlSegments(size - 1)
        End If

        If TitleLogoChanged.Text = "True" Then
            If HiddenTitleLogoFileName.Text = "" Then
                ' User has removed logo image from screen, so we need to null out any value currently set
                PasswordResetPortal.SystemSetting.UpdateCustomLogo(Nothing, Nothing)
            Else
                ' Both paths are made absolute, and the folder gets a trailing separator so the
                ' prefix test cannot match a sibling folder whose name merely begins the same way.
                ' Only a file that resolves inside the logo folder and exists is read and stored
                ' under its name; otherwise nothing is updated.
                Dim logoFolder As String = System.IO.Path.GetFullPath(Server.MapPath("/images/logos/"))
                If Not logoFolder.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                    logoFolder &= System.IO.Path.DirectorySeparatorChar
                End If
                Dim path As String = System.IO.Path.GetFullPath(Server.MapPath("/images/logos/" & HiddenTitleLogoFileName.Text))
                If path.StartsWith(logoFolder, StringComparison.OrdinalIgnoreCase) AndAlso System.IO.File.Exists(path) Then
                    Dim byteData() As Byte = System.IO.File.ReadAllBytes(path)
                    PasswordResetPortal.SystemSetting.UpdateCustomLogo(HiddenTitleLogoFileName.Text, byteData)
                End If
            End If

            ' The displayed logo follows the hidden name. Resetting the flag means a later save
            ' without a new change leaves the stored logo alone.
            If HiddenTitleLogoFileName.Text <> "" Then
                PasswordstateLogo.Attributes("src") = "/images/logos/" & HiddenTitleLogoFileName.Text
            Else
                PasswordstateLogo.Attributes("src") = "/images/logos/portal_logo.png"
            End If

            TitleLogoChanged.Text = "False"
        End If

        ' Rebuilt in the same order PopulateFields reads it. Each Boolean concatenates as "True"
        ' or "False", giving for example "True:False:False:True:False".
        Dim emailDays As String = SendReminderEmailDays.Items(0).Selected & ":" & SendReminderEmailDays.Items(1).Selected & ":" & SendReminderEmailDays.Items(2).Selected & ":" & SendReminderEmailDays.Items(3).Selected & ":" & SendReminderEmailDays.Items(4).Selected

        ' Both times are rejoined as "HH:MM" from the combo values. CInt converts the attempts
        ' text and the sync interval; non-numeric text raises an exception here, after any logo
        ' update above has already run.
        PasswordResetPortal.SystemSetting.UpdateSystemSettings(EnrollmentError.Content, SubscriptionError.Content, VerificationPolicyError.Content, CInt(BruteForceAttempts.Text), filename, AD_HourRadComboBox.SelectedValue & ":" & AD_MinuteRadComboBox.SelectedValue, CInt(ADSyncInterval.SelectedValue), ADNoSecurityGroups.SelectedValue, EnrollmentEmailDays.SelectedValue, PasswordResetPortalURL.Text, EventLogMonitor.SelectedValue, SyslogServer.Text, SyslogServerPort.Text, CSSFile.SelectedValue, emailDays, EmailReminderHour.SelectedValue & ":" & EmailReminderMinute.SelectedValue, PasswordResetReminder.Content, ExpiringPasswordEmailSubject.Text, ShowDomainList.SelectedValue, UseRegExMatchingBadPasswords.SelectedValue, SyslogUDP.SelectedValue)

        ' Redirect is concatenated as "True" or "False" and passed to the client function as a
        ' string. Every handler registers under the same type and key "RunJavascript", so one
        ' request registers only one of these scripts.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RunJavascript", "SystemSettingsSaved('" & Redirect & "');", True)
    End Sub


    Private Function ReplaceNewlines(blockOfText As String, replaceWith As String) As String
        Return blockOfText.Replace(vbCrLf, replaceWith).Replace(vbLf, replaceWith).Replace(vbCr, replaceWith)
    End Function


    ''' <summary>
    ''' Only the argument "RestoreLogo" is acted on; any other AJAX argument is ignored.
    ''' </summary>
    Protected Sub RadAjaxManager1_AjaxRequest(sender As Object, e As AjaxRequestEventArgs) Handles RadAjaxManager1.AjaxRequest
        ' "Restore Default Logo" clears the stored logo and shows the default one.
        If e.Argument = "RestoreLogo" Then
            ' Clears the stored logo at once, without waiting for Save. HiddenTitleLogoFileName is
            ' not changed in this handler.
            PasswordResetPortal.SystemSetting.UpdateCustomLogo(Nothing, Nothing)
            PasswordstateLogo.Attributes("src") = "/images/logos/portal_logo.png"
        End If
    End Sub


    ''' <summary>
    ''' Keeps the schedule combos consistent with the interval. Any nonzero interval forces "00" and
    ''' "00" and locks both combos, so SaveSystemSettings then stores "00:00" as the schedule. An
    ''' interval of 0 re-enables them without changing their values. SelectedValue is compared with
    ''' 0 through VB's string-to-number conversion.
    ''' </summary>
    Protected Sub ADSyncInterval_SelectedIndexChanged(sender As Object, e As RadComboBoxSelectedIndexChangedEventArgs) Handles ADSyncInterval.SelectedIndexChanged
        If ADSyncInterval.SelectedValue <> 0 Then
            AD_HourRadComboBox.SelectedValue = "00"
            AD_MinuteRadComboBox.SelectedValue = "00"
            AD_HourRadComboBox.Enabled = False
            AD_MinuteRadComboBox.Enabled = False
        Else
            AD_HourRadComboBox.Enabled = True
            AD_MinuteRadComboBox.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Resolves the chosen CSS file and background file name the same way SaveSystemSettings does,
    ''' keeps them in the session, then asks the client to open the mobile preview.
    ''' </summary>
    Private Sub PreviewMobileButton_Click(sender As Object, e As EventArgs) Handles PreviewMobileButton.Click

        Dim cssFileName, filename, imageUrl As String
        Dim rowIndex As Integer = 0
        cssFileName = CSSFile.SelectedValue
        filename = ""
        imageUrl = ""

        If Int32.TryParse(BrandingImageIndex.Text, rowIndex) Then
            imageUrl = RadImageGallery1.Items(rowIndex).ImageUrl
        End If

        Dim urlSegments() As String = imageUrl.Split("/")
        Dim size As Integer = urlSegments.Count
        If size = 1 Then
            filename = urlSegments(0)
        Else
            filename = urlSegments(size - 1)
        End If

        ' These unsaved choices go only to the session; the stored settings are untouched.
        Session("CSSFile") = cssFileName
        Session("ImageName") = filename

        ' Uses the same "RunJavascript" key as the save path, so one request registers only one
        ' startup script.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RunJavascript", "openMobilePreview();", True)

    End Sub


    ''' <summary>
    ''' Does the same as the mobile preview except for the client function it starts.
    ''' </summary>
    Private Sub PreviewDesktopButton_Click(sender As Object, e As EventArgs) Handles PreviewDesktopButton.Click

        Dim cssFileName, filename, imageUrl As String
        Dim rowIndex As Integer = 0
        cssFileName = CSSFile.SelectedValue
        filename = ""
        imageUrl = ""

        If Int32.TryParse(BrandingImageIndex.Text, rowIndex) Then
            imageUrl = RadImageGallery1.Items(rowIndex).ImageUrl
        End If

        Dim urlSegments() As String = imageUrl.Split("/")
        Dim size As Integer = urlSegments.Count
        If size = 1 Then
            filename = urlSegments(0)
        Else
            filename = urlSegments(size - 1)
        End If

        Session("CSSFile") = cssFileName
        Session("ImageName") = filename

        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RunJavascript", "openDesktopPreview();", True)

    End Sub


End Class
