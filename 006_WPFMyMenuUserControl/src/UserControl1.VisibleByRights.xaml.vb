' Applies access rights to the control's menus and ribbon: given a list of permitted ids, each
' menu item is made visible when its Uid appears in the list and collapsed otherwise. The
' application menu is processed first, then each submenu in a fixed order through the file, view,
' admin, tools and links menus. For items outside the links menu, the same visibility is copied
' onto a ribbon element found by rewriting the item's Name, so the menu and ribbon stay in step.
' No state is kept between calls, so it can be called again whenever the rights change and
' visibility is recomputed from the list alone.
Imports System.Windows.Controls

Partial Public Class UserControl1
    Inherits UserControl

    ''' <summary>
    ''' Expects pstrid to hold Uid strings. Matching uses ArrayList.Contains, which compares with
    ''' Equals, so ids must be String values in exact case. For example, an Integer 5 in the list
    ''' never equals the Uid "5", so that item is collapsed. A Nothing list throws at the Sort call
    ''' before any control changes. An empty list collapses every submenu item and every named
    ''' application menu item, along with each ribbon partner that is found.
    ''' </summary>
    Public Sub VisiblebasedonDynamic(ByVal pstrid As ArrayList)
        ' Sort reorders the caller's own list in place. It does not affect matching, because
        ' Contains scans the list linearly. It throws if the list mixes element types that cannot
        ' be compared with each other, such as strings and integers.
        pstrid.Sort()
        Dim j As Integer
        ' strName is shared by every loop below and is always assigned before it is read, so a
        ' value never carries over from one item to the next.
        Dim strName As String
        ' Application menu pass: each entry is paired with a ribbon tab by replacing mnt with tab
        ' in its name. When the menu has no items, the range 0 To -1 is empty and the body never
        ' runs.
        For j = 0 To rAppMenu.Items.Count - 1
            Dim cm As Object = rAppMenu.Items(j)
            ' Each item is cast to Control to read Uid and Name. An item that is not a Control
            ' throws InvalidCastException and ends the call, and items already processed keep
            ' their new visibility. An item whose Uid was never set has an empty Uid, so it is
            ' shown only if the list contains an empty string.
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                ' Replace changes every occurrence of mnt, not only a leading one. For example,
                ' mntFile becomes tabFile, while a name without mnt is searched for unchanged.
                strName = CType(cm, Control).Name.Replace("mnt", "tab")
                Dim i As Integer
                For i = 0 To MyRibbon.Items.Count - 1
                    Dim s As Object = MyRibbon.Items(i)
                    ' Tab names are compared case-insensitively by upper-casing both sides, so
                    ' tabFile matches TABFILE or TabFile. Every submenu pass below compares with
                    ' exact case instead.
                    If CType(s, Control).Name.ToUpper = strName.ToUpper Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        ' Only the first matching tab is updated. If no tab matches, only the menu
                        ' entry changes.
                        Exit For
                    End If
                Next
            Else
                strName = CType(cm, Control).Name.Replace("mnt", "tab")

                ' Collapsing is skipped when the derived name is empty or blank. An unnamed entry
                ' that is not permitted therefore keeps whatever visibility it had before the call
                ' instead of being hidden. The visible branch above has no such check.
                If Not String.IsNullOrEmpty(strName.Trim) Then
                    ' Collapsed removes the entry from layout as well as hiding it, so the
                    ' remaining entries close up with no gap.
                    CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                    Dim i As Integer
                    For i = 0 To MyRibbon.Items.Count - 1
                        Dim s As Object = MyRibbon.Items(i)
                        If CType(s, Control).Name.ToUpper = strName.ToUpper Then
                            CType(s, Control).Visibility = Windows.Visibility.Collapsed
                            Exit For
                        End If
                    Next
                End If
            End If
        Next

        ' File submenu pass: each item is paired with an element of the file ribbon group by
        ' replacing mnt with rmi, so mntFileOrder would look for rmiFileOrder. The same
        ' show-or-collapse pattern repeats for each submenu below, each tied to the group searched
        ' in its inner loop.
        For j = 0 To mntFile.Items.Count - 1
            Dim cm As Object = mntFile.Items(j)
            ' A permitted item is made visible even if it was collapsed by an earlier call, so
            ' repeated calls with a larger list restore items.
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgFile.Items.Count - 1
                    Dim s As Object = rgFile.Items(i)
                    ' Exact, case-sensitive match: rmiFileOrder would not match a ribbon element
                    ' named RMIFileOrder, so that element's visibility would be left untouched.
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                ' Unlike the application menu pass, the item is collapsed even when it has no
                ' name. The search then uses an empty name, so the first unnamed element in
                ' rgFile, if any, is collapsed as well.
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgFile.Items.Count - 1
                    Dim s As Object = rgFile.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntFileAddScripContract.Items.Count - 1
            ' Items of this nested submenu share the file ribbon group with the file menu, so
            ' rgFile is searched again.
            Dim cm As Object = mntFileAddScripContract.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgFile.Items.Count - 1
                    Dim s As Object = rgFile.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgFile.Items.Count - 1
                    Dim s As Object = rgFile.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntFileOrder.Items.Count - 1
            ' This is the third pass over rgFile. A ribbon element is set by whichever pass
            ' touches it last. If items in two file submenus map to the same rmi name, the one
            ' processed later decides that element's visibility.
            Dim cm As Object = mntFileOrder.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgFile.Items.Count - 1
                    Dim s As Object = rgFile.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgFile.Items.Count - 1
                    Dim s As Object = rgFile.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        'File End
        'View Start

        For j = 0 To mntView.Items.Count - 1
            ' View pass: each item is mapped into rgView in the same way, and the view submenus
            ' that follow search that same group.
            Dim cm As Object = mntView.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                ' The inner loop restarts from the first element of the group for every menu item,
                ' so the work is at most the item count times the group size.
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntViewAuctionDetails.Items.Count - 1
            ' Visibility is decided for each item from its own Uid only. A submenu's entry and its
            ' child items are not checked against each other, so a child can stay visible inside a
            ' collapsed parent or the reverse.
            Dim cm As Object = mntViewAuctionDetails.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntViewMessagelog.Items.Count - 1
            ' Message log items also map into rgView. If no element has the derived name, the menu
            ' item still changes and nothing else does.
            Dim cm As Object = mntViewMessagelog.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntViewTop20.Items.Count - 1
            ' This pass matches names in rgView with exact case, like the other view passes, and
            ' stops at the first match.
            Dim cm As Object = mntViewTop20.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntViewWareHouseDetails.Items.Count - 1
            ' The warehouse items are handled the same way. Because every view pass writes into
            ' rgView, the last of them wins for any shared rmi name.
            Dim cm As Object = mntViewWareHouseDetails.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgView.Items.Count - 1
                    Dim s As Object = rgView.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntATS.Items.Count - 1
            ' ATS pass: items are paired with elements of rgAts rather than the view group.
            Dim cm As Object = mntATS.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgAts.Items.Count - 1
                    Dim s As Object = rgAts.Items(i)
                    ' The visible and collapsed branches search the same group with the same
                    ' derived name. They differ only in the Visibility value written, so both
                    ' sides of an item stay in step.
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next

            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgAts.Items.Count - 1
                    Dim s As Object = rgAts.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntEmployee.Items.Count - 1
            ' Employee pass: items are paired with elements of rgEmployee, using the same rmi
            ' renaming.
            Dim cm As Object = mntEmployee.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgEmployee.Items.Count - 1
                    Dim s As Object = rgEmployee.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next

            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgEmployee.Items.Count - 1
                    Dim s As Object = rgEmployee.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next
        'View End
        'Admin Start

        For j = 0 To mntAdmin.Items.Count - 1
            ' Admin pass: the admin menu and the two admin submenus below all write into rgAdmin.
            Dim cm As Object = mntAdmin.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgAdmin.Items.Count - 1
                    Dim s As Object = rgAdmin.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgAdmin.Items.Count - 1
                    Dim s As Object = rgAdmin.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntAdminSurveillance.Items.Count - 1
            ' Surveillance items share rgAdmin with the admin menu, so the order of these passes
            ' matters when names coincide.
            Dim cm As Object = mntAdminSurveillance.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgAdmin.Items.Count - 1
                    Dim s As Object = rgAdmin.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgAdmin.Items.Count - 1
                    Dim s As Object = rgAdmin.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntAdminDownloadReports.Items.Count - 1
            ' Report download items are the last pass to write into rgAdmin.
            Dim cm As Object = mntAdminDownloadReports.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgAdmin.Items.Count - 1
                    Dim s As Object = rgAdmin.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                ' Collapsed is used rather than Hidden, so the entry also gives up its layout
                ' space in the menu.
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgAdmin.Items.Count - 1
                    Dim s As Object = rgAdmin.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        'Admin End
        'Tools Start

        For j = 0 To mntTools.Items.Count - 1
            ' Tools pass: the tools menu and its two submenus below all search rgTools.
            Dim cm As Object = mntTools.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer

                For i = 0 To rgTools.Items.Count - 1
                    Dim s As Object = rgTools.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next

            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgTools.Items.Count - 1
                    Dim s As Object = rgTools.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntToolsChangePassword.Items.Count - 1
            ' Change-password items share rgTools and follow the same exact-case, first-match
            ' rule.
            Dim cm As Object = mntToolsChangePassword.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgTools.Items.Count - 1
                    Dim s As Object = rgTools.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgTools.Items.Count - 1
                    Dim s As Object = rgTools.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        For j = 0 To mntToolsDownload.Items.Count - 1
            ' Tools download items are the last pass to write into rgTools.
            Dim cm As Object = mntToolsDownload.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible

                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgTools.Items.Count - 1
                    Dim s As Object = rgTools.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Visible
                        Exit For
                    End If
                Next
            Else
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
                strName = CType(cm, Control).Name.Replace("mnt", "rmi")
                Dim i As Integer
                For i = 0 To rgTools.Items.Count - 1
                    Dim s As Object = rgTools.Items(i)
                    If CType(s, Control).Name = strName Then
                        CType(s, Control).Visibility = Windows.Visibility.Collapsed
                        Exit For
                    End If
                Next
            End If

        Next

        'Tools End
        'Help Start

        For j = 0 To mntUsefullLinks.Items.Count - 1
            ' Links pass: items are only shown or collapsed by Uid, and no ribbon element is
            ' looked up for them.
            Dim cm As Object = mntUsefullLinks.Items(j)
            If pstrid.Contains(CType(cm, Control).Uid) Then
                CType(cm, Control).Visibility = Windows.Visibility.Visible
            Else
                ' Any item not in the list is collapsed here, including unnamed ones, since no
                ' name check is made in this pass.
                CType(cm, Control).Visibility = Windows.Visibility.Collapsed
            End If
        Next
        'Help End

    End Sub
End Class
