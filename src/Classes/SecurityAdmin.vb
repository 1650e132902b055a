Namespace Passwordstate

    Public Class SecurityAdmin

        ' True when the signed-in account (kept in session by Common.QuerySessionStatus) holds the role.
        Public Shared Function QueryIfSecurityAdminRole(ByVal role As String) As Boolean
            ' Each call opens its own connection and runs one COUNT query for the account held in
            ' session.
            Using connection As SqliteConnection = Common.OpenConnection(), command As New SqliteCommand("SELECT COUNT(*) FROM SecurityAdminRoles WHERE UserID = @UserID AND Role = @Role", connection)
                command.Parameters.AddWithValue("@UserID", HttpContext.Current.Session("UserID"))
                command.Parameters.AddWithValue("@Role", role)
                ' COUNT(*) always returns one row, so ExecuteScalar gives a number and never
                ' Nothing; duplicate role rows still read as true.
                Return CLng(command.ExecuteScalar()) > 0
            End Using
        End Function

    End Class

End Namespace
