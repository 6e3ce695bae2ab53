Partial Public Class frmUserSettings
    Inherits GUI.cmpForm

#Region "Initialization"

    ''' <summary>
    ''' What the designer does not set: the lists take only their own items, the search delays
    ''' (milliseconds) run from fast at the left to slow at the right, and the short numbers have
    ''' their lengths.
    ''' </summary>
    Private Sub InitializeComponent_Custom()
        cboDefaultExchnage.DropDownStyle = ComboBoxStyle.DropDownList
        cboOrdRetentionStatus.DropDownStyle = ComboBoxStyle.DropDownList
        cboOrderEntryControls.DropDownStyle = ComboBoxStyle.DropDownList
        cboArbitrageOrderPrice.DropDownStyle = ComboBoxStyle.DropDownList
        cboArbitrageOrderVolume.DropDownStyle = ComboBoxStyle.DropDownList

        For Each lobjSpeed As TrackBar In New TrackBar() {trkScripSearchSpeed, tbUserSearchSpeed}
            lobjSpeed.Minimum = 0
            lobjSpeed.Maximum = 3000
            lobjSpeed.TickFrequency = 250
            lobjSpeed.SmallChange = 50
            lobjSpeed.LargeChange = 250
        Next

        txtHighlightedDecimal.MaxLength = 1
        txtTickerNoOfPanels.MaxLength = 2
        txtDQPercentage.MaxLength = 3
    End Sub

#End Region

#Region "Colours and fonts"

    ''' <summary>
    ''' The swatches of the market watch colours, in the order of MW_COLOR_NAMES.
    ''' </summary>
    Private Function MWColorSwatches() As Label()
        Return New Label() {lblUp_Font_FontColor, lblUp_Fill_ForeColor, lblUp_Fill_BackColor, _
            lblNoChange_Font_FontColor, lblNoChange_Fill_ForeColor, lblNoChange_Fill_BackColor, _
            lblDown_Font_FontColor, lblDown_Fill_ForeColor, lblDown_Fill_BackColor, _
            lblAlertColor, lblCellSelect, lblRowSelect, lblGridLines, lblGridBG_Fill_ForeColor, lblGridBG_Fill_BackColor}
    End Function

    ''' <summary>
    ''' Every colour swatch of the form: the colour dialog opens on the swatch's colour and the
    ''' chosen one becomes its BackColor, which Save reads. A swatch of a list colour rule (its Tag)
    ''' sets that rule's colour.
    ''' </summary>
    Private Sub Color_Label_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim lblColor As Label = CType(sender, Label)
        cdlgColorDialog.Color = lblColor.BackColor
        If cdlgColorDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        lblColor.BackColor = cdlgColorDialog.Color
        If TypeOf lblColor.Tag Is MyColorConfiguration.ColorInfo Then
            If lblColor.Name = "lblRuleForeColor" Then
                CType(lblColor.Tag, MyColorConfiguration.ColorInfo).ForeColor = cdlgColorDialog.Color
            Else
                CType(lblColor.Tag, MyColorConfiguration.ColorInfo).BackColor = cdlgColorDialog.Color
            End If
        End If
        RefreshDisplay()
    End Sub

    ''' <summary>
    ''' Puts the chosen font on its label: the interactive message font, the indices font, or else
    ''' the market watch grid font (lblFont), whose samples are then redrawn.
    ''' </summary>
    Private Sub SetFont(ByVal pstrFontName As String, ByVal psngFontSize As Single, ByVal pblnBold As Boolean, ByVal pblnItalic As Boolean, _
                        ByVal pblnInteractiveFont As Boolean, ByVal pblnIndicesFont As Boolean)
        Dim lenmStyle As FontStyle = FontStyle.Regular
        If pblnBold Then lenmStyle = lenmStyle Or FontStyle.Bold
        If pblnItalic Then lenmStyle = lenmStyle Or FontStyle.Italic
        Dim lobjFont As New Font(pstrFontName, psngFontSize, lenmStyle)
        If pblnInteractiveFont Then
            lblSETInteractiveFont.Font = lobjFont
        ElseIf pblnIndicesFont Then
            lblIndicesFontSelector.Font = lobjFont
        Else
            lblFont.Font = lobjFont
            RefreshDisplay()
        End If
    End Sub

    ''' <summary>
    ''' The market watch colours of DEFAULT_COLORS (names at ROW_COLUMN_NAME, values at
    ''' ROW_DATA_START): swatches, grid font ("name,size,style") and tick style.
    ''' </summary>
    Private Sub ShowDefaultMWColors()
        mobjRecordHelper = New RecordSplitter.RecordHelper(DEFAULT_COLORS)
        Dim lblSwatches() As Label = MWColorSwatches()
        For lintIndex As Integer = 0 To lblSwatches.Length - 1
            lblSwatches(lintIndex).BackColor = Color.FromArgb(CInt(mobjRecordHelper.getFieldByName(ROW_DATA_START, MW_DEFAULT_NAMES(lintIndex))))
        Next
        Dim lstrFont() As String = mobjRecordHelper.getFieldByName(ROW_DATA_START, "GridFont").Split(","c)
        Dim lenmStyle As FontStyle = CType(CInt(lstrFont(FontParameters.FontStyle)), FontStyle)
        SetFont(lstrFont(FontParameters.FontFamilyName), Single.Parse(lstrFont(FontParameters.FontSize), Globalization.CultureInfo.InvariantCulture), _
                (lenmStyle And FontStyle.Bold) = FontStyle.Bold, (lenmStyle And FontStyle.Italic) = FontStyle.Italic, False, False)
        If mobjRecordHelper.getFieldByName(ROW_DATA_START, MW_TICK_STYLE) = "1" Then
            radMWBackGroundColor.Checked = True
        Else
            radMWFontColorOnly.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the market watch colours: the defaults, then the user's colour file over them (the
    ''' first line, read with clsReadColors as the market watch reads it), and joins the swatches to
    ''' the colour dialog.
    ''' </summary>
    Private Sub InitializeMWColorSettings_OnLoad()
        ShowDefaultMWColors()
        Try
            If gstruserMWColorFile IsNot Nothing AndAlso File.Exists(gstruserMWColorFile) Then
                Dim lstrLines() As String = File.ReadAllLines(gstruserMWColorFile)
                If lstrLines.Length > 0 AndAlso lstrLines(0).Trim <> "" Then
                    Dim lobjColors As New clsReadColors(lstrLines(0))
                    Dim lblSwatches() As Label = MWColorSwatches()
                    For lintIndex As Integer = 0 To lblSwatches.Length - 1
                        lblSwatches(lintIndex).BackColor = CType(CallByName(lobjColors, MW_COLOR_NAMES(lintIndex), CallType.Get), Color)
                    Next
                    lblFont.Font = lobjColors.GridFont
                End If
                If lstrLines.Length > 1 Then
                    radMWBackGroundColor.Checked = (lstrLines(1).Trim = MW_TICK_STYLE & "=1")
                    radMWFontColorOnly.Checked = Not radMWBackGroundColor.Checked
                End If
            End If
        Catch ex As Exception
            Trace.WriteLine("Error in InitializeMWColorSettings_OnLoad : " & ex.Message)
        End Try
        For Each lblSwatch As Label In MWColorSwatches()
            AddHandler lblSwatch.Click, AddressOf Color_Label_Click
        Next
    End Sub

    ''' <summary>
    ''' Writes the market watch colours to the user's colour file: the first line in the
    ''' Name=Value form the market watch reads (clsReadColors), the tick style on the second.
    ''' </summary>
    Private Sub SaveMWColorSettings()
        Dim lstrPairs As New List(Of String)
        Dim lblSwatches() As Label = MWColorSwatches()
        For lintIndex As Integer = 0 To lblSwatches.Length - 1
            lstrPairs.Add(MW_COLOR_NAMES(lintIndex) & "=" & lblSwatches(lintIndex).BackColor.ToArgb.ToString)
        Next
        lstrPairs.Add("GridFont=" & lblFont.Font.Name & "," & lblFont.Font.Size.ToString(Globalization.CultureInfo.InvariantCulture) & "," & CInt(lblFont.Font.Style))
        Directory.CreateDirectory(Path.GetDirectoryName(gstruserMWColorFile))
        File.WriteAllLines(gstruserMWColorFile, New String() {String.Join("|", lstrPairs.ToArray), MW_TICK_STYLE & "=" & If(radMWBackGroundColor.Checked, "1", "0")})
    End Sub

    ''' <summary>
    ''' Reads the user's list colour rules (the ColorController the list screens use) and lists the
    ''' list screens; selecting one shows its rules.
    ''' </summary>
    Private Sub FillColorInfoCollection()
        mobjColorController = New MyColorConfiguration.ColorController(mlngUserId, Application.StartupPath, gblnLDBAll OrElse gblnLDBSelf)
        lstFormName.Items.Clear()
        lstFormName.Items.AddRange(LIST_FORMS)
        lstFormName.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Redraws the samples of the market watch colours and grid font, and shows the colour rules of
    ''' the list screen selected in lstFormName, one page each, with a swatch per colour.
    ''' </summary>
    Private Sub RefreshDisplay()
        ShowSample(lblUpOnlyFont, lblUp_Font_FontColor.BackColor, lblGridBG_Fill_BackColor.BackColor)
        ShowSample(lblUpFill, lblUp_Fill_ForeColor.BackColor, lblUp_Fill_BackColor.BackColor)
        ShowSample(lblNoChangeOnlyFont, lblNoChange_Font_FontColor.BackColor, lblGridBG_Fill_BackColor.BackColor)
        ShowSample(lblNoChangeFill, lblNoChange_Fill_ForeColor.BackColor, lblNoChange_Fill_BackColor.BackColor)
        ShowSample(lblDownOnlyFont, lblDown_Font_FontColor.BackColor, lblGridBG_Fill_BackColor.BackColor)
        ShowSample(lblDownFill, lblDown_Fill_ForeColor.BackColor, lblDown_Fill_BackColor.BackColor)
        ShowSample(lblGridFill, lblGridBG_Fill_ForeColor.BackColor, lblGridBG_Fill_BackColor.BackColor)
        lblFont.Text = lblFont.Font.Name & ", " & lblFont.Font.SizeInPoints

        If mobjColorController Is Nothing OrElse lstFormName.SelectedItem Is Nothing Then Exit Sub
        mobjColorInfoCollection = mobjColorController.ColorInfoCollection(CStr(lstFormName.SelectedItem))
        Dim lintSelected As Integer = tabColorCustomization.SelectedIndex
        tabColorCustomization.TabPages.Clear()
        For Each lobjRule As MyColorConfiguration.ColorInfo In mobjColorInfoCollection
            Dim tapRule As New GUI.cmpTabPage
            tapRule.Text = "Rule " & lobjRule.Priority
            Dim lblRule As New Label
            lblRule.SetBounds(10, 12, 300, 24)
            lblRule.BorderStyle = BorderStyle.FixedSingle
            lblRule.Text = If(lobjRule.ColumnId, "Column No. ", "") & lobjRule.ColumnIdentifier & " " & lobjRule.ComparisonCondition & " " & lobjRule.CompareValue
            lblRule.BackColor = If(lobjRule.BackColor.IsEmpty, SystemColors.Window, lobjRule.BackColor)
            lblRule.ForeColor = If(lobjRule.ForeColor.IsEmpty, SystemColors.WindowText, lobjRule.ForeColor)
            tapRule.Controls.Add(lblRule)
            AddRuleSwatch(tapRule, "lblRuleBackColor", "Back Colour", 46, lblRule.BackColor, lobjRule)
            AddRuleSwatch(tapRule, "lblRuleForeColor", "Fore Colour", 74, lblRule.ForeColor, lobjRule)
            tabColorCustomization.TabPages.Add(tapRule)
        Next
        If tabColorCustomization.TabPages.Count = 0 Then
            Dim tapNone As New GUI.cmpTabPage
            tapNone.Text = "No Rules"
            Dim lblNone As New Label
            lblNone.SetBounds(10, 12, 300, 24)
            lblNone.Text = "This screen has no colour rules."
            tapNone.Controls.Add(lblNone)
            tabColorCustomization.TabPages.Add(tapNone)
        ElseIf lintSelected > 0 AndAlso lintSelected < tabColorCustomization.TabPages.Count Then
            tabColorCustomization.SelectedIndex = lintSelected
        End If
    End Sub

    Private Sub ShowSample(ByVal plblSample As Label, ByVal pobjForeColor As Color, ByVal pobjBackColor As Color)
        plblSample.ForeColor = pobjForeColor
        plblSample.BackColor = pobjBackColor
        plblSample.Font = lblFont.Font
    End Sub

    Private Sub AddRuleSwatch(ByVal ptapRule As TabPage, ByVal pstrName As String, ByVal pstrCaption As String, ByVal pintTop As Integer, _
                              ByVal pobjColor As Color, ByVal pobjRule As MyColorConfiguration.ColorInfo)
        Dim lblCaption As New Label
        lblCaption.SetBounds(10, pintTop + 2, 100, 18)
        lblCaption.Text = pstrCaption
        Dim lblSwatch As New Label
        lblSwatch.Name = pstrName
        lblSwatch.SetBounds(120, pintTop, 40, 20)
        lblSwatch.BorderStyle = BorderStyle.FixedSingle
        lblSwatch.Cursor = Cursors.Hand
        lblSwatch.BackColor = pobjColor
        lblSwatch.Tag = pobjRule
        AddHandler lblSwatch.Click, AddressOf Color_Label_Click
        ptapRule.Controls.Add(lblCaption)
        ptapRule.Controls.Add(lblSwatch)
    End Sub

    ''' <summary>
    ''' Writes the colour rules of the listed screens back to the user's ListColors.txt in the
    ''' layout ColorController reads; lines of other screens in the file are kept.
    ''' </summary>
    Private Sub SaveListViewSettings()
        If mobjColorController Is Nothing Then Exit Sub
        Dim lstrFile As String = Path.Combine(Path.Combine(Application.StartupPath, CStr(mlngUserId)), "ListColors.txt")
        Dim lstrLines As New List(Of String)
        If File.Exists(lstrFile) Then
            For Each lstrLine As String In File.ReadAllLines(lstrFile)
                Dim lstrForm As String = lstrLine.Split("|"c)(0).Trim
                If Not Array.Exists(LIST_FORMS, Function(pstrForm As String) String.Compare(pstrForm, lstrForm, True) = 0) Then lstrLines.Add(lstrLine)
            Next
        End If
        For Each lstrForm As String In LIST_FORMS
            For Each lobjRule As MyColorConfiguration.ColorInfo In mobjColorController.ColorInfoCollection(lstrForm)
                lstrLines.Add(String.Join("|", New String() {lstrForm, CStr(lobjRule.Priority), lobjRule.ColumnIdentifier, If(lobjRule.ColumnId, "1", "0"), _
                    lobjRule.ComparisonCondition, lobjRule.CompareValue, If(lobjRule.BackColor.IsEmpty, "", CStr(lobjRule.BackColor.ToArgb)), _
                    If(lobjRule.ForeColor.IsEmpty, "", CStr(lobjRule.ForeColor.ToArgb))}))
            Next
        Next
        If lstrLines.Count = 0 AndAlso Not File.Exists(lstrFile) Then Exit Sub
        Directory.CreateDirectory(Path.GetDirectoryName(lstrFile))
        File.WriteAllLines(lstrFile, lstrLines.ToArray)
    End Sub

