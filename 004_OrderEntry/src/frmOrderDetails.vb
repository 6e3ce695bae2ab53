' Shows a list of parameter names and values as two columns of bold labels and paints red the rows
' whose index appears in an optional changed-index list. The constructor stores the arrays, and
' Load builds the rows. While it builds them, Load also works out the width and height the form
' needs. SetSize applies that size, so it has to be called after Load has run.
Imports GUI

Public Class frmOrderDetails

    ''' <summary>
    ''' Names and values are matched by index, so the values array must be at least as long as the
    ''' names array.
    ''' </summary>
    Private mobjParameterNames() As String
    Private mobjParameterValues() As String
    ''' <summary>
    ''' Indexes into the name/value arrays; Nothing or an empty array means no row is highlighted.
    ''' </summary>
    Private mobjChangedValuesIndex() As Integer

    Private mobjNameLabel As cmpLabel
    Private mobjValueLabel As cmpLabel

    Private mobjCloseButton As cmpButton

    Private lintNameXLoc As Integer = 10
    ''' <summary>
    ''' Running Y positions, moved down one row at a time during Load.
    ''' </summary>
    Private lintNameYLoc As Integer = 40
    Private lintNameXSize As Integer = 140

    Private lintValueXLoc As Integer = 160
    Private lintValueYLoc As Integer = 40
    Private lintValueXSize As Integer = 165
    Private lintYSize As Integer = 20

    Private lintOffSet As Integer = 5
    ''' <summary>
    ''' Widest value label seen so far, starting at 0; it drives the button position and the form
    ''' width.
    ''' </summary>
    Private lintCellSpacing As Integer

    Private mintFormWidth As Integer
    Private mintFormHeight As Integer

    ''' <summary>
    ''' Kept for the designer; callers use the public constructor that takes the arrays.
    ''' </summary>
    Private Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal pobjParameterNames() As String, ByVal pobjParameterValues() As String, Optional ByVal pobjChangedValueIndexes() As Integer = Nothing)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        mobjParameterNames = pobjParameterNames
        mobjParameterValues = pobjParameterValues
        mobjChangedValuesIndex = pobjChangedValueIndexes

    End Sub

    Private Sub frmOrderDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        For lintCount As Integer = 0 To mobjParameterNames.Length - 1
            ' Rows with blank or whitespace names are skipped with no gap left, and their values
            ' are dropped too.
            If mobjParameterNames(lintCount).Trim.Length > 0 Then

                mobjNameLabel = New cmpLabel
                mobjValueLabel = New cmpLabel

                mobjNameLabel.Name = "Name " & mobjParameterNames(lintCount)
                mobjNameLabel.Location = New Point(lintNameXLoc, lintNameYLoc)
                mobjNameLabel.Size = New System.Drawing.Size(lintNameXSize, lintYSize)
                mobjNameLabel.Text = mobjParameterNames(lintCount)
                mobjNameLabel.SkipFontOverride = True
                mobjNameLabel.Font = New Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                ' AutoSize replaces the size set above with the text's measured size, so row
                ' height and width follow the text.
                mobjNameLabel.AutoSize = True

                mobjValueLabel.Name = "Value " & mobjParameterValues(lintCount)
                mobjValueLabel.Location = New Point(lintValueXLoc, lintValueYLoc)
                mobjValueLabel.Size = New System.Drawing.Size(lintValueXSize, lintYSize)
                mobjValueLabel.Text = mobjParameterValues(lintCount)
                mobjValueLabel.SkipFontOverride = True
                mobjValueLabel.Font = New Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Bold)
                mobjValueLabel.AutoSize = True

                If mobjChangedValuesIndex IsNot Nothing AndAlso mobjChangedValuesIndex.Length > 0 Then
                    ' A row is highlighted when its original array index, not its displayed
                    ' position, is in the changed list.
                    If Array.IndexOf(mobjChangedValuesIndex, lintCount) >= 0 Then
                        mobjNameLabel.SkipForeColorOverride = True
                        mobjValueLabel.SkipForeColorOverride = True
                        mobjNameLabel.ForeColor = Color.Red
                        mobjValueLabel.ForeColor = Color.Red
                    End If
                End If

                ' The next row starts at the bottom of this value label, e.g. a label at Y 40 that
                ' measures 16 high puts the next row at 56.
                lintValueYLoc = mobjValueLabel.Location.Y + mobjValueLabel.Size.Height
                lintNameYLoc = lintValueYLoc

                If lintCellSpacing < mobjValueLabel.Size.Width Then lintCellSpacing = mobjValueLabel.Size.Width

                pnlMain.Controls.Add(mobjNameLabel)
                pnlMain.Controls.Add(mobjValueLabel)

            End If
        Next

        mobjCloseButton = New cmpButton()
        ' Horizontal position is (160 + widest value width - 10) / 2, e.g. a widest value of 120
        ' gives 135; vertically it sits just below the last row.
        mobjCloseButton.Location = New System.Drawing.Point(CInt((lintValueXLoc + lintCellSpacing - 10) / 2), lintValueYLoc)
        mobjCloseButton.Size = New System.Drawing.Size(60, 30)
        mobjCloseButton.Text = "Close"
        mobjCloseButton.Visible = False
        AddHandler mobjCloseButton.Click, AddressOf CloseForm
        pnlMain.Controls.Add(mobjCloseButton)

        ' Width is 160 + widest value + 30, and height is the button's bottom + 30, e.g. a button
        ' at Y 96 gives 96 + 30 + 30 = 156.
        mintFormWidth = lintValueXLoc + lintCellSpacing + 30
        mintFormHeight = mobjCloseButton.Location.Y + mobjCloseButton.Size.Height + 30


    End Sub

    Public Sub SetSize()
        ' Before Load has run, both stored values are 0.
        Size = New Size(mintFormWidth, mintFormHeight)
    End Sub

    Private Sub CloseForm(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The handler is detached before closing, so the button holds no reference back to this
        ' method.
        RemoveHandler mobjCloseButton.Click, AddressOf CloseForm
        Close()
    End Sub

End Class
