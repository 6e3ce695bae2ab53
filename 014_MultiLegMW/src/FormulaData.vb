''' <summary>
''' One user formula of the multi-leg market watch: its id, name, text ("1.LTP - 2.LTP"), the
''' back-office id of its owner and the number of legs it uses.
''' </summary>
Public Class FormulaData
    Private mintId As Integer
    Private mstrFormulaName As String
    Private mstrFormula As String
    Private mstrBackOfficeId As String
    Private mintNoOfLegs As Integer

    Public Property Id() As Integer
        Get
            Return mintId
        End Get
        Set(ByVal value As Integer)
            mintId = value
        End Set
    End Property

    Public Property FormulaName() As String
        Get
            Return mstrFormulaName
        End Get
        Set(ByVal value As String)
            mstrFormulaName = value
        End Set
    End Property

    Public Property Formula() As String
        Get
            Return mstrFormula
        End Get
        Set(ByVal value As String)
            mstrFormula = value
        End Set
    End Property

    Public Property BackOfficeId() As String
        Get
            Return mstrBackOfficeId
        End Get
        Set(ByVal value As String)
            mstrBackOfficeId = value
        End Set
    End Property

    Public Property NoOfLegs() As Integer
        Get
            Return mintNoOfLegs
        End Get
        Set(ByVal value As Integer)
            mintNoOfLegs = value
        End Set
    End Property
End Class
