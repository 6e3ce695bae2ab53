Imports Crownwood.Magic.Docking
Imports Crownwood.Magic.Common

''' <summary>
''' The product's Form: base of every screen. It carries the screen's title (MyText), a status
''' strip (sbarStatusStrip with its count pane sbarTotal), a docking manager for the screens'
''' search panels, the flags the main window reads (open in a tab, linked to the market watch,
''' owner of several forms) and, when window positions are kept, restores and stores its own.
''' </summary>
Public Class cmpForm
    Inherits Form

    ''' <summary>Key-mapped forms, filled by the main program's key maps; cleared at logout.</summary>
    Public Shared FormsHash As Hashtable
    ''' <summary>Column maps per form (a Hashtable per form name, keyed by the mapped name); cleared at logout.</summary>
    Public Shared FormColumnHash As Hashtable

    Private Shared mobjFormBackColor As Color = SystemColors.Control

    Public WithEvents sbarStatusStrip As StatusStrip
    Public WithEvents sbarTotal As ToolStripStatusLabel
    Public dockmanger As DockingManager

    Private mstrMyText As String = ""
    Private mblnIS_OpenInTab As Boolean = True
    Private mblnIS_MWLinked As Boolean
    Private mblnIS_DockObjReq As Boolean
    Private mblnIs_MultiFormOwner As Boolean
    Private mblnAllowWinStateSave As Boolean
    Private mobjMultiFrmOwner As Form

    Public Sub New()
        MyBase.New()
        Me.BackColor = mobjFormBackColor
        sbarStatusStrip = New StatusStrip
        sbarTotal = New ToolStripStatusLabel
        sbarStatusStrip.Name = "sbarStatusStrip"
        sbarStatusStrip.Items.Add(sbarTotal)
        sbarStatusStrip.Visible = False
        Me.Controls.Add(sbarStatusStrip)
        dockmanger = New DockingManager(Me, VisualStyle.IDE)
    End Sub

    ''' <summary>Loads the screens' back colour; forms made afterwards take it.</summary>
    Public Shared Sub LoadBackColor()
        ' No colour scheme is stored in the tree: the system's form colour is the back colour.
        mobjFormBackColor = SystemColors.Control
    End Sub

    ''' <summary>The screen's title, used as the caption of its window and its messages (its Text until set).</summary>
    Public Property MyText() As String
        Get
            If mstrMyText.Length = 0 Then Return Me.Text
            Return mstrMyText
        End Get
        Set(ByVal value As String)
            mstrMyText = value & ""
            Me.Text = value
        End Set
    End Property

    ''' <summary>True when the main window gives the screen a tab.</summary>
    Public Property IS_OpenInTab() As Boolean
        Get
            Return mblnIS_OpenInTab
        End Get
        Set(ByVal value As Boolean)
            mblnIS_OpenInTab = value
        End Set
    End Property

    ''' <summary>True when the screen follows the market watch's current row.</summary>
    Public Property IS_MWLinked() As Boolean
        Get
            Return mblnIS_MWLinked
        End Get
        Set(ByVal value As Boolean)
            mblnIS_MWLinked = value
        End Set
    End Property

    ''' <summary>True when the screen docks a search panel.</summary>
    Public Property IS_DockObjReq() As Boolean
        Get
            Return mblnIS_DockObjReq
        End Get
        Set(ByVal value As Boolean)
            mblnIS_DockObjReq = value
        End Set
    End Property

    ''' <summary>True when the screen hosts other forms.</summary>
    Public Property Is_MultiFormOwner() As Boolean
        Get
            Return mblnIs_MultiFormOwner
        End Get
        Set(ByVal value As Boolean)
            mblnIs_MultiFormOwner = value
        End Set
    End Property

    ''' <summary>True when the screen's location and size are kept between runs.</summary>
    Public Property AllowWinStateSave() As Boolean
        Get
            Return mblnAllowWinStateSave
        End Get
        Set(ByVal value As Boolean)
            mblnAllowWinStateSave = value
        End Set
    End Property

    ''' <summary>The form that hosts this one, or Nothing when it stands alone.</summary>
    Public Property SetMultiFrmOnwer() As Form
        Get
            Return mobjMultiFrmOwner
        End Get
        Set(ByVal value As Form)
            mobjMultiFrmOwner = value
        End Set
    End Property

    ''' <summary>The value mapped to pstrName for this form in FormColumnHash, or pobjDefault.</summary>
    Public Function GetValue(ByVal pstrName As String, ByVal pobjDefault As Object) As Object
        If FormColumnHash IsNot Nothing AndAlso FormColumnHash.ContainsKey(Me.Name) Then
            Dim lobjColumns As Hashtable = TryCast(FormColumnHash(Me.Name), Hashtable)
            If lobjColumns IsNot Nothing AndAlso lobjColumns.ContainsKey(pstrName) Then Return lobjColumns(pstrName)
        End If
        Return pobjDefault
    End Function

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If mblnAllowWinStateSave AndAlso FormDetails.SaveWindowsLocationAndSize AndAlso FormDetails.WindowsLocationAndSize IsNot Nothing Then
            Dim lobjSaved As WindowLocationAndSize = TryCast(FormDetails.WindowsLocationAndSize(Me.Name.ToUpper), WindowLocationAndSize)
            If lobjSaved IsNot Nothing Then
                Me.Location = lobjSaved.Location
                Me.Size = lobjSaved.Size
            End If
        End If
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        If Not e.Cancel Then SaveWindowLocation()
    End Sub

    ''' <summary>
    ''' Keeps the screen's location and size in FormDetails when they are kept between runs: on
    ''' closing, and at logout for the screens still open or only hidden.
    ''' </summary>
    Public Sub SaveWindowLocation()
        If mblnAllowWinStateSave AndAlso FormDetails.SaveWindowsLocationAndSize AndAlso Me.WindowState = FormWindowState.Normal Then
            If FormDetails.WindowsLocationAndSize Is Nothing Then FormDetails.WindowsLocationAndSize = New Hashtable
            FormDetails.WindowsLocationAndSize(Me.Name.ToUpper) = New WindowLocationAndSize(Me.Name.ToUpper, Me.Left, Me.Top, Me.Width, Me.Height)
        End If
    End Sub

End Class
