<%@ Page Language="vb" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head>
    <title>Access Denied</title>
    <link href="/App_Themes/stylesheet-8000.css" rel="stylesheet" type="text/css" />
</head>
<body>
    <div class="title">Access Denied</div>
    <p>You are not a Security Administrator with access to this page.</p>
</body>
</html>
