''' <summary>The button pressed in a MyMessage box; the callers name Yes under several names.</summary>
Public Enum CustomDialogResults
    None = 0
    OK = 1
    Cancel = 2
    Yes = 6
    No = 7
    CDR_YES = Yes
    cdrYes = Yes
    ciResultYes = Yes
    DLGRES_YES = Yes
    CustomDialogResultYes = Yes
End Enum
