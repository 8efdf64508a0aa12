' Enumerations for a login's authentication kind, a permission action, and whether a permission is
' granted, denied or revoked.
Namespace Data
    Public Enum LoginType
        WindowsAuthentication = 0
        SqlAuthentication = 1
    End Enum

    Public Enum ActionType
        [Select]
        Insert
        Update
        Delete
        Execute
        References
    End Enum

    Public Enum GrantAccess
        Revoke = 0
        Grant = 1
        Deny = 2
    End Enum
End Namespace
