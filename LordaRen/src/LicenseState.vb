''' <summary>
''' State of a monthly licence as read from the licensing server's list. The paid values are the
''' status numbers of the list's status column (RegNbr: 0 = payment has not been done, 1 = paid up);
''' the negative values are the checker's own outcomes.
''' </summary>
Public Enum LicenseState As Short
    LockNotFound = -3
    LicenseError = -2
    NotPaid = 0
    PaidUp = 1
End Enum
