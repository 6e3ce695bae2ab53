''' <summary>
''' Shows the ctlMarkToMarket control as an MDI child window and exposes it through MarkToMarket.
''' The list given to ListMarkToMarket is stored until Load, which passes it to the control along
''' with this form as parent and the global profiles flag.
''' </summary>
Public Class frmMarkToMarket

    Private mobjListMarkToMarket As UserConfiguration.ListMarkToMarket

    Public ReadOnly Property MarkToMarket() As UserConfiguration.MarkToMarket
        Get
            Return Me.ctlMarkToMarket
        End Get
    End Property


    Public WriteOnly Property ListMarkToMarket() As UserConfiguration.ListMarkToMarket
        Set(ByVal vNewValue As UserConfiguration.ListMarkToMarket)
            mobjListMarkToMarket = vNewValue
        End Set
    End Property

    Private Sub frmMarkToMarket_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ctlMarkToMarket.GetParentForm = Me
        ctlMarkToMarket.IsMdiChild = True
        ' ListMarkToMarket must be assigned before the form loads, because the stored list is
        ' handed over here and its ProfileVisible is then set through the control.
        ctlMarkToMarket.ListMarkToMarket = mobjListMarkToMarket
        ctlMarkToMarket.ListMarkToMarket.ProfileVisible = modMDI.gblnProfiles
    End Sub

    Public Sub ParentFormClosing()
        Me.Close()

    End Sub

End Class
