''' <summary>
''' Where the screens' window positions are kept while the program runs: the table is loaded
''' from the user's settings at login and saved at exit; cmpForm reads and writes it.
''' </summary>
Public NotInheritable Class FormDetails

    ''' <summary>True when window locations and sizes are to be restored and saved.</summary>
    Public Shared SaveWindowsLocationAndSize As Boolean

    ''' <summary>WindowLocationAndSize objects keyed by upper-case form name.</summary>
    Public Shared WindowsLocationAndSize As Hashtable

End Class
