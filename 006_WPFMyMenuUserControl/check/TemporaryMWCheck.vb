Public Class TemporaryMW
End Class
Namespace MultiLegMW
Public Class TemporaryMW
End Class
End Namespace
