''' <summary>
''' Status of the local database (LDB) delta download (gfrmLDBDeltaStatus). Nothing in the program
''' opens it yet.
''' </summary>
Public Class frmLDBDeltaDownloadStatus
    Inherits GUI.cmpForm

    Public Sub New()
        MyBase.New()
        Me.Text = "LDB Delta Download Status"
    End Sub
End Class
