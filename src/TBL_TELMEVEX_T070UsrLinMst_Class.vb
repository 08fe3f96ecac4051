' Maps rows of the T070UsrLinMst table onto a flat set of public string fields, and moves them
' between those fields and the database through one shared cDBTOOL instance. The write methods
' (insert, copy insert, update, delete) build SQL text from the current field values, run it with
' SqlExecuteNoQuery, and fold the outcome into the DB_OK, DB_NG or DB_ERROR codes. The read
' methods fill a caller's DataTable through SqlSelect and record its column types in s_Col_type.
' T070UsrLinMst_Get then copies one row of that table back into the fields by column position, so
' a full select must run on the same instance before Get. Insert and Update first run
' Cut_Type_Conv, so the two date fields and the payment-period number are normalised before the
' SQL is built.
Imports DORVETIX.DBTOOL
Imports System.Text
''' <summary>
''' Each instance holds one row's values at a time. Callers set the key fields (member id, pc id,
''' login user id) before any keyed method, because every WHERE clause is built from those fields as
''' they stand at call time.
''' </summary>
Public Class TBL_TELMEVEX_T070UsrLinMst_Class

    ''' <summary>
    ''' Helper handed in by the constructor. Every SQL call, and both the column-type and
    ''' row-extraction helpers, go through it, so it must be set before any other method runs.
    ''' </summary>
    Private ccDbtool As cDBTOOL

    ''' <summary>
    ''' Column type information written by Cut_Col_type after a select that returned rows, and read
    ''' by Cut_All_String when a row is copied into the fields. It keeps the value from the last
    ''' select that returned rows, so a select returning nothing leaves the earlier table's types in
    ''' place.
    ''' </summary>
    Private s_Col_type() As String

    ' データフィールド用プロパティ
    'New_login_group_id
    Public s_New_login_group_id As String
    'New_login_user_id
    Public s_New_login_user_id As String
    'New_login_user_name
    Public s_New_login_user_name As String
    '会員番号
    Public s_com_member_id As String
    '端末ID
    Public s_com_pc_id As String
    'ログインユーザーid
    Public s_login_user_id As String
    'ログインユーザー名
    Public s_login_user_name As String
    '標準出力先メールアドレス
    Public s_e_mail As String
    '運賃ブロックid
    Public s_unchin_block_id As String
    'ログイングループid
    Public s_login_group_id As String
    '配達メール送信区分
    Public s_haitatsumail_kbn As String
    '再配達メール送信区分
    Public s_saihaitatsumail_kbn As String
    '配達完了メール送信区分
    Public s_haitatsukanryo_mail_kbn As String
    '局止め・取りに来いメール送信区分
    Public s_kyokudome_mail_kbn As String
    'ゆうパック郵便運賃計算区分
    Public s_yupack_unchin_calc_kbn As String
    'ゆうメール郵便運賃計算区分
    Public s_yubin_unchin_calc_kbn As String
    '請求書発行区分
    Public s_kounou_sashidashihyo_prt_kbn As String
    '別納差出人シール印刷設定区分
    Public s_betsunou_sashidashihyo_prt_kbn As String
    '削除フラグ
    Public s_del_kbn As String
    '登録日時
    Public s_toroku_ymd As String
    '更新日時
    Public s_koshin_ymd As String
    '更新グループid
    Public s_koshin_login_group_id As String
    '更新ユーザーid
    Public s_koshin_login_user_id As String
    '依頼者キー
    Public s_goirai_kokyaku_key_cd As String
    'Web集荷依頼者キー
    Public s_WebSyuka_kokyaku_key_cd As String
    'WEBユーザID
    Public s_web_user_id As String
    'WEBパスワード
    Public s_web_password As String
    '集荷ユーザのタイプ区分
    Public s_entry_type As String
    '追跡番号入力補助
    Public s_tsuiseki_no_torikomi_flg
    '発送元1
    Public s_hassomoto1 As String
    '発送元2
    Public s_hassomoto2 As String
    '依頼者と送り先が同じ
    Public s_goirai_same_flg As String
    '請求書消費税区分
    Public s_seikyu_tax_kbn As String
    '請求書消費税計算区分
    Public s_seikyu_tax_calc_kbn As String
    '払込み団体企業コード
    Public s_haraikomi_ent_cd As String
    '払込み管理コード
    Public s_haraikomi_kanri_cd As String
    ''' <summary>
    ''' Written as text by Insert and Update, and read from position 33 by Cut_All_String, like the
    ''' other string fields.
    ''' </summary>
    Public s_shiharai_kigen_flg As String
    '請求書発行 支払期限
    Public s_shiharai_kigen As String
    '表示社名
    Public s_hyojisya_nm As String
    '追跡電話番号補完
    Public s_okyaku_tracking_tel As String
    '支店依頼主キー
    Public s_branch_kokyaku_key_cd As String
    '支店集荷区分
    Public s_branchshop_kbn As String

    ''' <summary>
    ''' Numeric form of s_shiharai_kigen, set only by Cut_Type_Conv. Insert and Update write this
    ''' number into shiharai_kigen, not the string field, so a change to s_shiharai_kigen takes
    ''' effect only after Cut_Type_Conv runs. Clear does not reset it.
    ''' </summary>
    Public i_shiharai_kigen As Integer

    ''' <summary>
    ''' Scratch targets for Date.TryParse inside Cut_Type_Conv. Their values only mean something
    ''' right after that call, and nothing outside that method reads them.
    ''' </summary>
    Private dt_toroku_ymd As Date
    Private dt_koshin_ymd As Date

    ''' <summary>
    ''' Only stores the helper reference; no connection or query happens here. A Nothing argument is
    ''' accepted and fails only later, when a SQL method calls through it and lands in that method's
    ''' exception branch.
    ''' </summary>
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)
        Try
            Me.ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5260")
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Does no work and returns 0. If the exception branch were reached, it would show the message
    ''' and fall through with the function's default value, which is also 0.
    ''' </summary>
    Public Function close() As Integer
        Try

            Return 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5261")
        Finally
            ' 終了処理

        End Try
    End Function

    Public Sub Clear()

        ' Resets the row fields to empty strings, so a reused instance does not carry values from
        ' the last Get into the next Insert or WHERE clause. The three New_ fields and
        ' i_shiharai_kigen are left untouched; i_shiharai_kigen is recomputed by Cut_Type_Conv
        ' before each Insert or Update anyway.
        Try
            s_com_member_id = ""
            s_com_pc_id = ""
            s_login_user_id = ""
            s_login_user_name = ""
            s_e_mail = ""
            s_unchin_block_id = ""
            s_login_group_id = ""
            s_haitatsumail_kbn = ""
            s_saihaitatsumail_kbn = ""
            s_haitatsukanryo_mail_kbn = ""
            s_kyokudome_mail_kbn = ""
            s_yupack_unchin_calc_kbn = ""
            s_yubin_unchin_calc_kbn = ""
            s_kounou_sashidashihyo_prt_kbn = ""
            s_betsunou_sashidashihyo_prt_kbn = ""
            s_del_kbn = ""
            ' Empty dates make Cut_Type_Conv substitute the current time. So after Clear, an
            ' Insert stamps both toroku_ymd and koshin_ymd with Date.Now.
            s_toroku_ymd = ""
            s_koshin_ymd = ""
            s_koshin_login_group_id = ""
            s_koshin_login_user_id = ""
            s_goirai_kokyaku_key_cd = ""
            s_WebSyuka_kokyaku_key_cd = ""
            s_web_user_id = ""
            s_web_password = ""
            s_entry_type = ""
            s_tsuiseki_no_torikomi_flg = ""
            s_hassomoto1 = ""
            s_hassomoto2 = ""
            s_goirai_same_flg = ""
            s_seikyu_tax_kbn = ""
            s_seikyu_tax_calc_kbn = ""
            s_haraikomi_ent_cd = ""
            s_haraikomi_kanri_cd = ""
            s_shiharai_kigen_flg = ""
            s_shiharai_kigen = ""
            s_hyojisya_nm = ""
            s_okyaku_tracking_tel = ""
            s_branch_kokyaku_key_cd = ""
            s_branchshop_kbn = ""

            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5262")
        End Try

    End Sub
    '------------------------------------------------------
    '機能：テーブルデータの削除のSQL発行用メソッド
    '戻値：   0 ：成功
    '　　　  -1 ：失敗
    '　　 -100 ：例外発生
    '作成：2007.02.24
    '------------------------------------------------------

    Public Function T070UsrLinMst_Delete() As Integer

        '変数の初期化
        Dim i_db_ret As Integer = 0
        ' Each call builds its own StringBuilder, so the class keeps no SQL text between calls.
        ' This method physically removes the row identified by the three key fields. Unlike the
        ' selects it has no del_kbn condition, so the row goes whether or not it is flagged as
        ' deleted.
        Dim sb_sql As New StringBuilder

        Try
            ' Starts as DB_ERROR and is then overwritten on every path below, either by the result
            ' mapping or by the exception branch.
            i_db_ret = DB_ERROR

            '*******************************
            'sql文の生成
            '*******************************
            sb_sql.Length = 0
            sb_sql.Append("Delete ")
            sb_sql.Append(" From")
            sb_sql.Append(" [T070UsrLinMst]")

            ' Each key value is formatted by SqlHelper.GetSqlCharForString and concatenated into
            ' the statement text. The three conditions are ANDed, so each of the three key fields
            ' takes part in choosing the row, including when one of them is empty.
            sb_sql.Append(" Where")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            'ログインユーザーid
            sb_sql.Append(" [T070UsrLinMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            i_db_ret = ccDbtool.SqlExecuteNoQuery(sb_sql.ToString)

            ' Folds the helper's return into three codes: anything at or below DB_NG becomes
            ' DB_NG, anything at or above DB_OK becomes DB_OK, and a value strictly between the
            ' two becomes DB_ERROR. Insert, Insert_copy and Update repeat the same folding, so
            ' these write methods only ever hand back one of those three constants.
            If i_db_ret <= DB_NG Then
                i_db_ret = DB_NG
                Exit Try
            ElseIf DB_OK <= i_db_ret Then
                i_db_ret = DB_OK
                Exit Try
            Else
                i_db_ret = DB_ERROR
            End If

        Catch ex As Exception
            ' Any exception, including a call through a Nothing ccDbtool, is shown in a modal
            ' message box. The method then reports DB_NG instead of rethrowing, so callers must
            ' check the return value.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5263")
            i_db_ret = DB_NG
        Finally
            ' 終了処理
        End Try

        ' The result is returned through the function name. The Finally block is empty, so nothing
        ' runs between the mapping above and this assignment.
        T070UsrLinMst_Delete = i_db_ret

    End Function

    '2010.09.01　@追加
    '------------------------------------------------------
    '機能：テーブルデータの新規登録のSQL発行用メソッド
    '       コピー
    '戻値：   0 ：成功
    '　　　  -1 ：失敗
    '　　 -100 ：例外発生
    '作成：2010.05.27
    '------------------------------------------------------
    Public Function T070UsrLinMst_Insert_copy() As Integer

        '変数の初期化
        Dim i_db_ret As Integer = 0
        Dim sb_sql As New StringBuilder

        ' Duplicates an existing, not-deleted row in a single INSERT ... SELECT on the same table.
        ' The source row is picked by the three current key fields. In the copy, login_user_id,
        ' login_user_name and login_group_id are replaced by the New_ fields, while every other
        ' column, including toroku_ymd and koshin_ymd, is copied as stored. Cut_Type_Conv is not
        ' called, so i_shiharai_kigen plays no part here.
        Try
            i_db_ret = DB_ERROR

            '*****************************************************
            'sql文の生成
            '*****************************************************
            sb_sql.Length = 0
            ' No column list is given, so the SELECT list below must keep the table's physical
            ' column order and count. A column added to the table has to appear here at the same
            ' position, or the insert misaligns or fails.
            sb_sql.Append("Insert into [T070UsrLinMst] ")
            ' The New_ values are literal expressions aliased to the target column names. The
            ' alias is only a label: the position in the list decides which column receives each
            ' value.
            sb_sql.Append(" Select ")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id],")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id],")
            'New_ログインユーザーid
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_id) & " As [login_user_id] ,")
            'New_ログインユーザー名
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_name) & " As [login_user_name] ,")
            '標準出力先メールアドレス
            sb_sql.Append(" [T070UsrLinMst].[e_mail],")
            '運賃ブロックid
            sb_sql.Append(" [T070UsrLinMst].[unchin_block_id],")
            'Newログイングループid
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_group_id) & " As [login_group_id] ,")
            '配達メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[haitatsumail_kbn],")
            '再配達メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[saihaitatsumail_kbn],")
            '配達完了メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[haitatsukanryo_mail_kbn],")
            '局止め・取りに来いメール送信区分
            sb_sql.Append(" [T070UsrLinMst].[kyokudome_mail_kbn],")
            'ゆうパック郵便運賃計算区分
            sb_sql.Append(" [T070UsrLinMst].[yupack_unchin_calc_kbn],")
            'ゆうメール郵便運賃計算区分
            sb_sql.Append(" [T070UsrLinMst].[yubin_unchin_calc_kbn],")
            '請求書発行区分
            sb_sql.Append(" [T070UsrLinMst].[kounou_sashidashihyo_prt_kbn],")
            '別納差出人シール印刷設定区分
            sb_sql.Append(" [T070UsrLinMst].[betsunou_sashidashihyo_prt_kbn],")
            '削除フラグ
            sb_sql.Append(" [T070UsrLinMst].[del_kbn],")
            '登録日時
            sb_sql.Append(" [T070UsrLinMst].[toroku_ymd],")
            '更新日時
            sb_sql.Append(" [T070UsrLinMst].[koshin_ymd],")
            '更新グループid
            sb_sql.Append(" [T070UsrLinMst].[koshin_login_group_id],")
            '更新ユーザーid
            sb_sql.Append(" [T070UsrLinMst].[koshin_login_user_id],")
            '依頼者キー
            sb_sql.Append(" [T070UsrLinMst].[goirai_kokyaku_key_cd],")
            'Web集荷依頼者キー
            sb_sql.Append(" [T070UsrLinMst].[WebSyuka_kokyaku_key_cd],")
            'WEBユーザID
            sb_sql.Append(" [T070UsrLinMst].[web_user_id],")
            'WEBパスワード
            sb_sql.Append(" [T070UsrLinMst].[web_password],")
            '集荷ユーザのタイプ区分
            sb_sql.Append(" [T070UsrLinMst].[entry_type],")
            '追跡番号入力補助
            sb_sql.Append(" [T070UsrLinMst].[tsuiseki_no_torikomi_flg]")

            ' From here on, each item carries its own leading comma, because the item before it
            ' ends without one.
            sb_sql.Append(" ,[T070UsrLinMst].[hassomoto1]")

            sb_sql.Append(" ,[T070UsrLinMst].[hassomoto2]")

            sb_sql.Append(" ,[T070UsrLinMst].[goirai_same_flg]")

            sb_sql.Append(" ,[T070UsrLinMst].[seikyu_tax_kbn]")

            sb_sql.Append(" ,[T070UsrLinMst].[seikyu_tax_calc_kbn]")

            sb_sql.Append(" ,[T070UsrLinMst].[haraikomi_ent_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[haraikomi_kanri_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[shiharai_kigen_flg]")
            sb_sql.Append(" ,[T070UsrLinMst].[shiharai_kigen]")

            sb_sql.Append(" ,[T070UsrLinMst].[hyojisya_nm]")
            sb_sql.Append(" ,[T070UsrLinMst].[okyaku_tracking_tel]")

            sb_sql.Append(" ,[T070UsrLinMst].[branch_kokyaku_key_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[branchshop_kbn]")
            sb_sql.Append(" From")
            sb_sql.Append(" [T070UsrLinMst]")

            ' If no source row matches, either because the key differs or because del_kbn is '1',
            ' the statement inserts nothing. The outcome then depends on what SqlExecuteNoQuery
            ' returns for that case.
            sb_sql.Append(" Where")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            'ログインユーザーid
            sb_sql.Append(" [T070UsrLinMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id) & " AND")
            '削除フラグ
            sb_sql.Append(" ([T070UsrLinMst].[del_kbn] IS NULL OR ")
            ' The IS NULL test is needed because in SQL a NULL compared with <> '1' is not true.
            ' Without it, rows whose del_kbn was never set would be excluded along with the
            ' deleted ones.
            sb_sql.Append("  [T070UsrLinMst].[del_kbn] <> '1')")

            i_db_ret = ccDbtool.SqlExecuteNoQuery(sb_sql.ToString)

            ' Same folding of the SqlExecuteNoQuery result as in T070UsrLinMst_Delete.
            If i_db_ret <= DB_NG Then
                i_db_ret = DB_NG
                Exit Try
            ElseIf DB_OK <= i_db_ret Then
                i_db_ret = DB_OK
                Exit Try
            Else
                i_db_ret = DB_ERROR
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5264")
            i_db_ret = DB_NG
        Finally
            ' 終了処理

        End Try

        Return i_db_ret
    End Function
    '------------------------------------------------------
    '機能：テーブルデータの新規登録のSQL発行用メソッド
    '戻値：   0 ：成功
    '　　　  -1 ：失敗
    '　　 -100 ：例外発生
    '作成：2007.02.24
    '------------------------------------------------------
    Public Function T070UsrLinMst_Insert() As Integer

        '変数の初期化
        Dim i_db_ret As Integer = 0
        Dim sb_sql As New StringBuilder

        ' Inserts a new row from every field, including the three keys. Nothing checks beforehand
        ' whether the key already exists; Select_key_check is the method that looks for an
        ' existing key.
        Try
            ' Cut_Type_Conv must run before the SQL is built, because it rewrites s_toroku_ymd and
            ' s_koshin_ymd in place and sets i_shiharai_kigen, and all three are read below. It
            ' catches its own exceptions, so a failure there does not stop the insert.
            i_db_ret = DB_ERROR
            '*******************************
            '日時・数値の型変換
            '*******************************
            Call Cut_Type_Conv()


            '*****************************************************
            'sql文の生成
            '*****************************************************
            sb_sql.Length = 0
            ' The column list here and the values list below are matched by position. A new column
            ' must be added to both at the same place, and also to Update, Insert_copy, the full
            ' selects and Cut_All_String.
            sb_sql.Append("Insert into [T070UsrLinMst] ")
            sb_sql.Append(" (")
            '会員番号
            sb_sql.Append(" [com_member_id],")
            '端末ID
            sb_sql.Append(" [com_pc_id],")
            'ログインユーザーid
            sb_sql.Append(" [login_user_id] ,")
            'ログインユーザー名
            sb_sql.Append(" [login_user_name] ,")
            '標準出力先メールアドレス
            sb_sql.Append(" [e_mail],")
            '運賃ブロックid
            sb_sql.Append(" [unchin_block_id],")
            'ログイングループid
            sb_sql.Append(" [login_group_id] ,")
            '配達メール送信区分
            sb_sql.Append(" [haitatsumail_kbn],")
            '再配達メール送信区分
            sb_sql.Append(" [saihaitatsumail_kbn],")
            '配達完了メール送信区分
            sb_sql.Append(" [haitatsukanryo_mail_kbn],")
            '局止め・取りに来いメール送信区分
            sb_sql.Append(" [kyokudome_mail_kbn],")
            'ゆうパック郵便運賃計算区分
            sb_sql.Append(" [yupack_unchin_calc_kbn],")
            'ゆうメール郵便運賃計算区分
            sb_sql.Append(" [yubin_unchin_calc_kbn],")
            '請求書発行区分
            sb_sql.Append(" [kounou_sashidashihyo_prt_kbn],")
            '別納差出人シール印刷設定区分
            sb_sql.Append(" [betsunou_sashidashihyo_prt_kbn],")
            '削除フラグ
            sb_sql.Append(" [del_kbn],")
            '登録日時
            sb_sql.Append(" [toroku_ymd],")
            '更新日時
            sb_sql.Append(" [koshin_ymd],")
            '更新グループid
            sb_sql.Append(" [koshin_login_group_id],")
            '更新ユーザーid
            sb_sql.Append(" [koshin_login_user_id],")
            '依頼者キー
            sb_sql.Append(" [goirai_kokyaku_key_cd],")
            'Web集荷依頼者キー
            sb_sql.Append(" [WebSyuka_kokyaku_key_cd],")
            'WEBユーザID
            sb_sql.Append(" [web_user_id],")
            'WEBパスワード
            sb_sql.Append(" [web_password],")
            '集荷ユーザのタイプ区分
            sb_sql.Append(" [entry_type],")
            '追跡番号入力補助
            sb_sql.Append(" [tsuiseki_no_torikomi_flg]")

            sb_sql.Append(" ,[hassomoto1]")
            sb_sql.Append(" ,[hassomoto2]")
            sb_sql.Append(" ,[goirai_same_flg]")
            sb_sql.Append(" ,[seikyu_tax_kbn]")
            sb_sql.Append(" ,[seikyu_tax_calc_kbn]")
            sb_sql.Append(" ,[haraikomi_ent_cd]")
            sb_sql.Append(" ,[haraikomi_kanri_cd]")
            sb_sql.Append(" ,[shiharai_kigen_flg]")
            sb_sql.Append(" ,[shiharai_kigen]")

            sb_sql.Append(" ,[hyojisya_nm]")
            sb_sql.Append(" ,[okyaku_tracking_tel]")
            sb_sql.Append(" ,[branch_kokyaku_key_cd]")
            sb_sql.Append(" ,[branchshop_kbn]")

            sb_sql.Append(" )")
            sb_sql.Append(" values")
            sb_sql.Append(" (")
            '会員番号
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_com_member_id) & ",")
            '端末ID
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_com_pc_id) & ",")
            'ログインユーザーid
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_login_user_id) & ",")
            'ログインユーザー名
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_login_user_name) & ",")
            '標準出力先メールアドレス
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_e_mail) & ",")
            '運賃ブロックid
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_unchin_block_id) & ",")
            'ログイングループid
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_login_group_id) & ",")
            '配達メール送信区分
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_haitatsumail_kbn) & ",")
            '再配達メール送信区分
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_saihaitatsumail_kbn) & ",")
            '配達完了メール送信区分
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_haitatsukanryo_mail_kbn) & ",")
            '局止め・取りに来いメール送信区分
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_kyokudome_mail_kbn) & ",")
            'ゆうパック郵便運賃計算区分
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_yupack_unchin_calc_kbn) & ",")
            'ゆうメール郵便運賃計算区分
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_yubin_unchin_calc_kbn) & ",")
            '請求書発行区分
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_kounou_sashidashihyo_prt_kbn) & ",")
            '別納差出人シール印刷設定区分
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_betsunou_sashidashihyo_prt_kbn) & ",")
            '削除フラグ
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_del_kbn) & ",")
            '登録日時
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
            '更新日時
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_ymd) & ",")
            '更新グループid
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
            '更新ユーザーid
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_login_user_id) & ",")
            '依頼者キー
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_goirai_kokyaku_key_cd) & ",")
            'Web集荷依頼者キー
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_WebSyuka_kokyaku_key_cd) & ",")
            'WEBユーザID
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_web_user_id) & ",")
            'WEBパスワード
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_web_password) & ",")
            '集荷ユーザのタイプ区分
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_entry_type) & ",")
            '追跡番号入力補助
            sb_sql.Append(" " & SqlHelper.GetSqlCharForString(s_tsuiseki_no_torikomi_flg))

            ' These values follow the order of the column names appended just before the values
            ' keyword, each with a leading comma after tsuiseki_no_torikomi_flg.
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_hassomoto1))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_hassomoto2))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_goirai_same_flg))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_seikyu_tax_kbn))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_seikyu_tax_calc_kbn))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_haraikomi_ent_cd))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_haraikomi_kanri_cd))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_shiharai_kigen_flg))
            ' The only value formatted as a number is i_shiharai_kigen from Cut_Type_Conv. For
            ' example, s_shiharai_kigen "30" is written as 30, while "" or "abc" is written as 0.
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForNumber(i_shiharai_kigen))

            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_hyojisya_nm))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_okyaku_tracking_tel))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_branch_kokyaku_key_cd))
            sb_sql.Append(" ," & SqlHelper.GetSqlCharForString(s_branchshop_kbn))

            sb_sql.Append(" )")

            ' Result folding as in T070UsrLinMst_Delete.
            i_db_ret = ccDbtool.SqlExecuteNoQuery(sb_sql.ToString)

            If i_db_ret <= DB_NG Then
                i_db_ret = DB_NG
                Exit Try
            ElseIf DB_OK <= i_db_ret Then
                i_db_ret = DB_OK
                Exit Try
            Else
                i_db_ret = DB_ERROR
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5265")
            i_db_ret = DB_NG
        Finally
            ' 終了処理

        End Try

        Return i_db_ret
    End Function
    '------------------------------------------------------
    '機能：テーブルデータの更新のSQL発行用メソッド
    '戻値：   0 ：成功
    '　　　  -1 ：失敗
    '　　 -100 ：例外発生
    '作成：2007.02.24
    '------------------------------------------------------
    Public Function T070UsrLinMst_Update() As Integer

        '変数の初期化
        Dim i_db_ret As Integer = 0
        Dim sb_sql As New StringBuilder

        ' Rewrites every non-key column of the row matched by the three key fields. Because all
        ' columns are set from the fields, a caller who changes one value should first load the
        ' row with a full select and T070UsrLinMst_Get. Otherwise untouched fields are written
        ' back as they stand, and an empty s_toroku_ymd becomes the current time.
        Try
            i_db_ret = DB_ERROR
            '*******************************
            '日時・数値の型変換
            '*******************************
            Call Cut_Type_Conv()

            '*******************************
            'sql文の生成
            '*******************************
            sb_sql.Length = 0
            ' The key columns are not in the SET list, so Update cannot change a row's member id,
            ' pc id or login user id.
            sb_sql.Append("Update [T070UsrLinMst] ")
            sb_sql.Append(" Set")
            'ログインユーザー名
            sb_sql.Append(" [login_user_name] = " & SqlHelper.GetSqlCharForString(s_login_user_name) & ",")
            '標準出力先メールアドレス
            sb_sql.Append(" [e_mail] = " & SqlHelper.GetSqlCharForString(s_e_mail) & ",")
            '運賃ブロックid
            sb_sql.Append(" [unchin_block_id] = " & SqlHelper.GetSqlCharForString(s_unchin_block_id) & ",")
            'ログイングループid
            sb_sql.Append(" [login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & ",")
            '配達メール送信区分
            sb_sql.Append(" [haitatsumail_kbn] = " & SqlHelper.GetSqlCharForString(s_haitatsumail_kbn) & ",")
            '再配達メール送信区分
            sb_sql.Append(" [saihaitatsumail_kbn] = " & SqlHelper.GetSqlCharForString(s_saihaitatsumail_kbn) & ",")
            '配達完了メール送信区分
            sb_sql.Append(" [haitatsukanryo_mail_kbn] = " & SqlHelper.GetSqlCharForString(s_haitatsukanryo_mail_kbn) & ",")
            '局止め・取りに来いメール送信区分
            sb_sql.Append(" [kyokudome_mail_kbn] = " & SqlHelper.GetSqlCharForString(s_kyokudome_mail_kbn) & ",")
            'ゆうパック郵便運賃計算区分
            sb_sql.Append(" [yupack_unchin_calc_kbn] = " & SqlHelper.GetSqlCharForString(s_yupack_unchin_calc_kbn) & ",")
            'ゆうメール郵便運賃計算区分
            sb_sql.Append(" [yubin_unchin_calc_kbn] = " & SqlHelper.GetSqlCharForString(s_yubin_unchin_calc_kbn) & ",")
            '請求書発行区分
            sb_sql.Append(" [kounou_sashidashihyo_prt_kbn] = " & SqlHelper.GetSqlCharForString(s_kounou_sashidashihyo_prt_kbn) & ",")
            '別納差出人シール印刷設定区分
            sb_sql.Append(" [betsunou_sashidashihyo_prt_kbn] = " & SqlHelper.GetSqlCharForString(s_betsunou_sashidashihyo_prt_kbn) & ",")
            '削除フラグ
            sb_sql.Append(" [del_kbn] = " & SqlHelper.GetSqlCharForString(s_del_kbn) & ",")
            '登録日時
            sb_sql.Append(" [toroku_ymd] = " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
            '更新日時
            sb_sql.Append(" [koshin_ymd] = " & SqlHelper.GetSqlCharForString(s_koshin_ymd) & ",")
            '更新グループid
            sb_sql.Append(" [koshin_login_group_id] = " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
            '更新ユーザーid
            sb_sql.Append(" [koshin_login_user_id] = " & SqlHelper.GetSqlCharForString(s_koshin_login_user_id) & ",")
            '依頼者キー
            sb_sql.Append(" [goirai_kokyaku_key_cd] = " & SqlHelper.GetSqlCharForString(s_goirai_kokyaku_key_cd) & ",")
            'Web集荷依頼者キー
            sb_sql.Append(" [WebSyuka_kokyaku_key_cd] = " & SqlHelper.GetSqlCharForString(s_WebSyuka_kokyaku_key_cd) & ",")
            'WEBユーザID
            sb_sql.Append(" [web_user_id] = " & SqlHelper.GetSqlCharForString(s_web_user_id) & ",")
            'WEBパスワード
            sb_sql.Append(" [web_password] = " & SqlHelper.GetSqlCharForString(s_web_password) & ",")
            '集荷ユーザのタイプ区分
            sb_sql.Append(" [entry_type] = " & SqlHelper.GetSqlCharForString(s_entry_type) & ",")
            '追跡番号入力補助
            sb_sql.Append(" [tsuiseki_no_torikomi_flg] = " & SqlHelper.GetSqlCharForString(s_tsuiseki_no_torikomi_flg))

            sb_sql.Append(" ,[hassomoto1] = " & SqlHelper.GetSqlCharForString(s_hassomoto1))
            sb_sql.Append(" ,[hassomoto2] = " & SqlHelper.GetSqlCharForString(s_hassomoto2))
            sb_sql.Append(" ,[goirai_same_flg] = " & SqlHelper.GetSqlCharForString(s_goirai_same_flg))
            sb_sql.Append(" ,[seikyu_tax_kbn] = " & SqlHelper.GetSqlCharForString(s_seikyu_tax_kbn))
            sb_sql.Append(" ,[seikyu_tax_calc_kbn] = " & SqlHelper.GetSqlCharForString(s_seikyu_tax_calc_kbn))
            sb_sql.Append(" ,[haraikomi_ent_cd] = " & SqlHelper.GetSqlCharForString(s_haraikomi_ent_cd))
            sb_sql.Append(" ,[haraikomi_kanri_cd] = " & SqlHelper.GetSqlCharForString(s_haraikomi_kanri_cd))
            sb_sql.Append(" ,[shiharai_kigen_flg] = " & SqlHelper.GetSqlCharForString(s_shiharai_kigen_flg))
            ' As in Insert, this column takes the number from i_shiharai_kigen, not the string
            ' field.
            sb_sql.Append(" ,[shiharai_kigen] = " & SqlHelper.GetSqlCharForNumber(i_shiharai_kigen))

            sb_sql.Append(" ,[hyojisya_nm] = " & SqlHelper.GetSqlCharForString(s_hyojisya_nm))
            sb_sql.Append(" ,[okyaku_tracking_tel] = " & SqlHelper.GetSqlCharForString(s_okyaku_tracking_tel))
            sb_sql.Append(" ,[branch_kokyaku_key_cd] = " & SqlHelper.GetSqlCharForString(s_branch_kokyaku_key_cd))
            sb_sql.Append(" ,[branchshop_kbn] = " & SqlHelper.GetSqlCharForString(s_branchshop_kbn))


            ' The WHERE clause has no del_kbn condition, so a row flagged as deleted is updated
            ' too. Since del_kbn itself is in the SET list, an Update can also set or clear that
            ' flag.
            sb_sql.Append(" Where")
            '会員番号
            sb_sql.Append(" [com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            '端末ID
            sb_sql.Append(" [com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            'ログインユーザーid
            sb_sql.Append(" [login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            ' Result folding as in T070UsrLinMst_Delete.
            i_db_ret = ccDbtool.SqlExecuteNoQuery(sb_sql.ToString)

            If i_db_ret <= DB_NG Then
                i_db_ret = DB_NG
                Exit Try
            ElseIf DB_OK <= i_db_ret Then
                i_db_ret = DB_OK
                Exit Try
            Else
                i_db_ret = DB_ERROR
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5266")
            i_db_ret = DB_NG
        Finally
            ' 終了処理

        End Try

        T070UsrLinMst_Update = i_db_ret

    End Function
    '------------------------------------------------------
    '機能：時間の型変換を行う内部処理メソッド
    '戻値：無し
    '作成：2007.02.24
    '------------------------------------------------------
    Public Sub Cut_Type_Conv()

        ' Normalises the fields that are not stored as plain text. Both date strings are parsed
        ' with Date.TryParse and written back with Date.ToString, and s_shiharai_kigen is parsed
        ' into i_shiharai_kigen. The public fields are changed in place, so after this call the
        ' date strings are in the default ToString format of the current culture, not as the
        ' caller typed them.
        Try
            '******************************************
            'データ型修正処理
            '******************************************
            '登録日時の変換（失敗時は現在時間）
            If Date.TryParse(s_toroku_ymd, dt_toroku_ymd) = False Then
                ' 型変換失敗時
                dt_toroku_ymd = Date.Now
            End If
            ' Example: s_toroku_ymd "" fails to parse, so dt_toroku_ymd becomes Date.Now and
            ' s_toroku_ymd becomes that moment's ToString text. A value that does parse keeps the
            ' same date and time and is only reformatted.
            s_toroku_ymd = dt_toroku_ymd.ToString

            '更新時間を現在時間に
            If Date.TryParse(s_koshin_ymd, dt_koshin_ymd) = False Then
                ' 型変換失敗時
                dt_koshin_ymd = Date.Now
            End If
            ' koshin_ymd follows the same rule: it becomes the current time only when the field
            ' does not parse. A value loaded by Get and left alone is written back as the same
            ' moment.
            s_koshin_ymd = dt_koshin_ymd.ToString

            ' Int32.TryParse already leaves 0 in i_shiharai_kigen when parsing fails; the explicit
            ' assignment keeps that visible. Text outside the Int32 range, such as "99999999999",
            ' also fails and becomes 0.
            If Int32.TryParse(s_shiharai_kigen, i_shiharai_kigen) = False Then
                '型変換失敗時
                i_shiharai_kigen = 0
            End If


            Exit Sub
        Catch ex As Exception
            ' An exception here is only shown. The caller, Insert or Update, then continues with
            ' whatever values had been set before the failure.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5267")
        End Try

    End Sub
    '------------------------------------------------------
    '機能：キー項目によるテーブルデータの存在確認
    '戻値：  件数 ：成功
    '　　　  -1 ：対象データ無し
    '　　 -100 ：例外発生
    '作成：2010.7.19
    '------------------------------------------------------
    Public Function T070UsrLinMst_Select_key_check(ByRef dt_P_T070UsrLinMst As DataTable) As Integer

        Dim i_ret As Integer
        '変数の初期化
        Dim i_db_ret As Integer = 0
        Dim sb_sql As New StringBuilder
        i_ret = 0

        ' Tells whether a row exists for the three key fields, regardless of del_kbn, and returns
        ' the row count when there is one. Only the three key columns are selected, while
        ' Cut_All_String reads positions 0 to 38, so Select_key is the method to use when the
        ' row's values are needed.
        Try
            i_db_ret = DB_ERROR
            '*****************************************************
            'sql文の生成
            '*****************************************************
            sb_sql.Length = 0
            sb_sql.Append("Select ")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id],")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id],")
            'ログインユーザーid
            sb_sql.Append(" [T070UsrLinMst].[login_user_id]")

            sb_sql.Append(" From")
            sb_sql.Append(" [T070UsrLinMst]")

            sb_sql.Append(" Where")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            'ログインユーザーid
            sb_sql.Append(" [T070UsrLinMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            ' SqlSelect fills the caller's DataTable, passed ByRef, and its return value is
            ' treated as the row count.
            i_ret = ccDbtool.SqlSelect(sb_sql.ToString, dt_P_T070UsrLinMst)

            ' Zero rows is not reported as 0: that case falls into the Else branch and returns
            ' DB_ERROR, so callers see DB_ERROR both for an empty result and for an unexpected
            ' value. Column types are recorded only when at least one row came back. Example: one
            ' matching row gives a return of 1.
            If i_ret <= DB_NG Then
                i_db_ret = DB_NG
                Exit Try
            ElseIf 0 < i_ret Then
                '取得データカラムタイプ情報取得
                Call Cut_Col_type(dt_P_T070UsrLinMst)
                i_db_ret = i_ret
                Exit Try
            Else
                i_db_ret = DB_ERROR
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5268")
            i_db_ret = DB_NG
        Finally
            ' 終了処理

        End Try

        T070UsrLinMst_Select_key_check = i_db_ret

    End Function
    '------------------------------------------------------
    '機能：ログインユーザー名によるテーブルデータの取得
    '戻値：  件数 ：成功
    '　　　  -1 ：対象データ無し
    '　　 -100 ：例外発生
    '作成：2011.11.19
    '------------------------------------------------------
    Public Function T070UsrLinMst_Select_iko_setting(ByRef dt_P_T070UsrLinMst As DataTable) As Integer

        Dim i_ret As Integer
        '変数の初期化
        Dim i_db_ret As Integer = 0
        Dim sb_sql As New StringBuilder
        i_ret = 0

        ' Looks up not-deleted rows by member id, pc id and login_user_name instead of
        ' login_user_id, so several rows can match. They are ordered by the key columns, so row 0
        ' of the result is the match with the lowest login_user_id.
        Try
            i_db_ret = DB_ERROR
            '*****************************************************
            'sql文の生成
            '*****************************************************
            sb_sql.Length = 0
            ' The column list is in the same order as in Select and Select_key, so
            ' Cut_All_String's fixed positions 0 to 38 line up with this table as well.
            sb_sql.Append("Select ")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id],")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id],")
            'ログインユーザーid
            sb_sql.Append(" [T070UsrLinMst].[login_user_id] ,")
            'ログインユーザー名
            sb_sql.Append(" [T070UsrLinMst].[login_user_name] ,")
            '標準出力先メールアドレス
            sb_sql.Append(" [T070UsrLinMst].[e_mail],")
            '運賃ブロックid
            sb_sql.Append(" [T070UsrLinMst].[unchin_block_id],")
            'ログイングループid
            sb_sql.Append(" [T070UsrLinMst].[login_group_id] ,")
            '配達メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[haitatsumail_kbn],")
            '再配達メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[saihaitatsumail_kbn],")
            '配達完了メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[haitatsukanryo_mail_kbn],")
            '局止め・取りに来いメール送信区分
            sb_sql.Append(" [T070UsrLinMst].[kyokudome_mail_kbn],")
            'ゆうパック郵便運賃計算区分
            sb_sql.Append(" [T070UsrLinMst].[yupack_unchin_calc_kbn],")
            'ゆうメール郵便運賃計算区分
            sb_sql.Append(" [T070UsrLinMst].[yubin_unchin_calc_kbn],")
            '請求書発行区分
            sb_sql.Append(" [T070UsrLinMst].[kounou_sashidashihyo_prt_kbn],")
            '別納差出人シール印刷設定区分
            sb_sql.Append(" [T070UsrLinMst].[betsunou_sashidashihyo_prt_kbn],")
            '削除フラグ
            sb_sql.Append(" [T070UsrLinMst].[del_kbn],")
            '登録日時
            sb_sql.Append(" [T070UsrLinMst].[toroku_ymd],")
            '更新日時
            sb_sql.Append(" [T070UsrLinMst].[koshin_ymd],")
            '更新グループid
            sb_sql.Append(" [T070UsrLinMst].[koshin_login_group_id],")
            '更新ユーザーid
            sb_sql.Append(" [T070UsrLinMst].[koshin_login_user_id],")
            '依頼者キー
            sb_sql.Append(" [T070UsrLinMst].[goirai_kokyaku_key_cd],")
            'Web集荷依頼者キー
            sb_sql.Append(" [T070UsrLinMst].[WebSyuka_kokyaku_key_cd],")
            'WEBユーザID
            sb_sql.Append(" [T070UsrLinMst].[web_user_id],")
            'WEBパスワード
            sb_sql.Append(" [T070UsrLinMst].[web_password],")
            '集荷ユーザのタイプ区分
            sb_sql.Append(" [T070UsrLinMst].[entry_type],")
            '追跡番号入力補助
            sb_sql.Append(" [T070UsrLinMst].[tsuiseki_no_torikomi_flg]")

            sb_sql.Append(" ,[T070UsrLinMst].[hassomoto1]")

            sb_sql.Append(" ,[T070UsrLinMst].[hassomoto2]")

            sb_sql.Append(" ,[T070UsrLinMst].[goirai_same_flg]")

            sb_sql.Append(" ,[T070UsrLinMst].[seikyu_tax_kbn]")

            sb_sql.Append(" ,[T070UsrLinMst].[seikyu_tax_calc_kbn]")

            sb_sql.Append(" ,[T070UsrLinMst].[haraikomi_ent_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[haraikomi_kanri_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[shiharai_kigen_flg]")
            sb_sql.Append(" ,[T070UsrLinMst].[shiharai_kigen]")

            sb_sql.Append(" ,[T070UsrLinMst].[hyojisya_nm]")
            sb_sql.Append(" ,[T070UsrLinMst].[okyaku_tracking_tel]")

            sb_sql.Append(" ,[T070UsrLinMst].[branch_kokyaku_key_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[branchshop_kbn]")

            sb_sql.Append(" From")
            sb_sql.Append(" [T070UsrLinMst]")

            sb_sql.Append(" Where")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            'ログインユーザー名
            sb_sql.Append(" [T070UsrLinMst].[login_user_name] = " & SqlHelper.GetSqlCharForString(s_login_user_name) & " AND")
            '削除フラグ
            sb_sql.Append(" ([T070UsrLinMst].[del_kbn] IS NULL OR ")
            ' Same NULL-aware deleted-row filter as in Insert_copy.
            sb_sql.Append("  [T070UsrLinMst].[del_kbn] <> '1')")

            sb_sql.Append(" Order By")
            sb_sql.Append(" [T070UsrLinMst].[com_member_id],")
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id],")
            sb_sql.Append(" [T070UsrLinMst].[login_user_id]")

            i_ret = ccDbtool.SqlSelect(sb_sql.ToString, dt_P_T070UsrLinMst)

            ' Same mapping as in Select_key_check: errors give DB_NG, zero rows gives DB_ERROR,
            ' and otherwise the number of rows found is returned.
            If i_ret <= DB_NG Then
                i_db_ret = DB_NG
                Exit Try
            ElseIf 0 < i_ret Then
                '取得データカラムタイプ情報取得
                Call Cut_Col_type(dt_P_T070UsrLinMst)
                i_db_ret = i_ret
                Exit Try
            Else
                i_db_ret = DB_ERROR
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5269")
            i_db_ret = DB_NG
        Finally
            ' 終了処理

        End Try

        T070UsrLinMst_Select_iko_setting = i_db_ret

    End Function
    '------------------------------------------------------
    '機能：会員番号・端末IDによるテーブルデータの取得
    '戻値：  件数 ：成功
    '　　　  -1 ：対象データ無し
    '　　 -100 ：例外発生
    '作成：2007.02.24
    '------------------------------------------------------
    Public Function T070UsrLinMst_Select(ByRef dt_P_T070UsrLinMst As DataTable) As Integer

        Dim i_ret As Integer
        '変数の初期化
        Dim i_db_ret As Integer = 0
        Dim sb_sql As New StringBuilder
        i_ret = 0

        ' Returns every not-deleted row for the current member id and pc id, whatever the login
        ' user. Rows are ordered by login_user_id within that pair, so the caller can walk them by
        ' index with T070UsrLinMst_Get, from 0 up to the returned count minus one.
        Try
            i_db_ret = DB_ERROR
            '*****************************************************
            'sql文の生成
            '*****************************************************
            sb_sql.Length = 0
            sb_sql.Append("Select ")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id],")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id],")
            'ログインユーザーid
            sb_sql.Append(" [T070UsrLinMst].[login_user_id] ,")
            'ログインユーザー名
            sb_sql.Append(" [T070UsrLinMst].[login_user_name] ,")
            '標準出力先メールアドレス
            sb_sql.Append(" [T070UsrLinMst].[e_mail],")
            '運賃ブロックid
            sb_sql.Append(" [T070UsrLinMst].[unchin_block_id],")
            'ログイングループid
            sb_sql.Append(" [T070UsrLinMst].[login_group_id] ,")
            '配達メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[haitatsumail_kbn],")
            '再配達メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[saihaitatsumail_kbn],")
            '配達完了メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[haitatsukanryo_mail_kbn],")
            '局止め・取りに来いメール送信区分
            sb_sql.Append(" [T070UsrLinMst].[kyokudome_mail_kbn],")
            'ゆうパック郵便運賃計算区分
            sb_sql.Append(" [T070UsrLinMst].[yupack_unchin_calc_kbn],")
            'ゆうメール郵便運賃計算区分
            sb_sql.Append(" [T070UsrLinMst].[yubin_unchin_calc_kbn],")
            '請求書発行区分
            sb_sql.Append(" [T070UsrLinMst].[kounou_sashidashihyo_prt_kbn],")
            '別納差出人シール印刷設定区分
            sb_sql.Append(" [T070UsrLinMst].[betsunou_sashidashihyo_prt_kbn],")
            '削除フラグ
            sb_sql.Append(" [T070UsrLinMst].[del_kbn],")
            '登録日時
            sb_sql.Append(" [T070UsrLinMst].[toroku_ymd],")
            '更新日時
            sb_sql.Append(" [T070UsrLinMst].[koshin_ymd],")
            '更新グループid
            sb_sql.Append(" [T070UsrLinMst].[koshin_login_group_id],")
            '更新ユーザーid
            sb_sql.Append(" [T070UsrLinMst].[koshin_login_user_id],")
            '依頼者キー
            sb_sql.Append(" [T070UsrLinMst].[goirai_kokyaku_key_cd],")
            'Web集荷依頼者キー
            sb_sql.Append(" [T070UsrLinMst].[WebSyuka_kokyaku_key_cd],")
            'WEBユーザID
            sb_sql.Append(" [T070UsrLinMst].[web_user_id],")
            'WEBパスワード
            sb_sql.Append(" [T070UsrLinMst].[web_password],")
            '集荷ユーザのタイプ区分
            sb_sql.Append(" [T070UsrLinMst].[entry_type],")
            '追跡番号入力補助
            sb_sql.Append(" [T070UsrLinMst].[tsuiseki_no_torikomi_flg]")

            sb_sql.Append(" ,[T070UsrLinMst].[hassomoto1]")

            sb_sql.Append(" ,[T070UsrLinMst].[hassomoto2]")

            sb_sql.Append(" ,[T070UsrLinMst].[goirai_same_flg]")

            sb_sql.Append(" ,[T070UsrLinMst].[seikyu_tax_kbn]")

            sb_sql.Append(" ,[T070UsrLinMst].[seikyu_tax_calc_kbn]")

            sb_sql.Append(" ,[T070UsrLinMst].[haraikomi_ent_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[haraikomi_kanri_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[shiharai_kigen_flg]")
            sb_sql.Append(" ,[T070UsrLinMst].[shiharai_kigen]")

            sb_sql.Append(" ,[T070UsrLinMst].[hyojisya_nm]")
            sb_sql.Append(" ,[T070UsrLinMst].[okyaku_tracking_tel]")

            sb_sql.Append(" ,[T070UsrLinMst].[branch_kokyaku_key_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[branchshop_kbn]")


            sb_sql.Append(" From")
            sb_sql.Append(" [T070UsrLinMst]")

            ' login_user_id is not part of this condition, so s_login_user_id and
            ' s_login_user_name have no effect on which rows are returned here.
            sb_sql.Append(" Where")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            '削除フラグ
            sb_sql.Append(" ([T070UsrLinMst].[del_kbn] IS NULL OR ")
            sb_sql.Append("  [T070UsrLinMst].[del_kbn] <> '1')")

            sb_sql.Append(" Order By")
            sb_sql.Append(" [T070UsrLinMst].[com_member_id],")
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id],")
            sb_sql.Append(" [T070UsrLinMst].[login_user_id]")

            i_ret = ccDbtool.SqlSelect(sb_sql.ToString, dt_P_T070UsrLinMst)

            ' Same mapping as in Select_key_check. Cut_Col_type runs once for the whole table, so
            ' every row read afterwards through Get uses the same column types.
            If i_ret <= DB_NG Then
                i_db_ret = DB_NG
                Exit Try
            ElseIf 0 < i_ret Then
                '取得データカラムタイプ情報取得
                Call Cut_Col_type(dt_P_T070UsrLinMst)
                i_db_ret = i_ret
                Exit Try
            Else
                i_db_ret = DB_ERROR
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5270")
            i_db_ret = DB_NG
        Finally
            ' 終了処理

        End Try

        T070UsrLinMst_Select = i_db_ret

    End Function
    '------------------------------------------------------
    '機能：キー項目によるテーブルデータの取得
    '戻値：  件数 ：成功
    '　　　  -1 ：対象データ無し
    '　　 -100 ：例外発生
    '作成：2007.02.24
    '------------------------------------------------------
    Public Function T070UsrLinMst_Select_key(ByRef dt_P_T070UsrLinMst As DataTable) As Integer

        Dim i_ret As Integer
        '変数の初期化
        Dim i_db_ret As Integer = 0
        Dim sb_sql As New StringBuilder
        i_ret = 0

        ' Reads the full row for the three key fields without the del_kbn filter, so a row flagged
        ' as deleted is still returned. Select_key_check matches the same row but selects only the
        ' key columns.
        Try
            i_db_ret = DB_ERROR
            '*****************************************************
            'sql文の生成
            '*****************************************************
            sb_sql.Length = 0
            sb_sql.Append("Select ")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id],")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id],")
            'ログインユーザーid
            sb_sql.Append(" [T070UsrLinMst].[login_user_id] ,")
            'ログインユーザー名
            sb_sql.Append(" [T070UsrLinMst].[login_user_name] ,")
            '標準出力先メールアドレス
            sb_sql.Append(" [T070UsrLinMst].[e_mail],")
            '運賃ブロックid
            sb_sql.Append(" [T070UsrLinMst].[unchin_block_id],")
            'ログイングループid
            sb_sql.Append(" [T070UsrLinMst].[login_group_id] ,")
            '配達メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[haitatsumail_kbn],")
            '再配達メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[saihaitatsumail_kbn],")
            '配達完了メール送信区分
            sb_sql.Append(" [T070UsrLinMst].[haitatsukanryo_mail_kbn],")
            '局止め・取りに来いメール送信区分
            sb_sql.Append(" [T070UsrLinMst].[kyokudome_mail_kbn],")
            'ゆうパック郵便運賃計算区分
            sb_sql.Append(" [T070UsrLinMst].[yupack_unchin_calc_kbn],")
            'ゆうメール郵便運賃計算区分
            sb_sql.Append(" [T070UsrLinMst].[yubin_unchin_calc_kbn],")
            '請求書発行区分
            sb_sql.Append(" [T070UsrLinMst].[kounou_sashidashihyo_prt_kbn],")
            '別納差出人シール印刷設定区分
            sb_sql.Append(" [T070UsrLinMst].[betsunou_sashidashihyo_prt_kbn],")
            '削除フラグ
            sb_sql.Append(" [T070UsrLinMst].[del_kbn],")
            '登録日時
            sb_sql.Append(" [T070UsrLinMst].[toroku_ymd],")
            '更新日時
            sb_sql.Append(" [T070UsrLinMst].[koshin_ymd],")
            '更新グループid
            sb_sql.Append(" [T070UsrLinMst].[koshin_login_group_id],")
            '更新ユーザーid
            sb_sql.Append(" [T070UsrLinMst].[koshin_login_user_id],")
            '依頼者キー
            sb_sql.Append(" [T070UsrLinMst].[goirai_kokyaku_key_cd],")
            'Web集荷依頼者キー
            sb_sql.Append(" [T070UsrLinMst].[WebSyuka_kokyaku_key_cd],")
            'WEBユーザID
            sb_sql.Append(" [T070UsrLinMst].[web_user_id],")
            'WEBパスワード
            sb_sql.Append(" [T070UsrLinMst].[web_password],")
            '集荷ユーザのタイプ区分
            sb_sql.Append(" [T070UsrLinMst].[entry_type],")
            '追跡番号入力補助
            sb_sql.Append(" [T070UsrLinMst].[tsuiseki_no_torikomi_flg]")

            sb_sql.Append(" ,[T070UsrLinMst].[hassomoto1]")

            sb_sql.Append(" ,[T070UsrLinMst].[hassomoto2]")

            sb_sql.Append(" ,[T070UsrLinMst].[goirai_same_flg]")

            sb_sql.Append(" ,[T070UsrLinMst].[seikyu_tax_kbn]")

            sb_sql.Append(" ,[T070UsrLinMst].[seikyu_tax_calc_kbn]")

            sb_sql.Append(" ,[T070UsrLinMst].[haraikomi_ent_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[haraikomi_kanri_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[shiharai_kigen_flg]")
            sb_sql.Append(" ,[T070UsrLinMst].[shiharai_kigen]")

            sb_sql.Append(" ,[T070UsrLinMst].[hyojisya_nm]")
            sb_sql.Append(" ,[T070UsrLinMst].[okyaku_tracking_tel]")

            sb_sql.Append(" ,[T070UsrLinMst].[branch_kokyaku_key_cd]")

            sb_sql.Append(" ,[T070UsrLinMst].[branchshop_kbn]")


            sb_sql.Append(" From")
            sb_sql.Append(" [T070UsrLinMst]")

            sb_sql.Append(" Where")
            '会員番号
            sb_sql.Append(" [T070UsrLinMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            '端末ID
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            'ログインユーザーid
            sb_sql.Append(" [T070UsrLinMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            sb_sql.Append(" Order By")
            sb_sql.Append(" [T070UsrLinMst].[com_member_id],")
            sb_sql.Append(" [T070UsrLinMst].[com_pc_id],")
            sb_sql.Append(" [T070UsrLinMst].[login_user_id]")

            i_ret = ccDbtool.SqlSelect(sb_sql.ToString, dt_P_T070UsrLinMst)

            ' Same mapping as in Select_key_check. A positive result means the table can be handed
            ' to T070UsrLinMst_Get for row 0.
            If i_ret <= DB_NG Then
                i_db_ret = DB_NG
                Exit Try
            ElseIf 0 < i_ret Then
                '取得データカラムタイプ情報取得
                Call Cut_Col_type(dt_P_T070UsrLinMst)
                i_db_ret = i_ret
                Exit Try
            Else
                i_db_ret = DB_ERROR
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5271")
            i_db_ret = DB_NG
        Finally
            ' 終了処理

        End Try

        T070UsrLinMst_Select_key = i_db_ret

    End Function
    '------------------------------------------------------
    '機能：データタイプの取得
    '戻値：無し
    '作成：2007.02.24
    '------------------------------------------------------
    Private Sub Cut_Col_type(ByRef dt_P_T070UsrLinMst As DataTable)

        ' Sizes s_Col_type for the table and lets cDBTOOL fill it with the column type information
        ' that Cut_All_String uses later. ReDim takes an upper bound, so Columns.Count() columns
        ' give Count+1 slots; for the 39-column selects that is indices 0 to 39.
        Try
            If dt_P_T070UsrLinMst.Columns.Count() <= 0 Then
                ' A table with no columns gets a one-element array and no call into cDBTOOL.
                ReDim s_Col_type(0)
                Exit Sub
            Else
                ReDim s_Col_type(dt_P_T070UsrLinMst.Columns.Count())
            End If
            ' The array is passed with the table, and cDBTOOL decides what each slot holds. An
            ' exception here leaves s_Col_type sized but possibly not filled.
            Call ccDbtool.Cut_Col_Type(dt_P_T070UsrLinMst, s_Col_type)
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5272")
        End Try

    End Sub
    '------------------------------------------------------
    '機能：指定行のデータをフィールドに取得
    '戻値：   0 ：成功
    '　　　  -1 ：データ無し
    '　　 -100 ：例外発生
    '作成：2007.02.24
    '------------------------------------------------------
    Public Function T070UsrLinMst_Get(ByRef dt_P_T070UsrLinMst As DataTable, ByVal i_P_row As Integer) As Integer
        T070UsrLinMst_Get = 0

        ' Public entry for copying row i_P_row of a table filled by a full select into the fields.
        ' It relies on s_Col_type from the last select on this instance and passes through
        ' Cut_All_String's result of 0, -1 or -100.
        Try
            T070UsrLinMst_Get = Cut_All_String(dt_P_T070UsrLinMst, i_P_row)
            Exit Function

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5273")
            ' Exceptions inside Cut_All_String are caught there, so this branch only covers
            ' failures in making the call itself.
            T070UsrLinMst_Get = -100
        Finally
            ' 終了処理

        End Try

    End Function
    '------------------------------------------------------
    '機能：データの取得
    '戻値：   0 ：成功
    '　　　  -1 ：データ無し
    '　　 -100 ：例外発生
    '作成：2007.02.24
    '------------------------------------------------------
    Private Function Cut_All_String(ByRef dt_P_T070UsrLinMst As DataTable, ByVal i_P_row As Integer) As Integer

        Cut_All_String = 0

        Try
            ' Copies one row into the fields by fixed column position, so it only fits tables
            ' whose columns are in the order of the full selects. A table with no columns returns
            ' -1 and changes nothing.
            If dt_P_T070UsrLinMst.Columns.Count() <= 0 Then
                Cut_All_String = -1
                Exit Function
            End If

            ' Example: with 3 rows and i_P_row 5, the method returns -1 without touching any
            ' field.
            If dt_P_T070UsrLinMst.Rows.Count() < i_P_row Then
                Cut_All_String = -1
                Exit Function
            End If

            ' The upper bound Columns.Count() gives one more slot than there are columns. The
            ' buffer is passed to cDBTOOL's Cut_All_String with s_Col_type and the row index, and
            ' its slots are then read below by position.
            Dim s_col_buf(dt_P_T070UsrLinMst.Columns.Count()) As String

            Call ccDbtool.Cut_All_String(dt_P_T070UsrLinMst, s_Col_type, i_P_row, s_col_buf)
            '会員番号
            s_com_member_id = s_col_buf(0)
            '端末ID
            s_com_pc_id = s_col_buf(1)
            'ログインユーザーid
            s_login_user_id = s_col_buf(2)
            'ログインユーザー名
            s_login_user_name = s_col_buf(3)
            '標準出力先メールアドレス
            s_e_mail = s_col_buf(4)
            '運賃ブロックid
            s_unchin_block_id = s_col_buf(5)
            'ログイングループid
            s_login_group_id = s_col_buf(6)
            '配達メール送信区分
            s_haitatsumail_kbn = s_col_buf(7)
            '再配達メール送信区分
            s_saihaitatsumail_kbn = s_col_buf(8)
            '配達完了メール送信区分
            s_haitatsukanryo_mail_kbn = s_col_buf(9)
            '局止め・取りに来いメール送信区分
            s_kyokudome_mail_kbn = s_col_buf(10)
            'ゆうパック郵便運賃計算区分
            s_yupack_unchin_calc_kbn = s_col_buf(11)
            'ゆうメール郵便運賃計算区分
            s_yubin_unchin_calc_kbn = s_col_buf(12)
            '請求書発行区分
            s_kounou_sashidashihyo_prt_kbn = s_col_buf(13)
            '別納差出人シール印刷設定区分
            s_betsunou_sashidashihyo_prt_kbn = s_col_buf(14)
            '削除フラグ
            s_del_kbn = s_col_buf(15)
            '登録日時
            s_toroku_ymd = s_col_buf(16)
            '更新日時
            s_koshin_ymd = s_col_buf(17)
            '更新グループid
            s_koshin_login_group_id = s_col_buf(18)
            '更新ユーザーid
            s_koshin_login_user_id = s_col_buf(19)
            '依頼者キー
            s_goirai_kokyaku_key_cd = s_col_buf(20)
            'Web集荷依頼者キー
            s_WebSyuka_kokyaku_key_cd = s_col_buf(21)
            'WEBユーザID
            s_web_user_id = s_col_buf(22)
            'WEBパスワード
            s_web_password = s_col_buf(23)
            '集荷ユーザのタイプ区分
            s_entry_type = s_col_buf(24)
            '追跡番号入力補助
            s_tsuiseki_no_torikomi_flg = s_col_buf(25)

            ' Positions 26 to 38 match the columns appended after tsuiseki_no_torikomi_flg in
            ' every full select. Inserting a column into the selects shifts every later index
            ' here.
            s_hassomoto1 = s_col_buf(26)
            s_hassomoto2 = s_col_buf(27)
            s_goirai_same_flg = s_col_buf(28)
            s_seikyu_tax_kbn = s_col_buf(29)
            s_seikyu_tax_calc_kbn = s_col_buf(30)
            s_haraikomi_ent_cd = s_col_buf(31)
            s_haraikomi_kanri_cd = s_col_buf(32)
            s_shiharai_kigen_flg = s_col_buf(33)
            ' The payment-period value arrives as text. i_shiharai_kigen is not updated here; it
            ' is derived from this string only when Cut_Type_Conv runs.
            s_shiharai_kigen = s_col_buf(34)

            s_hyojisya_nm = s_col_buf(35)
            s_okyaku_tracking_tel = s_col_buf(36)

            s_branch_kokyaku_key_cd = s_col_buf(37)
            s_branchshop_kbn = s_col_buf(38)

            ' Reached only when every position was read, so 0 means all 39 fields now hold the
            ' chosen row.
            Cut_All_String = 0
            Exit Function

        Catch ex As Exception
            ' If the table has fewer columns than the positions read above, the index access
            ' throws and the method returns -100 after the message. Fields assigned before that
            ' point keep their new values, so the instance can hold a mix of old and new data.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5274")
            Cut_All_String = -100
        Finally
            ' 終了処理

        End Try


    End Function
End Class
