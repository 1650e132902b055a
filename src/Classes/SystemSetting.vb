Namespace Passwordstate.PasswordResetPortal

    Public Class SystemSetting

        ' The one row of the SystemSettings table.
        Public Shared Function QuerySystemSettings() As DataTable
            Dim dt As New DataTable
            ' Fill leaves the already open connection open, and the Using block then closes both
            ' the adapter and the connection; an empty table gives zero rows.
            Using connection As SqliteConnection = Common.OpenConnection(), adapter As New SqliteDataAdapter("SELECT * FROM SystemSettings", connection)
                adapter.Fill(dt)
            End Using
            Return dt
        End Function


        ' Stores the logo's file name and image; Nothing for both clears the logo.
        Public Shared Sub UpdateCustomLogo(ByVal LogoFileName As String, ByVal LogoImage As Byte())
            ' A single UPDATE sets both columns, so the file name and the image never change
            ' apart.
            Update({"LogoFileName", "LogoImage"}, {LogoFileName, LogoImage})
        End Sub


        Public Shared Sub UpdateSystemSettings(ByVal EnrollmentError As String, ByVal SubscriptionError As String, ByVal VerificationPolicyError As String, ByVal BruteForceAttempts As Integer, ByVal BackgroundImage As String, ByVal ADSyncSchedule As String, ByVal ADSyncInterval As Integer, ByVal ADNoSecurityGroups As String, ByVal EnrollmentEmailDays As String, ByVal PasswordResetPortalURL As String, ByVal EventLogMonitor As String, ByVal SyslogServer As String, ByVal SyslogServerPort As String, ByVal CSSFile As String, ByVal SendReminderEmailDays As String, ByVal EmailReminderSchedule As String, ByVal PasswordResetReminder As String, ByVal ExpiringPasswordEmailSubject As String, ByVal ShowDomainList As String, ByVal UseRegExMatchingBadPasswords As String, ByVal SyslogUDP As String)
            ' Columns and values pair by position, so a new setting needs its column name and its
            ' argument at the same index in both arrays.
            Update({"EnrollmentError", "SubscriptionError", "VerificationPolicyError", "BruteForceAttempts", "BackgroundImage", "ADSyncSchedule", "ADSyncInterval", "ADNoSecurityGroups", "EnrollmentEmailDays", "PasswordResetPortalURL", "EventLogMonitor", "SyslogServer", "SyslogServerPort", "CSSFile", "SendReminderEmailDays", "EmailReminderSchedule", "PasswordResetReminder", "ExpiringPasswordEmailSubject", "ShowDomainList", "UseRegExMatchingBadPasswords", "SyslogUDP"},
                   {EnrollmentError, SubscriptionError, VerificationPolicyError, BruteForceAttempts, BackgroundImage, ADSyncSchedule, ADSyncInterval, ADNoSecurityGroups, EnrollmentEmailDays, PasswordResetPortalURL, EventLogMonitor, SyslogServer, SyslogServerPort, CSSFile, SendReminderEmailDays, EmailReminderSchedule, PasswordResetReminder, ExpiringPasswordEmailSubject, ShowDomainList, UseRegExMatchingBadPasswords, SyslogUDP})
        End Sub


        ' Sets each column to its value, as a parameter named after the column.
        Private Shared Sub Update(ByVal columns() As String, ByVal values() As Object)
            ' Only column names from this class's callers go into the SQL text, and values go in
            ' as parameters. With no WHERE clause, every row changes. For example,
            ' {"LogoFileName","LogoImage"} gives SET LogoFileName = @LogoFileName, LogoImage =
            ' @LogoImage.
            Using connection As SqliteConnection = Common.OpenConnection(), command As New SqliteCommand("UPDATE SystemSettings SET " & String.Join(", ", columns.Select(Function(column) column & " = @" & column)), connection)
                For i As Integer = 0 To columns.Length - 1
                    ' A Nothing value becomes DBNull.Value, so its column is written as NULL;
                    ' Integer arguments arrive boxed and are never Nothing.
                    command.Parameters.AddWithValue("@" & columns(i), If(values(i), DBNull.Value))
                Next
                ' The affected row count is not read, so an empty SystemSettings table makes the
                ' save do nothing, without an error.
                command.ExecuteNonQuery()
            End Using
        End Sub

    End Class

End Namespace