#End Region

#Region "Controls Events"

    Private Sub btnApplyDefaults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyDefaults.Click
        ShowDefaultMWColors()
        RefreshDisplay()
    End Sub

    ''' <summary>
    ''' The prefix box is open while its box is ticked; unticking clears and hides it (as Load does
    ''' for an empty prefix). Save refuses a ticked box with a blank prefix.
    ''' </summary>
    Private Sub chkAccountPrefix_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAccountPrefix.CheckedChanged
        If Not chkAccountPrefix.Checked Then txtAccountPrefix.Text = ""
        txtAccountPrefix.Enabled = chkAccountPrefix.Checked
        txtAccountPrefix.Visible = chkAccountPrefix.Checked
    End Sub

    Private Sub chkOrdAccPrefix_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOrdAccPrefix.CheckStateChanged
        If Not chkOrdAccPrefix.Checked Then txtOrdAccPrefix.Text = ""
        txtOrdAccPrefix.Enabled = chkOrdAccPrefix.Checked
        txtOrdAccPrefix.Visible = chkOrdAccPrefix.Checked
    End Sub

    ''' <summary>
    ''' The two order entry keys can be set only while custom keys are ticked; unticking clears them.
    ''' </summary>
    Private Sub chkCustomOrdKeys_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCustomOrdKeys.CheckStateChanged
        If Not chkCustomOrdKeys.Checked Then
            txtOrdKey1.Text = ""
            txtOrdKey2.Text = ""
        End If
        txtOrdKey1.Enabled = chkCustomOrdKeys.Checked
        txtOrdKey2.Enabled = chkCustomOrdKeys.Checked
        lblOrdKey1.Enabled = chkCustomOrdKeys.Checked
        lblOrdKey2.Enabled = chkCustomOrdKeys.Checked
    End Sub

    ''' <summary>
    ''' With the default time colours the two time swatches are not used (Save leaves them), so
    ''' they are closed.
    ''' </summary>
    Private Sub chkDefaultColorForTime_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDefaultColorForTime.CheckedChanged
        lblTimeForeColor.Enabled = Not chkDefaultColorForTime.Checked
        lblTimeBackColor.Enabled = Not chkDefaultColorForTime.Checked
        lblTimeForeColorLabel.Enabled = Not chkDefaultColorForTime.Checked
        lblTimeBackColorLabel.Enabled = Not chkDefaultColorForTime.Checked
    End Sub

    ''' <summary>
    ''' The order default DQ and the DQ in percentage cannot both be on (the mirror of
    ''' chkDQInpercentage_CheckStateChanged); unticked, the value is cleared.
    ''' </summary>
    Private Sub chkUseOrderDefaultDQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseOrderDefaultDQ.CheckedChanged
        If chkUseOrderDefaultDQ.Checked Then
            chkDQInpercentage.Checked = False
            txtDefaultDQ.Enabled = True
        Else
            txtDefaultDQ.Text = ""
            txtDefaultDQ.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Each order default value can be typed only while its box is ticked; unticked, it is cleared.
    ''' </summary>
    Private Sub chkUseOrderDefaultPrice_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseOrderDefaultPrice.CheckedChanged
        If Not chkUseOrderDefaultPrice.Checked Then txtDefaultPrice.Text = ""
        txtDefaultPrice.Enabled = chkUseOrderDefaultPrice.Checked
    End Sub

    Private Sub chkUseOrderDefaultQuantity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseOrderDefaultQuantity.CheckedChanged
        If Not chkUseOrderDefaultQuantity.Checked Then txtDefaultQty.Text = ""
        txtDefaultQty.Enabled = chkUseOrderDefaultQuantity.Checked
    End Sub

    Private Sub chkUserDefaultProtectionPercentage_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUserDefaultProtectionPercentage.CheckedChanged
        If Not chkUserDefaultProtectionPercentage.Checked Then txtDefaultProtectionPrice.Text = ""
        txtDefaultProtectionPrice.Enabled = chkUserDefaultProtectionPercentage.Checked
    End Sub

    ''' <summary>
    ''' The market watch grid font: the dialog opens on the font shown.
    ''' </summary>
    Private Sub lblFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblFont.Click
        fdlgFontDialog.ShowColor = False
        fdlgFontDialog.ShowApply = False
        fdlgFontDialog.ShowEffects = True
        fdlgFontDialog.ShowHelp = False
        fdlgFontDialog.AllowVerticalFonts = False
        fdlgFontDialog.Font = New Font(lblFont.Font.FontFamily, lblFont.Font.Size, lblFont.Font.Style, GraphicsUnit.Point)
        If DialogResult.OK = fdlgFontDialog.ShowDialog(Me) Then
            SetFont(fdlgFontDialog.Font.Name, fdlgFontDialog.Font.Size, fdlgFontDialog.Font.Bold, fdlgFontDialog.Font.Italic, False, False)
        End If
    End Sub

    Private Sub lstFormName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFormName.SelectedIndexChanged
        RefreshDisplay()
    End Sub

#End Region

End Class
