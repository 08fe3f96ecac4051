Imports DORVETIX

''' <summary>
''' What every job's SQL and CSV handling rests on: DbHelper's quoting, cDBTOOL's error reporting,
''' and the CSV line that export writes and import reads back.
''' </summary>
Public Class DbLayerTests

    <Fact>
    Public Sub Values_are_quoted_and_checked_for_sql()
        ' GetSqlCharForString doubles each single quote and wraps the result in quotes, so O'Neil
        ' becomes 'O''Neil'.
        Assert.Equal("'O''Neil'", DbHelper.GetSqlCharForString("O'Neil"))
        ' A null string gives an empty quoted literal, never NULL; only the number helper turns
        ' empty input into NULL.
        Assert.Equal("''", DbHelper.GetSqlCharForString(Nothing))
        Assert.Equal("NULL", DbHelper.GetSqlCharForNumber(""))
        Assert.Equal("12.5", DbHelper.GetSqlCharForNumber("12.5"))
        ' Text that is not a number is refused with an exception rather than pasted into the
        ' statement.
        Assert.ThrowsAny(Of Exception)(Function() DbHelper.GetSqlCharForNumber("12; Delete From T070UsrLinMst"))
    End Sub

    <Fact>
    Public Sub A_missing_database_is_reported_and_not_created()
        Using t As New TestSupport
            Dim file As String = Path.Combine(t.Folder, "none.mdb")
            ' The file does not exist in the fresh test folder, so every call on this tool fails
            ' at the open.
            Dim db As New DBTOOL.cDBTOOL(1, 1, 0, file, "")
            Dim dt As DataTable = Nothing

            ' Each helper reports failure by returning a negative value, not by throwing.
            Assert.True(db.SqlSelect("Select 1", dt) < 0)
            Assert.True(db.SqlExecuteNoQuery("Delete From T070PdtMst") < 0)
            db.close()
            ' Two failed calls give two recorded message boxes, one per failure.
            Assert.Equal(2, t.Messages.Count)
            ' The failed open must not leave an empty database file behind.
            Assert.False(System.IO.File.Exists(file))
        End Using
    End Sub

    <Fact>
    Public Sub Text_over_the_size_is_cut_to_that_size()
        Using t As New TestSupport
            Dim db As New DBTOOL.cDBTOOL(1, 1, 0, Path.Combine(t.Folder, "none.mdb"), "")
            ' Thirty one-character kana against a size of 20.
            Dim name As String = New String("あ"c, 30)
            Dim memo As String = New String("あ"c, 70)

            db.Check_String(name, 20)
            db.Check_String_memo(memo, 60)

            ' The cut counts characters, not bytes: 30 あ become 20 characters; a two-byte count
            ' would have left 10.
            Assert.Equal(20, name.Length)
            Assert.Equal(60, memo.Length)
        End Using
    End Sub

    <Fact>
    Public Sub A_csv_line_reads_back_with_commas_and_quotes()
        Using t As New TestSupport
            ' No database file exists here; the CSV round trip is expected to need none.
            Dim db As New DBTOOL.cDBTOOL(1, 1, 0, Path.Combine(t.Folder, "none.mdb"), "")
            Dim product As New TBL_TELMEVEX_T070PdtMst_Class(db)
            Dim line As String = Nothing
            product.Clear()
            product.s_login_user_id = "YU01"
            product.s_shohin_cd = "G01"
            ' A doubled quote and a comma inside one field, the two cases a CSV line must escape.
            product.s_shohin_nm = "Apple ""Fuji"", red"
            product.Check()
            product.Cat_Csv(line)

            ' Clear between export and import, so every value asserted below comes from the line
            ' alone.
            product.Clear()
            ' The member and PC ids come from the arguments, not from the line: s_com_member_id is
            ' never set before export, yet it reads back as M001.
            product.Cut_Csv(line, "M001", "PC01")

            Assert.Equal("M001|YU01|G01|Apple ""Fuji"", red", product.s_com_member_id & "|" & product.s_login_user_id & "|" & product.s_shohin_cd & "|" & product.s_shohin_nm)
        End Using
    End Sub

End Class
