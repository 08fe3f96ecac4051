Imports DORVETIX

''' <summary>
''' Import mode (ゆうプリＲへ取込) of a folder exported by the program, and the branches it rests on.
''' </summary>
Public Class ImportTests

    ''' <summary>
    ''' Every test here imports the same EB export, which itself already adds one success message.
    ''' </summary>
    Private Shared Function Exported(ByVal t As TestSupport) As String
        Dim csv As String = Path.Combine(t.Folder, "csv")
        Sub_Run(0, 1, 1, t.MakeEbSource(), "secret", csv)
        Return csv
    End Function

    ''' <summary>
    ''' Counting only B12_34's rows keeps the template user and any other rows out of the numbers.
    ''' </summary>
    Private Shared Function Rows(ByVal db As String, ByVal table As String) As Integer
        Return CInt(TestSupport.Scalar(db, "Select Count(*) From " & table & " Where login_user_id = 'B12_34'"))
    End Function

    <Fact>
    Public Sub Import_creates_the_user_from_the_template_and_a_second_import_updates()
        Using t As New TestSupport
            Dim csv As String = Exported(t)
            Dim db As String = MigrationTests.Connect(t)

            ' The source folder is empty because import reads only the csv folder; ****** is the
            ' masked password that export stored there.
            Sub_Run(0, 2, 1, "", "******", csv)

            ' Two success messages: one from the export in Exported, one from this import.
            Assert.Equal(2, t.Messages.Where(Function(m) m = "移行処理|処理が正常に完了しました").Count())
            ' The group reads back as a single space, not the template's group.
            Assert.Equal("Shop：Sales| ", TestSupport.Scalar(db, "Select login_user_name || '|' || login_group_id From T070UsrLinMst Where login_user_id = 'B12_34'"))
            ' SysControl, mail text and print settings exist only as copies of the template user,
            ' so each count of 1 shows the copy was made.
            Assert.Equal(1, Rows(db, "T070SysControl"))
            Assert.Equal(1, Rows(db, "T070MstMailText"))
            Assert.Equal(1, Rows(db, "T070PodStg"))
            Assert.Equal(1, Rows(db, "T070PdtMst"))
            Assert.Equal(2, Rows(db, "T070CliMst"))
            Assert.Equal(2, Rows(db, "T070GrpDlivryPlcMst"))
            Assert.Equal(1, Rows(db, "T070AtcMst"))
            Assert.NotEqual("", TestSupport.Stamp(csv, "Insert_Start_DateTime"))
            ' Count stamps end in the number of rows, here 1 user and 2 groups.
            Assert.EndsWith(" 1件", TestSupport.Stamp(csv, "Insert_User_DateTime"))
            Assert.EndsWith(" 2件", TestSupport.Stamp(csv, "Insert_T070GrpDlivryPlcMst_DateTime"))

            ' The changed name lets the second import show that it overwrites existing rows.
            TestSupport.Sql(db, "Update T070PdtMst Set shohin_nm = 'Old'")
            Sub_Run(0, 2, 1, "", "******", csv)

            Assert.Equal(1, Rows(db, "T070UsrLinMst"))
            Assert.Equal(1, Rows(db, "T070MstMailText"))
            Assert.Equal(1, Rows(db, "T070PodStg"))
            Assert.Equal(1, Rows(db, "T070PdtMst"))
            Assert.Equal(2, Rows(db, "T070CliMst"))
            Assert.Equal(2, Rows(db, "T070GrpDlivryPlcMst"))
            ' Tea is back and every count is still 1 or 2, so the re-import updated rows rather
            ' than adding them.
            Assert.Equal("Tea", TestSupport.Scalar(db, "Select shohin_nm From T070PdtMst"))
        End Using
    End Sub

    <Fact>
    Public Sub Import_without_template_user_inserts_the_user_and_skips_missing_files()
        Using t As New TestSupport
            Dim csv As String = Exported(t)
            Dim db As String = MigrationTests.Connect(t)
            ' Without template U999 the user row is inserted on its own, and the tables copied
            ' from the template stay empty.
            TestSupport.Sql(db, "Delete From T070UsrLinMst Where login_user_id = 'U999'")
            ' A missing table file is skipped; the run still ends in success.
            File.Delete(Path.Combine(csv, "T070AtcMst.csv"))

            Sub_Run(0, 2, 1, "", "******", csv)

            Assert.Equal(2, t.Messages.Where(Function(m) m = "移行処理|処理が正常に完了しました").Count())
            ' No template user was found, so the template count stays 0.
            Assert.Equal(0, DORVETIX_Module.i_Iko_setting_pot)
            Assert.Equal("Shop：Sales| ", TestSupport.Scalar(db, "Select login_user_name || '|' || login_group_id From T070UsrLinMst Where login_user_id = 'B12_34'"))
            Assert.Equal(0, Rows(db, "T070SysControl"))
            Assert.Equal(1, Rows(db, "T070PdtMst"))
            Assert.Equal(0, Rows(db, "T070AtcMst"))
            ' The element exists but stays empty for the skipped table.
            Assert.Equal("", TestSupport.Stamp(csv, "Insert_T070AtcMst_DateTime"))
        End Using
    End Sub

    <Fact>
    Public Sub Import_refuses_a_folder_without_settings_and_stops_when_cancelled()
        Using t As New TestSupport
            Dim csv As String = Exported(t)
            Dim db As String = MigrationTests.Connect(t)
            Dim tool As TELMEVEX_TELMEVEX_TOOL_Class

            ' Cancelled (Form2's 中止) before the first step: START is stamped, nothing is read.
            DORVETIX_Module.mThread_run_kbn = 0
            ' The four arrays have 16 empty entries each, indices 0 to 15.
            tool = New TELMEVEX_TELMEVEX_TOOL_Class(2, "M001", "PC01", csv, 0, Path.Combine(Path.GetDirectoryName(db), "target.mdb"), "移行用初期設定", 0, New String(15) {}, New String(15) {}, New String(15) {}, New String(15) {}, "")
            ' The cancelled run returns -1.
            Assert.Equal(-1, tool.Sub_Run_Saki_Get())
            Assert.NotEqual("", TestSupport.Stamp(csv, "Insert_Start_DateTime"))
            Assert.Equal(0, Rows(db, "T070UsrLinMst"))

            ' The Settings.xml removed here is the one export wrote and the cancelled run stamped.
            File.Delete(Path.Combine(csv, "Settings.xml"))
            Sub_Run(0, 2, 1, "", "******", csv)

            Assert.Contains("移行処理|ゆうプリＲの移行用設定ファイルがありません", t.Messages)
            Assert.Equal(0, Rows(db, "T070UsrLinMst"))
            Assert.Equal(0, Rows(db, "T070PdtMst"))
        End Using
    End Sub

End Class
