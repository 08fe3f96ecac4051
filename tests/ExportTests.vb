Imports DORVETIX

''' <summary>
''' Export mode (移行元から出力) through Sub_Run, for each source kind, and the refusals it checks.
''' </summary>
Public Class ExportTests

    ''' <summary>
    ''' Export writes one file per table, named after the table, with no header line, so Single
    ''' below means exactly one data row.
    ''' </summary>
    Private Shared Function Lines(ByVal csv As String, ByVal name As String) As String()
        Return File.ReadAllLines(Path.Combine(csv, name & ".csv"))
    End Function

    <Fact>
    Public Sub Yp_export_writes_csv_and_settings_read_back_by_import_mode()
        Using t As New TestSupport
            Dim source As String = t.MakeYpSource()
            Dim csv As String = Path.Combine(t.Folder, "csv")
            Dim kbn As Integer, fold As String = Nothing, password As String = Nothing

            ' The third argument picks the source kind: 0 here for YP, 1 for EB and 2 for EP in
            ' the tests below.
            Sub_Run(0, 1, 0, source, "secret", csv)

            ' Messages holds each closed box as title|text.
            Assert.Contains("移行処理|処理が正常に完了しました", t.Messages)
            ' Source user U01 comes out as YU01: the user key gains the prefix Y.
            Assert.Contains("""YU01"",""Taro""", Lines(csv, "YPRUSER").Single())
            Assert.Contains("""YU01"",""G01"",""Apple""", Lines(csv, "T070PdtMst").Single())
            Assert.Contains("""Hanako""", Lines(csv, "T070CliMst").Single())
            ' The folder's Settings.xml records the source kind and folder; the password comes
            ' back as ****** rather than the secret passed in.
            Assert.Equal(0, New XMLTOOL.cXMLTOOL().Sub_Run_moto_Settings_get(kbn, fold, password, csv))
            Assert.Equal(0, kbn)
            Assert.Equal(source, fold)
            Assert.Equal("******", password)
        End Using
    End Sub

    <Fact>
    Public Sub Eb_export_writes_owner_keys_names_and_groups()
        Using t As New TestSupport
            Dim source As String = t.MakeEbSource()
            Dim csv As String = Path.Combine(t.Folder, "csv")

            Sub_Run(0, 1, 1, source, "secret", csv)

            Assert.Contains("移行処理|処理が正常に完了しました", t.Messages)
            ' The user key joins the two customer codes 12 and 34 as B12_34, and the name joins
            ' company and department with a full-width colon.
            Assert.Contains("""B12_34"",""Shop：Sales""", Lines(csv, "YPRUSER").Single())
            Assert.Contains("""B12_34"",""H1"",""Tea""", Lines(csv, "T070PdtMst").Single())
            Dim clients As String() = Lines(csv, "T070CliMst")
            Assert.Equal(2, clients.Length)
            ' The sender's prefecture and city make the first address line, the rest the next.
            Assert.Contains("""BN0007"",""Dept"",""Sender""", clients(0))
            ' Prefecture and city are joined with a full-width space.
            Assert.Contains("""東京都　千代田区"",""丸の内""", clients(0))
            Assert.Contains("""BT0042""", clients(1))
            ' The group without detail rows still comes out, pointing at no recipient.
            Dim groups As String() = Lines(csv, "T070GrpDlivryPlcMst")
            Assert.Equal(2, groups.Length)
            ' GR1's one detail row names recipient seq 0042, so the group row points at BT0042.
            Assert.Contains("""GR1"",""Friends"",""1"",""BT0042""", groups(0))
            ' GR2's recipient field is the bare BT prefix with nothing after it.
            Assert.Contains("""GR2"",""Empty"",""1"",""BT""", groups(1))
            Assert.Contains("""Fragile""", Lines(csv, "T070AtcMst").Single())
            ' The System stamp holds the source kind passed in, 1 for EB.
            Assert.Equal("1", TestSupport.Stamp(csv, "System"))

            ' Senders without recipients still come out; a backslash in the code becomes "_".
            ' An address split over two lines keeps its last char when the first line ends short.
            TestSupport.Sql(Path.Combine(source, "db", "rdbehs1.mdb"), "Delete From mbOtodoke; Update gb_donyukokyaku Set ehk_cod = '1\2';" &
                "Update mbNiokuri Set clnthojo_name = '丸の内1丁目1番1号グラントウキョウノースタワー101'")
            ' The second run writes into the same csv folder and replaces the first run's files.
            Sub_Run(0, 1, 1, source, "secret", csv)
            Dim sender As String = Lines(csv, "T070CliMst").Single()
            ' With ehk_cod 1\2, the key becomes B1_2_34: the backslash turns into _ before the
            ' codes are joined.
            Assert.Contains("""B1_2_34""", sender)
            Assert.Contains("""BN0007""", sender)
            Assert.Contains("""丸の内1丁目1番1号グラン"",""トウキョウノースタワー101""", sender)
        End Using
    End Sub

    <Fact>
    Public Sub Ep_export_reads_the_database_its_xml_names()
        Using t As New TestSupport
            Dim source As String = Path.Combine(t.Folder, "ep")
            Dim db As String = Path.Combine(source, "ep.db")
            Dim csv As String = Path.Combine(t.Folder, "csv")
            ' EP has no fixed database path; the copied XML below is what points the run at this
            ' file.
            TestSupport.MakeDatabase(db, "sources/ep.sql")
            ' The member's validity runs from 20000101 to 99991231, so it is in force on any test
            ' date.
            TestSupport.Sql(db, "Insert Into emddaityo Values ('EP1', 'Member', '00', '20000101', '99991231');" &
                "Insert Into emddaityo_kk (commember_id, comkyk_cd, combmn_cd, comkoknm_knj, combmnnm_knj, combmn_uncin_kbn, comtekiyostr_ymd, comtekiyoend_ymd) Values ('EP1', 'K01', 'B01', 'Corp', 'Branch', '0', '20000101', '99991231');" &
                "Insert Into emkhinmei (comkyk_cd, combmn_cd, hinmei_cd, hinmei_knj, juryo, tanka, kosu_henkanmae, kosu_henkango) Values ('K01', 'B01', 'P1', 'Rice', 2.5, 300, 1, 1);" &
                "Insert Into emkniokuri (comkyk_cd, combmn_cd, niokuri_cd, niokurinm1_knj) Values ('K01', 'B01', 'S1', 'Sender');" &
                "Insert Into emktodsaki (comkyk_cd, combmn_cd, todoke_cd, todokenm1_knj, todokeadr1_knj) Values ('K01', 'B01', 'D1', 'Dest', 'Osaka');")
            Directory.CreateDirectory(Path.Combine(source, "bin"))
            ' The stub XML names C:\eHakko\ep.db; that text is replaced with the temporary
            ' database path.
            File.WriteAllText(Path.Combine(source, "bin", "EHASSO_PRO_DB.xml"), File.ReadAllText(Path.Combine(TestSupport.RepoRoot, "stubs", "sources", "EHASSO_PRO_DB.xml")).Replace("C:\eHakko\ep.db", db))

            Sub_Run(0, 1, 2, source, "secret", csv)

            Assert.Contains("移行処理|処理が正常に完了しました", t.Messages)
            ' EP user keys are P plus contract and department codes: K01 and B01 give PK01_B01.
            Assert.Contains("""PK01_B01""", Lines(csv, "YPRUSER").Single())
            Assert.Contains("""PK01_B01"",""P1"",""Rice""", Lines(csv, "T070PdtMst").Single())
            ' Only recipients: the sender step is off.
            Assert.Contains("""PTD1""", Lines(csv, "T070CliMst").Single())
        End Using
    End Sub

    <Fact>
    Public Sub Yp_methods_choose_own_or_shared_masters()
        Using t As New TestSupport
            ' The two values fill MST_MYCOMP's two method columns after Y1: goods method 1,
            ' customer method 2.
            Dim source As String = t.MakeYpSource("'1', '2'")
            Dim db As String = Path.Combine(source, "V4.1", "Database", "userdata.mdb")
            Dim csv As String = Path.Combine(t.Folder, "csv")
            ' Jiro has no goods and no customers of his own.
            TestSupport.Sql(db, "Insert Into MST_USER (USER_CODE, USER_NAME) Values ('U02', 'Jiro')")

            Sub_Run(0, 1, 0, source, "secret", csv)

            ' METHOD_GOODS "1": each product goes to its own user only; METHOD_CUST "2": every
            ' customer goes to every user.
            Assert.Contains("""YU01""", Lines(csv, "T070PdtMst").Single())
            ' One customer times two users gives 2 lines.
            Assert.Equal(2, Lines(csv, "T070CliMst").Length)
        End Using
    End Sub

    <Fact>
    Public Sub Export_refusals_write_no_csv()
        Using t As New TestSupport
            Dim csv As String = Path.Combine(t.Folder, "csv")

            ' A trading-stop value of 09 instead of the default 00 makes EB export refuse.
            Sub_Run(0, 1, 1, t.MakeEbSource("09"), "secret", csv)
            Assert.Contains("移行元|取引停止です", t.Messages)

            Dim yp As String = t.MakeYpSource()
            ' With MST_MYCOMP emptied, YP export finds no settings row.
            TestSupport.Sql(Path.Combine(yp, "V4.1", "Database", "userdata.mdb"), "Delete From MST_MYCOMP")
            Sub_Run(0, 1, 0, yp, "secret", csv)
            Assert.Contains("移行元|ゆうプリの設定がありません", t.Messages)

            ' A user table without a column that the select names stops the run instead of passing for an empty table.
            TestSupport.Sql(Path.Combine(yp, "V4.1", "Database", "userdata.mdb"), "Insert Into MST_MYCOMP Values ('Y1', '1', '1'); Alter Table MST_USER Drop Column USER_KANA_NAME")
            ' No message is asserted for this run; the checks at the end still require that it
            ' wrote no CSV and did not succeed.
            Sub_Run(0, 1, 0, yp, "secret", csv)

            ' The folder does not exist, so no EHASSO_PRO_DB.xml can name a database.
            Sub_Run(0, 1, 2, Path.Combine(t.Folder, "none"), "secret", csv)
            Assert.Contains("移行処理|移行元のデータベース設定がありません", t.Messages)

            ' Directory.GetFiles throws on a missing folder, so this also requires that the
            ' refused runs created the csv folder but put no file in it.
            Assert.Empty(Directory.GetFiles(csv))
            Assert.DoesNotContain("移行処理|処理が正常に完了しました", t.Messages)
        End Using
    End Sub

End Class
