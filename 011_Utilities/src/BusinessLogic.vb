''' <summary>
''' The program's shared helpers in one serializable object: the main program writes it to
''' BusinessLogic.data for Chart.exe, and screens are handed it to reach the exchanges
''' (EMS), the scrip masters (ScriptDetails), the user (LoginDetails) and the server settings.
''' </summary>
<Serializable()> _
Public Class BusinessLogic

    Private Shared mobjInstance As BusinessLogic

    Public Shared ReadOnly Property GetInstance() As BusinessLogic
        Get
            If mobjInstance Is Nothing Then mobjInstance = New BusinessLogic
            Return mobjInstance
        End Get
    End Property

    Public Property EMS As UtilitiesHelper.UtilityEMS = UtilitiesHelper.UtilityEMS.GetInstance
    Public Property ScriptDetails As UtilitiesHelper.UtilityScript = UtilitiesHelper.UtilityScript.GetInstance
    Public Property LoginDetails As UtilitiesHelper.UtilityLoginDetails = UtilitiesHelper.UtilityLoginDetails.GETInstance
    Public Property ConnectionParameters As UtilitiesHelper.UtilityConnParameters = UtilitiesHelper.UtilityConnParameters.GetInstance

End Class
