<%@ Page Language="vb" %>
<%-- The portal's sign-in screen as it would look with the CSS file and background image that the
     System Settings page keeps in session, and the logo in use. --%>
<script runat="server">
    Function LogoUrl() As String
        Dim logoFileName As String = ""
        For Each dr As System.Data.DataRow In Passwordstate.PasswordResetPortal.SystemSetting.QuerySystemSettings().Rows
            logoFileName = dr("LogoFileName").ToString()
        Next
        Return "/images/logos/" & If(logoFileName = "", "portal_logo.png", logoFileName)
    End Function
</script>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head>
    <meta name="viewport" content="width=device-width, initial-scale=1" />
    <title>Password Reset Portal Preview</title>
    <link href="/css/<%= HttpUtility.HtmlAttributeEncode(Session("CSSFile")) %>" rel="stylesheet" type="text/css" />
    <style type="text/css">
        body { margin: 0; min-height: 100vh; font-family: Arial, Helvetica, sans-serif; background-size: cover; }
        .signInBox { max-width: 340px; margin: 0 auto; padding-top: 12vh; }
        .header { padding: 15px; text-align: center; }
        .header img { max-width: 100%; }
        .form { padding: 20px; background: #fff; }
        .form input { width: 100%; box-sizing: border-box; margin-bottom: 10px; padding: 8px; }
        .button { width: 100%; padding: 10px; border: none; color: #fff; }
    </style>
</head>
<body style="background-image: url('/images/passwordresetportal/<%= HttpUtility.HtmlAttributeEncode(Session("ImageName")) %>');">
    <div class="signInBox">
        <div class="header"><img src="<%= HttpUtility.HtmlAttributeEncode(LogoUrl()) %>" alt="Logo" /></div>
        <div class="form">
            <p>Sign in to reset your password or unlock your account.</p>
            <input type="text" placeholder="User Name" />
            <input type="password" placeholder="Password" />
            <button type="button" class="button">Sign In</button>
        </div>
    </div>
</body>
</html>
