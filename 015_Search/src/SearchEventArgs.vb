''' <summary>
''' The scrips chosen in the scrip search, for the caller that opened it.
''' </summary>
Public Class SearchEventArgs
    Inherits EventArgs
    Implements ISearchEventArgs

    ''' <summary>
    ''' The three fields are set once in the constructor and have no setters, so the arguments
    ''' cannot change after they are built.
    ''' </summary>
    Private mobjScript As Utilities.ScriptCollection
    Private mobjCaller As Object
    Private mstrReceiveScripFuncName As String

    ''' <summary>
    ''' The values are stored as given, with no checks: a Nothing script (the search closed without
    ''' a choice), caller or name passes through unchanged.
    ''' </summary>
    Public Sub New(ByVal pobjScript As Utilities.ScriptCollection, ByVal pobjCaller As Object, ByVal pstrReceiveScripFuncName As String)
        mobjScript = pobjScript
        mobjCaller = pobjCaller
        mstrReceiveScripFuncName = pstrReceiveScripFuncName
    End Sub

    Public ReadOnly Property Script() As Utilities.ScriptCollection Implements ISearchEventArgs.Script
        Get
            Return mobjScript
        End Get
    End Property

    Public ReadOnly Property Caller() As Object Implements ISearchEventArgs.Caller
        Get
            Return mobjCaller
        End Get
    End Property

    ''' <summary>
    ''' Only carried as text; nothing in this class looks the name up or invokes it on Caller.
    ''' </summary>
    Public ReadOnly Property ReceiveScripFuncName() As String Implements ISearchEventArgs.ReceiveScripFuncName
        Get
            Return mstrReceiveScripFuncName
        End Get
    End Property
End Class
