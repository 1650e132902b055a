Namespace Passwordstate

    Public Class Common

        ' The portal's database, by the connection string PasswordResetPortal of web.config.
        Friend Shared Function OpenConnection() As SqliteConnection
            Dim connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("PasswordResetPortal").ConnectionString)
            connection.Open()
            Return connection
        End Function


        ' Keeps the signed-in account, its base colour and this server's passive-node flag in session.
        ' With no signed-in account there is nothing to keep.
        Public Shared Sub QuerySessionStatus(ByVal path As String)
            Dim context As HttpContext = HttpContext.Current
            Dim userID As String = context.Request.ServerVariables("REMOTE_USER")
            If String.IsNullOrEmpty(userID) Then Return

            context.Session("UserID") = userID
            context.Session("PassiveNode") = CBool(ConfigurationManager.AppSettings("PassiveNode"))
            Using connection As SqliteConnection = OpenConnection(), command As New SqliteCommand("SELECT BaseColor FROM UserAccounts WHERE UserID = @UserID", connection)
                command.Parameters.AddWithValue("@UserID", userID)
                context.Session("BaseColor") = command.ExecuteScalar()
            End Using
        End Sub


        ' The head markup shared by the admin pages.
        Public Shared Function ReturnCSSStyling() As String
            Return "<script type=""text/javascript"" src=""/js/common.js""></script>"
        End Function

    End Class

End Namespace
