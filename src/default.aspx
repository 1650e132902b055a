<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="default.aspx.vb" Inherits="admin_passwordresetportal_systemsettings_default" ViewStateEncryptionMode="Always" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server" id="Head1">
    <link href="~/App_Themes/stylesheet-8000.css" rel="stylesheet" type="text/css" />
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <title></title>
    <asp:Literal ID="litHead" runat="server"></asp:Literal>
    <script type="text/javascript">
        function onFileSelected(sender, args) {
            Sys.Application.add_load(showSaving);
        }

        function showSaving() {
            ShowSaving();
            Sys.Application.remove_load(showSaving)
        }

        function onUploadFailed(sender, args) {
            CloseSaving();

            var message = "Upload failed -- \n";
            message = message + "\nAllowed file types are: " + sender.get_allowedFileExtensions() + ", \n";
            message = message + "You can change out the allowed file types to what your organisation chooses.";

            alert(message);
        }

        function onFileUploaded1(sender, args) {
            CloseSaving();

            // array with uploaded files
            var files = sender.get_uploadedFiles();
            var firstUploadFileName = files[0].name;

            document.getElementById("HiddenTitleLogoFileName").value = firstUploadFileName;
            document.getElementById("TitleLogoChanged").value = "True";
        }

        function OnFileUploadRemoved1(sender, args) {
            // clear the value in the hidden field in case they selected an image then change their mind
            document.getElementById("HiddenTitleLogoFileName").value = "";
        }

        // The page that the user came from, kept across this page's own postbacks.
        if (document.referrer.split("?")[0] != location.href.split("?")[0]) {
            sessionStorage.setItem("SystemSettingsReturnUrl", document.referrer);
        }

        function SystemSettingsSaved(redirect) {
            alert("The System Settings have been saved.");
            if (redirect == "True") {
                location.href = sessionStorage.getItem("SystemSettingsReturnUrl") || "/";
            }
        }

        // The preview links open their window on the click, as a popup blocker allows; the script
        // that their postback registers then shows the preview in it.
        function openPreview(name, url) {
            window.open(url || "", name, name == "MobilePreview" ? "width=390,height=760" : "width=1280,height=800");
        }

        function openMobilePreview() {
            openPreview("MobilePreview", "/preview.aspx");
        }

        function openDesktopPreview() {
            openPreview("DesktopPreview", "/preview.aspx");
        }
    </script>
    <telerik:RadCodeBlock runat="server" ID="RadCodeBlock1">
        <script type="text/javascript">
            function imageNavigate(sender, args) {
            document.cookie = 'BackgroundImage=<%= Session("BackgroundImage") %>';

                var index = sender.get_currentImageIndex()
                document.getElementById("<%= BrandingImageIndex.ClientID %>").value = index;
            }
        </script>
    </telerik:RadCodeBlock>
