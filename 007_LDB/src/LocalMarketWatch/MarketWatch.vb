Namespace LocalMarketWatch

    ''' <summary>
    ''' One market watch of the user (from the login reply or saved by the market watch screens):
    ''' its id and name, and the settings the market watch record carries.
    ''' </summary>
    <Serializable()> _
    Public Class MarketWatch
        Public Property Id As Integer
        Public Property UserId As Long
        Public Property Name As String = ""
        Public Property SegmentId As String = ""
        Public Property Format As String = ""
        Public Property NoOfLegs As String = ""
        Public Property SortType As String = ""
        Public Property SortFrequency As String = ""
        Public Property CreatedBy As String = ""
        Public Property CreatedAt As String = ""
        Public Property LastUpdatedBy As String = ""
        Public Property LastUpdatedAt As String = ""
        Public Property Field1 As String = ""
        Public Property Field2 As String = ""
        Public Property Field3 As String = ""
        Public Property Field4 As String = ""
        Public Property RowState As String = ""
        Public Property Type As String = ""
        Public Property Admin As String = ""
    End Class

End Namespace
