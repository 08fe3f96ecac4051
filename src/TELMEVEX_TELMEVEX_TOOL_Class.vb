''' <summary>
''' Reads the CSV folder written by the exporters into the target database: users, products,
''' customers, groups and notes. New users are copied from the migration-template users, which
''' Sub_Run_Saki_delete removes again on exit.
''' </summary>
Public Class TELMEVEX_TELMEVEX_TOOL_Class
    '移行先への取込
#Region "初期値"
    ''' <summary>
    ''' Handed unchanged as the first argument to every cDBTOOL this class opens, in both
    ''' Sub_Run_Saki_Get and Sub_Run_Saki_delete. No method here branches on it.
    ''' </summary>
    Dim i_Run_Wr_kbn As Integer = 0 '0:全て 2:取込 -1:削除
    ''' <summary>
    ''' Together with s_Telmevex_com_pc_id below, this is the member and PC that the template-user
    ''' lookup filters by and that each CSV line is cut with, so every imported row is filed under
    ''' this pair.
    ''' </summary>
    Dim s_Telmevex_com_member_id As String = ""
    Dim s_Telmevex_com_pc_id As String = ""

    ''' <summary>
    ''' Folder that holds YPRUSER.csv, the table CSVs and the Settings.xml the import stamps. Paths
    ''' are built by appending a backslash and the file name, so "C:\mig" yields
    ''' "C:\mig\YPRUSER.csv". Get_iko hands this same folder back as the folder for the delete
    ''' stamp.
    ''' </summary>
    Dim s_Run_moto_csv_fold_id As String = ""

    ''' <summary>
    ''' Passed with s_Run_saki_file_id, as they stand, to cDBTOOL to open the target database.
    ''' Nothing else in the class reads either value.
    ''' </summary>
    Dim i_Run_saki_SQLType As Integer = 0
    Dim s_Run_saki_file_id As String = ""

    ''' <summary>
    ''' The template users handed in by the caller. Only Sub_Run_Saki_delete reads the ids, and it
    ''' stamps the Settings.xml in s_Iko_setting_Bkup_fold_id.
    ''' </summary>
    Dim s_Iko_setting_login_user_name As String = ""
    ''' <summary>
    ''' Number of entries Sub_Run_Saki_delete reads from each of the four arrays below, indexes 0 to
    ''' i_Iko_setting_pot - 1. If an array is shorter than that, or is Nothing while the count is
    ''' above 0, its loop raises. The delete then shows its message and returns -1, and the users
    ''' before that index are already removed.
    ''' </summary>
    Dim i_Iko_setting_pot As Integer = 0
    ''' <summary>
    ''' Index i in each of these four arrays describes the same template user. Sub_Run_Saki_delete
    ''' passes the four values at one index together as that user's key.
    ''' </summary>
    Dim s_Iko_setting_com_member_id() As String = Nothing
    Dim s_Iko_setting_com_pc_id() As String = Nothing
    Dim s_Iko_setting_login_group_id() As String = Nothing
    Dim s_Iko_setting_login_user_id() As String = Nothing
    ''' <summary>
    ''' Only Sub_Run_Saki_delete uses this folder, to write its User_Delete stamp, and no CSV is
    ''' read from it. It can therefore differ from s_Run_moto_csv_fold_id, though Get_iko offers
    ''' that folder for it.
    ''' </summary>
    Dim s_Iko_setting_Bkup_fold_id As String = ""

    ''' <summary>
    ''' The template users found by the last Sub_Run_Saki_Get, handed back through Get_pot and
    ''' Get_iko. New users are copied from the first of them.
    ''' </summary>
    Dim i_Iko_get_pot As Integer = 0
    ''' <summary>
    ''' Sub_Run_Saki_Get reallocates these only when its lookup finds rows, so after a run that
    ''' finds none they still hold an earlier run's users. i_Iko_get_pot is reset to 0 at the start
    ''' of every run, and the import copies from these arrays only when that count is above 0.
    ''' </summary>
    Dim s_Iko_get_com_member_id() As String = Nothing
    Dim s_Iko_get_com_pc_id() As String = Nothing
    Dim s_Iko_get_login_group_id() As String = Nothing
    Dim s_Iko_get_login_user_id() As String = Nothing

    ''' <summary>
    ''' A single space, the login group the exporters write on every row. A new user gets it, so the
    ''' imported rows are that user's own.
    ''' </summary>
    Dim s_Def_group_id As String = " "
#End Region

#Region "初期処理"

    ''' <summary>
    ''' Only stores the settings. Nothing is opened until a run.
    ''' </summary>
    Public Sub New(ByVal i_P_Wr_kbn As Integer, _
                   ByVal s_P_com_member_id As String, ByVal s_P_com_pc_id As String, _
                   ByVal s_P_Run_moto_csv_fold_id As String, _
                   ByVal i_P_saki_SQLType As Integer, _
                   ByVal s_P_saki_file_id As String, _
                   ByVal s_P_Iko_setting_login_user_name As String, _
                   ByVal i_P_Iko_setting_pot As Integer, _
                   ByVal s_P_Iko_setting_com_member_id() As String, _
                   ByVal s_P_Iko_setting_com_pc_id() As String, _
                   ByVal s_P_Iko_setting_login_group_id() As String, _
                   ByVal s_P_Iko_setting_login_user_id() As String, _
                   ByVal s_P_Iko_setting_Bkup_fold_id As String)
        Try
            i_Run_Wr_kbn = i_P_Wr_kbn
            s_Telmevex_com_member_id = s_P_com_member_id
            s_Telmevex_com_pc_id = s_P_com_pc_id
            s_Run_moto_csv_fold_id = s_P_Run_moto_csv_fold_id

            i_Run_saki_SQLType = i_P_saki_SQLType
            s_Run_saki_file_id = s_P_saki_file_id

            s_Iko_setting_login_user_name = s_P_Iko_setting_login_user_name
            i_Iko_setting_pot = i_P_Iko_setting_pot
            ' Array parameters are stored as references. Any change the caller makes to these four
            ' arrays before Sub_Run_Saki_delete runs is therefore seen by it.
            s_Iko_setting_com_member_id = s_P_Iko_setting_com_member_id
            s_Iko_setting_com_pc_id = s_P_Iko_setting_com_pc_id
            s_Iko_setting_login_group_id = s_P_Iko_setting_login_group_id
            s_Iko_setting_login_user_id = s_P_Iko_setting_login_user_id
            s_Iko_setting_Bkup_fold_id = s_P_Iko_setting_Bkup_fold_id

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生900")
        End Try
    End Sub

    ''' <summary>
    ''' Connections live only inside the runs, so there is nothing to release. Always returns 0.
    ''' </summary>
    Public Function close() As Integer
        Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生901")
        Finally
        End Try
        Return 0
    End Function
