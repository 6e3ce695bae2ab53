''' <summary>The buttons of a MyMessage box; the callers name Yes/No under several names.</summary>
Public Enum CustomDialogButtons
    OK = 0
    OKCancel = 1
    YesNoCancel = 3
    YesNo = 4
    Yes_No = YesNo
    cdbYesNo = YesNo
    CDB_YES_NO = YesNo
    CDB_YESNO = YesNo
    ciButtonYesNo = YesNo
    CustomDialogButtonsYesNo = YesNo
    DLGBTN_YESNO = YesNo
End Enum
