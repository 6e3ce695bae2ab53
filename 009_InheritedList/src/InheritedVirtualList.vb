' Orders list rows for column sorting by comparing one column of two items as numbers, dates or
' text, with AltSort reversing the direction. ColumnClick creates a fresh SortClass, sets the
' column, the type flags, AltSort and the totals options, and assigns it as the list's sorter.
' Numeric is checked before Dates, so if both are set the column sorts as numbers. Without
' AltSort, numbers and dates sort descending and text sorts ascending; AltSort flips each.
Partial Public Class InheritedVirtualList

    Public Class SortClass
        Implements IComparer


        ' Specifies the column to be sorted
        Private mColumn As Integer
        Private mNumeric As Boolean
        Private mDates As Boolean
        Private m_bAltSort As Boolean
        ''' <summary>
        ''' Set from the list's totals state on every column click, together with RowIndexOfTotals.
        ''' </summary>
        Private mblnTotalIncluded As Boolean
        Private mintRowIndexOfTotals As Integer

        Public Sub New()
        End Sub ' New

        Public Property column() As Integer
            Set(ByVal Value As Integer)
                mColumn = Value
            End Set
            Get
                Return mColumn
            End Get
        End Property ' column

        Public Property Numeric() As Boolean
            Set(ByVal Value As Boolean)
                mNumeric = Value
            End Set
            Get
                Return mNumeric
            End Get
        End Property ' Numeric

        Public Property Dates() As Boolean
            Set(ByVal Value As Boolean)
                mDates = Value
            End Set
            Get
                Return mDates
            End Get
        End Property ' Dates

        Public Property AltSort() As Boolean
            Set(ByVal Value As Boolean)
                m_bAltSort = Value
            End Set
            Get
                Return m_bAltSort
            End Get
        End Property ' AltSort

        Public Property TotalIncluded() As Boolean
            Get
                Return mblnTotalIncluded
            End Get
            Set(ByVal value As Boolean)
                mblnTotalIncluded = value
            End Set
        End Property 'TotalIncluded

        Public Property RowIndexOfTotals() As Integer
            Get
                Return mintRowIndexOfTotals
            End Get
            Set(ByVal value As Integer)
                mintRowIndexOfTotals = value
            End Set
        End Property 'RowIndexOfTotals

        ' Compare routine
#Region "Compare"
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

            'transfer objects to something we can work with
            Dim objListViewItem1 As ListViewItem = CType(x, ListViewItem)
            Dim objListViewItem2 As ListViewItem = CType(y, ListViewItem)

            ' The totals row sorts after every other row, in either direction.
            ' RowIndexOfTotals is matched against ListViewItem.Index, the item's position in
            ' the list.
            If mblnTotalIncluded = True Then
                If objListViewItem2.Index = mintRowIndexOfTotals Or _
                    objListViewItem1.Index = mintRowIndexOfTotals Then
                    Return (objListViewItem1.Index = mintRowIndexOfTotals).CompareTo(objListViewItem2.Index = mintRowIndexOfTotals)
                End If
            End If

            ' Any exception, such as a date CDate cannot read or a column beyond the item's
            ' subitems, lands in the Catch. The function then returns 0, treating the pair as
            ' equal; blank dates are likewise treated as equal to anything.
            Try
                If mNumeric = True Then
                    ' SORT NUMERICAL

                    Dim dbl1, dbl2 As Double
                    ' TryParse runs first. A value that fails to parse sorts after every number in
                    ' both directions, because True.CompareTo(False) is 1; two unparsable values
                    ' compare equal.
                    Dim blnOk1 As Boolean = Double.TryParse(objListViewItem1.SubItems(mColumn).Text, dbl1)
                    Dim blnOk2 As Boolean = Double.TryParse(objListViewItem2.SubItems(mColumn).Text, dbl2)
                    If Not blnOk1 Or Not blnOk2 Then Return blnOk2.CompareTo(blnOk1)
                    ' Without AltSort, a larger second value returns 1, placing the first item
                    ' after it, so 10 comes before 5 (descending). With AltSort the same case
                    ' returns -1, giving ascending order.
                    If m_bAltSort = True Then

                        If Convert.ToDouble(objListViewItem2.SubItems(mColumn).Text) = Convert.ToDouble(objListViewItem1.SubItems(mColumn).Text) Then
                            Return 0
                        ElseIf Convert.ToDouble(objListViewItem2.SubItems(mColumn).Text) > Convert.ToDouble(objListViewItem1.SubItems(mColumn).Text) Then
                            Return -1
                        ElseIf Convert.ToDouble(objListViewItem2.SubItems(mColumn).Text) < Convert.ToDouble(objListViewItem1.SubItems(mColumn).Text) Then
                            Return +1
                        End If

                    Else
                        If Convert.ToDouble(objListViewItem2.SubItems(mColumn).Text) = Convert.ToDouble(objListViewItem1.SubItems(mColumn).Text) Then
                            Return 0
                        ElseIf Convert.ToDouble(objListViewItem2.SubItems(mColumn).Text) > Convert.ToDouble(objListViewItem1.SubItems(mColumn).Text) Then
                            Return 1
                        ElseIf Convert.ToDouble(objListViewItem2.SubItems(mColumn).Text) < Convert.ToDouble(objListViewItem1.SubItems(mColumn).Text) Then
                            Return -1
                        End If

                    End If

                ElseIf mDates = True Then
                    ' SORT DATES

                    If objListViewItem2.SubItems(mColumn).Text = "" = True _
                                                    Or objListViewItem2.SubItems(mColumn).Text Is Nothing = True _
                                                    Or objListViewItem1.SubItems(mColumn).Text = "" = True _
                                                    Or objListViewItem1.SubItems(mColumn).Text Is Nothing = True _
                                                    Then Return 0

                    ' Dates are read with CDate (the current culture, as the fast list reads its
                    ' date columns) and compared as dates. Without AltSort the arguments are
                    ' swapped, giving descending order first.
                    If m_bAltSort = True Then
                        Return System.DateTime.Compare(CDate(CType(x, System.Windows.Forms.ListViewItem).SubItems(mColumn).Text), _
                                                       CDate(CType(y, System.Windows.Forms.ListViewItem).SubItems(mColumn).Text))
                    Else
                        Return System.DateTime.Compare(CDate(CType(y, System.Windows.Forms.ListViewItem).SubItems(mColumn).Text), _
                                                       CDate(CType(x, System.Windows.Forms.ListViewItem).SubItems(mColumn).Text))
                    End If


                Else
                    ' SORT STRINGS
                    If m_bAltSort = True Then
                        ' String.Compare here is culture-aware and case-sensitive; with AltSort
                        ' the arguments are swapped, giving descending order.
                        Return System.String.Compare(objListViewItem2.SubItems(mColumn).Text, _
                                                     objListViewItem1.SubItems(mColumn).Text)
                    Else
                        Return System.String.Compare(objListViewItem1.SubItems(mColumn).Text, _
                                                     objListViewItem2.SubItems(mColumn).Text)
                    End If
                End If

            Catch ex As System.Exception
            End Try


        End Function
#End Region

    End Class

End Class
