''' <summary>
''' Holds one row of the T070CliMst table as 61 public string fields, and moves that row between the
''' database, a quoted CSV line and the caller. The caller or Cut_Csv fills the fields, and Check
''' can normalise them. T070CliMst_Insert or T070CliMst_Update then writes them, and each first runs
''' Cut_Type_Conv to rewrite the two date strings. All SQL is built as text from the fields and run
''' through the DB tool passed to the constructor, which every database, check and CSV-parsing
''' method shares. Cat_Csv and Cut_Csv use the same 61-column order, so a line written by one maps
''' back field for field in the other.
''' </summary>
Public Class TBL_TELMEVEX_T070CliMst_Class

    '共通修正フィールド
    Private ccDbtool As DBTOOL.cDBTOOL = Nothing
    '共通修正フィールド
    Private s_Col_type As String()

    ''' <summary>
    ''' Key field one of five: com_member_id, com_pc_id, login_group_id, login_user_id and
    ''' s_kokyaku_long_seq together pick the row in the WHERE clauses of T070CliMst_Update and
    ''' T070CliMst_Select_key_check. Every public field starts as Nothing, and Clear sets them to
    ''' empty strings instead.
    ''' </summary>
    Public s_com_member_id As String = Nothing
    ''' <summary>
    ''' When Cut_Csv finds an empty member id in column 0, it also overwrites this field from its
    ''' s_P_com_pc_id argument, whatever column 1 held.
    ''' </summary>
    Public s_com_pc_id As String = Nothing
    Public s_login_group_id As String = Nothing
    Public s_login_user_id As String = Nothing
    ''' <summary>
    ''' First field in T070CliMst_Update's SET list. Update writes every non-key field from here
    ''' down, 56 columns in all, so a field left empty or Nothing is still sent as that column's new
    ''' value.
    ''' </summary>
    Public s_kokyaku_goirai_sbt As String = Nothing
    Public s_kokyaku_otodoke_sbt As String = Nothing
    Public s_kokyaku_syuka_sbt As String = Nothing
    ''' <summary>
    ''' Fifth key field. Besides the two WHERE clauses, Check passes it to ccDbtool.Check_key, and
    ''' Cut_Csv reads it from column 7.
    ''' </summary>
    Public s_kokyaku_long_seq As String = Nothing
    Public s_kokyaku1_nm As String = Nothing
    Public s_kokyaku2_nm As String = Nothing
    Public s_kokyakukana1_kn As String = Nothing
    Public s_kokyakukana2_kn As String = Nothing
    Public s_keisho_kbn As String = Nothing
    Public s_kokyaku_adr1 As String = Nothing
    Public s_kokyaku_adr2 As String = Nothing
    Public s_kokyaku_adr3 As String = Nothing
    Public s_kokyaku_tel As String = Nothing
    Public s_kokyaku_zip As String = Nothing
    Public s_kokyaku_intel As String = Nothing
    Public s_kokyaku_fax As String = Nothing
    Public s_kokyaku_jis As String = Nothing
    Public s_kiji1 As String = Nothing
    Public s_kiji2 As String = Nothing
    Public s_yubin_sbt As String = Nothing
    Public s_horei_sbt As String = Nothing
    Public s_motochaku_sbt As String = Nothing
    Public s_daibiki_sbt As String = Nothing
    Public s_print_no As String = Nothing
    Public s_mail1_adr As String = Nothing
    Public s_mail1_sbt As String = Nothing
    Public s_mail2_adr As String = Nothing
    Public s_mail2_sbt As String = Nothing
    Public s_kokyaku_key_cd As String = Nothing
    Public s_todokehagaki_kbn As String = Nothing
    Public s_todokemail_kbn As String = Nothing
    Public s_haitatsumail_kbn As String = Nothing
    Public s_saihaitatsumail_kbn As String = Nothing
    Public s_kyokudomemail_kbn As String = Nothing
    Public s_niokurishiji_kbn As String = Nothing
    Public s_haitatsujikan_kbn As String = Nothing
    Public s_syukajikan_kbn As String = Nothing
    Public s_haitatsudome_kbn As String = Nothing
    Public s_kyokudome_kbn As String = Nothing
    Public s_saki_com_member_id As String = Nothing
    Public s_saki_com_pc_id As String = Nothing
    Public s_saki_login_user_id As String = Nothing
    ''' <summary>
    ''' The ten biko fields sit at CSV columns 46 to 55, and Check passes each one to Check_String
    ''' with 25.
    ''' </summary>
    Public s_kokyaku_biko01 As String = Nothing
    Public s_kokyaku_biko02 As String = Nothing
    Public s_kokyaku_biko03 As String = Nothing
    Public s_kokyaku_biko04 As String = Nothing
    Public s_kokyaku_biko05 As String = Nothing
    Public s_kokyaku_biko06 As String = Nothing
    Public s_kokyaku_biko07 As String = Nothing
    Public s_kokyaku_biko08 As String = Nothing
    Public s_kokyaku_biko09 As String = Nothing
    Public s_kokyaku_biko10 As String = Nothing
    ''' <summary>
    ''' Check rewrites any value other than exactly "1" to "0", including Nothing and the empty
    ''' string left by Clear.
    ''' </summary>
    Public s_del_kbn As String = Nothing
    ''' <summary>
    ''' Held and sent as text, but Cut_Type_Conv replaces it before every insert or update:
    ''' unparsable text becomes the current time, and parsable text is reformatted through
    ''' Date.ToString.
    ''' </summary>
    Public s_toroku_ymd As String = Nothing
    Public s_koshin_login_group_id As String = Nothing
    Public s_koshin_login_user_id As String = Nothing
    ''' <summary>
    ''' Cut_Type_Conv treats this field exactly like s_toroku_ymd, so each insert or update with it
    ''' empty stamps the current time.
    ''' </summary>
    Public s_koshin_ymd As String = Nothing
    '   共通修正 date型
    Private dt_toroku_ymd As Date = Nothing
    ''' <summary>
    ''' dt_toroku_ymd and dt_koshin_ymd are only parse targets for Cut_Type_Conv. Each is written by
    ''' TryParse or by DateTime.Now before it is read, so a value left from an earlier call never
    ''' reaches the strings.
    ''' </summary>
    Private dt_koshin_ymd As Date = Nothing

    ''' <summary>
    ''' [概要]
    ''' [処理] 
    ''' [P_引数] 第１引数：DBオブジェクト
    ''' [戻り]
    ''' [機能説明]
    ''' [備考]
    ''' </summary>
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)
        Try
            ' Stored for every method that calls ccDbtool. Nothing here tests it for Nothing, so a
            ' missing tool shows up later as an exception that those methods catch and show in a
            ' message box.
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5020")
        End Try

    End Sub
    ''' <summary>
    ''' [概要]
    ''' [処理] 
    ''' [P_引数] 第１引数：
    ''' [戻り]
    ''' [機能説明]
    ''' [備考]
    ''' </summary>
    Public Function close() As Integer

        ' The Try block is empty, so this method does no work and returns 0 on every call. It does
        ' not close or release ccDbtool.
        Try

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5021")
        Finally

        End Try
        Return 0
    End Function
    ''' <summary>
    ''' [概要] 変数クリア
    ''' [処理] 
    ''' [P_引数] 
    ''' [戻り]
    ''' [機能説明] クリアを行う
    ''' [備考]
    ''' </summary>
    Public Sub Clear()

        Try

            ' Resets each of the 61 public fields to an empty string rather than Nothing. The
            ' private date fields keep their values, but Cut_Type_Conv overwrites those before
            ' they are read.
            s_com_member_id = ""
            s_com_pc_id = ""
            s_login_group_id = ""
            s_login_user_id = ""
            s_kokyaku_goirai_sbt = ""
            s_kokyaku_otodoke_sbt = ""
            s_kokyaku_syuka_sbt = ""
            s_kokyaku_long_seq = ""
            s_kokyaku1_nm = ""
            s_kokyaku2_nm = ""
            s_kokyakukana1_kn = ""
            s_kokyakukana2_kn = ""
            s_keisho_kbn = ""
            s_kokyaku_adr1 = ""
            s_kokyaku_adr2 = ""
            s_kokyaku_adr3 = ""
            s_kokyaku_tel = ""
            s_kokyaku_zip = ""
            s_kokyaku_intel = ""
            s_kokyaku_fax = ""
            s_kokyaku_jis = ""
            s_kiji1 = ""
            s_kiji2 = ""
            s_yubin_sbt = ""
            s_horei_sbt = ""
            s_motochaku_sbt = ""
            s_daibiki_sbt = ""
            s_print_no = ""
            s_mail1_adr = ""
            s_mail1_sbt = ""
            s_mail2_adr = ""
            s_mail2_sbt = ""
            s_kokyaku_key_cd = ""
            s_todokehagaki_kbn = ""
            s_todokemail_kbn = ""
            s_haitatsumail_kbn = ""
            s_saihaitatsumail_kbn = ""
            s_kyokudomemail_kbn = ""
            s_niokurishiji_kbn = ""
            s_haitatsujikan_kbn = ""
            s_syukajikan_kbn = ""
            s_haitatsudome_kbn = ""
            s_kyokudome_kbn = ""
            s_saki_com_member_id = ""
            s_saki_com_pc_id = ""
            s_saki_login_user_id = ""
            s_kokyaku_biko01 = ""
            s_kokyaku_biko02 = ""
            s_kokyaku_biko03 = ""
            s_kokyaku_biko04 = ""
            s_kokyaku_biko05 = ""
            s_kokyaku_biko06 = ""
            s_kokyaku_biko07 = ""
            s_kokyaku_biko08 = ""
            s_kokyaku_biko09 = ""
            s_kokyaku_biko10 = ""
            s_del_kbn = ""
            s_toroku_ymd = ""
            s_koshin_login_group_id = ""
            s_koshin_login_user_id = ""
            ' After Clear both date strings are empty, so a following insert or update stamps both
            ' with the current time through Cut_Type_Conv.
            s_koshin_ymd = ""

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5022")
        End Try

    End Sub
    ''' <summary>
    ''' [概要] 新規レコード挿入処理
    ''' [処理] 
    ''' [P_引数] 
    ''' [戻り]   0  : 正常終了
    '''          0以外:異常終了(Error)
    ''' [機能説明] 顧客マスタデータのレコード１件挿入を行う。
    ''' [備考]
    ''' </summary>
    Public Function T070CliMst_Insert() As Integer

        Dim s_SQL As New System.Text.StringBuilder
        Dim l_ret As Integer = 0

        '***** DB Access *****
        Try
            ' Starts from DB_ERROR; only the result mapping below or the Catch block changes it
            ' before the return.
            l_ret = DB_ERROR      '0以外は全部エラーにする
            '   日付項目の変換
            Call Cut_Type_Conv()

            ' Cut_Type_Conv has just rewritten s_toroku_ymd and s_koshin_ymd, so the date values
            ' spliced in below are its normalised strings, never empty ones.
            s_SQL.Length = 0
            ' The column list and the values list below must stay in the same order with the same
            ' 61 entries. A column added to one and not the other shifts every later value into
            ' the wrong column or makes the statement fail.
            s_SQL.Append("Insert into [T070CliMst] ")
            s_SQL.Append(" (")
            s_SQL.Append(" [com_member_id],")
            s_SQL.Append(" [com_pc_id],")
            s_SQL.Append(" [login_group_id],")
            s_SQL.Append(" [login_user_id],")
            s_SQL.Append(" [kokyaku_goirai_sbt],")
            s_SQL.Append(" [kokyaku_otodoke_sbt],")
            s_SQL.Append(" [kokyaku_syuka_sbt],")
            s_SQL.Append(" [kokyaku_long_seq],")
            s_SQL.Append(" [kokyaku1_nm],")
            s_SQL.Append(" [kokyaku2_nm],")
            s_SQL.Append(" [kokyakukana1_kn],")
            s_SQL.Append(" [kokyakukana2_kn],")
            s_SQL.Append(" [keisho_kbn],")
            s_SQL.Append(" [kokyaku_adr1],")
            s_SQL.Append(" [kokyaku_adr2],")
            s_SQL.Append(" [kokyaku_adr3],")
            s_SQL.Append(" [kokyaku_tel],")
            s_SQL.Append(" [kokyaku_zip],")
            s_SQL.Append(" [kokyaku_intel],")
            s_SQL.Append(" [kokyaku_fax],")
            s_SQL.Append(" [kokyaku_jis],")
            s_SQL.Append(" [kiji1],")
            s_SQL.Append(" [kiji2],")
            s_SQL.Append(" [yubin_sbt],")
            s_SQL.Append(" [horei_sbt],")
            s_SQL.Append(" [motochaku_sbt],")
            s_SQL.Append(" [daibiki_sbt],")
            s_SQL.Append(" [print_no],")
            s_SQL.Append(" [mail1_adr],")
            s_SQL.Append(" [mail1_sbt],")
            s_SQL.Append(" [mail2_adr],")
            s_SQL.Append(" [mail2_sbt],")
            s_SQL.Append(" [kokyaku_key_cd],")
            s_SQL.Append(" [todokehagaki_kbn],")
            s_SQL.Append(" [todokemail_kbn],")
            s_SQL.Append(" [haitatsumail_kbn],")
            s_SQL.Append(" [saihaitatsumail_kbn],")
            s_SQL.Append(" [kyokudomemail_kbn],")
            s_SQL.Append(" [niokurishiji_kbn],")
            s_SQL.Append(" [haitatsujikan_kbn],")
            s_SQL.Append(" [syukajikan_kbn],")
            s_SQL.Append(" [haitatsudome_kbn],")
            s_SQL.Append(" [kyokudome_kbn],")
            s_SQL.Append(" [saki_com_member_id],")
            s_SQL.Append(" [saki_com_pc_id],")
            s_SQL.Append(" [saki_login_user_id],")
            s_SQL.Append(" [kokyaku_biko01],")
            s_SQL.Append(" [kokyaku_biko02],")
            s_SQL.Append(" [kokyaku_biko03],")
            s_SQL.Append(" [kokyaku_biko04],")
            s_SQL.Append(" [kokyaku_biko05],")
            s_SQL.Append(" [kokyaku_biko06],")
            s_SQL.Append(" [kokyaku_biko07],")
            s_SQL.Append(" [kokyaku_biko08],")
            s_SQL.Append(" [kokyaku_biko09],")
            s_SQL.Append(" [kokyaku_biko10],")
            s_SQL.Append(" [del_kbn],")
            s_SQL.Append(" [toroku_ymd],")
            s_SQL.Append(" [koshin_login_group_id],")
            s_SQL.Append(" [koshin_login_user_id],")
            s_SQL.Append(" [koshin_ymd]")
            s_SQL.Append(" )")
            s_SQL.Append(" values")
            s_SQL.Append(" (")
            ' Each value is the string that SqlHelper.GetSqlCharForString returns for the field,
            ' pasted into the SQL text as is. The statement has no parameters, so the database
            ' receives exactly this concatenated string.
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_com_member_id) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " ,")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_login_group_id) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_login_user_id) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_goirai_sbt) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_otodoke_sbt) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_syuka_sbt) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_long_seq) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku1_nm) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku2_nm) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyakukana1_kn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyakukana2_kn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_keisho_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_adr1) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_adr2) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_adr3) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_tel) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_zip) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_intel) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_fax) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_jis) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kiji1) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kiji2) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_yubin_sbt) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_horei_sbt) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_motochaku_sbt) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_daibiki_sbt) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_print_no) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail1_adr) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail1_sbt) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail2_adr) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail2_sbt) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_key_cd) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_todokehagaki_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_todokemail_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_haitatsumail_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_saihaitatsumail_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kyokudomemail_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_niokurishiji_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_haitatsujikan_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_syukajikan_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_haitatsudome_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kyokudome_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_saki_com_member_id) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_saki_com_pc_id) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_saki_login_user_id) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko01) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko02) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko03) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko04) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko05) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko06) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko07) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko08) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko09) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_biko10) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_del_kbn) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_login_user_id) & ",")
            ' The last value has no trailing comma, matching [koshin_ymd], which closes the column
            ' list.
            s_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_ymd))
            s_SQL.Append(" )")

            l_ret = ccDbtool.SqlExecuteNoQuery(s_SQL.ToString)

            ' Results at or below DB_NG become DB_NG, and results at or above DB_OK become DB_OK.
            ' Anything strictly between the two becomes DB_ERROR, so callers see only these three
            ' codes.
            If l_ret <= DB_NG Then       'DBのエラー
                l_ret = DB_NG
            ElseIf l_ret >= DB_OK Then  '追加成功！
                l_ret = DB_OK
            Else                    'それ以外
                l_ret = DB_ERROR
            End If


        Catch ex As Exception
            ' An exception while building or running the SQL, including one caused by a ccDbtool
            ' that is Nothing, is shown to the user and reported as DB_ERROR rather than rethrown.
            MsgBox(ex.Message, , "例外発生5023")
            l_ret = DB_ERROR
        Finally
        End Try

        Return l_ret
    End Function

    ''' <summary>
    ''' [概要] レコード更新処理
    ''' [処理] 
    ''' [P_引数] 
    ''' [戻り]   0  : 正常終了
    '''          0以外:異常終了(Error)
    ''' [機能説明] 顧客マスタデータのレコード１件更新を行う。
    ''' [備考]
    ''' </summary>
    Public Function T070CliMst_Update() As Integer

        Dim s_SQL As New System.Text.StringBuilder
        Dim l_ret As Integer = 0

        '***** DB Access *****
        Try
            l_ret = DB_ERROR      '0以外は全部エラーにする
            '   日付項目の変換
            Call Cut_Type_Conv()

            ' The five key fields are left out of the SET list, so this method cannot change a
            ' row's key; they serve only in the WHERE clause.
            s_SQL.Length = 0
            s_SQL.Append("Update [T070CliMst] ")
            s_SQL.Append(" Set")
            s_SQL.Append(" [kokyaku_goirai_sbt] = " & SqlHelper.GetSqlCharForString(s_kokyaku_goirai_sbt) & ",")
            s_SQL.Append(" [kokyaku_otodoke_sbt] = " & SqlHelper.GetSqlCharForString(s_kokyaku_otodoke_sbt) & ",")
            s_SQL.Append(" [kokyaku_syuka_sbt] = " & SqlHelper.GetSqlCharForString(s_kokyaku_syuka_sbt) & ",")
            s_SQL.Append(" [kokyaku1_nm] = " & SqlHelper.GetSqlCharForString(s_kokyaku1_nm) & ",")
            s_SQL.Append(" [kokyaku2_nm] = " & SqlHelper.GetSqlCharForString(s_kokyaku2_nm) & ",")
            s_SQL.Append(" [kokyakukana1_kn] = " & SqlHelper.GetSqlCharForString(s_kokyakukana1_kn) & ",")
            s_SQL.Append(" [kokyakukana2_kn] = " & SqlHelper.GetSqlCharForString(s_kokyakukana2_kn) & ",")
            s_SQL.Append(" [keisho_kbn] = " & SqlHelper.GetSqlCharForString(s_keisho_kbn) & ",")
            s_SQL.Append(" [kokyaku_adr1] = " & SqlHelper.GetSqlCharForString(s_kokyaku_adr1) & ",")
            s_SQL.Append(" [kokyaku_adr2] = " & SqlHelper.GetSqlCharForString(s_kokyaku_adr2) & ",")
            s_SQL.Append(" [kokyaku_adr3] = " & SqlHelper.GetSqlCharForString(s_kokyaku_adr3) & ",")
            s_SQL.Append(" [kokyaku_tel] = " & SqlHelper.GetSqlCharForString(s_kokyaku_tel) & ",")
            s_SQL.Append(" [kokyaku_zip] = " & SqlHelper.GetSqlCharForString(s_kokyaku_zip) & ",")
            s_SQL.Append(" [kokyaku_intel] = " & SqlHelper.GetSqlCharForString(s_kokyaku_intel) & ",")
            s_SQL.Append(" [kokyaku_fax] = " & SqlHelper.GetSqlCharForString(s_kokyaku_fax) & ",")
            s_SQL.Append(" [kokyaku_jis] = " & SqlHelper.GetSqlCharForString(s_kokyaku_jis) & ",")
            s_SQL.Append(" [kiji1] = " & SqlHelper.GetSqlCharForString(s_kiji1) & ",")
            s_SQL.Append(" [kiji2] = " & SqlHelper.GetSqlCharForString(s_kiji2) & ",")
            s_SQL.Append(" [yubin_sbt] = " & SqlHelper.GetSqlCharForString(s_yubin_sbt) & ",")
            s_SQL.Append(" [horei_sbt] = " & SqlHelper.GetSqlCharForString(s_horei_sbt) & ",")
            s_SQL.Append(" [motochaku_sbt] = " & SqlHelper.GetSqlCharForString(s_motochaku_sbt) & ",")
            s_SQL.Append(" [daibiki_sbt] = " & SqlHelper.GetSqlCharForString(s_daibiki_sbt) & ",")
            s_SQL.Append(" [print_no] = " & SqlHelper.GetSqlCharForString(s_print_no) & ",")
            s_SQL.Append(" [mail1_adr] = " & SqlHelper.GetSqlCharForString(s_mail1_adr) & ",")
            s_SQL.Append(" [mail1_sbt] = " & SqlHelper.GetSqlCharForString(s_mail1_sbt) & ",")
            s_SQL.Append(" [mail2_adr] = " & SqlHelper.GetSqlCharForString(s_mail2_adr) & ",")
            s_SQL.Append(" [mail2_sbt] = " & SqlHelper.GetSqlCharForString(s_mail2_sbt) & ",")
            s_SQL.Append(" [kokyaku_key_cd] = " & SqlHelper.GetSqlCharForString(s_kokyaku_key_cd) & ",")
            s_SQL.Append(" [todokehagaki_kbn] = " & SqlHelper.GetSqlCharForString(s_todokehagaki_kbn) & ",")
            s_SQL.Append(" [todokemail_kbn] = " & SqlHelper.GetSqlCharForString(s_todokemail_kbn) & ",")
            s_SQL.Append(" [haitatsumail_kbn] = " & SqlHelper.GetSqlCharForString(s_haitatsumail_kbn) & ",")
            s_SQL.Append(" [saihaitatsumail_kbn] = " & SqlHelper.GetSqlCharForString(s_saihaitatsumail_kbn) & ",")
            s_SQL.Append(" [kyokudomemail_kbn] = " & SqlHelper.GetSqlCharForString(s_kyokudomemail_kbn) & ",")
            s_SQL.Append(" [niokurishiji_kbn] = " & SqlHelper.GetSqlCharForString(s_niokurishiji_kbn) & ",")
            s_SQL.Append(" [haitatsujikan_kbn] = " & SqlHelper.GetSqlCharForString(s_haitatsujikan_kbn) & ",")
            s_SQL.Append(" [syukajikan_kbn] = " & SqlHelper.GetSqlCharForString(s_syukajikan_kbn) & ",")
            s_SQL.Append(" [haitatsudome_kbn] = " & SqlHelper.GetSqlCharForString(s_haitatsudome_kbn) & ",")
            s_SQL.Append(" [kyokudome_kbn] = " & SqlHelper.GetSqlCharForString(s_kyokudome_kbn) & ",")
            s_SQL.Append(" [saki_com_member_id] = " & SqlHelper.GetSqlCharForString(s_saki_com_member_id) & ",")
            s_SQL.Append(" [saki_com_pc_id] = " & SqlHelper.GetSqlCharForString(s_saki_com_pc_id) & ",")
            s_SQL.Append(" [saki_login_user_id] = " & SqlHelper.GetSqlCharForString(s_saki_login_user_id) & ",")
            s_SQL.Append(" [kokyaku_biko01] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko01) & ",")
            s_SQL.Append(" [kokyaku_biko02] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko02) & ",")
            s_SQL.Append(" [kokyaku_biko03] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko03) & ",")
            s_SQL.Append(" [kokyaku_biko04] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko04) & ",")
            s_SQL.Append(" [kokyaku_biko05] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko05) & ",")
            s_SQL.Append(" [kokyaku_biko06] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko06) & ",")
            s_SQL.Append(" [kokyaku_biko07] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko07) & ",")
            s_SQL.Append(" [kokyaku_biko08] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko08) & ",")
            s_SQL.Append(" [kokyaku_biko09] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko09) & ",")
            s_SQL.Append(" [kokyaku_biko10] = " & SqlHelper.GetSqlCharForString(s_kokyaku_biko10) & ",")
            s_SQL.Append(" [del_kbn] = " & SqlHelper.GetSqlCharForString(s_del_kbn) & ",")
            ' toroku_ymd is rewritten on every update with whatever Cut_Type_Conv left in
            ' s_toroku_ymd. If the caller did not load the stored value first, the column gets the
            ' current time.
            s_SQL.Append(" [toroku_ymd] = " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
            s_SQL.Append(" [koshin_login_group_id] = " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
            s_SQL.Append(" [koshin_login_user_id] = " & SqlHelper.GetSqlCharForString(s_koshin_login_user_id) & ",")
            s_SQL.Append(" [koshin_ymd] = " & SqlHelper.GetSqlCharForString(s_koshin_ymd))
            s_SQL.Append(" Where")
            ' The WHERE clause matches all five key fields by equality, so a row whose stored key
            ' differs in any one of them is not touched.
            s_SQL.Append(" [T070CliMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            s_SQL.Append(" [T070CliMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            s_SQL.Append(" [T070CliMst].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            s_SQL.Append(" [T070CliMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id) & " AND")
            s_SQL.Append(" [T070CliMst].[kokyaku_long_seq] = " & SqlHelper.GetSqlCharForString(s_kokyaku_long_seq))


            l_ret = ccDbtool.SqlExecuteNoQuery(s_SQL.ToString)

            ' Same three-way mapping as in Insert. How many rows matched is visible only through
            ' what SqlExecuteNoQuery returned, and that count is folded away here.
            If l_ret <= DB_NG Then       'DBのエラー
                l_ret = DB_NG
            ElseIf l_ret >= DB_OK Then  '更新成功！
                l_ret = DB_OK
            Else                    'それ以外
                l_ret = DB_ERROR
            End If


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5024")
            l_ret = DB_ERROR
        Finally
        End Try
        Return l_ret

    End Function
    ''' <summary>
    ''' [概要] タイプコンバート
    ''' [処理] 
    ''' [P_引数] 無し
    ''' [戻り]  無し
    ''' [機能説明] 日付項目の変換
    ''' [備考]
    ''' </summary>
    Public Sub Cut_Type_Conv()
        Try
            ' TryParse reads the string with the current culture. On failure, including Nothing or
            ' an empty string, the date becomes DateTime.Now instead.
            If DateTime.TryParse(s_toroku_ymd, dt_toroku_ymd) = False Then
                dt_toroku_ymd = DateTime.Now
            End If
            ' The string is always rewritten through ToString with no format, giving the current
            ' culture's general date and time form. For example, an input holding only a date
            ' comes back with a midnight time part appended.
            s_toroku_ymd = dt_toroku_ymd.ToString
            If DateTime.TryParse(s_koshin_ymd, dt_koshin_ymd) = False Then
                dt_koshin_ymd = DateTime.Now
            End If
            s_koshin_ymd = dt_koshin_ymd.ToString

            Return

        Catch ex As Exception
            ' Exceptions are shown and swallowed, and Insert or Update then goes on with whatever
            ' the two strings hold.
            MsgBox(ex.Message, , "例外発生5025")
            Return
        Finally

        End Try

    End Sub


    ''' <summary>
    ''' [概要] レコード抽出処理(ヘッダー件数確認用)
    ''' [処理] 
    ''' [P_引数] 第１引数：抽出データセット
    ''' [戻り]   0  : 正常終了
    '''          0以外:異常終了(Error)
    ''' [機能説明] 顧客マスタテーブルからのレコード抽出を行う。
    ''' [備考]
    ''' </summary>
    Public Function T070CliMst_Select_key_check(ByRef dt_P_T070CliMst As DataTable) As Integer


        Dim s_SQL As New System.Text.StringBuilder
        Dim l_Dtl As Integer = 0
        Dim l_ret As Integer = 0

        '***** DB Access *****
        Try
            ' Only the five key columns are selected, so the DataTable receives key columns only
            ' and the public fields are not filled from it.
            l_ret = DB_ERROR      '0以外は全部エラーにする
            s_SQL.Length = 0
            s_SQL.Append("Select ")
            s_SQL.Append(" [T070CliMst].[com_member_id],")
            s_SQL.Append(" [T070CliMst].[com_pc_id],")
            s_SQL.Append(" [T070CliMst].[login_group_id],")
            s_SQL.Append(" [T070CliMst].[login_user_id],")
            s_SQL.Append(" [T070CliMst].[kokyaku_long_seq]")

            s_SQL.Append(" From")
            s_SQL.Append(" [T070CliMst]")

            s_SQL.Append(" Where")
            s_SQL.Append(" [T070CliMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            s_SQL.Append(" [T070CliMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            s_SQL.Append(" [T070CliMst].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            s_SQL.Append(" [T070CliMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id) & " AND")
            s_SQL.Append(" [T070CliMst].[kokyaku_long_seq] = " & SqlHelper.GetSqlCharForString(s_kokyaku_long_seq))

            ' SqlSelect fills dt_P_T070CliMst, which is passed ByRef, and returns a value that the
            ' mapping below treats as a row count when positive.
            l_Dtl = ccDbtool.SqlSelect(s_SQL.ToString, dt_P_T070CliMst)

            ' Unlike Insert and Update, success returns the positive count itself rather than
            ' DB_OK. Any other result, including zero unless DB_NG is zero or higher, becomes
            ' DB_ERROR, so a caller checking whether a key exists should test for a value above
            ' zero.
            If l_Dtl <= DB_NG Then    'DBのエラー
                l_ret = DB_NG
            ElseIf l_Dtl > 0 Then
                l_ret = l_Dtl
            Else
                l_ret = DB_ERROR
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5026")
            l_ret = DB_ERROR
        Finally

        End Try
        T070CliMst_Select_key_check = l_ret

    End Function
    ''' <summary>
    ''' [概要] 値チェック
    ''' [処理] 
    ''' [P_引数] 無し
    ''' [戻り]  無し
    ''' [機能説明] 値チェックを行う。
    ''' [備考]
    ''' </summary>
    Public Sub Check()


        Try


            ' Each call hands one field to a ccDbtool checker. Nothing here reads a result or
            ' branches on it, so any effect of these checks happens inside ccDbtool.
            Call ccDbtool.Check_key(s_kokyaku_long_seq)
            ' The number given is 25 for names, addresses and biko fields, 30 for the kana fields
            ' and 15 for s_kiji1 and s_kiji2. Fields not listed here, such as telephone, zip or
            ' mail fields, are not passed to any checker in this method.
            Call ccDbtool.Check_String(s_kokyaku1_nm, 25)
            Call ccDbtool.Check_String(s_kokyaku2_nm, 25)
            Call ccDbtool.Check_String(s_kokyakukana1_kn, 30)
            Call ccDbtool.Check_String(s_kokyakukana2_kn, 30)
            Call ccDbtool.Check_String(s_kokyaku_adr1, 25)
            Call ccDbtool.Check_String(s_kokyaku_adr2, 25)
            Call ccDbtool.Check_String(s_kokyaku_adr3, 25)
            Call ccDbtool.Check_String(s_kiji1, 15)
            Call ccDbtool.Check_String(s_kiji2, 15)
            Call ccDbtool.Check_String(s_kokyaku_biko01, 25)
            Call ccDbtool.Check_String(s_kokyaku_biko02, 25)
            Call ccDbtool.Check_String(s_kokyaku_biko03, 25)
            Call ccDbtool.Check_String(s_kokyaku_biko04, 25)
            Call ccDbtool.Check_String(s_kokyaku_biko05, 25)
            Call ccDbtool.Check_String(s_kokyaku_biko06, 25)
            Call ccDbtool.Check_String(s_kokyaku_biko07, 25)
            Call ccDbtool.Check_String(s_kokyaku_biko08, 25)
            Call ccDbtool.Check_String(s_kokyaku_biko09, 25)
            Call ccDbtool.Check_String(s_kokyaku_biko10, 25)
            ' Only the exact string "1" survives. "0", "2", " 1", an empty string and Nothing all
            ' become "0", because VB string comparison treats Nothing as empty.
            If s_del_kbn <> "1" Then
                s_del_kbn = "0"
            End If


        Catch ex As Exception
            ' An exception from any checker stops the remaining calls, so the fields after it, and
            ' the del_kbn normalisation, are left as they were.
            MsgBox(ex.Message, , "例外発生5031")
        End Try

    End Sub
    ''' <summary>
    ''' [概要] CSVデータの作成
    ''' [処理] 
    ''' [P_引数] 無し
    ''' [戻り]  CSVデータ
    ''' [機能説明] CSVデータの作成
    ''' [備考]
    ''' </summary>
    Public Sub Cat_Csv(ByRef s_P_Csvout_rec As String)
        Dim sb_line As New System.Text.StringBuilder
        Try
            ' The output is set to the built line only at the end, so it stays empty if an
            ' exception interrupts the build.
            s_P_Csvout_rec = ""
            sb_line.Length = 0
            ' Each field is wrapped in double quotes with any embedded quote doubled, and fields
            ' are joined by quote-comma-quote. For example, fields a and b"c give the line
            ' "a","b""c".
            sb_line.Append("""")                                            '  データの前に「"」をつける
            ' Replace doubles quotes only; commas and line breaks inside a field are kept as they
            ' are, within the surrounding quotes.
            sb_line.Append(Replace(s_com_member_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_com_pc_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_login_group_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_login_user_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_goirai_sbt, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_otodoke_sbt, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_syuka_sbt, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_long_seq, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku1_nm, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku2_nm, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyakukana1_kn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyakukana2_kn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_keisho_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_adr1, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_adr2, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_adr3, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_tel, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_zip, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_intel, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_fax, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_jis, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kiji1, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kiji2, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_yubin_sbt, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_horei_sbt, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_motochaku_sbt, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_daibiki_sbt, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_print_no, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_mail1_adr, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_mail1_sbt, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_mail2_adr, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_mail2_sbt, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_key_cd, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_todokehagaki_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_todokemail_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_haitatsumail_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_saihaitatsumail_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kyokudomemail_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_niokurishiji_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_haitatsujikan_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_syukajikan_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_haitatsudome_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kyokudome_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_saki_com_member_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_saki_com_pc_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_saki_login_user_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko01, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko02, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko03, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko04, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko05, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko06, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko07, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko08, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko09, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kokyaku_biko10, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_del_kbn, """", """"""))
            sb_line.Append(""",""")
            ' This writes the string s_toroku_ymd currently holds, which after an insert or update
            ' is the Cut_Type_Conv form, not necessarily the text originally loaded.
            sb_line.Append(Replace(s_toroku_ymd, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_koshin_login_group_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_koshin_login_user_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_koshin_ymd, """", """"""))
            sb_line.Append("""")                                            '  データの後に「"」をつける
            ' The result is one record with no line terminator appended.
            s_P_Csvout_rec = sb_line.ToString
            Return

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5032")
            Return
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' [概要] CSVデータの文字列型より各変数への切り出し
    ''' [処理] 
    ''' [P_引数] ByVal  : 
    ''' [戻り]   無し
    ''' [機能説明] CSVデータを各変数へ切り出す
    ''' [備考]
    ''' </summary>
    Public Sub Cut_Csv(ByVal s_P_Csvin_rec As String, ByVal s_P_com_member_id As String, ByVal s_P_com_pc_id As String)
        ' s_col has 257 slots, indexes 0 to 256, while 256 is the count given to ccDbtool.Cut_Csv.
        ' This method reads only columns 0 to 60.
        Dim s_col(256) As String
        Dim l_pnt As Int32 = 0
        Try
            ' ccDbtool.Cut_Csv is given the line, s_col and l_pnt. The same s_col and l_pnt then
            ' go to every Cut_Csv_Item call, along with the column index to read.
            Call ccDbtool.Cut_Csv(s_P_Csvin_rec, s_col, 256, l_pnt)
            Call ccDbtool.Cut_Csv_Item(s_com_member_id, s_col, l_pnt, 0)
            Call ccDbtool.Cut_Csv_Item(s_com_pc_id, s_col, l_pnt, 1)
            ' The member and pc ids fall back to the caller's values together, and only when
            ' column 0 is empty. For example, if column 0 is empty and column 1 holds X,
            ' s_com_pc_id ends as s_P_com_pc_id, not X. A non-empty column 0 keeps both CSV
            ' values, even when column 1 is empty.
            If String.IsNullOrEmpty(s_com_member_id) Then
                s_com_member_id = s_P_com_member_id
                s_com_pc_id = s_P_com_pc_id
            End If
            ' Column indexes 2 to 60 follow the field order Cat_Csv writes, so a line from Cat_Csv
            ' reads back into the same fields. A column inserted in one method must go in at the
            ' same position in the other.
            Call ccDbtool.Cut_Csv_Item(s_login_group_id, s_col, l_pnt, 2)
            Call ccDbtool.Cut_Csv_Item(s_login_user_id, s_col, l_pnt, 3)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_goirai_sbt, s_col, l_pnt, 4)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_otodoke_sbt, s_col, l_pnt, 5)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_syuka_sbt, s_col, l_pnt, 6)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_long_seq, s_col, l_pnt, 7)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku1_nm, s_col, l_pnt, 8)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku2_nm, s_col, l_pnt, 9)
            Call ccDbtool.Cut_Csv_Item(s_kokyakukana1_kn, s_col, l_pnt, 10)
            Call ccDbtool.Cut_Csv_Item(s_kokyakukana2_kn, s_col, l_pnt, 11)
            Call ccDbtool.Cut_Csv_Item(s_keisho_kbn, s_col, l_pnt, 12)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_adr1, s_col, l_pnt, 13)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_adr2, s_col, l_pnt, 14)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_adr3, s_col, l_pnt, 15)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_tel, s_col, l_pnt, 16)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_zip, s_col, l_pnt, 17)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_intel, s_col, l_pnt, 18)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_fax, s_col, l_pnt, 19)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_jis, s_col, l_pnt, 20)
            Call ccDbtool.Cut_Csv_Item(s_kiji1, s_col, l_pnt, 21)
            Call ccDbtool.Cut_Csv_Item(s_kiji2, s_col, l_pnt, 22)
            Call ccDbtool.Cut_Csv_Item(s_yubin_sbt, s_col, l_pnt, 23)
            Call ccDbtool.Cut_Csv_Item(s_horei_sbt, s_col, l_pnt, 24)
            Call ccDbtool.Cut_Csv_Item(s_motochaku_sbt, s_col, l_pnt, 25)
            Call ccDbtool.Cut_Csv_Item(s_daibiki_sbt, s_col, l_pnt, 26)
            Call ccDbtool.Cut_Csv_Item(s_print_no, s_col, l_pnt, 27)
            Call ccDbtool.Cut_Csv_Item(s_mail1_adr, s_col, l_pnt, 28)
            Call ccDbtool.Cut_Csv_Item(s_mail1_sbt, s_col, l_pnt, 29)
            Call ccDbtool.Cut_Csv_Item(s_mail2_adr, s_col, l_pnt, 30)
            Call ccDbtool.Cut_Csv_Item(s_mail2_sbt, s_col, l_pnt, 31)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_key_cd, s_col, l_pnt, 32)
            Call ccDbtool.Cut_Csv_Item(s_todokehagaki_kbn, s_col, l_pnt, 33)
            Call ccDbtool.Cut_Csv_Item(s_todokemail_kbn, s_col, l_pnt, 34)
            Call ccDbtool.Cut_Csv_Item(s_haitatsumail_kbn, s_col, l_pnt, 35)
            Call ccDbtool.Cut_Csv_Item(s_saihaitatsumail_kbn, s_col, l_pnt, 36)
            Call ccDbtool.Cut_Csv_Item(s_kyokudomemail_kbn, s_col, l_pnt, 37)
            Call ccDbtool.Cut_Csv_Item(s_niokurishiji_kbn, s_col, l_pnt, 38)
            Call ccDbtool.Cut_Csv_Item(s_haitatsujikan_kbn, s_col, l_pnt, 39)
            Call ccDbtool.Cut_Csv_Item(s_syukajikan_kbn, s_col, l_pnt, 40)
            Call ccDbtool.Cut_Csv_Item(s_haitatsudome_kbn, s_col, l_pnt, 41)
            Call ccDbtool.Cut_Csv_Item(s_kyokudome_kbn, s_col, l_pnt, 42)
            Call ccDbtool.Cut_Csv_Item(s_saki_com_member_id, s_col, l_pnt, 43)
            Call ccDbtool.Cut_Csv_Item(s_saki_com_pc_id, s_col, l_pnt, 44)
            Call ccDbtool.Cut_Csv_Item(s_saki_login_user_id, s_col, l_pnt, 45)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko01, s_col, l_pnt, 46)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko02, s_col, l_pnt, 47)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko03, s_col, l_pnt, 48)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko04, s_col, l_pnt, 49)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko05, s_col, l_pnt, 50)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko06, s_col, l_pnt, 51)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko07, s_col, l_pnt, 52)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko08, s_col, l_pnt, 53)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko09, s_col, l_pnt, 54)
            Call ccDbtool.Cut_Csv_Item(s_kokyaku_biko10, s_col, l_pnt, 55)
            Call ccDbtool.Cut_Csv_Item(s_del_kbn, s_col, l_pnt, 56)
            ' Dates are read back as text and are parsed only when Cut_Type_Conv runs during an
            ' insert or update.
            Call ccDbtool.Cut_Csv_Item(s_toroku_ymd, s_col, l_pnt, 57)
            Call ccDbtool.Cut_Csv_Item(s_koshin_login_group_id, s_col, l_pnt, 58)
            Call ccDbtool.Cut_Csv_Item(s_koshin_login_user_id, s_col, l_pnt, 59)
            Call ccDbtool.Cut_Csv_Item(s_koshin_ymd, s_col, l_pnt, 60)


        Catch ex As Exception
            ' An exception partway through leaves the fields before it updated and the rest
            ' holding their earlier values, so two records can end up mixed unless Clear runs
            ' first.
            MsgBox(ex.Message, , "例外発生5033")
        Finally

        End Try
    End Sub
End Class
