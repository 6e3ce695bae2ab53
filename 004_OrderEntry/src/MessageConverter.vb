' Builds and tracks the compact layout of broadcast market messages, and expands compact messages
' back to full width. GetNewMessageStructure gathers the message positions used by the columns of
' each open market watch into a sorted "~"-separated list and keeps it on the instance.
' NewMsgStructureSent then queues that list and sets the shared current structure if none exists
' yet. SetNew61MsgStructureAsCurrent later confirms a structure, either the head of the queue or a
' new one it is given. ConstructFull61Message uses the current structure to spread a "|"-separated
' compact message over 59 slots.
Imports System.Collections.Generic
Imports System.Text
Imports GUI
Imports System.Threading
Imports GetDataForStocks
Imports Constants.General

Public Class MessageConverter

    ''' <summary>
    ''' Last non-empty structure built by GetNewMessageStructure on this instance.
    ''' NewMsgStructureSent reads it, so GetNewMessageStructure must run first or nothing is queued.
    ''' </summary>
    Private mstrMessage As String

    ''' <summary>
    ''' Structure in force for expanding messages, shared by all instances. It is written under the
    ''' queue lock and read without the lock by ConstructFull61Message.
    ''' </summary>
    Public Shared mstrCurrentMsgStructure As String = ""

    ''' <summary>
    ''' Structures sent but not yet confirmed, oldest first. The queue is also the lock object for
    ''' changes to the current structure.
    ''' </summary>
    Private Shared mobjMessageStructureQueue As New Queue

    Public Sub New()
        mstrMessage = ""
    End Sub

    Public Shared ReadOnly Property CURRENT_MSG_STRUCTURE() As String
        Get
            Return mstrCurrentMsgStructure
        End Get
    End Property

    Public Function GetNewMessageStructure() As String

        Dim objUniqueTable As New Hashtable
        Dim arrColPos As ArrayList = New ArrayList()
        Dim strNewMsgstruct As String = ""
        Dim sbNewMsgStruct As StringBuilder = New StringBuilder()

        Try

            ' Iterate through all open Market Watch and add column positions which are not inactive 
            For intFormCount As Integer = 0 To gfrmMarketWatch.Length - 1

                ' Skips empty array slots and disposed forms, so only live watches add positions.
                If gfrmMarketWatch(intFormCount) IsNot Nothing AndAlso gfrmMarketWatch(intFormCount).IsDisposed = False Then

                    ' Iterate throuh all active column 
                    Dim arrMWColumns As MultiLegMW.MWColumn() = gfrmMarketWatch(intFormCount).ctlMarketWatchControl.MW_Columns_Array

                    If arrMWColumns IsNot Nothing Then

                        For intColCount As Integer = 0 To arrMWColumns.Length - 1

                            'Add message position in HashTable
                            If (Integer.Parse(arrMWColumns(intColCount).PositionInMessage) < Integer.Parse(37)) Then

                                ' The Hashtable removes positions repeated across columns or
                                ' watches. Key and value are the same number.
                                If objUniqueTable.Contains(Integer.Parse(arrMWColumns(intColCount).PositionInMessage)) = False Then
                                    objUniqueTable.Add(Integer.Parse(arrMWColumns(intColCount).PositionInMessage), Integer.Parse(arrMWColumns(intColCount).PositionInMessage))
                                End If

                            End If
                        Next
                    End If
                End If
            Next

            ' Positions 0 to 4 are added to any non-empty structure. With no usable columns the
            ' table stays empty and the result is an empty string.
            If (objUniqueTable.Count > 0) Then
                If (objUniqueTable.Contains(Integer.Parse(0))) = False Then
                    objUniqueTable.Add(Integer.Parse(0), Integer.Parse(0))
                End If
                If (objUniqueTable.Contains(Integer.Parse(1))) = False Then
                    objUniqueTable.Add(Integer.Parse(1), Integer.Parse(1))
                End If
                If (objUniqueTable.Contains(Integer.Parse(2))) = False Then
                    objUniqueTable.Add(Integer.Parse(2), Integer.Parse(2))
                End If
                If (objUniqueTable.Contains(Integer.Parse(3))) = False Then
                    objUniqueTable.Add(Integer.Parse(3), Integer.Parse(3))
                End If
                If (objUniqueTable.Contains(Integer.Parse(4))) = False Then
                    objUniqueTable.Add(Integer.Parse(4), Integer.Parse(4))
                End If
            End If

            For Each col As Integer In objUniqueTable.Keys()
                arrColPos.Add(col)
            Next

            ' Sorting gives a fixed order. For example, columns at 7, 3, 40 and 7 keep 3 and 7,
            ' add 0 to 4, and give "0~1~2~3~4~7".
            arrColPos.Sort()

            For intPositionCount As Integer = 0 To arrColPos.Count - 1

                ' Append " ~ " to the message string before appending column position
                If intPositionCount > 0 Then
                    sbNewMsgStruct.Append("~")
                End If

                ' Append Column Position
                sbNewMsgStruct.Append(arrColPos(intPositionCount))

            Next

            strNewMsgstruct = sbNewMsgStruct.ToString()

            ' An empty result leaves the previously stored structure in place.
            If strNewMsgstruct.Trim().Length > 0 Then
                mstrMessage = sbNewMsgStruct.ToString()
            End If

            Return strNewMsgstruct

        Catch exp As Exception
            Trace.WriteLine("Error while constucting  New Message ." & exp.Message)
            Return ""
        End Try

    End Function

    Public Sub NewMsgStructureSent()

        Trace.WriteLine("NewMsgStructureSent : " & mstrMessage)

        ' The first structure sent becomes current at once because none exists yet. Every
        ' structure, including that one, is also queued below.
        If mstrCurrentMsgStructure.Trim.Length = 0 AndAlso mstrMessage.Trim().Length > 0 Then
            ' To avoid Thread race condition scenario , hold the queue lock while writing to the static variable
            SyncLock mobjMessageStructureQueue
                mstrCurrentMsgStructure = mstrMessage
            End SyncLock
        End If

        If (mstrMessage.Trim().Length > 0) Then
            ' To avoid race condition lock the Queue object while insering into it 
            SyncLock mobjMessageStructureQueue
                mobjMessageStructureQueue.Enqueue(mstrMessage)
            End SyncLock
        End If

    End Sub

    Public Shared Sub SetNew61MsgStructureAsCurrent(ByVal pstrNew61MsgStruct As String)

        If (Not (mobjMessageStructureQueue Is Nothing)) Then

            ' To avoid race condition lock the Queue object while reading the elements from it 
            ' and while modifying the current msg structure
            SyncLock mobjMessageStructureQueue

                'Get top item from queue 
                Dim strTopMsgStructFromQueue As String = If(mobjMessageStructureQueue.Count > 0, CStr(mobjMessageStructureQueue.Peek()), Nothing)

                ' The argument is trimmed only for this comparison. A match confirms the queue
                ' head and removes it. Any other value replaces the current structure and leaves
                ' the queue unchanged.
                If (Not pstrNew61MsgStruct.Trim.Equals(strTopMsgStructFromQueue)) Then
                    mstrCurrentMsgStructure = pstrNew61MsgStruct
                Else
                    mstrCurrentMsgStructure = CStr(mobjMessageStructureQueue.Dequeue())
                End If

            End SyncLock

        End If

    End Sub

    Public Shared Function ConstructFull61Message(ByVal pstrSmallMessage As String) As String

        Dim strMsgStructArray() As String
        Dim strNewMsgArray(58) As String
        Dim indx As Integer
        Dim strNewFullMsg As String
        Dim strSmallMsgArray As String()

        strSmallMsgArray = pstrSmallMessage.Trim().Split("|"c)

        strMsgStructArray = mstrCurrentMsgStructure.Trim().Split("~"c)

        ' A field count that differs from the structure cannot be mapped, so the message is
        ' returned unchanged.
        If strMsgStructArray.Length <> strSmallMsgArray.Length Then
            Trace.WriteLine("ConstructFull61Message() : Msg Length received as Broadcast does not match with Msg Struct length.")
            Trace.WriteLine("CurrentMsgStructure " & mstrCurrentMsgStructure)
            Trace.WriteLine("SmallMessage" & pstrSmallMessage)
            Return pstrSmallMessage
        Else

            ' Messages with 58 fields or more are treated as already full and returned as they
            ' are.
            If strSmallMsgArray.Length >= 58 Then
                Return pstrSmallMessage
            End If

            ' Create a 59 length array with all required information and return strings
            For indx = 0 To strMsgStructArray.Length - 1

                ' The structure entry is compared numerically with the last slot index, 58, so a
                ' position outside the array is skipped instead of written.
                If indx <= strMsgStructArray.Length - 1 AndAlso _
                   strMsgStructArray(indx) <= strNewMsgArray.Length - 1 AndAlso _
                   indx <= strSmallMsgArray.Length - 1 Then

                    strNewMsgArray(CInt(strMsgStructArray(indx))) = strSmallMsgArray(indx)

                End If

            Next

            ' Unfilled slots are Nothing and join as empty fields. For example, structure
            ' "0~1~2~3~4~7" with "a|b|c|d|e|f" gives "a|b|c|d|e|||f" followed by empty fields, 59
            ' fields in all.
            strNewFullMsg = String.Join("|", strNewMsgArray)

            Return strNewFullMsg
        End If

    End Function

End Class