#End Region

    ''' <summary>
    ''' Runs the whole import. It returns 0 when every step finishes, and -1 on a missing
    ''' Settings.xml, a failed step, an exception or cancellation. A missing CSV file skips its
    ''' step. Rows written by earlier steps stay in the target.
    ''' </summary>
    Public Function Sub_Run_Saki_Get() As Integer
        Dim i_ret As Integer = 0
        ' Reused for the stamps. It is 0 for START, then Sub_Run_Saki_USER_Get sets it to the
        ' number of users written, which goes into the User stamp. The table steps keep their own
        ' counts.
        Dim i_cnt As Integer = 0 'データの件数
        Dim i As Integer = 0

        ' One connection for the whole import, shared by every table class built below and by
        ' Sub_Run_Saki_USER_Get. It is opened only after the START stamp and the first stop check
        ' pass, and it is closed last in Finally.
        Dim cDBSaki As DBTOOL.cDBTOOL = Nothing
        Dim cXMLTOOL As XMLTOOL.cXMLTOOL = Nothing

        Dim cTELMEVEX_T070UsrLinMst As TBL_TELMEVEX_T070UsrLinMst_Class = Nothing
        Dim dt_T070UsrLinMst As DataTable = Nothing

        Dim cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class = Nothing
        Dim cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class = Nothing
        Dim cTELMEVEX_T070GrpDlivryPlcMst As TBL_TELMEVEX_T070GrpDlivryPlcMst_Class = Nothing
        Dim cTELMEVEX_T070AtcMst As TBL_TELMEVEX_T070AtcMst_Class = Nothing

        Try
            ' Shared progress text. Each step overwrites it with its number out of five, and the
            ' template lookup and the user import both run under step 1.
            mThread_run_msg = "ゆうプリＲ 取込中"
            ' Zeroed before anything can fail. An early exit then leaves Get_pot reporting no
            ' template users, rather than the count from an earlier run.
            i_Iko_get_pot = 0

            ' The START stamp also checks the folder and its Settings.xml, with their own
            ' messages, before anything is opened.
            cXMLTOOL = New XMLTOOL.cXMLTOOL
            i_cnt = 0
            ' START is stamped with a count of 0. Later stamps in the same Settings.xml carry a
            ' step name and that step's row count. Any negative result is folded to -1 and ends
            ' the run before a connection exists.
            i_ret = cXMLTOOL.Sub_Run_Saki_Settings_put(s_Run_moto_csv_fold_id, "START", i_cnt)
            If i_ret < 0 Then
                i_ret = -1
                Exit Try
            End If

            ' A value of 0 in the shared mThread_run_kbn ends the run with -1. These checks sit
            ' between steps and after each CSV line, so a stop takes effect only once the current
            ' line is fully written.
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            ' The arguments 1 and an empty string are passed as they stand. Sub_Run_Saki_delete
            ' opens its connection with the same call.
            cDBSaki = New DBTOOL.cDBTOOL(i_Run_Wr_kbn, 1, i_Run_saki_SQLType, s_Run_saki_file_id, "")

            ' The template users of this member and PC, found by their login user name.
            cTELMEVEX_T070UsrLinMst = New TBL_TELMEVEX_T070UsrLinMst_Class(cDBSaki)
            mThread_run_msg = "ゆうプリＲ 取込中[1/5] 利用者"
            cTELMEVEX_T070UsrLinMst.Clear()
            cTELMEVEX_T070UsrLinMst.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_T070UsrLinMst.s_com_pc_id = s_Telmevex_com_pc_id
            cTELMEVEX_T070UsrLinMst.s_login_user_name = s_Iko_setting_login_user_name
            ' Finds this member's and PC's users that carry the template login user name. A result
            ' at or below DB_NG fails the run. Any other result not above 0 is not an error; it
            ' only leaves i_Iko_get_pot at 0, so new users are later inserted bare instead of
            ' copied.
            i_ret = cTELMEVEX_T070UsrLinMst.T070UsrLinMst_Select_iko_setting(dt_T070UsrLinMst)
            If i_ret <= DB_NG Then
                i_ret = -1
                Exit Try
            End If
            If i_ret > 0 Then
                ' Zero-based arrays of exactly i_ret entries. With 3 rows, table rows 1 to 3 go to
                ' indexes 0 to 2, hence the i - 1 below.
                ReDim s_Iko_get_com_member_id(i_ret - 1)
                ReDim s_Iko_get_com_pc_id(i_ret - 1)
                ReDim s_Iko_get_login_group_id(i_ret - 1)
                ReDim s_Iko_get_login_user_id(i_ret - 1)
                For i = 1 To i_ret
                    ' Each Get loads row i into the class's public fields, replacing the member
                    ' and PC used as the filter. Those fields are then copied out into the arrays.
                    If cTELMEVEX_T070UsrLinMst.T070UsrLinMst_Get(dt_T070UsrLinMst, i) < 0 Then
                        i_ret = -1
                        Exit Try
                    End If
                    s_Iko_get_com_member_id(i - 1) = cTELMEVEX_T070UsrLinMst.s_com_member_id
                    s_Iko_get_com_pc_id(i - 1) = cTELMEVEX_T070UsrLinMst.s_com_pc_id
                    s_Iko_get_login_group_id(i - 1) = cTELMEVEX_T070UsrLinMst.s_login_group_id
                    s_Iko_get_login_user_id(i - 1) = cTELMEVEX_T070UsrLinMst.s_login_user_id
                Next i
                ' Set only after every entry is filled. A Get failure above therefore leaves the
                ' count at 0, and the partly filled arrays are never used.
                i_Iko_get_pot = i_ret
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            ' The user step runs only if YPRUSER.csv exists. When it does not, no User stamp is
            ' written and i_cnt stays 0. The four table steps make the same check inside
            ' Sub_Run_Saki_Csv_Get.
            If System.IO.File.Exists(s_Run_moto_csv_fold_id + "\YPRUSER.csv") Then
                i_ret = Sub_Run_Saki_USER_Get(cDBSaki, i_cnt)
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If
                ' Stamped only after every line of the file was written. A failure or stop inside
                ' Sub_Run_Saki_USER_Get exits the run before this point.
                i_ret = cXMLTOOL.Sub_Run_Saki_Settings_put(s_Run_moto_csv_fold_id, "User", i_cnt)
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            ' Each table class is built on the shared cDBSaki and handed on as four delegates
            ' bound to that one instance. The fields Cut_Csv fills are therefore the same fields
            ' the key check, Update and Insert then read.
            cTELMEVEX_T070PdtMst = New TBL_TELMEVEX_T070PdtMst_Class(cDBSaki)
            mThread_run_msg = "ゆうプリＲ 取込中[2/5] 商品"
            i_ret = Sub_Run_Saki_Csv_Get(cXMLTOOL, "T070PdtMst", AddressOf cTELMEVEX_T070PdtMst.Cut_Csv, _
                                         AddressOf cTELMEVEX_T070PdtMst.T070PdtMst_Select_key_check, _
                                         AddressOf cTELMEVEX_T070PdtMst.T070PdtMst_Update, AddressOf cTELMEVEX_T070PdtMst.T070PdtMst_Insert)
            If i_ret < 0 Then
                i_ret = -1
                Exit Try
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            cTELMEVEX_T070CliMst = New TBL_TELMEVEX_T070CliMst_Class(cDBSaki)
            mThread_run_msg = "ゆうプリＲ 取込中[3/5] 顧客"
            i_ret = Sub_Run_Saki_Csv_Get(cXMLTOOL, "T070CliMst", AddressOf cTELMEVEX_T070CliMst.Cut_Csv, _
                                         AddressOf cTELMEVEX_T070CliMst.T070CliMst_Select_key_check, _
                                         AddressOf cTELMEVEX_T070CliMst.T070CliMst_Update, AddressOf cTELMEVEX_T070CliMst.T070CliMst_Insert)
            If i_ret < 0 Then
                i_ret = -1
                Exit Try
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            cTELMEVEX_T070GrpDlivryPlcMst = New TBL_TELMEVEX_T070GrpDlivryPlcMst_Class(cDBSaki)
            mThread_run_msg = "ゆうプリＲ 取込中[4/5] グループ"
            i_ret = Sub_Run_Saki_Csv_Get(cXMLTOOL, "T070GrpDlivryPlcMst", AddressOf cTELMEVEX_T070GrpDlivryPlcMst.Cut_Csv, _
                                         AddressOf cTELMEVEX_T070GrpDlivryPlcMst.T070GrpDlivryPlcMst_Select_key_check, _
                                         AddressOf cTELMEVEX_T070GrpDlivryPlcMst.T070GrpDlivryPlcMst_Update, AddressOf cTELMEVEX_T070GrpDlivryPlcMst.T070GrpDlivryPlcMst_Insert)
            If i_ret < 0 Then
                i_ret = -1
                Exit Try
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            cTELMEVEX_T070AtcMst = New TBL_TELMEVEX_T070AtcMst_Class(cDBSaki)
            mThread_run_msg = "ゆうプリＲ 取込中[5/5] 記事"
            i_ret = Sub_Run_Saki_Csv_Get(cXMLTOOL, "T070AtcMst", AddressOf cTELMEVEX_T070AtcMst.Cut_Csv, _
                                         AddressOf cTELMEVEX_T070AtcMst.T070AtcMst_Select_key_check, _
                                         AddressOf cTELMEVEX_T070AtcMst.T070AtcMst_Update, AddressOf cTELMEVEX_T070AtcMst.T070AtcMst_Insert)
            If i_ret < 0 Then
                i_ret = -1
                Exit Try
            End If

            ' Checked once more after the last step. A stop raised after the notes file finishes
            ' still returns -1, even though every line and stamp was written.
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            ' Returns 0 only when every CSV present was imported and every stamp written. A file
            ' that is absent counts as done.
            i_ret = 0

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生902")
            i_ret = -1
        Finally
            ' Table classes close before the XML tool and the connection they were built on.
            ' Classes for steps never reached are still Nothing and are skipped, so an early exit
            ' closes only what it opened.
            If cTELMEVEX_T070UsrLinMst IsNot Nothing Then cTELMEVEX_T070UsrLinMst.close()
            If dt_T070UsrLinMst IsNot Nothing Then dt_T070UsrLinMst.Dispose()
            If cTELMEVEX_T070PdtMst IsNot Nothing Then cTELMEVEX_T070PdtMst.close()
            If cTELMEVEX_T070CliMst IsNot Nothing Then cTELMEVEX_T070CliMst.close()
            If cTELMEVEX_T070GrpDlivryPlcMst IsNot Nothing Then cTELMEVEX_T070GrpDlivryPlcMst.close()
            If cTELMEVEX_T070AtcMst IsNot Nothing Then cTELMEVEX_T070AtcMst.close()

            If cXMLTOOL IsNot Nothing Then cXMLTOOL.close()
            If cDBSaki IsNot Nothing Then cDBSaki.close()
        End Try
        Return i_ret
    End Function

#Region "ＣＳＶから移行先へ取込 利用者"
    ''' <summary>
    ''' YPRUSER.csv: one login user per line, keyed by USER_CODE. A user that does not exist yet is
    ''' copied from the first template user, or inserted when there is none. Then its name, e-mail,
    ''' mail text and payment settings are written from the line.
    ''' </summary>
    Function Sub_Run_Saki_USER_Get(ByRef cDBSaki As DBTOOL.cDBTOOL, _
                                   ByRef i_P_cnt As Integer) As Integer
        Dim i_ret As Integer = 0
        Dim sr As IO.StreamReader = Nothing
        Dim s_in_str As String = Nothing
        Dim b_PodStg As Boolean = False

        Dim cTELMEVEX_USER As TBL_TELMEVEX_USER_Class = Nothing
        Dim cTELMEVEX_T070UsrLinMst As TBL_TELMEVEX_T070UsrLinMst_Class = Nothing
        Dim dt_T070UsrLinMst As DataTable = Nothing
        Dim cTELMEVEX_T070MstMailText As TBL_TELMEVEX_T070MstMailText_Class = Nothing
        Dim dt_T070MstMailText As DataTable = Nothing
        Dim cTELMEVEX_T070PodStg As TBL_TELMEVEX_T070PodStg_Class = Nothing
        Dim dt_T070PodStg As DataTable = Nothing

        Try
            ' Stays -1 until the loop ends, so any exit inside it reports failure. i_P_cnt is
            ' zeroed so the caller's count covers this file only.
            i_ret = -1
            i_P_cnt = 0

            ' The four classes are built once on the caller's cDBSaki and reused for every line.
            ' The three target classes are cleared at the start of their sections, so no value
            ' carries over from one line to the next.
            cTELMEVEX_USER = New TBL_TELMEVEX_USER_Class(cDBSaki)
            cTELMEVEX_T070UsrLinMst = New TBL_TELMEVEX_T070UsrLinMst_Class(cDBSaki)
            cTELMEVEX_T070MstMailText = New TBL_TELMEVEX_T070MstMailText_Class(cDBSaki)
            cTELMEVEX_T070PodStg = New TBL_TELMEVEX_T070PodStg_Class(cDBSaki)

            ' UTF-8 without a byte order mark, one record per CRLF line, as the exporters write it.
            sr = New IO.StreamReader(s_Run_moto_csv_fold_id + "\YPRUSER.csv", New System.Text.UTF8Encoding(False))
            ' No line is skipped, so every line, the first included, is taken as a user record.
            ' ReadLine returns Nothing at the end of the file, and an empty file imports nothing
            ' and returns 0.
            s_in_str = sr.ReadLine()
            While s_in_str IsNot Nothing
                ' Fills the USER class from the line together with the run's member and PC ids.
                ' Every key and value written below for this line is taken from those fields.
                cTELMEVEX_USER.Cut_Csv(s_in_str, s_Telmevex_com_member_id, s_Telmevex_com_pc_id)

                '----------------------------------------------------------------------------
                '   ログインユーザー
                '----------------------------------------------------------------------------
                cTELMEVEX_T070UsrLinMst.Clear()
                cTELMEVEX_T070UsrLinMst.s_com_member_id = cTELMEVEX_USER.s_com_member_id
                cTELMEVEX_T070UsrLinMst.s_com_pc_id = cTELMEVEX_USER.s_com_pc_id
                cTELMEVEX_T070UsrLinMst.s_login_user_id = cTELMEVEX_USER.s_USER_CODE
                ' Looks the user up by member, PC and USER_CODE. A result at or below DB_NG fails
                ' the file, a positive count means the user exists, and any other result leads to
                ' creating the user below.
                i_ret = cTELMEVEX_T070UsrLinMst.T070UsrLinMst_Select_key_check(dt_T070UsrLinMst)
                If i_ret <= DB_NG Then
                    i_ret = -1
                    Exit Try
                End If
                If i_ret < 0 Then
                    ' Copying needs a template found by Sub_Run_Saki_Get. With none, the user is
                    ' inserted with only the id, name, e-mail, the single-space group and del_kbn
                    ' 0 set on top of Clear's blanks.
                    If i_Iko_get_pot > 0 Then
                        i_ret = Sub_Run_Saki_USER_copy(cDBSaki, cTELMEVEX_USER.s_USER_CODE, cTELMEVEX_USER.s_USER_NAME)
                    Else
                        cTELMEVEX_T070UsrLinMst.s_login_user_name = cTELMEVEX_USER.s_USER_NAME
                        cTELMEVEX_T070UsrLinMst.s_e_mail = cTELMEVEX_USER.s_USER_EMAIL_ADDRESS
                        cTELMEVEX_T070UsrLinMst.s_login_group_id = s_Def_group_id
                        cTELMEVEX_T070UsrLinMst.s_del_kbn = "0"
                        ' The new row names the user itself, in the same group, as its last
                        ' updater.
                        cTELMEVEX_T070UsrLinMst.s_koshin_login_group_id = s_Def_group_id
                        cTELMEVEX_T070UsrLinMst.s_koshin_login_user_id = cTELMEVEX_USER.s_USER_CODE
                        i_ret = cTELMEVEX_T070UsrLinMst.T070UsrLinMst_Insert()
                    End If
                    If i_ret < 0 Then
                        i_ret = -1
                        Exit Try
                    End If
                End If

                ' The whole row is read back, because Update writes every column. Only the name
                ' and e-mail come from the line.
                i_ret = cTELMEVEX_T070UsrLinMst.T070UsrLinMst_Select_key(dt_T070UsrLinMst)
                ' Here 0 also counts as failure, unlike the checks above. The user was found or
                ' created just before, so finding no row is treated as an error.
                If i_ret <= 0 Then
                    i_ret = -1
                    Exit Try
                End If
                ' Loading row 1 replaces the class's key fields with the stored values. The mail
                ' and payment sections below therefore take member, PC, group and user id from the
                ' database row, not from the line.
                If cTELMEVEX_T070UsrLinMst.T070UsrLinMst_Get(dt_T070UsrLinMst, 1) < 0 Then
                    i_ret = -1
                    Exit Try
                End If
                cTELMEVEX_T070UsrLinMst.s_login_user_name = cTELMEVEX_USER.s_USER_NAME
                cTELMEVEX_T070UsrLinMst.s_e_mail = cTELMEVEX_USER.s_USER_EMAIL_ADDRESS
                i_ret = cTELMEVEX_T070UsrLinMst.T070UsrLinMst_Update()
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If

                '----------------------------------------------------------------------------
                '   メール文面　EM_* は mail_* と同じ順
                '----------------------------------------------------------------------------
                cTELMEVEX_T070MstMailText.Clear()
                cTELMEVEX_T070MstMailText.s_com_member_id = cTELMEVEX_T070UsrLinMst.s_com_member_id
                cTELMEVEX_T070MstMailText.s_com_pc_id = cTELMEVEX_T070UsrLinMst.s_com_pc_id
                ' This is the stored user's group: s_Def_group_id for a user created above, or
                ' whatever group an existing user already had.
                cTELMEVEX_T070MstMailText.s_login_group_id = cTELMEVEX_T070UsrLinMst.s_login_group_id
                cTELMEVEX_T070MstMailText.s_login_user_id = cTELMEVEX_T070UsrLinMst.s_login_user_id
                ' No stored mail row is read first. Update or Insert therefore gets only Clear's
                ' blanks and the line's values, unlike the payment section below, which loads the
                ' existing row.
                cTELMEVEX_T070MstMailText.s_mail_address_to = cTELMEVEX_USER.s_EM_SEND_TO_CMB
                cTELMEVEX_T070MstMailText.s_mail_address_to_free = cTELMEVEX_USER.s_EM_SEND_TO_ADR
                cTELMEVEX_T070MstMailText.s_mail_address_cc = cTELMEVEX_USER.s_EM_SEND_CC_CMB
                cTELMEVEX_T070MstMailText.s_mail_address_cc_free = cTELMEVEX_USER.s_EM_SEND_CC_ADR
                cTELMEVEX_T070MstMailText.s_mail_address_bcc = cTELMEVEX_USER.s_EM_SEND_BC_CMB
                cTELMEVEX_T070MstMailText.s_mail_address_bcc_free = cTELMEVEX_USER.s_EM_SEND_BC_ADR
                cTELMEVEX_T070MstMailText.s_mail_subject_memo1 = cTELMEVEX_USER.s_EM_SUBJECT_MEMO_1
                cTELMEVEX_T070MstMailText.s_mail_subject_direct_sbt = cTELMEVEX_USER.s_EM_SUBJECT_CBDV_1
                cTELMEVEX_T070MstMailText.s_mail_subject_keisho = cTELMEVEX_USER.s_EM_SUBJECT_CBDV_2
                cTELMEVEX_T070MstMailText.s_mail_subject_memo2 = cTELMEVEX_USER.s_EM_SUBJECT_MEMO_2
                cTELMEVEX_T070MstMailText.s_mail_body_prefix = cTELMEVEX_USER.s_EM_LETTER_MEMO_1
                cTELMEVEX_T070MstMailText.s_mail_body_direct_sbt = cTELMEVEX_USER.s_EM_LETTER_CBDV_1
                cTELMEVEX_T070MstMailText.s_mail_body_keisho = cTELMEVEX_USER.s_EM_LETTER_CBDV_2
                cTELMEVEX_T070MstMailText.s_mail_body_text = cTELMEVEX_USER.s_EM_LETTER_MEMO_2
                cTELMEVEX_T070MstMailText.s_mail_body_text01 = cTELMEVEX_USER.s_EM_LETTER_TXT_01
                cTELMEVEX_T070MstMailText.s_mail_body_text02 = cTELMEVEX_USER.s_EM_LETTER_TXT_02
                cTELMEVEX_T070MstMailText.s_mail_body_text03 = cTELMEVEX_USER.s_EM_LETTER_TXT_03
                cTELMEVEX_T070MstMailText.s_mail_body_text04 = cTELMEVEX_USER.s_EM_LETTER_TXT_04
                cTELMEVEX_T070MstMailText.s_mail_body_text05 = cTELMEVEX_USER.s_EM_LETTER_TXT_05
                cTELMEVEX_T070MstMailText.s_mail_body_text06 = cTELMEVEX_USER.s_EM_LETTER_TXT_06
                cTELMEVEX_T070MstMailText.s_mail_body_text07 = cTELMEVEX_USER.s_EM_LETTER_TXT_07
                cTELMEVEX_T070MstMailText.s_mail_body_text08 = cTELMEVEX_USER.s_EM_LETTER_TXT_08
                cTELMEVEX_T070MstMailText.s_mail_body_text09 = cTELMEVEX_USER.s_EM_LETTER_TXT_09
                cTELMEVEX_T070MstMailText.s_mail_body_text10 = cTELMEVEX_USER.s_EM_LETTER_TXT_10
                cTELMEVEX_T070MstMailText.s_mail_body_combo01 = cTELMEVEX_USER.s_EM_LETTER_CMB_01
                cTELMEVEX_T070MstMailText.s_mail_body_combo02 = cTELMEVEX_USER.s_EM_LETTER_CMB_02
                cTELMEVEX_T070MstMailText.s_mail_body_combo03 = cTELMEVEX_USER.s_EM_LETTER_CMB_03
                cTELMEVEX_T070MstMailText.s_mail_body_combo04 = cTELMEVEX_USER.s_EM_LETTER_CMB_04
                cTELMEVEX_T070MstMailText.s_mail_body_combo05 = cTELMEVEX_USER.s_EM_LETTER_CMB_05
                cTELMEVEX_T070MstMailText.s_mail_body_combo06 = cTELMEVEX_USER.s_EM_LETTER_CMB_06
                cTELMEVEX_T070MstMailText.s_mail_body_combo07 = cTELMEVEX_USER.s_EM_LETTER_CMB_07
                cTELMEVEX_T070MstMailText.s_mail_body_combo08 = cTELMEVEX_USER.s_EM_LETTER_CMB_08
                cTELMEVEX_T070MstMailText.s_mail_body_combo09 = cTELMEVEX_USER.s_EM_LETTER_CMB_09
                cTELMEVEX_T070MstMailText.s_mail_body_combo10 = cTELMEVEX_USER.s_EM_LETTER_CMB_10
                cTELMEVEX_T070MstMailText.s_mail_body_suffix = cTELMEVEX_USER.s_EM_LETTER_MEMO_3
                cTELMEVEX_T070MstMailText.s_koshin_login_group_id = cTELMEVEX_T070UsrLinMst.s_login_group_id
                cTELMEVEX_T070MstMailText.s_kosin_login_user_id = cTELMEVEX_T070UsrLinMst.s_login_user_id
                ' A positive count updates the user's mail row; any other result above DB_NG
                ' inserts one.
                i_ret = cTELMEVEX_T070MstMailText.T070MstMailText_Select_key_check(dt_T070MstMailText)
                If i_ret <= DB_NG Then
                    i_ret = -1
                    Exit Try
                End If
                If i_ret > 0 Then
                    i_ret = cTELMEVEX_T070MstMailText.T070MstMailText_Update()
                Else
                    i_ret = cTELMEVEX_T070MstMailText.T070MstMailText_Insert()
                End If
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If

                '----------------------------------------------------------------------------
                '   代引・データ設定　対応する EXC_* / EXM_* のみ
                '----------------------------------------------------------------------------
                cTELMEVEX_T070PodStg.Clear()
                cTELMEVEX_T070PodStg.s_com_member_id = cTELMEVEX_T070UsrLinMst.s_com_member_id
                cTELMEVEX_T070PodStg.s_com_pc_id = cTELMEVEX_T070UsrLinMst.s_com_pc_id
                cTELMEVEX_T070PodStg.s_login_user_id = cTELMEVEX_T070UsrLinMst.s_login_user_id
                ' Keyed by member, PC and user id only; no group is set before the lookup.
                i_ret = cTELMEVEX_T070PodStg.T070PodStg_Select_key(dt_T070PodStg)
                If i_ret <= DB_NG Then
                    i_ret = -1
                    Exit Try
                End If
                ' An existing row is read first, so Update keeps the columns the line has no value
                ' for.
                b_PodStg = (i_ret > 0)
                If b_PodStg Then
                    If cTELMEVEX_T070PodStg.T070PodStg_Get(dt_T070PodStg, 1) < 0 Then
                        i_ret = -1
                        Exit Try
                    End If
                Else
                    ' Only a new row gets these values: the user's stored group, del_kbn 0, and
                    ' the user as its own updater. An existing row keeps the stored values the Get
                    ' above loaded for them.
                    cTELMEVEX_T070PodStg.s_login_group_id = cTELMEVEX_T070UsrLinMst.s_login_group_id
                    cTELMEVEX_T070PodStg.s_del_kbn = "0"
                    cTELMEVEX_T070PodStg.s_koshin_login_group_id = cTELMEVEX_T070UsrLinMst.s_login_group_id
                    cTELMEVEX_T070PodStg.s_koshin_login_user_id = cTELMEVEX_T070UsrLinMst.s_login_user_id
                End If
                ' These columns are taken from the line on both paths, blank or not. Every other
                ' column of an existing row keeps the value the Get loaded.
                cTELMEVEX_T070PodStg.s_kanyusya_nm = cTELMEVEX_USER.s_EXC_ACCOUNT_NAME
                cTELMEVEX_T070PodStg.s_furikae_account1 = cTELMEVEX_USER.s_EXC_ACCOUNT1
                cTELMEVEX_T070PodStg.s_furikae_account2 = cTELMEVEX_USER.s_EXC_ACCOUNT2
                cTELMEVEX_T070PodStg.s_furikae_account3 = cTELMEVEX_USER.s_EXC_ACCOUNT3
                cTELMEVEX_T070PodStg.s_sogo_account1 = cTELMEVEX_USER.s_EXC_PACCOUNT1
                cTELMEVEX_T070PodStg.s_sogo_account2 = cTELMEVEX_USER.s_EXC_PACCOUNT2
                cTELMEVEX_T070PodStg.s_sogo_account3 = cTELMEVEX_USER.s_EXC_PACCOUNT3
                cTELMEVEX_T070PodStg.s_daibiki_matome_id = cTELMEVEX_USER.s_EXM_ID
                cTELMEVEX_T070PodStg.s_daibiki_matome_user_cd = cTELMEVEX_USER.s_EXM_USERCODE
                cTELMEVEX_T070PodStg.s_daibiki_matome_pass = cTELMEVEX_USER.s_EXM_PASSWORD
                cTELMEVEX_T070PodStg.s_daibiki_matome_kyoku_cd = cTELMEVEX_USER.s_EXM_KPLACE
                cTELMEVEX_T070PodStg.s_dt_use_kbn = cTELMEVEX_USER.s_EXC_DTS_FLG
                cTELMEVEX_T070PodStg.s_dt_cm_data = cTELMEVEX_USER.s_EXC_CM_DATA
                cTELMEVEX_T070PodStg.s_dt_print_order_no_kbn = cTELMEVEX_USER.s_EXC_ORDER_FLG
                If b_PodStg Then
                    i_ret = cTELMEVEX_T070PodStg.T070PodStg_Update()
                Else
                    i_ret = cTELMEVEX_T070PodStg.T070PodStg_Insert()
                End If
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If

                ' Counted only after the user, mail and payment rows of the line all succeeded, so
                ' i_P_cnt is the number of users fully written.
                i_P_cnt = i_P_cnt + 1
                ' A stop is honoured only between lines; the current line's three sections are
                ' finished first.
                If mThread_run_kbn = 0 Then
                    i_ret = -1
                    Exit Try
                End If
                s_in_str = sr.ReadLine()
            End While

            i_ret = 0
        Catch ex As Exception
            ' After an exception, i_P_cnt holds the lines completed before it. The caller does not
            ' stamp that count, because -1 ends the run.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生903")
            i_ret = -1
        Finally
            ' The reader is closed on every path, so the CSV is not left open after a failure. The
            ' table classes are closed here, while cDBSaki belongs to the caller and stays open
            ' for the next step.
            If sr IsNot Nothing Then sr.Close()
            If cTELMEVEX_USER IsNot Nothing Then cTELMEVEX_USER.close()
            If cTELMEVEX_T070UsrLinMst IsNot Nothing Then cTELMEVEX_T070UsrLinMst.close()
            If dt_T070UsrLinMst IsNot Nothing Then dt_T070UsrLinMst.Dispose()
            If cTELMEVEX_T070MstMailText IsNot Nothing Then cTELMEVEX_T070MstMailText.close()
            If dt_T070MstMailText IsNot Nothing Then dt_T070MstMailText.Dispose()
            If cTELMEVEX_T070PodStg IsNot Nothing Then cTELMEVEX_T070PodStg.close()
            If dt_T070PodStg IsNot Nothing Then dt_T070PodStg.Dispose()
        End Try
        Return i_ret
    End Function

    ''' <summary>
    ''' Creates a new login user by copying the first template user and its rows in every per-user
    ''' table. The copy gets the new id and name and the exporters' login group.
    ''' </summary>
    Function Sub_Run_Saki_USER_copy(ByRef cDBSaki As DBTOOL.cDBTOOL, _
                                    ByVal s_P_login_user_id As String, _
                                    ByVal s_P_login_user_name As String) As Integer
        Dim i_ret As Integer = 0

        Dim cTELMEVEX_T070UsrLinMst As TBL_TELMEVEX_T070UsrLinMst_Class = Nothing
        Dim cTELMEVEX_T070MemberLinDic As TBL_TELMEVEX_T070MemberLinDic_Class = Nothing
        Dim cTELMEVEX_T070CndSummary As TBL_TELMEVEX_T070CndSummary_Class = Nothing
        Dim cTELMEVEX_T070MstPrintrStg As TBL_TELMEVEX_T070MstPrintrStg_Class = Nothing
        Dim cTELMEVEX_T070PodStg As TBL_TELMEVEX_T070PodStg_Class = Nothing
        Dim cTELMEVEX_T070PrtLblCnfMst As TBL_TELMEVEX_T070PrtLblCnfMst_Class = Nothing
        Dim cTELMEVEX_T070SepDefLdgShtMstBDw As TBL_TELMEVEX_T070SepDefLdgShtMstBDw_Class = Nothing
        Dim cTELMEVEX_T070SepDefLdgShtMstHer As TBL_TELMEVEX_T070SepDefLdgShtMstHer_Class = Nothing
        Dim cTELMEVEX_T070SysControl As TBL_TELMEVEX_T070SysControl_Class = Nothing
        Dim cTELMEVEX_T070MstMailText As TBL_TELMEVEX_T070MstMailText_Class = Nothing

        Try
            ' Stays -1 until the last copy succeeds. Each failed Insert_copy exits with it, and
            ' copies made before it stay in the target.
            i_ret = -1

            cTELMEVEX_T070UsrLinMst = New TBL_TELMEVEX_T070UsrLinMst_Class(cDBSaki)
            cTELMEVEX_T070UsrLinMst.Clear()
            ' Always template 0, the first user Sub_Run_Saki_Get found. Sub_Run_Saki_USER_Get
            ' calls this only when i_Iko_get_pot is above 0, so index 0 is filled there.
            cTELMEVEX_T070UsrLinMst.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070UsrLinMst.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070UsrLinMst.s_login_user_id = s_Iko_get_login_user_id(0)
            ' Copies take s_Def_group_id as their group, whatever group the template had, so they
            ' match the group the exporters write on the imported rows.
            cTELMEVEX_T070UsrLinMst.s_New_login_group_id = s_Def_group_id
            cTELMEVEX_T070UsrLinMst.s_New_login_user_id = s_P_login_user_id
            cTELMEVEX_T070UsrLinMst.s_New_login_user_name = s_P_login_user_name
            ' The login user row is copied first and the dependent tables after it.
            ' Sub_Run_Saki_USER_delete works the other way round and removes the login user last.
            If cTELMEVEX_T070UsrLinMst.T070UsrLinMst_Insert_copy() < 0 Then Exit Try

            cTELMEVEX_T070MemberLinDic = New TBL_TELMEVEX_T070MemberLinDic_Class(cDBSaki)
            ' MemberLinDic, PodStg and MstMailText are given no template group here, while the
            ' other tables get one. MemberLinDic also takes the new user's name.
            cTELMEVEX_T070MemberLinDic.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070MemberLinDic.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070MemberLinDic.s_login_user_id = s_Iko_get_login_user_id(0)
            cTELMEVEX_T070MemberLinDic.s_New_login_user_id = s_P_login_user_id
            cTELMEVEX_T070MemberLinDic.s_New_login_user_nm = s_P_login_user_name
            If cTELMEVEX_T070MemberLinDic.T070MemberLinDic_Insert_copy() < 0 Then Exit Try

            cTELMEVEX_T070CndSummary = New TBL_TELMEVEX_T070CndSummary_Class(cDBSaki)
            cTELMEVEX_T070CndSummary.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070CndSummary.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070CndSummary.s_login_group_id = s_Iko_get_login_group_id(0)
            cTELMEVEX_T070CndSummary.s_login_user_id = s_Iko_get_login_user_id(0)
            cTELMEVEX_T070CndSummary.s_New_login_group_id = s_Def_group_id
            cTELMEVEX_T070CndSummary.s_New_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070CndSummary.T070CndSummary_Insert_copy() < 0 Then Exit Try

            cTELMEVEX_T070MstPrintrStg = New TBL_TELMEVEX_T070MstPrintrStg_Class(cDBSaki)
            cTELMEVEX_T070MstPrintrStg.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070MstPrintrStg.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070MstPrintrStg.s_login_group_id = s_Iko_get_login_group_id(0)
            cTELMEVEX_T070MstPrintrStg.s_login_user_id = s_Iko_get_login_user_id(0)
            cTELMEVEX_T070MstPrintrStg.s_New_login_group_id = s_Def_group_id
            cTELMEVEX_T070MstPrintrStg.s_New_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070MstPrintrStg.T070MstPrintrStg_Insert_copy() < 0 Then Exit Try

            cTELMEVEX_T070PodStg = New TBL_TELMEVEX_T070PodStg_Class(cDBSaki)
            cTELMEVEX_T070PodStg.Clear()
            cTELMEVEX_T070PodStg.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070PodStg.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070PodStg.s_login_user_id = s_Iko_get_login_user_id(0)
            cTELMEVEX_T070PodStg.s_New_login_group_id = s_Def_group_id
            cTELMEVEX_T070PodStg.s_New_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070PodStg.T070PodStg_Insert_copy() < 0 Then Exit Try

            cTELMEVEX_T070PrtLblCnfMst = New TBL_TELMEVEX_T070PrtLblCnfMst_Class(cDBSaki)
            cTELMEVEX_T070PrtLblCnfMst.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070PrtLblCnfMst.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070PrtLblCnfMst.s_login_group_id = s_Iko_get_login_group_id(0)
            cTELMEVEX_T070PrtLblCnfMst.s_login_user_id = s_Iko_get_login_user_id(0)
            cTELMEVEX_T070PrtLblCnfMst.s_New_login_group_id = s_Def_group_id
            cTELMEVEX_T070PrtLblCnfMst.s_New_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070PrtLblCnfMst.T070PrtLblCnfMst_Insert_copy() < 0 Then Exit Try

            cTELMEVEX_T070SepDefLdgShtMstBDw = New TBL_TELMEVEX_T070SepDefLdgShtMstBDw_Class(cDBSaki)
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_login_group_id = s_Iko_get_login_group_id(0)
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_login_user_id = s_Iko_get_login_user_id(0)
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_New_login_group_id = s_Def_group_id
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_New_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070SepDefLdgShtMstBDw.T070SepDefLdgShtMstBDw_Insert_copy() < 0 Then Exit Try

            cTELMEVEX_T070SepDefLdgShtMstHer = New TBL_TELMEVEX_T070SepDefLdgShtMstHer_Class(cDBSaki)
            cTELMEVEX_T070SepDefLdgShtMstHer.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070SepDefLdgShtMstHer.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070SepDefLdgShtMstHer.s_login_group_id = s_Iko_get_login_group_id(0)
            cTELMEVEX_T070SepDefLdgShtMstHer.s_login_user_id = s_Iko_get_login_user_id(0)
            cTELMEVEX_T070SepDefLdgShtMstHer.s_New_login_group_id = s_Def_group_id
            cTELMEVEX_T070SepDefLdgShtMstHer.s_New_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070SepDefLdgShtMstHer.T070SepDefLdgShtMstHer_Insert_copy() < 0 Then Exit Try

            cTELMEVEX_T070SysControl = New TBL_TELMEVEX_T070SysControl_Class(cDBSaki)
            cTELMEVEX_T070SysControl.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070SysControl.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070SysControl.s_login_group_id = s_Iko_get_login_group_id(0)
            cTELMEVEX_T070SysControl.s_login_user_id = s_Iko_get_login_user_id(0)
            cTELMEVEX_T070SysControl.s_New_login_group_id = s_Def_group_id
            cTELMEVEX_T070SysControl.s_New_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070SysControl.T070SysControl_Insert_copy() < 0 Then Exit Try

            cTELMEVEX_T070MstMailText = New TBL_TELMEVEX_T070MstMailText_Class(cDBSaki)
            cTELMEVEX_T070MstMailText.Clear()
            cTELMEVEX_T070MstMailText.s_com_member_id = s_Iko_get_com_member_id(0)
            cTELMEVEX_T070MstMailText.s_com_pc_id = s_Iko_get_com_pc_id(0)
            cTELMEVEX_T070MstMailText.s_login_user_id = s_Iko_get_login_user_id(0)
            cTELMEVEX_T070MstMailText.s_New_login_group_id = s_Def_group_id
            cTELMEVEX_T070MstMailText.s_New_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070MstMailText.T070MstMailText_Insert_copy() < 0 Then Exit Try

            i_ret = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生904")
            i_ret = -1
        Finally
            ' Each class made before a failure is closed; the shared cDBSaki stays open for the
            ' caller.
            If cTELMEVEX_T070UsrLinMst IsNot Nothing Then cTELMEVEX_T070UsrLinMst.close()
            If cTELMEVEX_T070MemberLinDic IsNot Nothing Then cTELMEVEX_T070MemberLinDic.close()
            If cTELMEVEX_T070CndSummary IsNot Nothing Then cTELMEVEX_T070CndSummary.close()
            If cTELMEVEX_T070MstPrintrStg IsNot Nothing Then cTELMEVEX_T070MstPrintrStg.close()
            If cTELMEVEX_T070PodStg IsNot Nothing Then cTELMEVEX_T070PodStg.close()
            If cTELMEVEX_T070PrtLblCnfMst IsNot Nothing Then cTELMEVEX_T070PrtLblCnfMst.close()
            If cTELMEVEX_T070SepDefLdgShtMstBDw IsNot Nothing Then cTELMEVEX_T070SepDefLdgShtMstBDw.close()
            If cTELMEVEX_T070SepDefLdgShtMstHer IsNot Nothing Then cTELMEVEX_T070SepDefLdgShtMstHer.close()
            If cTELMEVEX_T070SysControl IsNot Nothing Then cTELMEVEX_T070SysControl.close()
            If cTELMEVEX_T070MstMailText IsNot Nothing Then cTELMEVEX_T070MstMailText.close()
        End Try
        Return i_ret
    End Function
