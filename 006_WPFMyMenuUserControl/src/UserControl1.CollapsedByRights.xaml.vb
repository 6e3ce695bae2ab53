' Hides or shows menu entries and their ribbon counterparts according to a list of identifiers: an
' entry whose Uid is in the list is collapsed, and an entry whose Uid is not in the list is made
' visible. Each entry is paired with a ribbon control by name. Items of rAppMenu map to MyRibbon
' items by turning "mnt" into "tab". Entries of the named sub-menus map to items of a ribbon group
' by turning "mnt" into "rmi". Both branches set Visibility explicitly, so calling the method
' again with a new list replaces the earlier result instead of adding to it. The blocks run in a
' fixed order, and when two entries resolve to the same ribbon name, the later block decides its
' final state.
Imports System.Windows.Controls.Ribbon
Imports System.Windows
Imports System.Windows.Controls
Imports Microsoft.Windows.Controls
Imports System.Security.Cryptography
Imports System.IO
Imports System.IO.Packaging
Imports System.Windows.Markup

Partial Public Class UserControl1
    Inherits UserControl

    ''' <summary>
    ''' Each id must be a String equal to a Uid, case included, because ArrayList.Contains compares
    ''' with Object.Equals. Only the direct children of each named menu are examined, so any deeper
    ''' entry needs a loop of its own. Every item reached is cast to Control, and an item of another
    ''' type raises InvalidCastException.
    ''' </summary>
    Public Sub CollapsedbasedonDynamic(ByVal pstrid As ArrayList)
        ' Sort reorders the caller's list in place and throws InvalidOperationException if its
        ' elements cannot be compared with one another, for example a mix of strings and integers.
        ' Contains below scans the whole list, so membership results do not depend on this order.
        pstrid.Sort()
        '----------- Code to close items -------------------
        'for MENUITEM
        For i As Integer = 0 To rAppMenu.Items.Count - 1
            ' Items(i) returns the object the menu holds. The casts below work for controls
            ' declared as items, but not when the menu holds bound data objects.
            Dim item As Object = rAppMenu.Items(i)
            ' Example: an entry with Uid "12" is collapsed for the list {"12"}. It stays visible
            ' for {12}, because an Integer never equals a String, and for {"12 "}, because the
            ' spacing differs.
            If (pstrid.Contains(CType(item, Control).Uid)) Then

                ' Collapsed removes the entry from layout entirely, unlike Hidden, which would
                ' keep its space.
                CType(item, Control).Visibility = Visibility.Collapsed
                ' Example: "mntView" becomes "tabView". Replace is case sensitive and changes
                ' every occurrence of "mnt". A name without "mnt" is left unchanged, so it can
                ' only match a ribbon item that has the same name.
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "tab")
                For j As Integer = 0 To MyRibbon.Items.Count - 1
                    Dim tabitem As Object = MyRibbon.Items(j)
                    ' Upper-casing both sides makes this match case-insensitive, so "TabView"
                    ' matches "tabView". The sub-menu blocks further down compare names exactly.
                    If (CType(tabitem, Control).Name.ToUpper = strname.ToUpper) Then

                        CType(tabitem, Control).Visibility = Visibility.Collapsed
                        ' Stops at the first matching ribbon item. Any later item with the same
                        ' name keeps its current visibility.
                        Exit For
                    End If
                Next
            Else

                ' The same name mapping as in the collapse branch is applied here, so that an
                ' earlier collapse of the tab can be undone.
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "tab")
                ' A blank or all-space Name skips both the show and the tab search, and the entry
                ' keeps whatever visibility it had. The collapse branch above has no such check,
                ' so a blank-named entry can be hidden but is never shown again by this loop.
                If (Not String.IsNullOrEmpty(strname.Trim)) Then
                    CType(item, Control).Visibility = Visibility.Visible
                    ' Restoring the tab lets a second call, made with a shorter list, bring back a
                    ' tab that an earlier call collapsed.
                    For k As Integer = 0 To MyRibbon.Items.Count - 1
                        Dim tabitem As Object = MyRibbon.Items(k)
                        If (CType(tabitem, Control).Name.ToUpper = strname.ToUpper) Then

                            CType(tabitem, Control).Visibility = Visibility.Visible
                            Exit For
                        End If
                    Next
                End If
            End If
        Next
        'collapsing sub menu for Menu File
        For i As Integer = 0 To mntFile.Items.Count - 1
            ' Entries of mntFile pair with items of the rgFile group, and the ribbon name uses the
            ' prefix "rmi" instead of "tab".
            Dim item As Object = mntFile.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                ' Example: "mntFileOpen" becomes "rmiFileOpen". Only an rgFile item with exactly
                ' that name is affected.
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' Only direct items of rgFile are searched. A ribbon control nested deeper inside
                ' the group is never found, and it keeps its visibility.
                For j As Integer = 0 To rgFile.Items.Count - 1
                    Dim ritem As Object = rgFile.Items(j)
                    ' This is a plain, case-sensitive comparison, so "rmiFileopen" would not match
                    ' "rmiFileOpen".
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                ' Unlike the rAppMenu loop, there is no Name check here, so an unnamed entry is
                ' still made visible, and only the ribbon search finds nothing.
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgFile.Items.Count - 1
                    Dim ritem As Object = rgFile.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing sub menu File->Add->Scripcontract
        For i As Integer = 0 To mntFileAddScripContract.Items.Count - 1
            ' Entries of this nested menu also search rgFile. rgFile therefore gathers ribbon
            ' counterparts from three menus: mntFile, this one and mntFileOrder.
            Dim item As Object = mntFileAddScripContract.Items(i)

            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' If a name here also appears in the mntFile block, this block runs later and its
                ' result replaces the earlier setting for that rgFile item.
                For j As Integer = 0 To rgFile.Items.Count - 1
                    Dim ritem As Object = rgFile.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgFile.Items.Count - 1
                    Dim ritem As Object = rgFile.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing of menu file->order
        For i As Integer = 0 To mntFileOrder.Items.Count - 1
            ' mntFileOrder is the last block that touches rgFile. For any rgFile name it shares
            ' with the two earlier blocks, its setting is the one that remains.
            Dim item As Object = mntFileOrder.Items(i)

            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' The search stops at the first rgFile item with the mapped name, the same as in
                ' the other blocks.
                For j As Integer = 0 To rgFile.Items.Count - 1
                    Dim ritem As Object = rgFile.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgFile.Items.Count - 1
                    Dim ritem As Object = rgFile.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'closure of collapsing sub menu File->Order
        'collapsing sub menu for menu "View"
        For i As Integer = 0 To mntView.Items.Count - 1
            ' Entries of mntView pair with rgView. The four sub-menu blocks that follow search the
            ' same group, so the order of these blocks matters for shared names.
            Dim item As Object = mntView.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' If no rgView item carries the mapped name, only the menu entry changes, and no
                ' error is raised.
                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing sub menu View->AuctionDetails
        For i As Integer = 0 To mntViewAuctionDetails.Items.Count - 1
            ' Entries of the AuctionDetails sub-menu are resolved in rgView as well, using the
            ' same "rmi" mapping.
            Dim item As Object = mntViewAuctionDetails.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' A match here can override what the mntView block set a moment earlier for the
                ' same rgView item.
                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next

            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        ' Entries of mntViewMessagelog also map into rgView, with the same collapse and show rules
        ' as the blocks above.
        For i As Integer = 0 To mntViewMessagelog.Items.Count - 1
            Dim item As Object = mntViewMessagelog.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' The ribbon lookup is linear in the number of rgView items. With the exit on the
                ' first match, its cost depends on where the item sits in the group.
                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        ' Entries of mntViewTop20 map into rgView in the same way.
        For i As Integer = 0 To mntViewTop20.Items.Count - 1
            Dim item As Object = mntViewTop20.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        ' mntViewWareHouseDetails is the last block that touches rgView. Any rgView item reached
        ' from here ends with this block's setting.
        For i As Integer = 0 To mntViewWareHouseDetails.Items.Count - 1
            Dim item As Object = mntViewWareHouseDetails.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' An entry with no "mnt" in its Name searches for its own unchanged name in
                ' rgView.
                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgView.Items.Count - 1
                    Dim ritem As Object = rgView.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing sub menu for menu "ATS"
        For i As Integer = 0 To mntATS.Items.Count - 1
            ' Entries of mntATS are the only ones that search rgAts, so no other block can
            ' override their ribbon state.
            Dim item As Object = mntATS.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' The match is exact and case-sensitive, the same as in the other sub-menu blocks.
                For j As Integer = 0 To rgAts.Items.Count - 1
                    Dim ritem As Object = rgAts.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgAts.Items.Count - 1
                    Dim ritem As Object = rgAts.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing sub menu for menu "Employee"
        For i As Integer = 0 To mntEmployee.Items.Count - 1
            ' Entries of mntEmployee are the only ones resolved in rgEmployee.
            Dim item As Object = mntEmployee.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' Only the first rgEmployee item with the mapped name changes.
                For j As Integer = 0 To rgEmployee.Items.Count - 1
                    Dim ritem As Object = rgEmployee.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgEmployee.Items.Count - 1
                    Dim ritem As Object = rgEmployee.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing sub menu for menu "Administration"
        For i As Integer = 0 To mntAdmin.Items.Count - 1
            ' Entries of mntAdmin pair with rgAdmin. The Surveillance and DownloadReports blocks
            ' that follow use the same group.
            Dim item As Object = mntAdmin.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' A name shared with a later Admin sub-menu block is decided by that later block.
                For j As Integer = 0 To rgAdmin.Items.Count - 1
                    Dim ritem As Object = rgAdmin.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgAdmin.Items.Count - 1
                    Dim ritem As Object = rgAdmin.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing sub menu Administration->surveillance
        For i As Integer = 0 To mntAdminSurveillance.Items.Count - 1
            ' Entries of the Surveillance sub-menu are resolved in rgAdmin.
            Dim item As Object = mntAdminSurveillance.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgAdmin.Items.Count - 1
                    Dim ritem As Object = rgAdmin.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgAdmin.Items.Count - 1
                    Dim ritem As Object = rgAdmin.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing sub menu Administration->DownloadReports
        For i As Integer = 0 To mntAdminDownloadReports.Items.Count - 1
            ' The DownloadReports block runs last of the three rgAdmin blocks, so its setting
            ' stands for any name it shares with them.
            Dim item As Object = mntAdminDownloadReports.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' If no rgAdmin item matches, only the menu entry's visibility changes.
                For j As Integer = 0 To rgAdmin.Items.Count - 1
                    Dim ritem As Object = rgAdmin.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgAdmin.Items.Count - 1
                    Dim ritem As Object = rgAdmin.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing sub menu for menu "Tools"
        For i As Integer = 0 To mntTools.Items.Count - 1
            ' Entries of mntTools pair with rgTools. The ChangePassword and Download sub-menu
            ' blocks below search the same group.
            Dim item As Object = mntTools.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                ' The search stops at the first matching rgTools item, so any duplicate-named item
                ' is left unchanged.
                For j As Integer = 0 To rgTools.Items.Count - 1
                    Dim ritem As Object = rgTools.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgTools.Items.Count - 1
                    Dim ritem As Object = rgTools.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next
        'collapsing sub menu Tools->ChangePassword
        For i As Integer = 0 To mntToolsChangePassword.Items.Count - 1
            ' Entries of the ChangePassword sub-menu are resolved in rgTools, after the mntTools
            ' block.
            Dim item As Object = mntToolsChangePassword.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgTools.Items.Count - 1
                    Dim ritem As Object = rgTools.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgTools.Items.Count - 1
                    Dim ritem As Object = rgTools.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next

        'collapsing sub menu Tools->Download
        For i As Integer = 0 To mntToolsDownload.Items.Count - 1
            ' The Download block is the last of the three rgTools blocks, so its setting stands
            ' for any rgTools name it shares with them.
            Dim item As Object = mntToolsDownload.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgTools.Items.Count - 1
                    Dim ritem As Object = rgTools.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Collapsed
                        Exit For
                    End If
                Next
            Else
                CType(item, Control).Visibility = Visibility.Visible
                Dim strname As String = CType(item, Control).Name.Replace("mnt", "rmi")

                For j As Integer = 0 To rgTools.Items.Count - 1
                    Dim ritem As Object = rgTools.Items(j)
                    If (CType(ritem, Control).Name = strname) Then

                        CType(ritem, Control).Visibility = Visibility.Visible
                        Exit For
                    End If
                Next
            End If
        Next

        'collapsing UserfullLinks sub menu for Menu Help
        For i As Integer = 0 To mntUsefullLinks.Items.Count - 1
            ' Entries of UsefullLinks have no ribbon counterpart, so only the menu entry itself is
            ' collapsed or shown, and no name mapping is done.
            Dim item As Object = mntUsefullLinks.Items(i)
            If (pstrid.Contains(CType(item, Control).Uid)) Then
                CType(item, Control).Visibility = Visibility.Collapsed

            Else
                ' Making the entry visible again lets a later call with a different list restore a
                ' link that an earlier call hid.
                CType(item, Control).Visibility = Visibility.Visible

            End If
        Next
        'closure of collapsing UserfullLinks sub menu for Menu Help
    End Sub

End Class
