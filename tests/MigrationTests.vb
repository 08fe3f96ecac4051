Imports DORVETIX

''' <summary>
''' Runs through Sub_Run as Form1's buttons do: direct migration, import, and the clean-up on exit.
''' </summary>
Public Class MigrationTests

    ''' <summary>
    ''' The ten tables that hold one row per user, keyed by login_user_id, which the template copy
    ''' and the clean-up on exit must both cover.
    ''' </summary>
    Private Shared ReadOnly PerUserTables As String() = {"T070UsrLinMst", "T070MemberLinDic", "T070CndSummary", "T070MstPrintrStg", "T070PodStg", "T070PrtLblCnfMst", "T070SepDefLdgShtMstBDw", "T070SepDefLdgShtMstHer", "T070SysControl", "T070MstMailText"}

    ''' <summary>Form1's start: settings, then the member lookup.</summary>
    Friend Shared Function Connect(ByVal t As TestSupport) As String
        ' A fresh target is laid out on each call, so one TestSupport can connect only once: the
        ' copy of its Settings.xml refuses to overwrite.
        Dim target As String = t.MakeTarget()
        Dim member_id As String = Nothing, member_nm As String = Nothing
        ' The module's target folder must be set before Sub_Run_Init, which reads that folder's
        ' settings.
        DORVETIX_Module.s_Run_saki_fold_id = target
        Sub_Run_Init()
        Sub_Run_Init_com_member_nm(member_id, member_nm)
        ' The path returned is the target database the tests query directly with SQL.
        Return Path.Combine(target, "target.mdb")
    End Function

    Private Shared Function Count(ByVal db As String, ByVal table As String, ByVal user As String) As Integer
        ' The user id is pasted into the SQL text; the tests pass only fixed ids.
        Return CInt(TestSupport.Scalar(db, "Select Count(*) From " & table & " Where login_user_id = '" & user & "'"))
    End Function

    <Fact>
    Public Sub Direct_migration_copies_the_template_and_exit_removes_it()
        Using t As New TestSupport
            Dim db As String = Connect(t)
            Dim source As String = t.MakeYpSource()
            Dim csv As String = Path.Combine(t.Folder, "csv")

            ' Direct migration writes into the target, yet its stamps still go to the csv folder's
            ' Settings.xml, as the stamp check below shows.
            Sub_Run(0, 0, 0, source, "secret", csv)

            Assert.Contains("移行処理|処理が正常に完了しました", t.Messages)
            ' The new user YU01 is a copy of the template U999 in every per-user table, owned by
            ' the exporters' login group, with the user's own name, mail text and payment name.
            For Each table As String In PerUserTables
                Assert.Equal(1, Count(db, table, "YU01"))
            Next
            ' The name, mail address, to-address and payment name come from MST_USER's USER_NAME,
            ' USER_EMAIL_ADDRESS, EM_SEND_TO_ADR and EXC_ACCOUNT_NAME.
            Assert.Equal("Taro| |taro@example.jp", TestSupport.Scalar(db, "Select login_user_name || '|' || login_group_id || '|' || e_mail From T070UsrLinMst Where login_user_id = 'YU01'"))
            Assert.Equal("to@example.jp", TestSupport.Scalar(db, "Select mail_address_to_free From T070MstMailText Where login_user_id = 'YU01'"))
            Assert.Equal("Kanyu", TestSupport.Scalar(db, "Select kanyusya_nm From T070PodStg Where login_user_id = 'YU01'"))
            Assert.Equal("Apple", TestSupport.Scalar(db, "Select shohin_nm From T070PdtMst Where login_user_id = 'YU01'"))
            Assert.Equal(1, Count(db, "T070CliMst", "YU01"))
            Assert.EndsWith(" 1件", TestSupport.Stamp(csv, "Insert_User_DateTime"))
            ' One template user, U999, was found.
            Assert.Equal(1, DORVETIX_Module.i_Iko_setting_pot)

            ' 戻る after a run that wrote to the target: the template user goes, the new one stays.
            Sub_Run(1, -1, -1, "", "", "")

            For Each table As String In PerUserTables
                ' All ten per-user tables lose U999's rows, not only the user table.
                Assert.Equal(0, Count(db, table, "U999"))
            Next
            Assert.Equal(1, Count(db, "T070UsrLinMst", "YU01"))
            Assert.EndsWith(" 1件", TestSupport.Stamp(csv, "Insert_User_Delete_DateTime"))
        End Using
    End Sub

    <Fact>
    Public Sub Exit_removes_more_template_users_than_twice_the_first_capacity()
        Using t As New TestSupport
            Dim db As String = Connect(t)
            ' Thirty-nine extra users carry the template name, so with U999 the run finds 40.
            For i As Integer = 1 To 39
                TestSupport.Sql(db, "Insert Into T070UsrLinMst (com_member_id, com_pc_id, login_user_id, login_user_name, login_group_id, del_kbn, shiharai_kigen) Values ('M001', 'PC01', 'T" & i & "', '移行用初期設定', 'G01', '0', 0)")
            Next

            Sub_Run(0, 0, 0, t.MakeYpSource(), "secret", Path.Combine(t.Folder, "csv"))
            Sub_Run(1, -1, -1, "", "", "")

            Assert.Equal(40, DORVETIX_Module.i_Iko_setting_pot)
            ' Every user with the template name is gone, matched by name.
            Assert.Equal("0", TestSupport.Scalar(db, "Select Count(*) From T070UsrLinMst Where login_user_name = '移行用初期設定'"))
            ' No box titled 例外 appeared, so the clean-up of 40 templates ran without an exception.
            Assert.DoesNotContain(t.Messages, Function(m) m.StartsWith("例外"))
        End Using
    End Sub

End Class