#End Region

#Region "ＣＳＶから移行先へ取込 商品・顧客・グループ・記事"
    ''' <summary>
    ''' The key checks fill a ByRef DataTable, which Func cannot express because its parameters are
    ''' by value, so they need this delegate. Cut_Csv, Update and Insert fit Action and Func.
    ''' </summary>
    Delegate Function Select_key_check_Delegate(ByRef dt_P As DataTable) As Integer

    ''' <summary>
    ''' One table's CSV (T070PdtMst, T070CliMst, T070GrpDlivryPlcMst or T070AtcMst), if the folder
    ''' holds it: each line is cut into the table's class, then updates its row when the key exists
    ''' and is inserted otherwise. The count is stamped under the table's name.
    ''' </summary>
    Function Sub_Run_Saki_Csv_Get(ByRef cXMLTOOL As XMLTOOL.cXMLTOOL, _
                                  ByVal s_P_tbl_name As String, _
                                  ByVal f_P_Cut_Csv As Action(Of String, String, String), _
                                  ByVal f_P_Select_key_check As Select_key_check_Delegate, _
                                  ByVal f_P_Update As Func(Of Integer), _
                                  ByVal f_P_Insert As Func(Of Integer)) As Integer
        Dim i_ret As Integer = 0
        Dim i_cnt As Integer = 0
        Dim sr As IO.StreamReader = Nothing
        Dim s_in_str As String = Nothing
        Dim dt_key As DataTable = Nothing

        Try
            ' An absent file returns 0 and writes no stamp, so the Settings.xml has no entry for
            ' that table.
            If Not System.IO.File.Exists(s_Run_moto_csv_fold_id + "\" + s_P_tbl_name + ".csv") Then
                i_ret = 0
                Exit Try
            End If
            ' Set to -1 from here on, so any exit from the loop reports failure.
            i_ret = -1
            ' Read the same way as YPRUSER.csv: UTF-8 without a byte order mark, one record per
            ' line, with no line skipped.
            sr = New IO.StreamReader(s_Run_moto_csv_fold_id + "\" + s_P_tbl_name + ".csv", New System.Text.UTF8Encoding(False))
            s_in_str = sr.ReadLine()
            While s_in_str IsNot Nothing
                ' Fills the bound table class's fields from the line with the run's member and PC
                ' ids. The key check and Update or Insert then act on those same fields.
                f_P_Cut_Csv(s_in_str, s_Telmevex_com_member_id, s_Telmevex_com_pc_id)

                ' dt_key is one table, reused for every line's key check and disposed once in
                ' Finally.
                i_ret = f_P_Select_key_check(dt_key)
                If i_ret <= DB_NG Then
                    i_ret = -1
                    Exit Try
                End If
                ' A positive count updates the existing row; any other result above DB_NG inserts.
                ' A line whose key repeats an earlier line's key therefore updates the row that
                ' earlier line wrote.
                If i_ret > 0 Then
                    i_ret = f_P_Update()
                Else
                    i_ret = f_P_Insert()
                End If
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If

                ' Counted after the line is written and before the stop check. A stop still leaves
                ' i_cnt at the lines written, though no stamp follows.
                i_cnt = i_cnt + 1
                If mThread_run_kbn = 0 Then
                    i_ret = -1
                    Exit Try
                End If
                s_in_str = sr.ReadLine()
            End While

            ' Stamped only after the whole file succeeded, under the table's name with the number
            ' of lines written. For example, a 250-line T070CliMst.csv stamps T070CliMst with 250.
            i_ret = cXMLTOOL.Sub_Run_Saki_Settings_put(s_Run_moto_csv_fold_id, s_P_tbl_name, i_cnt)
            If i_ret < 0 Then
                i_ret = -1
                Exit Try
            End If
            i_ret = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生905")
            i_ret = -1
        Finally
            ' The reader is closed even after a failure. The table class behind the delegates is
            ' closed by Sub_Run_Saki_Get, not here.
            If sr IsNot Nothing Then sr.Close()
            If dt_key IsNot Nothing Then dt_key.Dispose()
        End Try
        Return i_ret
    End Function
#End Region

#Region "移行用初期設定"
    ''' <summary>
    ''' The number of template users the last Sub_Run_Saki_Get found.
    ''' </summary>
    Public Function Get_pot(ByRef i_P_pot As Integer) As Integer
        Try
            ' Zeroed at the start of every Sub_Run_Saki_Get. After a run that stopped before the
            ' lookup this gives 0, and the call itself still returns 0.
            i_P_pot = i_Iko_get_pot
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生909")
            Return -1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Copies the template users found by the last import into the caller's arrays, which must
    ''' hold i_P_pot entries, and gives this import's CSV folder as the folder to stamp on delete.
    ''' </summary>
    Public Function Get_iko(ByVal i_P_pot As Integer, _
                            ByRef s_P_com_member_id() As String, _
                            ByRef s_P_com_pc_id() As String, _
                            ByRef s_P_login_group_id() As String, _
                            ByRef s_P_login_user_id() As String, _
                            ByRef s_P_Bkup_fold_id As String) As Integer
        Dim i As Integer = 0
        Try
            ' i_P_pot bounds both this object's arrays and the caller's. A value beyond either
            ' raises, shows the message and returns -1 after the entries before it were copied,
            ' and the folder is then not set. With 0, nothing is copied and only the folder is
            ' set.
            For i = 0 To i_P_pot - 1
                s_P_com_member_id(i) = s_Iko_get_com_member_id(i)
                s_P_com_pc_id(i) = s_Iko_get_com_pc_id(i)
                s_P_login_group_id(i) = s_Iko_get_login_group_id(i)
                s_P_login_user_id(i) = s_Iko_get_login_user_id(i)
            Next i
            s_P_Bkup_fold_id = s_Run_moto_csv_fold_id
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生910")
            Return -1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Removes the template users given to New and their rows in every per-user table, then stamps
    ''' User_Delete with the count in the Settings.xml of the import's folder.
    ''' </summary>
    Public Function Sub_Run_Saki_delete() As Integer
        Dim i_ret As Integer = 0
        Dim i_cnt As Integer = 0 'データの件数
        Dim i As Integer = 0

        Dim cDBSaki As DBTOOL.cDBTOOL = Nothing
        Dim cXMLTOOL As XMLTOOL.cXMLTOOL = Nothing

        Try
            ' The delete has a single step, so it is shown as 1 of 1.
            mThread_run_msg = "ゆうプリＲ 削除中[1/1] 移行用初期設定"

            ' Opens its own connection with the same arguments as the import. It uses only the
            ' template users given to New, not anything Sub_Run_Saki_Get found.
            cDBSaki = New DBTOOL.cDBTOOL(i_Run_Wr_kbn, 1, i_Run_saki_SQLType, s_Run_saki_file_id, "")

            i_cnt = 0
            ' Users are removed one at a time. With i_Iko_setting_pot at 0 none is removed, yet
            ' User_Delete is still stamped, with a count of 0.
            For i = 0 To i_Iko_setting_pot - 1
                i_ret = Sub_Run_Saki_USER_delete(cDBSaki, _
                                                 s_Iko_setting_com_member_id(i), _
                                                 s_Iko_setting_com_pc_id(i), _
                                                 s_Iko_setting_login_group_id(i), _
                                                 s_Iko_setting_login_user_id(i))
                ' The first failure ends the run. Users before it stay removed, and no stamp is
                ' written.
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If
                i_cnt = i_cnt + 1
                ' A stop is honoured between users, so the current user's tables are all cleared
                ' first.
                If mThread_run_kbn = 0 Then
                    i_ret = -1
                    Exit Try
                End If
            Next i

            cXMLTOOL = New XMLTOOL.cXMLTOOL
            ' Written only after every user was removed, so a stop or failure leaves no
            ' User_Delete stamp.
            i_ret = cXMLTOOL.Sub_Run_Saki_Settings_put(s_Iko_setting_Bkup_fold_id, "User_Delete", i_cnt)
            If i_ret < 0 Then
                i_ret = -1
                Exit Try
            End If

            i_ret = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生911")
            i_ret = -1
        Finally
            ' The XML tool and the connection are closed on every path, including after an
            ' exception in the loop.
            If cXMLTOOL IsNot Nothing Then cXMLTOOL.close()
            If cDBSaki IsNot Nothing Then cDBSaki.close()
        End Try
        Return i_ret
    End Function

    ''' <summary>
    ''' Deletes one login user's rows from every per-user table, and the login user last.
    ''' </summary>
    Function Sub_Run_Saki_USER_delete(ByRef cDBSaki As DBTOOL.cDBTOOL, _
                                      ByVal s_P_com_member_id As String, _
                                      ByVal s_P_com_pc_id As String, _
                                      ByVal s_P_login_group_id As String, _
                                      ByVal s_P_login_user_id As String) As Integer
        Dim i_ret As Integer = 0

        Dim cTELMEVEX_T070UsrLinMst As TBL_TELMEVEX_T070UsrLinMst_Class = Nothing
        Dim cTELMEVEX_T070MemberLinDic As TBL_TELMEVEX_T070MemberLinDic_Class = Nothing
        Dim cTELMEVEX_T070CndSummary As TBL_TELMEVEX_T070CndSummary_Class = Nothing
        Dim cTELMEVEX_T070MstPrintrStg As TBL_TELMEVEX_T070MstPrintrStg_Class = Nothing
        Dim cTELMEVEX_T070PodStg As TBL_TELMEVEX_T070PodStg_Class = Nothing
        Dim cTELMEVEX_T070PrtLblCnfMst As TBL_TELMEVEX_T070PrtLblCnfMst_Class = Nothing
        Dim cTELMEVEX_T070SepDefLdgShtMstBDw As TBL_TELMEVEX_T070SepDefLdgShtMstBDw_Class = Nothing
        Dim cTELMEVEX_T070SepDefLdgShtMstHer As TBL_TELMEVEX_T070SepDefLdgShtMstHer_Class = Nothing
        Dim cTELMEVEX_T070SysControl As TBL_TELMEVEX_T070SysControl_Class = Nothing
        Dim cTELMEVEX_T070MstMailText As TBL_TELMEVEX_T070MstMailText_Class = Nothing

        Try
            ' Stays -1 until the last delete succeeds. Each failed Delete exits with it, and
            ' tables already cleared stay cleared.
            i_ret = -1

            ' Dependent tables go first and T070UsrLinMst last, so a failure part way through
            ' still leaves the login user row in place.
            cTELMEVEX_T070MemberLinDic = New TBL_TELMEVEX_T070MemberLinDic_Class(cDBSaki)
            cTELMEVEX_T070MemberLinDic.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070MemberLinDic.s_com_pc_id = s_P_com_pc_id
            ' MemberLinDic, PodStg, MstMailText and T070UsrLinMst are keyed by member, PC and user
            ' id alone; the other tables also get s_P_login_group_id.
            cTELMEVEX_T070MemberLinDic.s_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070MemberLinDic.T070MemberLinDic_Delete() < 0 Then Exit Try

            cTELMEVEX_T070CndSummary = New TBL_TELMEVEX_T070CndSummary_Class(cDBSaki)
            cTELMEVEX_T070CndSummary.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070CndSummary.s_com_pc_id = s_P_com_pc_id
            cTELMEVEX_T070CndSummary.s_login_group_id = s_P_login_group_id
            cTELMEVEX_T070CndSummary.s_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070CndSummary.T070CndSummary_Delete() < 0 Then Exit Try

            cTELMEVEX_T070MstPrintrStg = New TBL_TELMEVEX_T070MstPrintrStg_Class(cDBSaki)
            cTELMEVEX_T070MstPrintrStg.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070MstPrintrStg.s_com_pc_id = s_P_com_pc_id
            cTELMEVEX_T070MstPrintrStg.s_login_group_id = s_P_login_group_id
            cTELMEVEX_T070MstPrintrStg.s_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070MstPrintrStg.T070MstPrintrStg_Delete() < 0 Then Exit Try

            cTELMEVEX_T070PodStg = New TBL_TELMEVEX_T070PodStg_Class(cDBSaki)
            cTELMEVEX_T070PodStg.Clear()
            cTELMEVEX_T070PodStg.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070PodStg.s_com_pc_id = s_P_com_pc_id
            cTELMEVEX_T070PodStg.s_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070PodStg.T070PodStg_Delete() < 0 Then Exit Try

            cTELMEVEX_T070PrtLblCnfMst = New TBL_TELMEVEX_T070PrtLblCnfMst_Class(cDBSaki)
            cTELMEVEX_T070PrtLblCnfMst.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070PrtLblCnfMst.s_com_pc_id = s_P_com_pc_id
            cTELMEVEX_T070PrtLblCnfMst.s_login_group_id = s_P_login_group_id
            cTELMEVEX_T070PrtLblCnfMst.s_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070PrtLblCnfMst.T070PrtLblCnfMst_Delete() < 0 Then Exit Try

            cTELMEVEX_T070SepDefLdgShtMstBDw = New TBL_TELMEVEX_T070SepDefLdgShtMstBDw_Class(cDBSaki)
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_com_pc_id = s_P_com_pc_id
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_login_group_id = s_P_login_group_id
            cTELMEVEX_T070SepDefLdgShtMstBDw.s_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070SepDefLdgShtMstBDw.T070SepDefLdgShtMstBDw_Delete() < 0 Then Exit Try

            cTELMEVEX_T070SepDefLdgShtMstHer = New TBL_TELMEVEX_T070SepDefLdgShtMstHer_Class(cDBSaki)
            cTELMEVEX_T070SepDefLdgShtMstHer.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070SepDefLdgShtMstHer.s_com_pc_id = s_P_com_pc_id
            cTELMEVEX_T070SepDefLdgShtMstHer.s_login_group_id = s_P_login_group_id
            cTELMEVEX_T070SepDefLdgShtMstHer.s_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070SepDefLdgShtMstHer.T070SepDefLdgShtMstHer_Delete() < 0 Then Exit Try

            cTELMEVEX_T070SysControl = New TBL_TELMEVEX_T070SysControl_Class(cDBSaki)
            cTELMEVEX_T070SysControl.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070SysControl.s_com_pc_id = s_P_com_pc_id
            cTELMEVEX_T070SysControl.s_login_group_id = s_P_login_group_id
            cTELMEVEX_T070SysControl.s_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070SysControl.T070SysControl_Delete() < 0 Then Exit Try

            cTELMEVEX_T070MstMailText = New TBL_TELMEVEX_T070MstMailText_Class(cDBSaki)
            cTELMEVEX_T070MstMailText.Clear()
            cTELMEVEX_T070MstMailText.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070MstMailText.s_com_pc_id = s_P_com_pc_id
            cTELMEVEX_T070MstMailText.s_login_user_id = s_P_login_user_id
            If cTELMEVEX_T070MstMailText.T070MstMailText_Delete() < 0 Then Exit Try

            cTELMEVEX_T070UsrLinMst = New TBL_TELMEVEX_T070UsrLinMst_Class(cDBSaki)
            cTELMEVEX_T070UsrLinMst.Clear()
            cTELMEVEX_T070UsrLinMst.s_com_member_id = s_P_com_member_id
            cTELMEVEX_T070UsrLinMst.s_com_pc_id = s_P_com_pc_id
            cTELMEVEX_T070UsrLinMst.s_login_user_id = s_P_login_user_id
            ' The login user row is removed only after every dependent table above succeeded.
            If cTELMEVEX_T070UsrLinMst.T070UsrLinMst_Delete() < 0 Then Exit Try

            i_ret = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生912")
            i_ret = -1
        Finally
            If cTELMEVEX_T070UsrLinMst IsNot Nothing Then cTELMEVEX_T070UsrLinMst.close()
            If cTELMEVEX_T070MemberLinDic IsNot Nothing Then cTELMEVEX_T070MemberLinDic.close()
            If cTELMEVEX_T070CndSummary IsNot Nothing Then cTELMEVEX_T070CndSummary.close()
            If cTELMEVEX_T070MstPrintrStg IsNot Nothing Then cTELMEVEX_T070MstPrintrStg.close()
            If cTELMEVEX_T070PodStg IsNot Nothing Then cTELMEVEX_T070PodStg.close()
            If cTELMEVEX_T070PrtLblCnfMst IsNot Nothing Then cTELMEVEX_T070PrtLblCnfMst.close()
            If cTELMEVEX_T070SepDefLdgShtMstBDw IsNot Nothing Then cTELMEVEX_T070SepDefLdgShtMstBDw.close()
            If cTELMEVEX_T070SepDefLdgShtMstHer IsNot Nothing Then cTELMEVEX_T070SepDefLdgShtMstHer.close()
            If cTELMEVEX_T070SysControl IsNot Nothing Then cTELMEVEX_T070SysControl.close()
            If cTELMEVEX_T070MstMailText IsNot Nothing Then cTELMEVEX_T070MstMailText.close()
        End Try
        Return i_ret
    End Function
#End Region

End Class