</head>
<body>
    <form id="form1" runat="server">
     <telerik:RadScriptManager ID="RadScriptManager1" runat="server" AsyncPostBackTimeout="3600">
    </telerik:RadScriptManager>
    <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" AsyncPostBackTimeout="3600">
        <AjaxSettings>
            <telerik:AjaxSetting AjaxControlID="RadAjaxManager1">
                <UpdatedControls>
                    <telerik:AjaxUpdatedControl ControlID="PasswordstateLogo" />
                </UpdatedControls>
            </telerik:AjaxSetting>
        </AjaxSettings>
    </telerik:RadAjaxManager>

        <telerik:RadScriptBlock ID="RadScriptBlock1" runat="server">
            <script type="text/javascript">
                function restoreButton1Pressed(sender, args) {
                    $find("<%= RadAjaxManager1.ClientID %>").ajaxRequest("RestoreLogo");
                }
            </script>
        </telerik:RadScriptBlock>

    <div id="outerPageContainer" class="outerPageContainer">
        <telerik:RadAjaxPanel ID="MainPanel" runat="server" Width="100%" Height="100%" CssClass="mainPanel">
        <div id="innerPageContainer" class="innerPageContainer" style="overflow: visible;">
            <div id="paddingContainer" class="paddingContainer">
         <div class="title"><asp:Image ID="Image2" runat="server" ImageUrl="~/images/black-system-settings-16.png" ImageAlign="Baseline" />&nbsp;System Settings</div>
            <br />
            <telerik:RadTabStrip ID="RadTabStrip1" runat="server" 
                Orientation="HorizontalTop" SelectedIndex="0" MultiPageID="RadMultiPage1" 
                Skin="Metro" CausesValidation="false" Width="943px">
                <Tabs>
                    <telerik:RadTab Text="Active Directory Options"></telerik:RadTab>

                    <telerik:RadTab Text="Branding"></telerik:RadTab>

                    <telerik:RadTab Text="Error Customizations"></telerik:RadTab>

                    <telerik:RadTab Text="Miscellaneous"></telerik:RadTab>

                    <telerik:RadTab Text="Password Expiry Reminder Template"></telerik:RadTab>

                    <telerik:RadTab Text="Syslog Server"></telerik:RadTab>
                </Tabs>
            </telerik:RadTabStrip>
            <!-- no spaces between the tabstrip and multipage, in order to remove unnecessary whitespace -->
            <telerik:RadMultiPage ID="RadMultiPage1" runat="server" SelectedIndex="0" Width="943px" CssClass="multiPage">

                <!-- Beginning of Active Directory Options Tab -->
                <telerik:RadPageView ID="ActiveDirectoryOptionsPage" runat="server">
                    <fieldset style="margin: 0 5px 5px 5px; padding: 5px 10px 10px 10px; width: 922px;" class="band">
                        <legend style="font-weight: bold; color: #bd0202;">Active Directory Options</legend>
                        <div style="padding-top: 10px; background-color: #d2dce8;">
                            <p style="margin-left: 10px; padding-top: 5px; width: 885px;">
                             <strong>When a User Account is no longer a member of any Security Group:</strong>&nbsp;<br />
                            <asp:RadioButtonList ID="ADNoSecurityGroups" runat="server" RepeatDirection="Horizontal">
                                <asp:ListItem Value="0">Delete the User's Account from Password Reset Portal</asp:ListItem>
                                <asp:ListItem Value="1" Selected="True">Do Nothing</asp:ListItem>
                            </asp:RadioButtonList>

                                <br />

                             <strong>Show a Domain dropdown List on the Password Reset Portal screens:</strong>&nbsp;<br />
                            
                            <asp:RadioButtonList ID="ShowDomainList" runat="server" RepeatDirection="Horizontal">
                                <asp:ListItem Value="True">Yes</asp:ListItem>
                                <asp:ListItem Value="False">No</asp:ListItem>
                            </asp:RadioButtonList>
                            </p>

                            <p style="margin-left: 10px; height: 40px; padding-top: 10px; width: 885px;">
                                <strong>Send Enrollment Reminder Emails every:</strong>&nbsp;
                                <telerik:RadComboBox ID="EnrollmentEmailDays" runat="server" Skin="Metro" DropDownWidth="280px" DropDownCssClass="multipleRowsColumns" Width="45px">
                                    <Items>
                                        <telerik:RadComboBoxItem Text="0" Value="0"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="2" Value="2"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="3" Value="3"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="4" Value="4"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="5" Value="5"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="6" Value="6"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="7" Value="7"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="8" Value="8"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="9" Value="9"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="10" Value="10"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="11" Value="11"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="12" Value="12"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="13" Value="13"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="14" Value="14"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="15" Value="15"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="16" Value="16"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="17" Value="17"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="18" Value="18"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="19" Value="19"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="20" Value="20"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="21" Value="21"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="22" Value="22"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="23" Value="23"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="24" Value="24"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="25" Value="25"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="26" Value="26"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="27" Value="27"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="28" Value="28"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="29" Value="29"></telerik:RadComboBoxItem>
                                        <telerik:RadComboBoxItem Text="30" Value="30"></telerik:RadComboBoxItem>
                                    </Items>
                                </telerik:RadComboBox>&nbsp;Days
                            </p>

                            <p style="margin-left: 10px; height: 40px; padding-top: 10px; width: 885px;">
                                <strong>Send Enrollment Reminder Emails at:</strong>&nbsp;
                                            <telerik:RadComboBox ID="AD_HourRadComboBox" runat="server" Skin="Metro" DropDownWidth="280px" DropDownCssClass="multipleRowsColumns" Width="45px">
                                                <Items>
                                                    <telerik:RadComboBoxItem Text="00" Value="00"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="01" Value="01"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="02" Value="02"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="03" Value="03"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="04" Value="04"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="05" Value="05"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="06" Value="06"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="07" Value="07"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="08" Value="08"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="09" Value="09"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="10" Value="10"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="11" Value="11"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="12" Value="12"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="13" Value="13"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="14" Value="14"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="15" Value="15"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="16" Value="16"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="17" Value="17"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="18" Value="18"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="19" Value="19"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="20" Value="20"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="21" Value="21"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="22" Value="22"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="23" Value="23"></telerik:RadComboBoxItem>
                                                </Items>
                                            </telerik:RadComboBox>
                                                &nbsp;Hour
                                            <telerik:RadComboBox ID="AD_MinuteRadComboBox" runat="server" Skin="Metro" DropDownWidth="280px" DropDownCssClass="multipleRowsColumns" Width="45px">
                                                <Items>
                                                    <telerik:RadComboBoxItem Text="00" Value="00"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="05" Value="05"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="10" Value="10"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="15" Value="15"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="20" Value="20"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="25" Value="25"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="30" Value="30"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="35" Value="35"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="40" Value="40"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="45" Value="45"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="50" Value="50"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="55" Value="55"></telerik:RadComboBoxItem>
                                                </Items>
                                            </telerik:RadComboBox>&nbsp;Minute
                            </p>
                        </div>
                    </fieldset>

                    <p style="background-color: #eaeaea; height: 50px; margin-top: -9px; margin-left: -13px; padding-top: 25px; padding-left: 10px; border-top: solid 1px #d5d5d5; border-bottom: solid 1px #d5d5d5;"> 
                        <strong>Discover New Accounts from Active Directory every:</strong>&nbsp;
                            <telerik:RadComboBox ID="ADSyncInterval" runat="server" Skin="Metro" Width="180px" MaxHeight="220px" AutoPostBack="true">
                                <Items>
                                    <telerik:RadComboBoxItem Text="Once a day only" Value="0"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="5 Minutes" Value="5"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="10 Minutes" Value="10"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="15 Minutes" Value="15"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="20 Minutes" Value="20"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="25 Minutes" Value="25"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="30 Minutes" Value="30"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="35 Minutes" Value="35"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="40 Minutes" Value="40"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="45 Minutes" Value="45"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="50 Minutes" Value="50"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="55 Minutes" Value="55"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="1 Hour" Value="60"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="2 Hours" Value="120"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="3 Hours" Value="180"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="4 Hours" Value="240"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="5 Hours" Value="300"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="6 Hours" Value="360"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="7 Hours" Value="420"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="8 Hours" Value="480"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="9 Hours" Value="540"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="10 Hours" Value="600"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="11 Hours" Value="660"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="12 Hours" Value="720"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="13 Hours" Value="780"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="14 Hours" Value="840"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="15 Hours" Value="900"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="16 Hours" Value="960"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="17 Hours" Value="1020"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="18 Hours" Value="1080"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="19 Hours" Value="1140"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="20 Hours" Value="1200"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="21 Hours" Value="1260"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="22 Hours" Value="1320"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="23 Hours" Value="1380"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="24 Hours" Value="1440"></telerik:RadComboBoxItem>
                                </Items>
                            </telerik:RadComboBox>  &nbsp;<br />
                    </p>

                </telerik:RadPageView>
                <!-- End of Active Directory Options Tab -->
                
                <!-- Beginning of Branding Tab -->
                <telerik:RadPageView ID="BrandingPage" runat="server">
                    <div>
                        <div style="background-color: #eaeaea; height: 50px; margin-top: -9px; margin-left: -13px; padding-top: 25px; padding-left: 10px; border-top: solid 1px #d5d5d5; border-bottom: solid 1px #d5d5d5;"> 
                            <strong>Apply Default CSS File:</strong>&nbsp;
                             <telerik:RadComboBox ID="CSSFile" style="margin-bottom: 3px !important;" runat="server" Skin="Metro" Width="180px" MaxHeight="220px" AutoPostBack="true">
                                <Items>
                                    <telerik:RadComboBoxItem Text="Blue" Value="default.css"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="Cyan" Value="cyan.css"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="Dark Cyan" Value="dark-cyan.css"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="Dark Green" Value="dark-green.css"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="Deep Orange" Value="deep-orange.css"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="Gray" Value="gray.css"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="Orange" Value="orange.css"></telerik:RadComboBoxItem>
                                    <telerik:RadComboBoxItem Text="Pink" Value="pink.css"></telerik:RadComboBoxItem>
                                </Items>
                             </telerik:RadComboBox>
                             &nbsp;&nbsp;
                             <asp:LinkButton ID="PreviewMobileButton" runat="server" CssClass="stLink2" CausesValidation="false" OnClientClick="openPreview('MobilePreview');">Preview Mobile</asp:LinkButton>&nbsp;<asp:LinkButton 
                                 ID="PreviewDesktopButton" runat="server" 
                                 CssClass="stLink2" CausesValidation="false" OnClientClick="openPreview('DesktopPreview');">Preview Desktop</asp:LinkButton>
                          <br />
                        </div>

                            <div id="LogoBaseColorDiv" runat="server" style="padding: 10px; border: 1px; margin-top: 5px; margin-bottom: 25px;">
                                <img id="PasswordstateLogo" runat="server" src="" alt="Passwordstate Home Page" border="0" />
                            </div>

                            <telerik:RadButton ID="RestoreLogoButton" runat="server" Skin="Metro" Text="Restore Default Logo" 
                                OnClientClicked="restoreButton1Pressed" CausesValidation="false" style="margin-right: 5px; float: left;" />

                            <telerik:RadAsyncUpload ID="AsyncUpload1" runat="server" 
                                Skin="Metro" OnClientFileUploadFailed="onUploadFailed" OnClientFileSelected="onFileSelected" 
                                OnClientFileUploaded="onFileUploaded1" OnClientFileUploadRemoved="OnFileUploadRemoved1" MaxFileInputsCount="1" 
                                AllowedFileExtensions=".png,.gif,.jpg" TemporaryFileExpiration="00:05:00" 
                                TargetFolder="~/images/logos/" style="float: left;">
                                <Localization Select="Upload New Logo" />
                            </telerik:RadAsyncUpload>

                        <fieldset style="margin: 0 5px 5px 5px; padding: 5px 10px 10px 10px; width: 922px;" class="band">
                            <legend style="font-weight: bold; color: #bd0202;">Background Images - click on an image below to change the background image</legend>
                            <div style="padding-top: 10px; background-color: #d2dce8;">
                                <div>
                                    <asp:Panel ID="galleriesPanel" runat="server" CssClass="galleries">
                                        <telerik:RadImageGallery 
                                            ID="RadImageGallery1" runat="server" RenderMode="Lightweight" 
                                            DisplayAreaMode="1" Width="870px" 
                                            Visible="True" ImagesFolderPath="/images/passwordresetportal">
                                            <ImageAreaSettings Height="500px" ShowNextPrevImageButtons="false"></ImageAreaSettings>
                                            <ClientSettings>
                                                <ClientEvents OnNavigating="imageNavigate" />
                                            </ClientSettings>
                                        </telerik:RadImageGallery>
                                    </asp:Panel>
                                </div>
                            </div>
                        </fieldset>
                        <br />
                    </div>
                </telerik:RadPageView>
                <!-- End of Branding Tab -->

                <!-- Beginning of Error Customizations Tab -->
                <telerik:RadPageView ID="ErrorCustomizationsPage" runat="server">

                    <fieldset style="margin: 0 5px 5px 5px; padding: 5px 10px 10px 10px; width: 922px;" class="band">
                        <legend style="font-weight: bold; color: #bd0202;">HTML Editor - to add Links to other webpage reference materials</legend>
                        <div style="padding-top: 10px; background-color: #d2dce8;">
                        <p style="margin-left: 10px; height: 45px; width: 885px; margin-bottom: 10px; padding-top: 5px;">
                            <strong>Enrollment Error Message:</strong><br />
                             <telerik:RadEditor ID="EnrollmentError" runat="server" 
                                 Skin="Metro" EditModes="Design" EnableResize="false" Width="880px" 
                                 NewLineBr="True" Height="155px" ToolsFile="~/App_Data/RadEditorToolbarBasic.xml" 
                                 ToolbarMode="1" StripFormattingOnPaste="512" style="padding: 0px; margin: 0px;">
                                <Tools>
                                   <telerik:EditorToolGroup />
                                </Tools>
                                <CssFiles>
                                    <telerik:EditorCssFile Value="~/App_Themes/EditorContentArea.css" />
                                </CssFiles>
                              </telerik:RadEditor>
                        </p>

                        <p style="margin-left: 10px; height: 45px; width: 885px; margin-bottom: 10px; padding-top: 5px;">
                            <strong>Subscription Error Message:</strong><br />
                                <telerik:RadEditor ID="SubscriptionError" runat="server" 
                                    Skin="Metro" EditModes="Design" EnableResize="false" Width="880px" NewLineBr="True" Height="155px" ToolsFile="~/App_Data/RadEditorToolbarBasic.xml" ToolbarMode="1" StripFormattingOnPaste="512" style="padding: 0px; margin: 0px;">
                                    <Tools>
                                        <telerik:EditorToolGroup />
                                    </Tools>
                                    <CssFiles>
                                        <telerik:EditorCssFile Value="~/App_Themes/EditorContentArea.css" />
                                    </CssFiles>
                                </telerik:RadEditor>
                        </p>

                        <p style="margin-left: 10px; height: 45px; width: 885px; margin-bottom: 10px; padding-top: 5px;">
                            <strong>Verification Policy Error Message:</strong><br />
                                  <telerik:RadEditor ID="VerificationPolicyError" runat="server" 
                                      Skin="Metro" EditModes="Design" EnableResize="false" Width="880px" 
                                      NewLineBr="True" Height="155px" ToolsFile="~/App_Data/RadEditorToolbarBasic.xml" 
                                      ToolbarMode="1" StripFormattingOnPaste="512" style="padding: 0px; margin: 0px;">
                                    <Tools>
                                        <telerik:EditorToolGroup />
                                    </Tools>
                                    <CssFiles>
                                        <telerik:EditorCssFile Value="~/App_Themes/EditorContentArea.css" />
                                    </CssFiles>
                                  </telerik:RadEditor>
                        </fieldset>
                 </div>
                </telerik:RadPageView>
                <!-- End of Error Customizations Tab -->

                 <!-- Beginning of Miscellaneous Tab -->
                <telerik:RadPageView ID="MiscellaneousPage" runat="server">
                    <div>
                            <fieldset style="margin: 0 5px 5px 5px; padding: 5px 10px 10px 10px; width: 922px;" class="band">
                                <legend style="font-weight: bold; color: #bd0202;">Miscellaneous Options</legend>
                                <div style="padding-top: 10px; background-color: #d2dce8;">
                                <p style="margin-left: 10px; height: 90px; padding-top: 5px; vertical-align: central; width: 885px;">
                                    <strong>Password Reset Portal URL:</strong>
                                    <br />
                                        <asp:TextBox ID="PasswordResetPortalURL" runat="server" MaxLength="200" Width="420px"></asp:TextBox>

                                        <br /><br /><br />
                                        <strong>Query Domain Controller event logs for account lockout events every:</strong>&nbsp;
                                        <telerik:RadComboBox ID="EventLogMonitor" runat="server" Skin="Metro" CausesValidation="false" Width="50px" style="padding-top: 0px;">
                                            <Items>
                                                <telerik:RadComboBoxItem Text="5" Value="5"></telerik:RadComboBoxItem>
                                                <telerik:RadComboBoxItem Text="15" Value="15"></telerik:RadComboBoxItem>
                                                <telerik:RadComboBoxItem Text="30" Value="30"></telerik:RadComboBoxItem>
                                                <telerik:RadComboBoxItem Text="60" Value="60"></telerik:RadComboBoxItem>
                                            </Items>
                                        </telerik:RadComboBox>&nbsp;Minutes
                                </p>
                                <p style="margin-left: 10px; padding-top: 5px; vertical-align: central; width: 885px;">
                                        <strong>Use Regular Expression matching for Bad Passwords:</strong>&nbsp;
                                        <asp:Image ID="Image1" runat="server" ImageUrl="~/images/comment.png" 
                                            ImageAlign="AbsMiddle" ToolTip="For example, Password01 would be a bad password if the word 'password' is deemed to be bad" /><br />
                                    <asp:RadioButtonList ID="UseRegExMatchingBadPasswords" runat="server" RepeatDirection="Horizontal">
                                        <asp:ListItem Value="True">Yes</asp:ListItem>
                                        <asp:ListItem Value="False">No</asp:ListItem>
                                    </asp:RadioButtonList>
                                </p>
                                <p style="margin-left: 10px; padding-top: 5px; vertical-align: central; width: 885px;">
                                        <strong>Brute Force Attempts Authentication:</strong><br />
                                            <asp:TextBox ID="BruteForceAttempts" runat="server" 
                                                MaxLength="100" Width="300px" Text="">
                                            </asp:TextBox>  
                                </div>
                            </fieldset>                       
                    </div>
                </telerik:RadPageView>
                <!-- End of Miscellaneous Tab -->
                                
                <!-- Beginning of PasswordExpiryReminderPage Tab -->
                <telerik:RadPageView ID="PasswordExpiryReminderPage" runat="server">

                    <fieldset style="margin: 0 5px 5px 5px; padding: 5px 10px 10px 10px; width: 922px;" class="band">
                        <legend style="font-weight: bold; color: #bd0202;">Password Reset Reminder Template</legend>
                        <div style="padding-top: 10px; background-color: #d2dce8;">

                               <p style="margin-left: 10px; height: 30px; padding-top: 10px; vertical-align: central; width: 885px;">
                                <asp:CheckBoxList ID="SendReminderEmailDays" runat="server" RepeatDirection="Horizontal">
                                        <asp:ListItem Value="True">14 Days</asp:ListItem>
                                        <asp:ListItem Value="True">7 Days</asp:ListItem>
                                        <asp:ListItem Value="True">3 Days</asp:ListItem>
                                        <asp:ListItem Value="True">2 Days</asp:ListItem>
                                        <asp:ListItem Value="True">1 Day</asp:ListItem>
                                    </asp:CheckBoxList>
                               </p>

                               <p style="margin-left: 10px; height: 40px; padding-top: 10px; vertical-align: central; width: 885px;">
                                <strong>Send Password Expiry Reminder Emails every:</strong>&nbsp; 
                                            <telerik:RadComboBox ID="EmailReminderHour" runat="server" 
                                                 Skin="Metro" Width="45px" DropDownWidth="280px" DropDownCssClass="multipleRowsColumns" style="padding-top: 5px;">
                                                <Items>
                                                    <telerik:RadComboBoxItem Text="00" Value="00"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="01" Value="01"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="02" Value="02"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="03" Value="03"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="04" Value="04"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="05" Value="05"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="06" Value="06"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="07" Value="07"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="08" Value="08"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="09" Value="09"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="10" Value="10"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="11" Value="11"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="12" Value="12"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="13" Value="13"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="14" Value="14"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="15" Value="15"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="16" Value="16"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="17" Value="17"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="18" Value="18"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="19" Value="19"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="20" Value="20"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="21" Value="21"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="22" Value="22"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="23" Value="23"></telerik:RadComboBoxItem>
                                                </Items>
                                            </telerik:RadComboBox>
                                                &nbsp;Hour
                                            <telerik:RadComboBox ID="EmailReminderMinute" runat="server" Skin="Metro" DropDownWidth="280px" DropDownCssClass="multipleRowsColumns" Width="45px">
                                                <Items>
                                                    <telerik:RadComboBoxItem Text="00" Value="00"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="05" Value="05"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="10" Value="10"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="15" Value="15"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="20" Value="20"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="25" Value="25"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="30" Value="30"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="35" Value="35"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="40" Value="40"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="45" Value="45"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="50" Value="50"></telerik:RadComboBoxItem>
                                                    <telerik:RadComboBoxItem Text="55" Value="55"></telerik:RadComboBoxItem>
                                                </Items>
                                            </telerik:RadComboBox>
                               </p>

                               <p style="margin-left: 10px; height: 40px; padding-top: 10px; vertical-align: central; width: 885px;">
                                    <strong>Expiring Password Email Subject:</strong><br />
                                    <asp:TextBox ID="ExpiringPasswordEmailSubject" runat="server" 
                                        MaxLength="100" Width="420px"></asp:TextBox>
                                    <br /><br />
                                    <telerik:RadEditor ID="PasswordResetReminder" runat="server" 
                                        Skin="Metro" EditModes="Design" EnableResize="false" Width="885px" NewLineBr="True" 
                                        Height="355px" ToolsFile="~/App_Data/RadEditorToolbarBasic.xml" 
                                        ToolbarMode="1" StripFormattingOnPaste="512" style="padding: 0px; margin: 0px;">
                                        <Tools>
                                            <telerik:EditorToolGroup />
                                        </Tools>
                                        <CssFiles>
                                            <telerik:EditorCssFile Value="~/App_Themes/EditorContentArea.css" />
                                        </CssFiles>
                                    </telerik:RadEditor>

                            <p style="padding-top: 6px;">&nbsp;</p>

                        </div>
                    </fieldset>
                </telerik:RadPageView>
                <!-- End of PasswordExpiryReminderPage Tab -->

                <!-- Beginning of Syslog Server Tab -->
                <telerik:RadPageView ID="ProxyServerPage" runat="server">

                    <fieldset style="margin: 0 5px 5px 5px; padding: 5px 10px 10px 10px; width: 922px;" class="band">
                        <legend style="font-weight: bold; color: #bd0202;">Send Events to a Syslog Server</legend>
                        <div style="padding-top: 10px; background-color: #d2dce8;">

                               <p style="margin-left: 10px; height: 40px; padding-top: 10px; vertical-align: central; width: 885px;">
                                    <strong>Syslog Server Address:</strong><br />
                                    <asp:TextBox ID="SyslogServer" runat="server" 
                                        MaxLength="100" Width="170px"></asp:TextBox>
                               </p>

                               <p style="margin-left: 10px; height: 40px; padding-top: 10px; vertical-align: central; width: 885px;">
                                    <strong>Syslog Server Port:</strong><br />
                                    <asp:TextBox ID="SyslogServerPort" runat="server" 
                                        MaxLength="100" Width="170px" Text="514"></asp:TextBox>
                               </p>

                               <p style="margin-left: 10px; height: 60px; padding-top: 10px; vertical-align: central; width: 885px;">
                                    <strong>Syslog Protocol:</strong><br />
                                    <asp:RadioButtonList ID="SyslogUDP" runat="server" 
                                        RepeatDirection="Horizontal" style="margin-left: -8px;">
                                        <asp:ListItem Value="True">UDP</asp:ListItem>
                                        <asp:ListItem Value="False">TCP</asp:ListItem>
                                    </asp:RadioButtonList>
                               </p>

                              <p style="padding-top: 6px;">&nbsp;</p>

                        </div>
                    </fieldset>

                </telerik:RadPageView>
                <!-- End of Syslog Server Tab -->
            </telerik:RadMultiPage>


        <div style="width: 945px; padding-top: 10px;">
        <div style="float:right;">
        <asp:LinkButton ID="SaveButton" runat="server" CssClass="stLink2" CausesValidation="false" OnClientClick="return checkPageValid()">Save</asp:LinkButton>
        <asp:LinkButton ID="SaveCloseButton" runat="server" CssClass="stLink2" OnClientClick="return checkPageValid()">Save & Close</asp:LinkButton>
        </div>
        </div>
        <br /><br />
        
     
        <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" 
            ControlToValidate="BruteForceAttempts" 
            Display="None" ErrorMessage="Brute Force Attempts authentiation is a required field">
        </asp:RequiredFieldValidator>       
        <asp:ValidationSummary ID="ValidationSummary1" runat="server" 
            Height="67px" ShowMessageBox="true" ShowSummary="false" />
                  
       </div>
            </div>
       </telerik:RadAjaxPanel>

        <asp:TextBox ID="HiddenTitleLogoFileName" runat="server" CausesValidation="false" style="display: none;"></asp:TextBox>
        <asp:TextBox ID="TitleLogoChanged" runat="server" CausesValidation="false" style="display: none;"></asp:TextBox> <!-- Used to determine if the user has changed the Title Logo in any way -->

        <asp:TextBox ID="BrandingImageIndex" runat="server" CausesValidation="false" style="display: none;"></asp:TextBox>
       
       </div>
    </form>
</body>
</html>
