' Holds one index's identity and latest quote as strings, with setters that normalise blank input.
' Source, Segment, Value and ChangeValue fall back to "0", Label falls back to Name, and
' DisplayPosition outside 0 to 2 becomes Hide. Key joins source, segment and name with "^".
Imports System
Imports GUI

Public Class Indices

#Region " WebBuilder generated code "

    Public mstrId As String = ""
    Public mstrSource As String = "0"
    Public mstrSegment As String = "0"
    Public mstrLabel As String = ""
    Public mstrName As String = ""
    ''' <summary>
    ''' New instances start hidden until a position is set.
    ''' </summary>
    Public mintDisplayPosition As IndicePosition = IndicePosition.Hide
    Public mstrValue As String = "0"
    Public mstrChangeValue As String = "0"


    Enum IndicePosition
        Left = 0
        Right = 1
        Hide = 2
    End Enum

    Property Id() As String
        Get
            Return mstrId
        End Get
        Set(ByVal Value As String)
            mstrId = Value
        End Set
    End Property

    ''' <summary>
    ''' For example, source "1", segment "2" and name "ABC" give "1^2^ABC"; unset parts appear as
    ''' "0".
    ''' </summary>
    ReadOnly Property Key() As String
        Get
            Return mstrSource & "^" & mstrSegment & "^" & mstrName
        End Get
    End Property

    Property Source() As String
        Get
            Return mstrSource
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing OrElse Value.Trim.Length = 0 Then
                Value = "0"
            End If
            mstrSource = Value
        End Set
    End Property

    Property Segment() As String
        Get
            Return mstrSegment
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing OrElse Value.Trim.Length = 0 Then
                Value = "0"
            End If
            mstrSegment = Value
        End Set
    End Property

    Property Label() As String
        Get
            Return mstrLabel
        End Get
        Set(ByVal Value As String)
            ' Unlike the other setters, this one does not test for Nothing. Blank or "0" copies
            ' Name as it is at that moment, so Name must be set first; a later Name change does
            ' not update the label.
            If Value.Trim.Length = 0 OrElse Value = "0" Then
                mstrLabel = mstrName
            Else
                mstrLabel = Value
            End If
        End Set
    End Property

    Property Name() As String
        Get
            Return mstrName
        End Get
        Set(ByVal Value As String)
            mstrName = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Integer over an enum field; for example, setting 5 stores Hide (2).
    ''' </summary>
    Property DisplayPosition() As Integer
        Get
            Return mintDisplayPosition
        End Get
        Set(ByVal Value As Integer)
            If Value <> 0 AndAlso Value <> 1 AndAlso Value <> 2 Then
                Value = 2
            End If

            mintDisplayPosition = CType(Value, IndicePosition)
        End Set
    End Property

    Property Value() As String
        Get
            Return mstrValue
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing OrElse Value.Trim.Length = 0 Then
                Value = "0"
            End If
            mstrValue = Value
        End Set
    End Property

    Property ChangeValue() As String
        Get
            Return mstrChangeValue
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing OrElse Value.Trim.Length = 0 Then
                Value = "0"
            End If
            mstrChangeValue = Value
        End Set
    End Property

#End Region

End Class
