' Appends keyboard-shortcut text to the headers of ribbon application menu items by matching each
' entry of a caller-supplied Hashtable against the Uid of the items in the control's menus. The
' single public method walks every entry of the table. For each entry it scans the same fixed
' sequence of menus, from mntFile through mntUsefullLinks, and rewrites the Header of any item
' whose Uid equals the entry's key. Each header becomes the caption left-aligned in a 35-character
' column, followed by the shortcut text. A Boolean argument chooses between formatting bare
' captions and re-formatting headers that already carry a shortcut; the second mode depends on the
' shared field mintHeaderlength, declared elsewhere in the partial class. Any exception ends the
' whole pass and is only written to the trace output.
Imports Microsoft.Windows.Controls
Imports System.Windows.Controls.Ribbon
Imports System.Windows.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Interop
Imports System.Windows.Input

Partial Public Class UserControl1
    Inherits UserControl

#Region "Assign ShortCut To Menu"
    ''' <summary>
    ''' Keys of pobjMenuColl are compared with item Uid values, and values supply the shortcut text;
    ''' both go through ToString, so a null value raises an exception that lands in the Catch block.
    ''' Pass True only while headers still hold their bare captions, because the True path keeps the
    ''' whole current header and appends the shortcut again if one is already there. Pass False to
    ''' rebuild headers that were formatted earlier, for instance when the shortcut assignments
    ''' change.
    ''' </summary>
    Public Sub AssignShortCut(ByVal pobjMenuColl As Hashtable, ByVal pblnIsFirstAttemp As Boolean)
        Try
            ' A missing table counts as nothing to assign and leaves every header unchanged; an
            ' empty table falls through, and the loops below do no work.
            If pobjMenuColl Is Nothing Then Return
            ' Index 0 is the caption padded on the right to at least 35 characters, and index 1 is
            ' the shortcut. For example, caption "Open" with value "Ctrl+O" gives "Open" plus 31
            ' spaces plus "Ctrl+O", 41 characters in all. A caption of 35 characters or more gets
            ' no padding, so the shortcut follows it directly.
            Dim StrFormatString As String = "{0,-35}{1}"
            ' The two branches run the same menu scans in the same order and differ only in how
            ' the caption is taken from the current header.
            If pblnIsFirstAttemp = True Then
                ' Each table entry triggers a full scan of all the menus below, so the work grows
                ' with entries times menu items. The Hashtable yields entries in no fixed order,
                ' but this does not change the result, since an entry only touches items whose Uid
                ' equals its own key.
                For Each MenuItem As DictionaryEntry In pobjMenuColl
                    ' Every item is cast to Control to read its Uid, so an item that is not a
                    ' Control raises InvalidCastException and aborts the rest of the pass through
                    ' the Catch block. An item that is a Control but not a
                    ' RibbonApplicationMenuItem fails only when its Uid matches a key.
                    For i As Integer = 0 To mntFile.Items.Count - 1
                        Dim obj As Object = mntFile.Items(i)
                        ' A key must equal an item's Uid text exactly; a key that matches no Uid
                        ' in any menu is ignored without notice.
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            ' The Header object goes straight to String.Format, which formats a
                            ' null argument as an empty string, so a null header becomes 35 spaces
                            ' followed by the shortcut.
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                            ' In the mntFile, mntFileAddScripContract and mntFileOrder scans, the
                            ' search stops at the first item whose Uid matches.
                            Exit For
                        End If
                    Next

                    For i As Integer = 0 To mntFileAddScripContract.Items.Count - 1
                        Dim obj As Object = mntFileAddScripContract.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            ' Unlike the neighbouring scans, this one calls ToString on the header
                            ' first, so a null header here raises NullReferenceException instead
                            ' of formatting as empty.
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString, MenuItem.Value.ToString)
                            Exit For
                        End If
                    Next

                    ' mntFileOrder is the last scan in this branch that stops at its first match.
                    For i As Integer = 0 To mntFileOrder.Items.Count - 1
                        Dim obj As Object = mntFileOrder.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                            Exit For
                        End If
                    Next

                    ' From this menu onward there is no Exit For, so several items sharing one Uid
                    ' within a menu each receive the same shortcut.
                    For i As Integer = 0 To mntView.Items.Count - 1
                        Dim obj As Object = mntView.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntViewAuctionDetails.Items.Count - 1
                        Dim obj As Object = mntViewAuctionDetails.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntViewMessagelog.Items.Count - 1
                        Dim obj As Object = mntViewMessagelog.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntViewTop20.Items.Count - 1
                        Dim obj As Object = mntViewTop20.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntViewWareHouseDetails.Items.Count - 1
                        Dim obj As Object = mntViewWareHouseDetails.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntATS.Items.Count - 1
                        Dim obj As Object = mntATS.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntEmployee.Items.Count - 1
                        Dim obj As Object = mntEmployee.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntAdmin.Items.Count - 1
                        Dim obj As Object = mntAdmin.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntAdminSurveillance.Items.Count - 1
                        Dim obj As Object = mntAdminSurveillance.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntAdminDownloadReports.Items.Count - 1
                        Dim obj As Object = mntAdminDownloadReports.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntTools.Items.Count - 1
                        Dim obj As Object = mntTools.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntToolsChangePassword.Items.Count - 1
                        Dim obj As Object = mntToolsChangePassword.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntToolsDownload.Items.Count - 1
                        Dim obj As Object = mntToolsDownload.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntUsefullLinks.Items.Count - 1
                        Dim obj As Object = mntUsefullLinks.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header, MenuItem.Value.ToString)
                        End If
                    Next
                Next
            Else
                ' In the re-formatting path, items are matched exactly as in the first branch, but
                ' each header is cut back to a fixed-length prefix before the new shortcut is laid
                ' out.
                For Each MenuItem As DictionaryEntry In pobjMenuColl
                    For i As Integer = 0 To mntFile.Items.Count - 1
                        Dim obj As Object = mntFile.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            ' Substring(0, mintHeaderlength) keeps the first mintHeaderlength
                            ' characters of the current header and drops the rest. The header must
                            ' be at least that long: a shorter header raises
                            ' ArgumentOutOfRangeException and a null header raises
                            ' NullReferenceException. Either one ends the pass in the Catch block
                            ' and leaves later menus as they were. After a True pass every
                            ' formatted header is at least 35 characters long, because of the
                            ' padding.
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                            ' As in the first branch, only the three File menus stop after their
                            ' first match.
                            Exit For
                        End If
                    Next

                    For i As Integer = 0 To mntFileAddScripContract.Items.Count - 1
                        Dim obj As Object = mntFileAddScripContract.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                            Exit For
                        End If
                    Next

                    For i As Integer = 0 To mntFileOrder.Items.Count - 1
                        Dim obj As Object = mntFileOrder.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                            Exit For

                        End If
                    Next

                    ' With no early exit from here on, every matching item in a menu is rebuilt,
                    ' and each one must be at least mintHeaderlength characters long for the
                    ' Substring call to succeed.
                    For i As Integer = 0 To mntView.Items.Count - 1
                        Dim obj As Object = mntView.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            ' The column width stays at 35 in this branch too, so rebuilt headers
                            ' line up with those formatted by the True path whenever the kept
                            ' prefix is the same caption text.
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntViewAuctionDetails.Items.Count - 1
                        Dim obj As Object = mntViewAuctionDetails.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntViewMessagelog.Items.Count - 1
                        Dim obj As Object = mntViewMessagelog.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntViewTop20.Items.Count - 1
                        Dim obj As Object = mntViewTop20.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntViewWareHouseDetails.Items.Count - 1
                        Dim obj As Object = mntViewWareHouseDetails.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntATS.Items.Count - 1
                        Dim obj As Object = mntATS.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntEmployee.Items.Count - 1
                        Dim obj As Object = mntEmployee.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntAdmin.Items.Count - 1
                        Dim obj As Object = mntAdmin.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntAdminSurveillance.Items.Count - 1
                        Dim obj As Object = mntAdminSurveillance.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntAdminDownloadReports.Items.Count - 1
                        Dim obj As Object = mntAdminDownloadReports.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntTools.Items.Count - 1
                        Dim obj As Object = mntTools.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntToolsChangePassword.Items.Count - 1
                        Dim obj As Object = mntToolsChangePassword.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    For i As Integer = 0 To mntToolsDownload.Items.Count - 1
                        Dim obj As Object = mntToolsDownload.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next

                    ' mntUsefullLinks is the last menu scanned for each entry; menus not named in
                    ' either branch never receive shortcut text.
                    For i As Integer = 0 To mntUsefullLinks.Items.Count - 1
                        Dim obj As Object = mntUsefullLinks.Items(i)
                        If MenuItem.Key.ToString = DirectCast(obj, System.Windows.Controls.Control).Uid.ToString Then
                            DirectCast(obj, RibbonApplicationMenuItem).Header = String.Format(StrFormatString, DirectCast(obj, RibbonApplicationMenuItem).Header.ToString.Substring(0, mintHeaderlength), MenuItem.Value.ToString)
                        End If
                    Next
                Next
            End If


        Catch ex As System.Exception
            ' Failures are traced and not rethrown, so the caller cannot tell a completed pass
            ' from a partial one. Headers updated before the exception keep their new text, and
            ' the rest keep their old text. The message carries only ex.Message, without the stack
            ' or the key being processed.
            Trace.WriteLine("Error In Assign SortCut To Menu : " + ex.Message)
        End Try
    End Sub
#End Region

End Class
