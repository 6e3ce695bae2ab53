' Hides one menu entry in a ribbon menu by setting its Visibility to Collapsed, so that it takes
' no layout space. Each of the five methods searches one fixed menu: mntEmployee, mntUsefullLinks,
' mntTools, mntATS or mntHelp. The target's Name must equal that menu's name followed by the
' second element of the passed array, ignoring case and outer spaces. Items are searched two
' levels deep, in collection order, and the method stops at the first match.
Imports System.Windows.Controls
Imports System.Windows.Controls.Ribbon
Partial Public Class UserControl1
    Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' Only pstrarray(1) is read. If the array has fewer than two elements an
    ''' IndexOutOfRangeException is thrown, and if that element is Nothing its Trim call throws a
    ''' NullReferenceException.
    ''' </summary>
    Private Sub RemoveMenuFromEmployee(ByVal pstrarray() As String)
        ' The key is built again on every comparison. For example, {"x", " save "} gives
        ' "MNTEMPLOYEE" & "SAVE" = "MNTEMPLOYEESAVE", which matches an item named mntEmployeeSave.
        For intcount As Integer = 0 To mntEmployee.Items.Count - 1
            Dim objitem As Object = mntEmployee.Items(intcount)
            ' The GetType comparison is exact. An item whose type derives from
            ' RibbonApplicationMenuItem fails this test and is handled by the ElseIf branch, where
            ' its children are searched as well.
            If (objitem.GetType() Is GetType(RibbonApplicationMenuItem)) Then
                ' Children of a top-level RibbonApplicationMenuItem are never examined. Only the
                ' item's own Name is compared here.
                If CType(objitem, Control).Name.Trim.ToUpper = "mntEmployee".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    Exit Sub
                End If
            ElseIf objitem.GetType() IsNot GetType(RibbonSeparator) Then
                ' Any non-separator item that reaches this cast must be a Control, or an
                ' InvalidCastException is thrown. A matching container is collapsed together with
                ' all its children, without looking inside it.
                If CType(objitem, Control).Name.Trim.ToUpper = "mntEmployee".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    Exit Sub
                End If
                ' objitem is typed Object, so Items is found by late binding at run time. This
                ' needs Option Strict Off, and every item that reaches here, a separator being
                ' skipped above, must expose Items.
                For intitemcount As Integer = 0 To objitem.Items.Count - 1
                    ' A child of any type other than RibbonApplicationMenuItem, such as a
                    ' separator, is skipped.
                    Dim objmenuitem As RibbonApplicationMenuItem = TryCast(objitem.Items(intitemcount), RibbonApplicationMenuItem)
                    ' Sub-items are only tested when their parent's name did not match. Nothing
                    ' below the second level is searched.
                    If objmenuitem IsNot Nothing AndAlso objmenuitem.Name.Trim.ToUpper = "mntEmployee".ToUpper & pstrarray(1).Trim.ToUpper Then
                        objmenuitem.Visibility = Windows.Visibility.Collapsed
                        Exit Sub
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same search as RemoveMenuFromEmployee, keyed on "mntUsefullLinks" and items of
    ''' mntUsefullLinks.
    ''' </summary>
    Private Sub RemoveMenuFromUseFullLinks(ByVal pstrarray() As String)
        For intcount As Integer = 0 To mntUsefullLinks.Items.Count - 1
            Dim objitem As Object = mntUsefullLinks.Items(intcount)
            If (objitem.GetType() Is GetType(RibbonApplicationMenuItem)) Then
                If CType(objitem, Control).Name.Trim.ToUpper = "mntUsefullLinks".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    ' Exit For ends the outer loop, and no statements follow it. The result is
                    ' therefore the same as the Exit Sub used in the other branches.
                    Exit For
                End If
            ElseIf objitem.GetType() IsNot GetType(RibbonSeparator) Then
                If CType(objitem, Control).Name.Trim.ToUpper = "mntUsefullLinks".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    Exit Sub
                End If
                ' As in RemoveMenuFromEmployee, Items is resolved by late binding on an Object.
                For intitemcount As Integer = 0 To objitem.Items.Count - 1
                    Dim objmenuitem As RibbonApplicationMenuItem = TryCast(objitem.Items(intitemcount), RibbonApplicationMenuItem)
                    If objmenuitem IsNot Nothing AndAlso objmenuitem.Name.Trim.ToUpper = "mntUsefullLinks".ToUpper & pstrarray(1).Trim.ToUpper Then
                        objmenuitem.Visibility = Windows.Visibility.Collapsed
                        Exit Sub
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same two-level search as the other methods, keyed on "mntTools" within mntTools.
    ''' </summary>
    Private Sub RemoveMenuFromTools(ByVal pstrarray() As String)
        For intcount As Integer = 0 To mntTools.Items.Count - 1
            Dim objitem As Object = mntTools.Items(intcount)
            ' A direct RibbonApplicationMenuItem that does not match is passed over, and the loop
            ' moves on to the next top-level item.
            If (objitem.GetType() Is GetType(RibbonApplicationMenuItem)) Then
                If CType(objitem, Control).Name.Trim.ToUpper = "mntTools".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    Exit Sub
                End If
            ElseIf objitem.GetType() IsNot GetType(RibbonSeparator) Then
                If CType(objitem, Control).Name.Trim.ToUpper = "mntTools".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    Exit Sub
                End If
                For intitemcount As Integer = 0 To objitem.Items.Count - 1
                    Dim objmenuitem As RibbonApplicationMenuItem = TryCast(objitem.Items(intitemcount), RibbonApplicationMenuItem)
                    If objmenuitem IsNot Nothing AndAlso objmenuitem.Name.Trim.ToUpper = "mntTools".ToUpper & pstrarray(1).Trim.ToUpper Then
                        objmenuitem.Visibility = Windows.Visibility.Collapsed
                        Exit Sub
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same search, keyed on "mntATS" over the items of mntATS. Because the comparison
    ''' ignores case, the key's capitals make no difference.
    ''' </summary>
    Private Sub RemoveMenuFromAts(ByVal pstrarray() As String)
        For intcount As Integer = 0 To mntATS.Items.Count - 1
            Dim objitem As Object = mntATS.Items(intcount)
            If (objitem.GetType() Is GetType(RibbonApplicationMenuItem)) Then
                If CType(objitem, Control).Name.Trim.ToUpper = "mntATS".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    Exit Sub
                End If
            ElseIf objitem.GetType() IsNot GetType(RibbonSeparator) Then
                ' A matching container at this level hides its whole submenu in one step.
                If CType(objitem, Control).Name.Trim.ToUpper = "mntATS".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    Exit Sub
                End If
                For intitemcount As Integer = 0 To objitem.Items.Count - 1
                    Dim objmenuitem As RibbonApplicationMenuItem = TryCast(objitem.Items(intitemcount), RibbonApplicationMenuItem)
                    If objmenuitem IsNot Nothing AndAlso objmenuitem.Name.Trim.ToUpper = "mntATS".ToUpper & pstrarray(1).Trim.ToUpper Then
                        objmenuitem.Visibility = Windows.Visibility.Collapsed
                        Exit Sub
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same search, keyed on "mntHelp" within mntHelp. If no item matches, the loops
    ''' finish without changing anything.
    ''' </summary>
    Private Sub RemoveMenuFromHelp(ByVal pstrarray() As String)
        For intcount As Integer = 0 To mntHelp.Items.Count - 1
            Dim objitem As Object = mntHelp.Items(intcount)
            If (objitem.GetType() Is GetType(RibbonApplicationMenuItem)) Then
                If CType(objitem, Control).Name.Trim.ToUpper = "mntHelp".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    Exit Sub
                End If
            ElseIf objitem.GetType() IsNot GetType(RibbonSeparator) Then
                If CType(objitem, Control).Name.Trim.ToUpper = "mntHelp".ToUpper & pstrarray(1).Trim.ToUpper Then
                    CType(objitem, Control).Visibility = Windows.Visibility.Collapsed
                    Exit Sub
                End If
                ' Child entries that are not RibbonApplicationMenuItem yield Nothing from the
                ' TryCast and are skipped.
                For intitemcount As Integer = 0 To objitem.Items.Count - 1
                    Dim objmenuitem As RibbonApplicationMenuItem = TryCast(objitem.Items(intitemcount), RibbonApplicationMenuItem)
                    If objmenuitem IsNot Nothing AndAlso objmenuitem.Name.Trim.ToUpper = "mntHelp".ToUpper & pstrarray(1).Trim.ToUpper Then
                        objmenuitem.Visibility = Windows.Visibility.Collapsed
                        Exit Sub
                    End If
                Next
            End If
        Next
    End Sub


End Class
