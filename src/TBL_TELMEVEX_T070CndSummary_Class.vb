' Builds SQL statements against the T070CndSummary table and runs them through the cDBTOOL
' instance given to the constructor. Rows are selected by four key fields (s_com_member_id,
' s_com_pc_id, s_login_group_id, s_login_user_id), so callers must set these public fields before
' calling T070CndSummary_Delete, T070CndSummary_Insert_copy or T070CndSummary_Select_key_check.
' Insert_copy also reads s_New_login_group_id and s_New_login_user_id. Each of these three query
' methods turns the tool's raw return value into DB_NG, DB_OK, DB_ERROR or a row count, and shows
' a modal message box and returns DB_NG if an exception is thrown.
Option Explicit On

Imports System.Text
Imports DORVETIX.DBTOOL

Public Class TBL_TELMEVEX_T070CndSummary_Class
    ''' <summary>
    ''' Set only by the constructor and used by all three query methods. If it is Nothing, the call
    ''' on it throws, the method's Catch shows the message, and DB_NG is returned.
    ''' </summary>
    Private ccDbtool As cDBTOOL = Nothing     'データベース処理ｸﾗｽ
    Private s_Col_type() As String            'tableの項目の型保持配列
    ''' <summary>
    ''' Read only by T070CndSummary_Insert_copy, where these two values replace login_group_id and
    ''' login_user_id in the copied rows.
    ''' </summary>
    Public s_New_login_group_id As String = Nothing
    Public s_New_login_user_id As String = Nothing
    ''' <summary>
    ''' These four key values form the WHERE clause of every query method, joined by AND, so a row
    ''' is affected only when all four match.
    ''' </summary>
    Public s_com_member_id As String = Nothing
    Public s_com_pc_id As String = Nothing
    Public s_login_group_id As String = Nothing
    Public s_login_user_id As String = Nothing
    '============================================================================
    'クラス名　　　　：TBL_TELMEVEX_T070CndSummary_Class
    '
    'メソッド名　　　：New
    '
    'メソッド概要　　：
    '
    'Input Parameter :Byval c_P_cDbtool：データベース処理ｸﾗｽ
    '
    'Output Parameter:なし
    '
    'Return Value    :なし
    '============================================================================
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)

        Try
            ccDbtool = c_P_cDbtool
        Catch oExcept As System.Exception
            ' MsgBox is modal, so construction waits until the user closes the dialog, and the
            ' object is still returned.
            MsgBox(oExcept.Message, MsgBoxStyle.OkOnly, "例外発生5040")
        End Try
    End Sub
    '============================================================================
    'クラス名　　　　：TBL_TELMEVEX_T070CndSummary_Class
    '
    'メソッド名　　　：close
    '
    'メソッド概要　　：クラスを閉じる時に使用する
    '
    'Input Parameter :なし
    '
    'Output Parameter:なし
    '
    'Return Value    :0:正常
    '               :-1以下:異常
    '============================================================================
    Public Function close() As Integer

        Try

        Catch oExcept As System.Exception
            MsgBox(oExcept.Message, MsgBoxStyle.OkOnly, "例外発生5041")
        Finally

        End Try
        ' Always returns 0, so a caller that checks for a failure code will never get one from
        ' close.
        Return 0
    End Function
    '============================================================================
    'クラス名　　　　：TBL_TELMEVEX_T070CndSummary_Class
    '
    'メソッド名　　　：T070CndSummary_Delete
    '
    'メソッド概要　　：削除処理
    '
    'Input Parameter :なし
    '
    'Output Parameter:なし
    '
    'Return Value    :0:正常
    '               :-1以下:異常
    '                -1   = 異常終了
    '                0    = 正常終了
    '============================================================================
    Public Function T070CndSummary_Delete() As Integer

        Dim i_num As Integer = 0
        Dim sb_sql As New StringBuilder

        Try
            i_num = DB_ERROR

            '----------------------------------------------------------------------
            '削除条件の設定
            '----------------------------------------------------------------------
            sb_sql.Length = 0
            sb_sql.Append("Delete ")
            sb_sql.Append(" From")
            sb_sql.Append(" [T070CndSummary]")
            sb_sql.Append(" Where")
            ' Each key value goes through DbHelper.GetSqlCharForString before it is concatenated
            ' into the statement text; all four conditions must hold for a row to be deleted.
            sb_sql.Append(" [T070CndSummary].[com_member_id] = " & DbHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sb_sql.Append(" [T070CndSummary].[com_pc_id] = " & DbHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sb_sql.Append(" [T070CndSummary].[login_group_id] = " & DbHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sb_sql.Append(" [T070CndSummary].[login_user_id] = " & DbHelper.GetSqlCharForString(s_login_user_id))

            ' The raw result from SqlExecuteNoQuery is sorted into one of three bands below.
            i_num = ccDbtool.SqlExecuteNoQuery(sb_sql.ToString())
            ' A result at or below DB_NG is reported as DB_NG, any result at or above DB_OK is
            ' reported as DB_OK, and anything strictly between the two becomes DB_ERROR. Callers
            ' therefore see only these three codes, never the raw value.
            If (DB_NG >= i_num) Then
                '-100以下のリターン値ならば
                i_num = DB_NG
                Exit Try
            ElseIf (DB_OK <= i_num) Then
                '0以上のリターン値ならば、正常終了
                i_num = DB_OK
                Exit Try
            Else
                '上記以外は、異常終了
                i_num = DB_ERROR
                Exit Try
            End If
        Catch oExcept As Exception
            ' The exception text is shown to the user and the failure is reported as DB_NG, the
            ' same code as a hard database error.
            MsgBox(oExcept.Message, MsgBoxStyle.OkOnly, "例外発生5042")
            i_num = DB_NG
        Finally

        End Try
        Return i_num
    End Function
    '============================================================================
    'クラス名　　　　：TBL_TELMEVEX_T070CndSummary_Class
    '
    'メソッド名　　　：T070CndSummary_Insert_copy
    '
    'メソッド概要　　：挿入処理
    '
    'Input Parameter :なし
    '
    'Output Parameter:なし
    '
    'Return Value    :0:正常
    '               :-1以下:異常
    '                -1   = 異常終了
    '                0    = 正常終了
    '============================================================================
    Public Function T070CndSummary_Insert_copy() As Integer

        Dim i_num As Integer = 0
        Dim sb_sql As New StringBuilder

        Try
            i_num = DB_ERROR

            '----------------------------------------------------------------------
            'データ挿入
            '----------------------------------------------------------------------
            sb_sql.Length = 0
            ' There is no target column list, so the SELECT below must give the columns in the
            ' table's own column order. Adding, removing or reordering a table column means
            ' changing this list to match.
            sb_sql.Append("Insert into [T070CndSummary] ")
            sb_sql.Append(" Select ")
            sb_sql.Append(" [T070CndSummary].[com_member_id],")
            sb_sql.Append(" [T070CndSummary].[com_pc_id],")
            ' The new ids go in as literal constants aliased to the key column names. Every source
            ' row matching the old keys is duplicated under the new login group and user, and all
            ' other columns are copied unchanged, including toroku_ymd and the koshin_* columns.
            sb_sql.Append(" " & DbHelper.GetSqlCharForString(s_New_login_group_id) & " As [login_group_id] ,")
            sb_sql.Append(" " & DbHelper.GetSqlCharForString(s_New_login_user_id) & " As [login_user_id] ,")
            sb_sql.Append(" [T070CndSummary].[comprint_no],")
            sb_sql.Append(" [T070CndSummary].[shuyaku_kbn],")
            sb_sql.Append(" [T070CndSummary].[okyakusama_kanri_no],")
            sb_sql.Append(" [T070CndSummary].[haisoyoteidd_ymd],")
            sb_sql.Append(" [T070CndSummary].[goirai_kokyaku_key_cd],")
            sb_sql.Append(" [T070CndSummary].[goirai_kokyaku_nm],")
            sb_sql.Append(" [T070CndSummary].[goirai_tel],")
            sb_sql.Append(" [T070CndSummary].[goirai_adr],")
            sb_sql.Append(" [T070CndSummary].[otodoke_kokyaku_key_cd],")
            sb_sql.Append(" [T070CndSummary].[otodoke_kokyaku_nm],")
            sb_sql.Append(" [T070CndSummary].[otodoke_tel],")
            sb_sql.Append(" [T070CndSummary].[otodoke_adr],")
            sb_sql.Append(" [T070CndSummary].[haitatsushitei_ymd],")
            sb_sql.Append(" [T070CndSummary].[kiji1],")
            sb_sql.Append(" [T070CndSummary].[kiji2],")
            sb_sql.Append(" [T070CndSummary].[toroku_ymd],")
            sb_sql.Append(" [T070CndSummary].[koshin_ymd],")
            sb_sql.Append(" [T070CndSummary].[koshin_login_group_id],")
            sb_sql.Append(" [T070CndSummary].[koshin_login_user_id]")
            sb_sql.Append(" From")
            sb_sql.Append(" [T070CndSummary]")
            sb_sql.Append(" Where")
            ' The WHERE clause uses the old key fields, so the source rows are those belonging to
            ' s_login_group_id and s_login_user_id, not the new ones.
            sb_sql.Append(" [T070CndSummary].[com_member_id] = " & DbHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sb_sql.Append(" [T070CndSummary].[com_pc_id] = " & DbHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sb_sql.Append(" [T070CndSummary].[login_group_id] = " & DbHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sb_sql.Append(" [T070CndSummary].[login_user_id] = " & DbHelper.GetSqlCharForString(s_login_user_id))

            ' Uses the same three-band mapping as the delete. A copy that matches no source rows
            ' is still judged only by the value SqlExecuteNoQuery returns.
            i_num = ccDbtool.SqlExecuteNoQuery(sb_sql.ToString())
            If (DB_NG >= i_num) Then
                '-100以下のリターン値ならば
                i_num = DB_NG
                Exit Try
            ElseIf (DB_OK <= i_num) Then
                '0以上のリターン値ならば、正常終了
                i_num = DB_OK
                Exit Try
            Else
                '上記以外は、異常終了
                i_num = DB_ERROR
                Exit Try
            End If
        Catch oExcept As Exception
            ' The failure is reported as DB_NG, like a database result at or below DB_NG.
            MsgBox(oExcept.Message, MsgBoxStyle.OkOnly, "例外発生5043")
            i_num = DB_NG
        Finally

        End Try
        Return i_num
    End Function
    '============================================================================
    'クラス名　　　　：TBL_TELMEVEX_T070CndSummary_Class
    '
    'メソッド名　　　：Cut_Type_Conv
    '
    'メソッド概要　　：型切り捨てを行う。
    '
    'Input Parameter :なし
    '
    'Output Parameter:なし
    '
    'Return Value    :なし
    '============================================================================
    Public Sub Cut_Type_Conv()

        Try

        Catch oExcept As System.Exception
            MsgBox(oExcept.Message, MsgBoxStyle.OkOnly, "例外発生5044")
        Finally

        End Try

    End Sub
    '============================================================================
    'クラス名　　　　：TBL_TELMEVEX_T070CndSummary_Class
    '
    'メソッド名　　　：T070CndSummary_Select_key_check
    '
    'メソッド概要　　：選択処理
    '
    'Input Parameter :Byref dt_P_T070CndSummary：検索結果
    '
    'Output Parameter:なし
    '
    'Return Value    :-100以下:異常
    '                -1   = 異常終了(該当なし)
    '                1    = 1件
    '                2    = 2件
    '============================================================================
    Public Function T070CndSummary_Select_key_check(ByRef dt_P_T070CndSummary As DataTable) As Integer

        Dim i_num As Integer = 0
        Dim sb_sql As New StringBuilder
        Dim i_cnt As Integer = 0

        Try
            i_num = DB_ERROR

            '----------------------------------------------------------------------
            'データ選択
            '----------------------------------------------------------------------
            sb_sql.Length = 0
            ' Only the four key columns are selected, so the filled DataTable serves as an
            ' existence check and not as a full record read.
            sb_sql.Append("Select ")
            sb_sql.Append(" [T070CndSummary].[com_member_id],")
            sb_sql.Append(" [T070CndSummary].[com_pc_id],")
            sb_sql.Append(" [T070CndSummary].[login_group_id],")
            sb_sql.Append(" [T070CndSummary].[login_user_id]")
            sb_sql.Append(" From")
            sb_sql.Append(" [T070CndSummary]")
            sb_sql.Append(" Where")
            sb_sql.Append(" [T070CndSummary].[com_member_id] = " & DbHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sb_sql.Append(" [T070CndSummary].[com_pc_id] = " & DbHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sb_sql.Append(" [T070CndSummary].[login_group_id] = " & DbHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sb_sql.Append(" [T070CndSummary].[login_user_id] = " & DbHelper.GetSqlCharForString(s_login_user_id))

            ' SqlSelect fills the ByRef DataTable. Its return value is treated below as either an
            ' error code or a row count.
            i_cnt = ccDbtool.SqlSelect(sb_sql.ToString(), dt_P_T070CndSummary)
            ' A value at or below DB_NG is passed on as DB_NG, and a positive value is passed on
            ' unchanged as the count. Zero and values between DB_NG and zero become DB_ERROR, so
            ' for example 0 matching rows gives DB_ERROR and 2 rows gives 2.
            If (DB_NG >= i_cnt) Then
                '-100以下のリターン値ならば
                i_num = DB_NG
                Exit Try
            ElseIf (0 < i_cnt) Then
                'プラスのリターン値なら、その値がデータの件数
                i_num = i_cnt
                Exit Try
            Else
                '上記以外は、異常終了
                i_num = DB_ERROR
                Exit Try
            End If
        Catch oExcept As Exception
            ' An exception is reported as DB_NG, so callers can tell it apart from the DB_ERROR
            ' that means no rows matched.
            MsgBox(oExcept.Message, MsgBoxStyle.OkOnly, "例外発生5045")
            i_num = DB_NG
        Finally

        End Try
        Return i_num
    End Function

End Class
