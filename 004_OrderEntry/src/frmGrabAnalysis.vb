''' <summary>
''' Grab analysis window. Nothing in the program opens it yet; the popup switching (modMDI.PopupsAndTracing)
''' skips it by name.
''' </summary>
Public Class frmGrabAnalysis
    Inherits GUI.cmpForm

    Public Sub New()
        MyBase.New()
        Me.Text = "Grab Analysis"
    End Sub
End Class
