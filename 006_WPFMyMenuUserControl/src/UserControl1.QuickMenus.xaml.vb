' Builds a user's quick-access and per-group ribbon entries from a comma-separated list kept in a
' per-user QuickMenus.txt, seeding that file from a shared copy when the user has none. Each entry
' names an existing application-menu item, and the entry's text picks which top-level menu
' (mntFile, mntView, mntAdmin, mntTools, mntEmployee, mntATS or mntUsefullLinks) is searched. A
' matching visible item is cloned into a new RibbonMenuItem that shares its command and image and
' gets a shortened header. The clone goes into rgQuickAccess when the entry carries the
' QuickAccess marker, otherwise into the group for that menu, and every clone gets the shared
' ContexMenuRemove menu and a right-click handler. Every exception is swallowed, so a failure
' part-way leaves whatever was already added in place.
Imports System.Windows.Controls.Ribbon
Imports System.Linq
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Controls
Imports System.Windows.Threading

Partial Public Class UserControl1
    Inherits UserControl


    ''' <summary>
    ''' Records the user in struser and reads the list from pstrPath\&lt;user&gt;\QuickMenus.txt.
    ''' The method only appends; it never clears rgQuickAccess or the groups first, so calling it
    ''' twice with the same list adds each clone twice under the same name.
    ''' </summary>
    Public Sub AddtoQuickAcessandToolBarMenu(ByVal pstruser As String)
        Try
            ' Stays empty when neither the user file nor the shared file exists, which sends
            ' control to the early exit below without touching the ribbon.
            Dim strQuickmenus As String = String.Empty
            ' Set before any file access, so struser holds the new user even if reading the list
            ' then fails.
            struser = pstruser
            ' The user's own list wins; the shared list at pstrPath\QuickMenus.txt is read only as
            ' a seed for a user who has no file yet.
            If System.IO.File.Exists(pstrPath & "\" & pstruser & "\" & "QuickMenus.txt") = True Then
                Dim objStream As New IO.StreamReader(pstrPath & "\" & pstruser & "\" & "QuickMenus.txt")
                strQuickmenus = objStream.ReadToEnd
                objStream.Close()
            Else
                ' First use for this user: the shared list is copied into the user folder so the
                ' next call reads the user's own file. File.Copy does not overwrite, which holds
                ' here because this branch runs only when the user file is absent; if the user
                ' folder does not exist the copy throws and the Catch ends the method silently.
                If System.IO.File.Exists(pstrPath & "\" & "QuickMenus.txt") = True Then
                    System.IO.File.Copy(pstrPath & "\" & "QuickMenus.txt", pstrPath & "\" & pstruser & "\" & "QuickMenus.txt")
                    Dim objStream As New IO.StreamReader(pstrPath & "\" & pstruser & "\" & "QuickMenus.txt")
                    strQuickmenus = objStream.ReadToEnd
                    objStream.Close()

                End If
            End If

            ' A file holding only whitespace counts as empty, and the method returns before the
            ' quick-access tab is selected.
            If String.IsNullOrEmpty(strQuickmenus.Trim) = True Then
                Exit Sub
            End If
            ' Entries are split on commas only, so line breaks and spaces around a name stay in
            ' the entry and are removed by the Trim in each name comparison. An empty entry, as
            ' from ",," or a trailing comma, contains no category word and is skipped.
            Dim arrQuickMenus() As String = strQuickmenus.Split(",")
            ' Each entry is handled on its own; an entry that matches no visible item adds nothing
            ' and raises no error.
            For i As Integer = 0 To arrQuickMenus.Length - 1

                ' The category is chosen by a case-insensitive substring test on the whole entry,
                ' tried in the order File, View, Admin, Tools, Employee, ATS, UseFull, and each
                ' test also needs its menu to be Visible. The first test that passes wins:
                ' "mntViewFileLog" is searched in mntFile while mntFile is visible, and in mntView
                ' only when mntFile is not.
                If arrQuickMenus(i).ToUpper.Contains("File".ToUpper) = True AndAlso mntFile.Visibility = Visibility.Visible Then
                    ' Scans the menu's direct children by index; separators or any object that is
                    ' neither of the two exact item types fail both type checks and are passed
                    ' over.
                    For j As Integer = 0 To mntFile.Items.Count - 1
                        Dim myItem As Object = mntFile.Items(j)
                        ' GetType Is compares the exact runtime type, so an instance of a class
                        ' derived from RibbonApplicationMenuItem does not take this branch.
                        If myItem.GetType Is GetType(RibbonApplicationMenuItem) Then
                            ' Only Visible items qualify; both Hidden and Collapsed items are
                            ' skipped.
                            If CType(myItem, Control).Visibility = Visibility.Visible Then
                                ' The marker is stripped before comparing with the item's Name, so
                                ' "mntFileSaveQuickAccess" becomes "mntFileSave" and matches the
                                ' item of that name. Replace is case-sensitive, so only the exact
                                ' spelling QuickAccess is removed here.
                                If CType(myItem, RibbonApplicationMenuItem).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") Then
                                    ' Every "mnt" in the source name becomes "rmi", so mntFileSave
                                    ' yields rmiFileSave. Name and Command are read from the
                                    ' Object variable through late binding, resolved at run time.
                                    Dim strSuffix As String = myItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    ' All clones share the single ContexMenuRemove instance and
                                    ' get the same right-button handler,
                                    ' mntMyMarketWatch_MouseRightButtonUp, whatever their
                                    ' category.
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    ' The header is padded and then cut to exactly
                                    ' mintHeaderlength characters, so Substring never runs past
                                    ' the end; it is then trimmed and stripped of underscores, the
                                    ' WPF access-key markers. With mintHeaderlength 8, "_Open
                                    ' Report" becomes "_Open Re" and then "Open Re", while "_Save"
                                    ' pads to "_Save   " and ends as "Save".
                                    rmi.Header = CType(myItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(myItem, RibbonApplicationMenuItem).ImageSource
                                    ' The clone is given the source item's command, so invoking it
                                    ' raises the same command.
                                    rmi.Command = myItem.Command
                                    ' The destination test is case-insensitive: an entry
                                    ' containing QuickAccess goes to rgQuickAccess with that
                                    ' marker appended to the clone's name, giving
                                    ' rmiFileSaveQuickAccess. A list that names the same item both
                                    ' with and without the marker produces two clones whose names
                                    ' differ by the suffix.
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        ' Clones are appended in the order their entries appear in
                                        ' the file, so the quick-access group keeps the file's
                                        ' order across categories.
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        ' Entries without the marker go into the group that
                                        ' matches the searched menu, here rgFile.
                                        rgFile.Items.Add(rmi)
                                    End If

                                    ' Stops the scan of mntFile at the first top-level match, so
                                    ' one top-level item yields at most one clone per entry.
                                    Exit For
                                End If
                            End If
                        ElseIf myItem.GetType Is GetType(RibbonApplicationSplitMenuItem) Then
                            ' Split items are searched one level down: only their children are
                            ' compared, never the split item itself, so a split parent cannot be
                            ' added by its own name.
                            For iSplitIndex As Integer = 0 To CType(myItem, RibbonApplicationSplitMenuItem).Items.Count - 1
                                ' Rechecked on every pass but only for Collapsed; a split item
                                ' that is merely Hidden still has its children searched, and each
                                ' child must itself be Visible.
                                If CType(myItem, RibbonApplicationSplitMenuItem).Visibility = Visibility.Collapsed Then
                                    Exit For
                                End If
                                ' The child is cast to Control for Name and Visibility, then to
                                ' RibbonApplicationMenuItem for Header and ImageSource. A child
                                ' that is not a Control, or a matching one that is not a
                                ' RibbonApplicationMenuItem, throws InvalidCastException, and the
                                ' Catch then ends the whole method with the clones already added
                                ' left in place.
                                Dim splitItem As Object = CType(CType(myItem, RibbonApplicationSplitMenuItem).Items(iSplitIndex), Object)
                                If CType(splitItem, Control).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") AndAlso CType(splitItem, Control).Visibility = Visibility.Visible Then
                                    Dim strSuffix As String = splitItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    ' Same header rule as for top-level items: pad and cut to
                                    ' mintHeaderlength, trim, drop underscores.
                                    rmi.Header = CType(splitItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(splitItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = splitItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgFile.Items.Add(rmi)
                                    End If
                                    ' This Exit For leaves only the loop over the split item's
                                    ' children; the outer scan of mntFile carries on with its next
                                    ' top-level item, unlike the top-level match, which ends the
                                    ' whole menu scan.
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                ElseIf arrQuickMenus(i).ToUpper.Contains("View".ToUpper) = True AndAlso mntView.Visibility = Visibility.Visible Then
                    ' Same search as for mntFile, run against mntView; unmarked matches go into
                    ' rgView.
                    For j As Integer = 0 To mntView.Items.Count - 1
                        Dim myItem As Object = mntView.Items(j)
                        If myItem.GetType Is GetType(RibbonApplicationMenuItem) Then
                            If CType(myItem, Control).Visibility = Visibility.Visible Then
                                If CType(myItem, RibbonApplicationMenuItem).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") Then
                                    Dim strSuffix As String = myItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(myItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(myItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = myItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgView.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            End If
                        ElseIf myItem.GetType Is GetType(RibbonApplicationSplitMenuItem) Then
                            ' Same one-level split search as in the File branch, with the same
                            ' Collapsed-only check on the parent.
                            For iSplitIndex As Integer = 0 To CType(myItem, RibbonApplicationSplitMenuItem).Items.Count - 1
                                If CType(myItem, RibbonApplicationSplitMenuItem).Visibility = Visibility.Collapsed Then
                                    Exit For
                                End If

                                Dim splitItem As Object = CType(CType(myItem, RibbonApplicationSplitMenuItem).Items(iSplitIndex), Object)
                                If CType(splitItem, Control).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") AndAlso CType(splitItem, Control).Visibility = Visibility.Visible Then
                                    Dim strSuffix As String = splitItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(splitItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(splitItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = splitItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgView.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Next

                ElseIf arrQuickMenus(i).ToUpper.Contains("Admin".ToUpper) = True AndAlso mntAdmin.Visibility = Visibility.Visible Then
                    ' Repeats the File logic against mntAdmin, with unmarked matches landing in
                    ' rgAdmin. The clone-building steps are written out separately in every
                    ' branch, so a change to how clones are built has to be made in each one.
                    For j As Integer = 0 To mntAdmin.Items.Count - 1
                        Dim myItem As Object = mntAdmin.Items(j)
                        If myItem.GetType Is GetType(RibbonApplicationMenuItem) Then
                            If CType(myItem, Control).Visibility = Visibility.Visible Then
                                If CType(myItem, RibbonApplicationMenuItem).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") Then
                                    Dim strSuffix As String = myItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(myItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(myItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = myItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgAdmin.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            End If
                        ElseIf myItem.GetType Is GetType(RibbonApplicationSplitMenuItem) Then
                            ' Split children of mntAdmin are searched the same way, and Exit For
                            ' again leaves only the inner loop.
                            For iSplitIndex As Integer = 0 To CType(myItem, RibbonApplicationSplitMenuItem).Items.Count - 1
                                If CType(myItem, RibbonApplicationSplitMenuItem).Visibility = Visibility.Collapsed Then
                                    Exit For
                                End If

                                Dim splitItem As Object = CType(CType(myItem, RibbonApplicationSplitMenuItem).Items(iSplitIndex), Object)
                                If CType(splitItem, Control).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") AndAlso CType(splitItem, Control).Visibility = Visibility.Visible Then
                                    Dim strSuffix As String = splitItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(splitItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(splitItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = splitItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgAdmin.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                ElseIf arrQuickMenus(i).ToUpper.Contains("Tools".ToUpper) = True AndAlso mntTools.Visibility = Visibility.Visible Then
                    ' Tools branch: same search against mntTools, with unmarked matches added to
                    ' rgTools.
                    For j As Integer = 0 To mntTools.Items.Count - 1
                        Dim myItem As Object = mntTools.Items(j)
                        If myItem.GetType Is GetType(RibbonApplicationMenuItem) Then
                            If CType(myItem, Control).Visibility = Visibility.Visible Then
                                If CType(myItem, RibbonApplicationMenuItem).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") Then
                                    Dim strSuffix As String = myItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(myItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(myItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = myItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)
                                    Else
                                        rgTools.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            End If
                        ElseIf myItem.GetType Is GetType(RibbonApplicationSplitMenuItem) Then
                            ' Same split-child search and casts as above; a non-item child ends
                            ' the method through the Catch.
                            For iSplitIndex As Integer = 0 To CType(myItem, RibbonApplicationSplitMenuItem).Items.Count - 1
                                If CType(myItem, RibbonApplicationSplitMenuItem).Visibility = Visibility.Collapsed Then
                                    Exit For
                                End If
                                Dim splitItem As Object = CType(CType(myItem, RibbonApplicationSplitMenuItem).Items(iSplitIndex), Object)
                                If CType(splitItem, Control).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") AndAlso CType(splitItem, Control).Visibility = Visibility.Visible Then
                                    Dim strSuffix As String = splitItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(splitItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(splitItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = splitItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgTools.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                ElseIf arrQuickMenus(i).ToUpper.Contains("Employee".ToUpper) = True AndAlso mntEmployee.Visibility = Visibility.Visible Then
                    ' Employee branch: same search against mntEmployee, with unmarked matches
                    ' added to rgEmployee.
                    For j As Integer = 0 To mntEmployee.Items.Count - 1
                        Dim myItem As Object = mntEmployee.Items(j)
                        If myItem.GetType Is GetType(RibbonApplicationMenuItem) Then
                            If CType(myItem, Control).Visibility = Visibility.Visible Then
                                If CType(myItem, RibbonApplicationMenuItem).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") Then
                                    Dim strSuffix As String = myItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(myItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(myItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = myItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgEmployee.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            End If
                        ElseIf myItem.GetType Is GetType(RibbonApplicationSplitMenuItem) Then
                            For iSplitIndex As Integer = 0 To CType(myItem, RibbonApplicationSplitMenuItem).Items.Count - 1
                                If CType(myItem, RibbonApplicationSplitMenuItem).Visibility = Visibility.Collapsed Then
                                    Exit For
                                End If
                                Dim splitItem As Object = CType(CType(myItem, RibbonApplicationSplitMenuItem).Items(iSplitIndex), Object)
                                If CType(splitItem, Control).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") AndAlso CType(splitItem, Control).Visibility = Visibility.Visible Then
                                    Dim strSuffix As String = splitItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(splitItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(splitItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = splitItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgEmployee.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                ElseIf arrQuickMenus(i).ToUpper.Contains("ATS".ToUpper) = True AndAlso mntATS.Visibility = Visibility.Visible Then
                    ' ATS branch: the three-letter test catches any entry containing those letters
                    ' in any case that passed no earlier test, e.g. "mntStats"; unmarked matches
                    ' go into rgAts.
                    For j As Integer = 0 To mntATS.Items.Count - 1
                        Dim myItem As Object = mntATS.Items(j)
                        If myItem.GetType Is GetType(RibbonApplicationMenuItem) Then
                            If CType(myItem, Control).Visibility = Visibility.Visible Then
                                If CType(myItem, RibbonApplicationMenuItem).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") Then
                                    Dim strSuffix As String = myItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(myItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(myItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = myItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgAts.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            End If
                        ElseIf myItem.GetType Is GetType(RibbonApplicationSplitMenuItem) Then
                            ' Split children of mntATS are searched exactly as in the other
                            ' branches.
                            For iSplitIndex As Integer = 0 To CType(myItem, RibbonApplicationSplitMenuItem).Items.Count - 1
                                If CType(myItem, RibbonApplicationSplitMenuItem).Visibility = Visibility.Collapsed Then
                                    Exit For
                                End If
                                Dim splitItem As Object = CType(CType(myItem, RibbonApplicationSplitMenuItem).Items(iSplitIndex), Object)
                                If CType(splitItem, Control).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") AndAlso CType(splitItem, Control).Visibility = Visibility.Visible Then
                                    Dim strSuffix As String = splitItem.Name.Replace("mnt", "rmi")
                                    Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                                    rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                                    AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                                    rmi.Name = strSuffix
                                    rmi.Header = CType(splitItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                                    rmi.ImageSource = CType(splitItem, RibbonApplicationMenuItem).ImageSource
                                    rmi.Command = splitItem.Command
                                    If arrQuickMenus(i).ToUpper.Contains("QuickAccess".ToUpper) = True Then
                                        rmi.Name = strSuffix & "QuickAccess"
                                        rgQuickAccess.Items.Add(rmi)

                                    Else
                                        rgAts.Items.Add(rmi)
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    Next

                ElseIf arrQuickMenus(i).ToUpper.Contains("UseFull".ToUpper) = True AndAlso mntUsefullLinks.Visibility = Visibility.Visible Then
                    ' Reached for entries containing "usefull" in any case. Only top-level
                    ' children of mntUsefullLinks are searched here; split items in this menu are
                    ' not looked into.
                    For j As Integer = 0 To mntUsefullLinks.Items.Count - 1
                        Dim myItem As Object = mntUsefullLinks.Items(j)
                        ' The three conditions are joined by AndAlso, so the exact-type check runs
                        ' first and the casts only ever see a RibbonApplicationMenuItem.
                        If myItem.GetType Is GetType(RibbonApplicationMenuItem) AndAlso CType(myItem, Control).Visibility = Visibility.Visible AndAlso CType(myItem, RibbonApplicationMenuItem).Name.Trim = arrQuickMenus(i).Trim.Replace("QuickAccess", "") Then
                            Dim strSuffix As String = myItem.Name.Replace("mnt", "rmi")
                            Dim rmi As RibbonMenuItem = New RibbonMenuItem()
                            rmi.ContextMenu = CType(Me.ContexMenuRemove, ContextMenu)
                            AddHandler rmi.MouseRightButtonUp, AddressOf mntMyMarketWatch_MouseRightButtonUp
                            rmi.Name = strSuffix
                            rmi.Header = CType(myItem, RibbonApplicationMenuItem).Header.ToString.PadRight(mintHeaderlength).Substring(0, mintHeaderlength).Trim.Replace("_", "")
                            rmi.ImageSource = CType(myItem, RibbonApplicationMenuItem).ImageSource
                            rmi.Command = myItem.Command
                            ' Unlike the other categories, the name always gets the QuickAccess
                            ' suffix and the clone always goes to rgQuickAccess, whether or not
                            ' the entry carries the marker.
                            rmi.Name = strSuffix & "QuickAccess"
                            rgQuickAccess.Items.Add(rmi)

                            ' Stops the scan of mntUsefullLinks at the first match, so each entry
                            ' adds at most one clone from this menu.
                            Exit For
                        End If
                    Next
                End If
            Next
            ' Reached whenever the list was non-empty, even if no entry matched anything; any
            ' exception raised earlier skips both lines, leaving the selected tab unchanged.
            tabQuickAccess.IsSelected = True
            rgQuickAccess.Focus()
        Catch ex As Exception

        End Try

    End Sub

End Class
