' Handles the ribbon's menus: clicks on application menu items are forwarded as events carrying
' the item's header or name plus its tag text, and focusing a link keeps it checked while
' unchecking the others. Public methods let the host show or hide particular items, apply grant
' and deny lists, and move keyboard focus to ribbon groups from Windows Forms key codes.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports Microsoft.Windows.Controls
Imports System.Windows.Controls.Ribbon.RibbonControl
Imports System.Windows.Controls.Ribbon


Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Passes the clicked item's Header and Tag text to HandleUsefullMenuClicks listeners; the
    ''' sender must be a RibbonApplicationMenuItem or the cast throws.
    ''' </summary>
    Public Sub NewLink_onClicked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        RaiseEvent HandleUsefullMenuClicks(CType(sender, RibbonApplicationMenuItem).Header.ToString, CType(sender, RibbonApplicationMenuItem).Tag.ToString)

    End Sub
    ''' <summary>
    ''' Works like NewLink_onClicked, but sends the item's Name instead of its Header, and raises
    ''' HandleWindowActivate.
    ''' </summary>
    Private Sub ActivateWindow_onClicked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        RaiseEvent HandleWindowActivate(CType(sender, RibbonApplicationMenuItem).Name.ToString, CType(sender, RibbonApplicationMenuItem).Tag.ToString)
    End Sub

    'Select one article
    Private Sub GotFocusLink(ByVal sender As Object, ByVal e As RoutedEventArgs)

        ' The focused link is checked before the loop, so it stays checked when the others are
        ' cleared.
        CType(sender, RibbonApplicationMenuItem).IsChecked = True

        ' Unchecks every link whose Header differs from the sender's, so items sharing its header
        ' also stay checked; separators are skipped because they cannot be cast to
        ' RibbonApplicationMenuItem.
        For i As Int32 = 0 To mntUsefullLinks.Items.Count - 1
            'check all others are false for Ischecked
            If ((mntUsefullLinks.Items(i).GetType IsNot GetType(RibbonSeparator)) AndAlso ((Not CType(mntUsefullLinks.Items(i), RibbonApplicationMenuItem).Header = CType(sender, RibbonApplicationMenuItem).Header) = True)) Then
                CType(mntUsefullLinks.Items(i), RibbonApplicationMenuItem).IsChecked = False
            End If
        Next


    End Sub

  

    Public Sub HideMenusWhenMultiLeg()
        mntFileAddScripContract.Visibility = Visibility.Collapsed

    End Sub
    Public Sub DynamicMenu(ByVal pobjDeniedHash As ArrayList, ByVal pobjGrantHash As ArrayList)
        
        ' When both lists are empty, VisiblebasedonDynamic is still called, with the empty grant
        ' list.
        If pobjGrantHash.Count = 0 AndAlso pobjDeniedHash.Count = 0 Then ''Not in == Visible and in==Collapsed (in in=in && Denied)
            VisiblebasedonDynamic(pobjGrantHash)
        Else
            ' When both lists have entries, only the denied list is applied and the grant list is
            ' ignored.
            If pobjGrantHash.Count <> 0 AndAlso pobjDeniedHash.Count <> 0 Then
                CollapsedbasedonDynamic(pobjDeniedHash)
            Else
                If pobjGrantHash.Count <> 0 Then ''in==Visible and Not in==Collapsed
                    VisiblebasedonDynamic(pobjGrantHash)
                Else
                    If pobjDeniedHash.Count <> 0 Then
                        CollapsedbasedonDynamic(pobjDeniedHash)
                    End If

                End If
            End If
        End If
       

    End Sub


    ''' <summary>
    ''' True shows the BSE charts item; False collapses it so it takes no layout space.
    ''' </summary>
    Public Sub HideShowBSEChartMenu(ByVal lblnVisible As Boolean)
        If lblnVisible Then
            mntViewBSECharts.Visibility = Visibility.Visible
        Else
            mntViewBSECharts.Visibility = Visibility.Collapsed
        End If
    End Sub


    ''' <summary>
    ''' The ribbon takes focus first for any key; M, Q, F, V, S, A, E and T then move focus to one
    ''' control and scroll it into view, and any other key leaves focus on the ribbon.
    ''' </summary>
    Public Sub MyRibbon_KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim blnfocused As Boolean
        blnfocused = MyRibbon.IsFocused
        MyRibbon.Focus()

        If e.KeyCode = Forms.Keys.M Then
            Keyboard.Focus(MyRibbon)
            ' Sets logical focus inside the element's own focus scope, matching the keyboard focus
            ' set just above.
            FocusManager.SetFocusedElement(MyRibbon, MyRibbon)
            rAppMenu.BringIntoView()

        ElseIf e.KeyCode = Forms.Keys.Q Then
            Keyboard.Focus(rgQuickAccess)
            FocusManager.SetFocusedElement(rgQuickAccess, rgQuickAccess)
            rgQuickAccess.BringIntoView()

        ElseIf e.KeyCode = Forms.Keys.F Then
            Keyboard.Focus(rgFile)
            FocusManager.SetFocusedElement(rgFile, rgFile)
            rgFile.BringIntoView()


        ElseIf e.KeyCode = Forms.Keys.V Then
            Keyboard.Focus(rgView)
            FocusManager.SetFocusedElement(rgView, rgView)
            rgView.BringIntoView()

        ElseIf e.KeyCode = Forms.Keys.S Then
            Keyboard.Focus(rgAts)
            FocusManager.SetFocusedElement(rgAts, rgAts)
            rgAts.BringIntoView()


        ElseIf e.KeyCode = Forms.Keys.A Then
            Keyboard.Focus(rgAdmin)
            FocusManager.SetFocusedElement(rgAdmin, rgAdmin)
            rgAdmin.BringIntoView()

        ElseIf e.KeyCode = Forms.Keys.E Then
            Keyboard.Focus(rgEmployee)
            FocusManager.SetFocusedElement(rgEmployee, rgEmployee)
            rgEmployee.BringIntoView()

        ElseIf e.KeyCode = Forms.Keys.T Then
            Keyboard.Focus(rgTools)
            FocusManager.SetFocusedElement(rgTools, rgTools)
            rgTools.BringIntoView()

        End If

    End Sub

    Public Sub Displaymenu()

    End Sub

End Class
