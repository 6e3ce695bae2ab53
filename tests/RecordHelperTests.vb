' Server replies as the list screens and the editors read them through RecordHelper.
Public Class RecordHelperTests

    ' A list reply: header (status|message|rowCount), names, types, widths, positions, rows.
    ' The grids find the first row at numberOfRecords - rowCount.
    <Fact>
    Public Sub ListReplyRowsFollowTheFourLayoutRecords()
        Dim lobjReply As New RecordSplitter.RecordHelper("0||2~Symbol|LTP~SA|RN~80|60~0|1~ABC|101.5~XYZ|9")
        Dim lintFirstRow As Integer = lobjReply.numberOfRecords() - CInt(lobjReply.getField(0, 2))
        Assert.Equal(5, lintFirstRow)
        Assert.Equal("XYZ", lobjReply.getField(lintFirstRow + 1, 0))
        Assert.Equal("101.5", lobjReply.getFieldByName(lintFirstRow, "LTP", 1))
    End Sub

    ' A pre-edit reply: the editors read and write values by field name at ROW_DATA_START, and
    ' send the changed record back as text.
    <Fact>
    Public Sub PreEditReplyIsReadAndWrittenByName()
        Dim lobjReply As New RecordSplitter.RecordHelper("0|ok|~1|~RLID|RLType|RLValue~7|D|250")
        Assert.Equal("D", lobjReply.getFieldByName(Constants.General.ROW_DATA_START, Constants.RightLimitBean.f_Type))
        lobjReply.setFieldByName(Constants.General.ROW_DATA_START, "RLValue", "300")
        Assert.Equal("0|ok|~1|~RLID|RLType|RLValue~7|D|300", lobjReply.GetActualData())
        Assert.Equal(3, lobjReply.numberOfFields(Constants.General.ROW_COLUMN_NAME))
    End Sub

    ' An unknown field name neither reads nor writes anything.
    <Fact>
    Public Sub UnknownFieldNameReadsNothingAndIsNotWritten()
        Dim lobjReply As New RecordSplitter.RecordHelper("0||~1|~CMValue|~|")
        lobjReply.setFieldByName(Constants.General.ROW_DATA_START, "CMSeries", "EQ")
        Assert.Null(lobjReply.getFieldByName(Constants.General.ROW_DATA_START, "CMSeries"))
        Assert.Equal("0||~1|~CMValue|~|", lobjReply.GetActualData())
    End Sub

    ' An error reply "status|message|0": status is not SUCCESS_FLAG, the message is field 1, and
    ' there is no data record to read.
    <Fact>
    Public Sub ErrorReplyCarriesStatusAndMessageOnly()
        Dim lobjReply As New RecordSplitter.RecordHelper("1|Invalid user or password|0")
        Assert.NotEqual(Constants.General.SUCCESS_FLAG, lobjReply.getField(0, 0))
        Assert.Equal("Invalid user or password", lobjReply.getField(0, 1))
        Assert.Null(lobjReply.getField(Constants.General.ROW_DATA_START, 0))
        Assert.Null(lobjReply.getField(0, 3))
    End Sub
End Class
