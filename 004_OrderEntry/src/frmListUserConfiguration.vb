Imports System.ComponentModel

Public Class frmListUserConfiguration

    Public Sub New()
        InitializeComponent()
        InitializeCustomComponent()
    End Sub

    ''' <summary>
    ''' Hands the list what it takes from its host: the server connection, this form as its parent,
    ''' the business layer and the login, and the window its Add and Edit open (CalledForm), which
    ''' holds the configuration details (UserConfiguration) and is hidden, not closed, after a save.
    ''' </summary>
    Private Sub InitializeCustomComponent()
        Dim lfrmDetails As New GUI.cmpForm
        Dim lctlDetails As New UserConfiguration.UserConfigurationDetails
        lfrmDetails.MyText = "User Configuration Details"
        lfrmDetails.Text = lfrmDetails.MyText
        lfrmDetails.ClientSize = lctlDetails.Size
        lctlDetails.Dock = DockStyle.Fill
        lfrmDetails.Controls.Add(lctlDetails)
        lctlDetails.GetParentForm = lfrmDetails
        lctlDetails.GetDataFromServer = gobjGetDataForStocks
        lctlDetails.BusinessLayer = gobjBusinessLogic
        ctlListUserConfiguration.GetDataFromServer = gobjGetDataForStocks
        ctlListUserConfiguration.GetParentForm = Me
        ctlListUserConfiguration.BusinessLayer = gobjBusinessLogic
        ctlListUserConfiguration.LoginDetails = gobjUtilityLoginDetails
        ctlListUserConfiguration.UserConfiguration = lctlDetails
        ctlListUserConfiguration.CalledForm = lfrmDetails
    End Sub

    ''' <summary>the details window closes with the list (until then the list only hides it)</summary>
    Private Sub frmListUserConfiguration_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ctlListUserConfiguration.MainFormIsActuallyClosed()
        ctlListUserConfiguration.CalledForm.Close()
    End Sub

    Public Event FormClosing1()
    Public Event FormClosing2()

    Private Sub frmListUserConfiguration_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Subscribers receive no CancelEventArgs, so they cannot stop the window closing.
        RaiseEvent FormClosing1()
        RaiseEvent FormClosing2()
    End Sub
End Class
