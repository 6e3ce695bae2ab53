' Shows, hides and records the contents of a WPF ribbon and its application menu.
' loadOriginalRibbon and loadLogOutRibbon walk every tab of MyRibbon and up to three levels of
' rAppMenu to set one visibility on all of them, and both also empty every ribbon group.
' WriteQuickMenusInFile reads the items of seven ribbon groups and saves their names to a per-user
' QuickMenus.txt, so calling it after either load method writes an empty list.
' Removemenusaspertextfile reads a comma-separated file and collapses a whole menu and tab, or one
' named item through the RemoveMenuFrom helpers.
Imports System
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Windows.Controls.Ribbon
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Makes every tab and the application menu visible to three levels, and empties every ribbon
    ''' group.
    ''' </summary>
    Public Sub loadOriginalRibbon()
        ' Each item of MyRibbon must be a RibbonTab, and each tab item a RibbonGroup, because the
        ' assignments below convert implicitly and throw on any other type.
        For i As Integer = 0 To Me.MyRibbon.Items.Count() - 1
            Dim tabname As RibbonTab
            tabname = Me.MyRibbon.Items(i)
            tabname.Visibility = Visibility.Visible
            For j As Integer = 0 To tabname.Items.Count - 1
                Dim rgAdmin As RibbonGroup
                rgAdmin = tabname.Items(j)
                ' Only the group contents are cleared; the groups themselves stay. Any buttons
                ' shown in the tabs must be added again after this call.
                rgAdmin.Items.Clear()
            Next

        Next
        ' Items are read as Object, so the Items accesses below are late-bound and resolved at run
        ' time.
        For k As Integer = 0 To rAppMenu.Items.Count - 1
            Dim mnt = rAppMenu.Items(k)
            mnt.Visibility = Visibility.Visible
            ' A separator is made visible but is not descended into, because it has no Items
            ' collection for the late-bound loop to read.
            If mnt.[GetType]() Is GetType(RibbonSeparator) = False Then
                For l As Integer = 0 To mnt.Items.Count() - 1
                    Dim mntitem = mnt.Items(l)
                    mntitem.Visibility = Visibility.Visible
                    If mntitem.GetType() Is GetType(RibbonSeparator) = False Then

                        ' Third-level entries only have their Visibility set, so a separator at
                        ' this depth needs no check.
                        For l1 As Integer = 0 To mntitem.Items.Count() - 1
                            Dim mntitems = mntitem.Items(l1)
                            mntitems.Visibility = Visibility.Visible
                        Next
                    End If

                Next
            End If

        Next
    End Sub
    ''' <summary>
    ''' Collapses every tab and the same three levels of the application menu, and empties every
    ''' ribbon group, following the same walk as loadOriginalRibbon.
    ''' </summary>
    Public Sub loadLogOutRibbon()
        For i As Integer = 0 To Me.MyRibbon.Items.Count() - 1
            Dim tabname As RibbonTab
            tabname = Me.MyRibbon.Items(i)
            tabname.Visibility = Visibility.Collapsed
            For j As Integer = 0 To tabname.Items.Count - 1
                Dim Admin As RibbonGroup
                Admin = tabname.Items(j)
                Admin.Items.Clear()
            Next
        Next
        For k As Integer = 0 To rAppMenu.Items.Count - 1
            Dim mnt = rAppMenu.Items(k)
            mnt.Visibility = Visibility.Collapsed
            ' The separator check has the same purpose as in loadOriginalRibbon: the late-bound
            ' Items access is made only on entries that are not separators.
            If mnt.[GetType]() Is GetType(RibbonSeparator) = False Then
                For l As Integer = 0 To mnt.Items.Count() - 1
                    Dim mntitem = mnt.Items(l)
                    mntitem.Visibility = Visibility.Collapsed

                    If mntitem.GetType() Is GetType(RibbonSeparator) = False Then
                        For l1 As Integer = 0 To mntitem.Items.Count() - 1
                            Dim mntitems = mntitem.Items(l1)
                            mntitems.Visibility = Visibility.Collapsed
                        Next
                    End If
                Next
            End If

        Next
    End Sub
    ''' <summary>
    ''' Saves the names of the items in the seven groups, in group order, as one comma-separated
    ''' line in the user's QuickMenus.txt.
    ''' </summary>
    Public Sub WriteQuickMenusInFile()
        Dim strQuickMenus As String
        strQuickMenus = String.Empty
        Dim objqa, objview, objats, objfile, objadmin, objtools, objEmployee As Object
        For i As Integer = 0 To Me.rgQuickAccess.Items.Count - 1
            objqa = Me.rgQuickAccess.Items(i)
            ' Each group item must be a Control for the DirectCast to succeed. Every name is
            ' followed by a comma, so two items named rmiOpen and rmiSave give "rmiOpen,rmiSave,",
            ' with a trailing comma.
            strQuickMenus = strQuickMenus + DirectCast(objqa, Control).Name + ","
        Next
        For j As Integer = 0 To Me.rgView.Items.Count - 1
            objview = Me.rgView.Items(j)
            strQuickMenus = strQuickMenus + DirectCast(objview, Control).Name + ","
        Next
        For j As Integer = 0 To Me.rgAts.Items.Count - 1
            objats = Me.rgAts.Items(j)
            strQuickMenus = strQuickMenus + DirectCast(objats, Control).Name + ","
        Next
        For j As Integer = 0 To Me.rgFile.Items.Count - 1
            objfile = Me.rgFile.Items(j)
            strQuickMenus = strQuickMenus + DirectCast(objfile, Control).Name + ","
        Next
        For j As Integer = 0 To Me.rgAdmin.Items.Count - 1
            objadmin = Me.rgAdmin.Items(j)
            strQuickMenus = strQuickMenus + DirectCast(objadmin, Control).Name + ","
        Next
        For j As Integer = 0 To Me.rgTools.Items.Count - 1
            objtools = Me.rgTools.Items(j)
            strQuickMenus = strQuickMenus + DirectCast(objtools, Control).Name + ","
        Next
        For j As Integer = 0 To Me.rgEmployee.Items.Count - 1
            objEmployee = Me.rgEmployee.Items(j)
            strQuickMenus = strQuickMenus + DirectCast(objEmployee, Control).Name + ","
        Next
        ' Every "rmi" anywhere in the line is replaced, not only at the start of a name, so
        ' "rmiOpen,rmiSave," becomes "mntOpen,mntSave,".
        strQuickMenus = strQuickMenus.Replace("rmi", "mnt")

        ' The path is built from pstrPath and struser, so the user's folder must already exist or
        ' the StreamWriter below throws.
        If File.Exists(pstrPath + "\" + struser + "\QuickMenus.txt") = True Then
            IO.File.Delete(pstrPath + "\" + struser + "\QuickMenus.txt")
        End If
        ' The file always holds a single line. If all seven groups are empty, that line is blank.
        Dim fs1 As New StreamWriter(pstrPath + "\" + struser + "\QuickMenus.txt")
        fs1.WriteLine(strQuickMenus)
        fs1.Close()
    End Sub


    ''' <summary>
    ''' Removemenusaspertextfile
    ''' </summary>
    Public Sub Removemenusaspertextfile(pstrMenuName As String)
        ' A missing file leaves every menu as it is.
        If File.Exists(pstrMenuName) = False Then
            Return
        End If
        Dim sr As New StreamReader(pstrMenuName)
        Dim line As String = sr.ReadLine()

        Do While line IsNot Nothing

            ' "File,Open" splits into "File" and "Open"; a line with no comma gives one token,
            ' which selects the whole-menu branch below.
            Dim tokens() As String = line.Split(",")
            If tokens.Length > 0 Then
                ' The first token is upper-cased but not trimmed, so " File" or "File " matches no
                ' case, and a line with an unknown section is ignored.
                Dim strMenus As String = tokens(0).ToUpper()
                Select Case strMenus
                    Case "File".ToUpper()
                        ' "File," has two tokens, the second empty, so it goes to the helper
                        ' rather than hiding the whole menu.
                        If tokens.Length > 1 Then
                            RemoveMenuFromFile(tokens)

                        Else
                            ' With only a section name, both the application menu entry and the
                            ' ribbon tab of that section are collapsed.
                            Me.mntFile.Visibility = Windows.Visibility.Collapsed
                            Me.tabFile.Visibility = Windows.Visibility.Collapsed
                        End If
                    Case "View".ToUpper()
                        If tokens.Length > 1 Then
                            RemoveMenuFromView(tokens)

                        Else
                            Me.mntView.Visibility = Windows.Visibility.Collapsed
                            Me.tabView.Visibility = Windows.Visibility.Collapsed
                        End If
                    Case "Admin".ToUpper()
                        If tokens.Length > 1 Then
                            RemoveMenuFromAdmin(tokens)
                        Else
                            Me.mntAdmin.Visibility = Windows.Visibility.Collapsed
                            Me.tabAdmin.Visibility = Windows.Visibility.Collapsed
                        End If
                    Case "Tools".ToUpper()
                        If tokens.Length > 1 Then
                            RemoveMenuFromTools(tokens)


                        Else
                            Me.mntTools.Visibility = Windows.Visibility.Collapsed
                            Me.tabTools.Visibility = Windows.Visibility.Collapsed

                        End If
                    Case "Employee".ToUpper()
                        If tokens.Length > 1 Then
                            RemoveMenuFromEmployee(tokens)


                        Else
                            Me.mntEmployee.Visibility = Windows.Visibility.Collapsed
                            Me.tabEmployee.Visibility = Windows.Visibility.Collapsed
                        End If
                    ' UsefullLinks and HELP have no tab here, so only their menu entry is
                    ' collapsed.
                    Case "UsefullLinks".ToUpper()
                        If tokens.Length > 1 Then
                            RemoveMenuFromUseFullLinks(tokens)


                        Else
                            Me.mntUsefullLinks.Visibility = Windows.Visibility.Collapsed
                        End If
                    Case "ATS".ToUpper()
                        If tokens.Length > 1 Then
                            RemoveMenuFromAts(tokens)


                        Else
                            Me.mntATS.Visibility = Windows.Visibility.Collapsed
                            Me.tabAts.Visibility = Windows.Visibility.Collapsed
                        End If

                    Case "HELP".ToUpper()
                        If tokens.Length > 1 Then
                            RemoveMenuFromHelp(tokens)


                        Else
                            Me.mntHelp.Visibility = Windows.Visibility.Collapsed
                        End If
                End Select

            End If

            ' Lines are handled in file order, so several lines can collapse items in the same
            ' section.
            line = sr.ReadLine()

        Loop

        sr.Close()
    End Sub
#Region "Remove Menus as per text"
    ''' <summary>
    ''' Collapses the first item under mntFile whose name, compared case-insensitively, is "mntFile"
    ''' plus the trimmed second token. Later tokens are not read. The search goes two levels down.
    ''' </summary>
    Private Sub RemoveMenuFromFile(ByVal pstrarray As String())

        For i As Integer = 0 To Me.mntFile.Items.Count - 1
            Dim obj As Object

            obj = Me.mntFile.Items(i)
            ' A plain RibbonApplicationMenuItem is matched by its own name only. A separator is
            ' skipped. Any other entry is checked by name, and then its children are searched.
            If obj.GetType() Is GetType(RibbonApplicationMenuItem) Then
                ' For tokens ("File", " open "), the target is "MNTFILEOPEN", which matches an
                ' item named mntFileOpen.
                If DirectCast(obj, Control).Name.Trim.ToUpper = "mntFile".ToUpper + pstrarray(1).Trim.ToUpper Then
                    DirectCast(obj, Control).Visibility = Windows.Visibility.Collapsed
                    ' Nothing follows the loop, so Exit For ends the method just as Exit Sub does
                    ' below: only the first match is collapsed.
                    Exit For
                End If
            ElseIf obj.GetType() IsNot GetType(RibbonSeparator) Then
                If DirectCast(obj, Control).Name.Trim.ToUpper = "mntFile".ToUpper + pstrarray(1).Trim.ToUpper Then
                    DirectCast(obj, Control).Visibility = Windows.Visibility.Collapsed
                    Exit For
                End If
                ' Items is late-bound, so each entry that reaches this loop must have an Items
                ' collection.
                For l As Integer = 0 To obj.Items.Count() - 1
                    ' A child that is not a RibbonApplicationMenuItem, such as a separator, is
                    ' skipped.
                    Dim mntitems As System.Windows.Controls.Ribbon.RibbonApplicationMenuItem = TryCast(obj.Items(l), System.Windows.Controls.Ribbon.RibbonApplicationMenuItem)
                    If mntitems IsNot Nothing AndAlso DirectCast(mntitems, System.Windows.Controls.Ribbon.RibbonApplicationMenuItem).Name.Trim.ToUpper = "mntFile".ToUpper + pstrarray(1).Trim.ToUpper Then
                        DirectCast(mntitems, System.Windows.Controls.Ribbon.RibbonApplicationMenuItem).Visibility = Windows.Visibility.Collapsed
                        ' A nested match stops the whole search, so remaining top-level items are
                        ' not checked.
                        Exit Sub
                    End If
                Next
            End If

        Next
    End Sub
    ''' <summary>
    ''' Follows the same search as RemoveMenuFromFile over mntView, with "mntView" as the name
    ''' prefix. "View,Layout" targets an item named mntViewLayout.
    ''' </summary>
    Private Sub RemoveMenuFromView(ByVal pstrarray As String())

        For i As Integer = 0 To Me.mntView.Items.Count - 1
            Dim obj As Object

            obj = Me.mntView.Items(i)
            If obj.GetType() Is GetType(RibbonApplicationMenuItem) Then
                If DirectCast(obj, Control).Name.Trim.ToUpper = "mntView".ToUpper + pstrarray(1).Trim.ToUpper Then
                    DirectCast(obj, Control).Visibility = Windows.Visibility.Collapsed
                    Exit For
                End If
            ElseIf obj.GetType() IsNot GetType(RibbonSeparator) Then
                If DirectCast(obj, Control).Name.Trim.ToUpper = "mntView".ToUpper + pstrarray(1).Trim.ToUpper Then
                    DirectCast(obj, Control).Visibility = Windows.Visibility.Collapsed
                    Exit For
                End If
                For l As Integer = 0 To obj.Items.Count() - 1
                    Dim mntitems As System.Windows.Controls.Ribbon.RibbonApplicationMenuItem = TryCast(obj.Items(l), System.Windows.Controls.Ribbon.RibbonApplicationMenuItem)
                    If mntitems IsNot Nothing AndAlso DirectCast(mntitems, System.Windows.Controls.Ribbon.RibbonApplicationMenuItem).Name.Trim.ToUpper = "mntView".ToUpper + pstrarray(1).Trim.ToUpper Then
                        DirectCast(mntitems, System.Windows.Controls.Ribbon.RibbonApplicationMenuItem).Visibility = Windows.Visibility.Collapsed
                        Exit Sub
                    End If
                Next
            End If

        Next
    End Sub
    ''' <summary>
    ''' Follows the same search as RemoveMenuFromFile over mntAdmin, with "mntAdmin" as the name
    ''' prefix. Only the first matching item at either level is collapsed.
    ''' </summary>
    Private Sub RemoveMenuFromAdmin(ByVal pstrarray As String())

        For i As Integer = 0 To Me.mntAdmin.Items.Count - 1
            Dim obj As Object

            obj = Me.mntAdmin.Items(i)
            If obj.GetType() Is GetType(RibbonApplicationMenuItem) Then
                If DirectCast(obj, Control).Name.Trim.ToUpper = "mntAdmin".ToUpper + pstrarray(1).Trim.ToUpper Then
                    DirectCast(obj, Control).Visibility = Windows.Visibility.Collapsed
                    Exit For
                End If
            ElseIf obj.GetType() IsNot GetType(RibbonSeparator) Then
                If DirectCast(obj, Control).Name.Trim.ToUpper = "mntAdmin".ToUpper + pstrarray(1).Trim.ToUpper Then
                    DirectCast(obj, Control).Visibility = Windows.Visibility.Collapsed
                    Exit For
                End If
                For l As Integer = 0 To obj.Items.Count() - 1
                    Dim mntitems As System.Windows.Controls.Ribbon.RibbonApplicationMenuItem = TryCast(obj.Items(l), System.Windows.Controls.Ribbon.RibbonApplicationMenuItem)
                    If mntitems IsNot Nothing AndAlso DirectCast(mntitems, System.Windows.Controls.Ribbon.RibbonApplicationMenuItem).Name.Trim.ToUpper = "mntAdmin".ToUpper + pstrarray(1).Trim.ToUpper Then
                        DirectCast(mntitems, System.Windows.Controls.Ribbon.RibbonApplicationMenuItem).Visibility = Windows.Visibility.Collapsed
                        Exit Sub
                    End If
                Next
            End If

        Next
    End Sub
#End Region

End Class
