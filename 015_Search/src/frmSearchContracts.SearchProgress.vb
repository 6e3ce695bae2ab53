' The rest of class frmSearchContracts: the progress handler that Load wires to the search worker.
Partial Public Class frmSearchContracts

    ''' <summary>While the worker reports progress the search is still running: the wait cursor stays.</summary>
    Private Sub mobjScriptMasterBW_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Me.Cursor = Cursors.WaitCursor
    End Sub
End Class
