Imports DORVETIX

''' <summary>
''' The start job: Sub_Run_Init reads the target's settings, then the member lookup that Form1's
''' timer runs finds the target's member.
''' </summary>
Public Class StartTests

    Private Shared Sub Start(ByVal target As String, ByRef member_id As String, ByRef member_nm As String)
        ' Order matters: the folder first, since Sub_Run_Init reads that folder's settings, and
        ' Init before the lookup.
        DORVETIX_Module.s_Run_saki_fold_id = target
        Sub_Run_Init()
        Sub_Run_Init_com_member_nm(member_id, member_nm)
    End Sub

    <Fact>
    Public Sub Start_finds_the_target_member_and_its_pc()
        Using t As New TestSupport
            Dim target As String = t.MakeTarget()
            Dim db As String = Path.Combine(target, "target.mdb")
            Dim member_id As String = Nothing, member_nm As String = Nothing

            Start(target, member_id, member_nm)

            Assert.Equal(TestSupport.Scalar(db, "Select com_member_id From T070MemberDic"), member_id)
            ' The returned name is the member name and the PC name joined with two spaces.
            Assert.Equal(TestSupport.Scalar(db, "Select com_member_nm || '  ' || com_pc_nm From T070MemberDic"), member_nm)
            ' A successful start shows no message box.
            Assert.Empty(t.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub Start_without_a_valid_member_gives_empty_values()
        Using t As New TestSupport
            Dim target As String = t.MakeTarget()
            Dim member_id As String = Nothing, member_nm As String = Nothing

            ' With apl_tmt_ymd moved to 20000101 the member row no longer counts as valid.
            TestSupport.Sql(Path.Combine(target, "target.mdb"), "Update T070MemberDic Set apl_tmt_ymd = 20000101")
            Start(target, member_id, member_nm)
            Assert.Equal("", member_id)
            Assert.Equal("", member_nm)

            ' A target folder that does not exist gives empty values too, and no message box.
            Start(Path.Combine(t.Folder, "no-target"), member_id, member_nm)
            Assert.Equal("", member_id)
            Assert.Equal("", member_nm)
            Assert.Empty(t.Messages)
        End Using
    End Sub

End Class
