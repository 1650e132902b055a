-- Schema of the portal's database, with its one settings row. The start creates
-- App_Data/PasswordResetPortal.db from this file when there is none.

CREATE TABLE SystemSettings (
    ADNoSecurityGroups TEXT,
    EnrollmentEmailDays TEXT,
    ShowDomainList TEXT,
    ADSyncInterval INTEGER,
    ADSyncSchedule TEXT,
    CSSFile TEXT,
    BackgroundImage TEXT,
    LogoFileName TEXT,
    LogoImage BLOB,
    PasswordResetPortalURL TEXT,
    EventLogMonitor TEXT,
    BruteForceAttempts INTEGER,
    UseRegExMatchingBadPasswords TEXT,
    SendReminderEmailDays TEXT,
    EmailReminderSchedule TEXT,
    PasswordResetReminder TEXT,
    ExpiringPasswordEmailSubject TEXT,
    EnrollmentError TEXT,
    SubscriptionError TEXT,
    VerificationPolicyError TEXT,
    SyslogServer TEXT,
    SyslogServerPort TEXT,
    SyslogUDP TEXT
);

INSERT INTO SystemSettings VALUES (
    '1', '7', 'True', 0, '02:30', 'default.css', '', NULL, NULL,
    'https://passwordreset.example.com', '15', 5, 'False',
    'True:True:False:False:True', '08:00',
    '<p>Your password expires soon. Please reset it on the Password Reset Portal.</p>',
    'Your password is about to expire',
    '<p>You are not allowed to enroll. Please contact the Service Desk.</p>',
    '<p>Your account is not subscribed to the Password Reset Portal.</p>',
    '<p>Your account has no verification policy.</p>',
    '', '514', 'True'
);

-- The accounts that sign in, with their base colour.
CREATE TABLE UserAccounts (
    UserID TEXT PRIMARY KEY,
    BaseColor TEXT
);

INSERT INTO UserAccounts VALUES ('secadmin', '#1d4f91'), ('staff', '#5a5a5a');

-- The security administrators' roles.
CREATE TABLE SecurityAdminRoles (
    UserID TEXT,
    Role TEXT
);

INSERT INTO SecurityAdminRoles VALUES ('secadmin', 'PR System Settings');
