' Two classes each hold a cDBTOOL connection and run fixed SQL against one table: T070PrtLblCnfMst
' for the first class and T070SepDefLdgShtMstBDw for the second. In both, every statement filters
' on the same four key fields: member id, pc id, login group id and login user id. A caller
' creates a class with a connection, sets the public key fields, and then calls the delete,
' key-check or copy method. Each method reads those fields when it runs, so they must be set
' before the call. The copy method also reads the two s_New_ fields and inserts duplicates of the
' keyed rows under that new group and user. Each SQL method turns the connection's integer result
' into DB_OK, DB_NG or DB_ERROR, or a positive value for the key check, and it shows any exception
' in a message box and returns DB_NG.
Option Strict Off
Option Explicit On

Imports DORVETIX.DBTOOL
Imports System.Text

''' <summary>
''' Table class for T070PrtLblCnfMst. The four key fields select one member, pc, group and user set
''' of rows, and the s_New_ pair names the group and user that the copy method writes to.
''' </summary>
Public Class TBL_TELMEVEX_T070PrtLblCnfMst_Class
    '****************************************************************************************
    'クラス名　　：TBL_TELMEVEX_T070PrtLblCnfMst_Class
    '
    'アプリケーション
    '　機能名称 ：(T070PrtLblCnfMst)ハンディプリンタ連携機能：項目定義
    '　機能説明 ：
    '            業務テーブル定義クラス
    '履歴
    '　新規作成 　　：2007/6/4
    '　今回更新履歴 ：2007/6/04
    '****************************************************************************************
    'データベース接続インスタンス
    Dim ccDbtool As cDBTOOL
    '作業用カラム型配列
    Dim s_Col_type() As String
    ''' <summary>
    ''' Target login group id, read only by the copy method, which writes it into the login_group_id
    ''' column of each copied row in place of the source value.
    ''' </summary>
    Public s_New_login_group_id As String
    ''' <summary>
    ''' Target login user id, also read only by the copy method; it is set together with
    ''' s_New_login_group_id so that each copied row gets a complete new login.
    ''' </summary>
    Public s_New_login_user_id As String
    ''' <summary>
    ''' This field and the three after it form the WHERE key shared by delete, copy and key check;
    ''' this class reads them but never assigns them.
    ''' </summary>
    Public s_com_member_id As String
    Public s_com_pc_id As String
    Public s_login_group_id As String
    Public s_login_user_id As String
    '****************************************************************************************
    'サブルーチン名：New
    '機能　　　　　：コンストラクタ
    '引数　　　　　：Byval c_P_cDbtool As cDBTOOL     データベース接続インスタンス
    '戻り値　　　　：なし
    '備考　　　　　：
    '****************************************************************************************
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)
        '作成処理
        Try
            'クラスインスタンス作成
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            ' Only the assignment is guarded. If it failed, ccDbtool would stay Nothing, and each
            ' later SQL method would hit an exception in its own handler and return DB_NG.
            MsgBox(ex.Message, , "例外発生5200")
        End Try
    End Sub
    '****************************************************************************************
    'ファンクション名：close
    '機能　　　　　　：デストラクタ
    '引数　　　　　　：なし
    '戻り値　　　　　：0:正常終了
    '                 ：1:異常終了
    '備考　　　　　　：
    '****************************************************************************************
    Public Function close() As Integer

        ' The Try block is empty, so close always returns 0 and does not close or release the
        ' connection passed to the constructor.
        Try

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5201")
        Finally
            'なにもしない
        End Try
        Return 0
    End Function

    '****************************************************************************************
    'ファンクション名：T070PrtLblCnfMst_Delete
    '機能　　　　　　：テーブルからデータを削除
    '引数　　　　　　：なし
    '戻り値　　　　　：0:正常終了
    '                 ：それ以外：異常終了
    '****************************************************************************************
    Public Function T070PrtLblCnfMst_Delete() As Integer
        Dim s_sql As New StringBuilder

        ' Presetting the result to DB_ERROR means that any path leaving the Try without a later
        ' assignment reports DB_ERROR.
        Try
            '初期化
            T070PrtLblCnfMst_Delete = DB_ERROR
            s_sql.Length = 0

            '---------------------------------------------------------------------------------------------------------------------
            '削除SQL文の作成
            '---------------------------------------------------------------------------------------------------------------------
            s_sql.Append("Delete ")
            s_sql.Append(" From")
            s_sql.Append(" [T070PrtLblCnfMst]")
            s_sql.Append(" Where")
            ' All four key conditions are ANDed, so the statement removes every row with exactly
            ' this member, pc, group and user combination, whether that is zero rows or many.
            s_sql.Append(" [T070PrtLblCnfMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            s_sql.Append(" [T070PrtLblCnfMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            s_sql.Append(" [T070PrtLblCnfMst].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            s_sql.Append(" [T070PrtLblCnfMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
            '---------------------------------------------------------------------------------------------------------------------
            'SQL実行
            T070PrtLblCnfMst_Delete = ccDbtool.SqlExecuteNoQuery(s_sql.ToString)
            ' The connection's result is folded into three codes: at or below DB_NG gives DB_NG,
            ' at or above DB_OK gives DB_OK, and a value strictly between the two falls through to
            ' the DB_ERROR assignment below.
            If T070PrtLblCnfMst_Delete <= DB_NG Then
                T070PrtLblCnfMst_Delete = DB_NG
                Exit Function
            Else
                If T070PrtLblCnfMst_Delete >= DB_OK Then
                    T070PrtLblCnfMst_Delete = DB_OK
                    Exit Function
                End If
            End If
            T070PrtLblCnfMst_Delete = DB_ERROR

            Exit Function
        Catch ex As Exception
            ' On an exception the message is shown in a modal box titled with this method's code,
            ' and DB_NG is returned; the SQL text is not displayed.
            MsgBox(ex.Message, , "例外発生5202")
            T070PrtLblCnfMst_Delete = DB_NG
        Finally
        End Try
    End Function

    '****************************************************************************************
    'ファンクション名：T070PrtLblCnfMst_Insert_copy
    '機能　　　　　　：テーブルにキレイコピーする。
    '引数　　　　　　：なし
    '戻り値　　　　　：0:正常終了
    '                 ：それ以外：異常終了
    '****************************************************************************************
    Public Function T070PrtLblCnfMst_Insert_copy() As Integer
        Dim s_sql As New StringBuilder

        Try
            '初期化
            T070PrtLblCnfMst_Insert_copy = DB_ERROR
            s_sql.Length = 0

            '---------------------------------------------------------------------------------------------------------------------
            '追加SQL文の作成
            '---------------------------------------------------------------------------------------------------------------------
            s_sql.Append("Insert into [T070PrtLblCnfMst] ")
            ' The INSERT names no target columns, so the SELECT list below is matched to the
            ' table's columns by position. Its order must follow the table definition exactly, and
            ' any column added to the table must be added here in the same place.
            s_sql.Append(" Select ")
            s_sql.Append(" [T070PrtLblCnfMst].[com_member_id],")
            s_sql.Append(" [T070PrtLblCnfMst].[com_pc_id],")
            ' The new group and user ids go in as literal values aliased to the key column names,
            ' so each copied row keeps its member id, pc id and every setting but moves to the new
            ' login. Example: rows keyed (M, P, G1, U1) with new ids G2 and U2 are inserted again
            ' as (M, P, G2, U2).
            s_sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_group_id) & " As [login_group_id] ,")
            s_sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_id) & " As [login_user_id] ,")
            s_sql.Append(" [T070PrtLblCnfMst].[comprint_no],")
            s_sql.Append(" [T070PrtLblCnfMst].[comprint_eda_no],")
            s_sql.Append(" [T070PrtLblCnfMst].[use_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yubin_mail_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[teikei_yubin_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[teikeigai_yubin_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[haitatsushitei_zon_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[pospacket_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[atena_label_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_motobarai_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_chakubarai_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_daibiki_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_security_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_child_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_reizo_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_ofuku_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_kuko_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_golf_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_ski_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupac_hagaki_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yubin_daibiki_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yubin_kakitome_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yubin_kani_kakitome_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yubin_tkiroku_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[uketen_hikae_shitei_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi1_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi2_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi3_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi4_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi5_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi6_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi7_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi8_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi9_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[yobi10_kbn],")
            s_sql.Append(" [T070PrtLblCnfMst].[RcdAplSttYmd],")
            s_sql.Append(" [T070PrtLblCnfMst].[RcdAplTmtYmd],")
            ' The registration and update dates and the updater ids are copied unchanged; they are
            ' not set to the time or user of the copy.
            s_sql.Append(" [T070PrtLblCnfMst].[toroku_ymd],")
            s_sql.Append(" [T070PrtLblCnfMst].[koshin_ymd],")
            s_sql.Append(" [T070PrtLblCnfMst].[koshin_login_group_id],")
            s_sql.Append(" [T070PrtLblCnfMst].[koshin_login_user_id],")
            s_sql.Append(" [T070PrtLblCnfMst].[yupacket_shitei_kbn]")
            ' These leading-comma entries are still part of the same positional list, and they
            ' must stay after yupacket_shitei_kbn in table order.
            s_sql.Append(" ,[T070PrtLblCnfMst].[convenience_uketori_kbn]")
            s_sql.Append(" ,[T070PrtLblCnfMst].[ittai_picking_kbn]")
            s_sql.Append(" ,[T070PrtLblCnfMst].[ittai_paid_kbn]")
            s_sql.Append(" ,[T070PrtLblCnfMst].[fuka_service_kbn]")
            s_sql.Append(" From")
            s_sql.Append(" [T070PrtLblCnfMst]")
            s_sql.Append(" Where")
            ' The WHERE clause picks the source rows by the old key, so s_login_group_id and
            ' s_login_user_id name the login being copied from. If that login has no rows, the
            ' insert adds nothing.
            s_sql.Append(" [T070PrtLblCnfMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            s_sql.Append(" [T070PrtLblCnfMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            s_sql.Append(" [T070PrtLblCnfMst].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            s_sql.Append(" [T070PrtLblCnfMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
            '---------------------------------------------------------------------------------------------------------------------
            'SQL実行
            T070PrtLblCnfMst_Insert_copy = ccDbtool.SqlExecuteNoQuery(s_sql.ToString)
            ' Same folding as the delete: DB_NG or below gives DB_NG, DB_OK or above gives DB_OK,
            ' and anything in between ends as DB_ERROR.
            If T070PrtLblCnfMst_Insert_copy <= DB_NG Then
                T070PrtLblCnfMst_Insert_copy = DB_NG
                Exit Function
            Else
                If T070PrtLblCnfMst_Insert_copy >= DB_OK Then
                    T070PrtLblCnfMst_Insert_copy = DB_OK
                    Exit Function
                End If
            End If
            T070PrtLblCnfMst_Insert_copy = DB_ERROR

            Exit Function
        Catch ex As Exception
            ' A failure in building or running the insert is shown with this method's own message
            ' title and returned as DB_NG.
            MsgBox(ex.Message, , "例外発生5203")
            T070PrtLblCnfMst_Insert_copy = DB_NG
        Finally
        End Try
    End Function
    '****************************************************************************************
    'サブルーチン名：Cut_Type_Conv
    '機能　　　　　：カラムのcutと型変換(文字型から数字型など)
    '引数　　　　　：なし
    '戻り値　　　　：なし
    '備考　　　　　：
    '****************************************************************************************
    Public Sub Cut_Type_Conv()

        ' The Try block is empty, so calling this sub changes no field or table.
        Try


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5204")
        Finally

        End Try
    End Sub


    '****************************************************************************************
    'ファンクション名：T070PrtLblCnfMst_Select_key_check
    '機能　：キーの存在チェック
    '引数　：DataTable    dt_P_T070PrtLblCnfMst  テーブルデータ
    '戻り値：0:該当レコードなし
    '      ：それ以外：該当レコードあり
    'その他：
    '****************************************************************************************
    Public Function T070PrtLblCnfMst_Select_key_check(ByRef dt_P_T070PrtLblCnfMst As DataTable) As Integer
        ' Return_value keeps the raw SqlSelect result apart from the function result, so it can be
        ' tested before the return value is chosen.
        Dim Return_value As Integer = 0
        Dim s_sql As New StringBuilder

        Try
            '初期化
            T070PrtLblCnfMst_Select_key_check = DB_ERROR
            s_sql.Length = 0

            '---------------------------------------------------------------------------------------------------------------------
            '抽出SQL文の作成
            '---------------------------------------------------------------------------------------------------------------------
            s_sql.Append("Select ")
            ' Only the four key columns are selected. The DataTable passed ByRef is filled with
            ' the matching rows, which is enough to see whether the key exists.
            s_sql.Append(" [T070PrtLblCnfMst].[com_member_id],")
            s_sql.Append(" [T070PrtLblCnfMst].[com_pc_id],")
            s_sql.Append(" [T070PrtLblCnfMst].[login_group_id],")
            s_sql.Append(" [T070PrtLblCnfMst].[login_user_id]")
            s_sql.Append(" From")
            s_sql.Append(" [T070PrtLblCnfMst]")
            s_sql.Append(" Where")
            s_sql.Append(" [T070PrtLblCnfMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            s_sql.Append(" [T070PrtLblCnfMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            s_sql.Append(" [T070PrtLblCnfMst].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            s_sql.Append(" [T070PrtLblCnfMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
            '---------------------------------------------------------------------------------------------------------------------
            'SQL実行
            Return_value = ccDbtool.SqlSelect(s_sql.ToString, dt_P_T070PrtLblCnfMst)
            ' At or below DB_NG is a failure. A positive value is returned unchanged rather than
            ' mapped to DB_OK, so a SqlSelect result of 2 makes the function return 2. A value
            ' above DB_NG but not above 0, including 0, ends as DB_ERROR.
            If Return_value <= DB_NG Then
                T070PrtLblCnfMst_Select_key_check = DB_NG
                Exit Function
            Else
                If Return_value > 0 Then
                    T070PrtLblCnfMst_Select_key_check = Return_value
                    Exit Function
                End If
            End If
            T070PrtLblCnfMst_Select_key_check = DB_ERROR

            Exit Function
        Catch ex As Exception
            ' An exception shows a message box and returns DB_NG, so callers cannot tell a thrown
            ' error from a failed query by the return code alone.
            MsgBox(ex.Message, , "例外発生5205")
            T070PrtLblCnfMst_Select_key_check = DB_NG
        Finally
        End Try

    End Function

End Class

'****************************************************************************************
'項目定義クラス(T070SepDefLdgShtMstBDw)ハンディプリンタ連携機能：項目定義
'機能説明：
'         
'履歴
'　新規作成：2007/6/04
'****************************************************************************************
Public Class TBL_TELMEVEX_T070SepDefLdgShtMstBDw_Class
    'データベース接続インスタンス
    Dim ccDbtool As cDBTOOL
    '作業用カラム型配列
    Dim s_Col_type() As String
    '主キー
    Public s_New_login_group_id As String
    ''' <summary>
    ''' Read only by the copy method, together with s_New_login_group_id, as the login user that the
    ''' copied rows are written under.
    ''' </summary>
    Public s_New_login_user_id As String
    ''' <summary>
    ''' This field and the three after it are the WHERE key for delete, copy and key check on
    ''' T070SepDefLdgShtMstBDw.
    ''' </summary>
    Public s_com_member_id As String
    Public s_com_pc_id As String
    Public s_login_group_id As String
    Public s_login_user_id As String

    '****************************************************************************************
    'サブルーチン名：New
    '機能　　　　　：コンストラクタ
    '引数　　　　　：Byval c_P_cDbtool As cDBTOOL     データベース接続インスタンス
    '戻り値　　　　：なし
    '備考　　　　　：
    '****************************************************************************************
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)
        '作成処理
        Try
            'クラスインスタンス作成
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            ' If the assignment did not take place, ccDbtool would stay Nothing and each later SQL
            ' call would fail into its own handler with DB_NG.
            MsgBox(ex.Message, , "例外発生5220")
        End Try
    End Sub
    '****************************************************************************************
    'ファンクション名：close
    '機能　　　　　　：デストラクタ
    '引数　　　　　　：なし
    '戻り値　　　　　：0:正常終了
    '                 ：1:異常終了
    '備考　　　　　　：
    '****************************************************************************************
    Public Function close() As Integer

        ' Nothing runs inside this Try, so the function always returns 0 and the connection stays
        ' as the caller left it.
        Try

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5221")
        Finally
            'なにもしない
        End Try
        Return 0
    End Function


    '****************************************************************************************
    'ファンクション名：T070SepDefLdgShtMstBDw_Delete
    '機能　　　　　　：テーブルからデータを削除
    '引数　　　　　　：なし
    '戻り値　　　　　：0:正常終了
    '                 ：それ以外：異常終了
    '****************************************************************************************
    Public Function T070SepDefLdgShtMstBDw_Delete() As Integer
        Dim s_sql As New StringBuilder

        Try
            '初期化
            T070SepDefLdgShtMstBDw_Delete = DB_ERROR
            s_sql.Length = 0

            '---------------------------------------------------------------------------------------------------------------------
            '削除SQL文の作成
            '---------------------------------------------------------------------------------------------------------------------
            s_sql.Append("Delete ")
            s_sql.Append(" From")
            s_sql.Append(" [T070SepDefLdgShtMstBDw]")
            s_sql.Append(" Where")
            ' The four ANDed key conditions select every row for this member, pc, group and user,
            ' so all of that login's rows are removed together.
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
            '---------------------------------------------------------------------------------------------------------------------
            'SQL実行
            T070SepDefLdgShtMstBDw_Delete = ccDbtool.SqlExecuteNoQuery(s_sql.ToString)
            ' Results at or below DB_NG become DB_NG and results at or above DB_OK become DB_OK; a
            ' value strictly between them is reported as DB_ERROR.
            If T070SepDefLdgShtMstBDw_Delete <= DB_NG Then
                T070SepDefLdgShtMstBDw_Delete = DB_NG
                Exit Function
            Else
                If T070SepDefLdgShtMstBDw_Delete >= DB_OK Then
                    T070SepDefLdgShtMstBDw_Delete = DB_OK
                    Exit Function
                End If
            End If
            T070SepDefLdgShtMstBDw_Delete = DB_ERROR

            Exit Function
        Catch ex As Exception
            ' The message box title carries this method's code, and the function returns DB_NG
            ' after the box is closed.
            MsgBox(ex.Message, , "例外発生5222")
            T070SepDefLdgShtMstBDw_Delete = DB_NG
        Finally
        End Try
    End Function


    '****************************************************************************************
    'ファンクション名：T070SepDefLdgShtMstBDw_Insert_copy
    '機能　　　　　　：テーブルにキレイコピーする。
    '引数　　　　　　：なし
    '戻り値　　　　　：0:正常終了
    '                 ：それ以外：異常終了
    '****************************************************************************************
    Public Function T070SepDefLdgShtMstBDw_Insert_copy() As Integer
        Dim s_sql As New StringBuilder

        Try
            '初期化
            T070SepDefLdgShtMstBDw_Insert_copy = DB_ERROR
            s_sql.Length = 0

            '---------------------------------------------------------------------------------------------------------------------
            '追加SQL文の作成
            '---------------------------------------------------------------------------------------------------------------------
            s_sql.Append("Insert into [T070SepDefLdgShtMstBDw] ")
            ' As in the other copy, the INSERT has no column list, so this SELECT must list the
            ' columns in the table's own order for the values to land in the right columns.
            s_sql.Append(" Select ")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_member_id],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_pc_id],")
            ' Replacing only the two login columns with literals gives copies that share member
            ' id, pc id and all layout settings with the source rows but belong to the new group
            ' and user.
            s_sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_group_id) & " As [login_group_id] ,")
            s_sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_id) & " As [login_user_id],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[comreport_no],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[comprint_eda_no],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[group_no],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[group_eda_no],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[edit_kbn],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[datafield],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[item_map_nm01],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[item_leteral01],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[break_kbn01],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[item_map_nm02],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[item_leteral02],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[break_kbn02],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[item_map_nm03],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[item_leteral03],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[break_kbn03],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[item_map_nm04],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[item_leteral04],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[font_nm],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[font_size],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[bold_kbn],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[underline_kbn],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[italic_kbn],")
            ' The insert and update dates are copied from the source rows as they are.
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[ins_ymd],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[upd_ymd]")
            s_sql.Append(" From")
            s_sql.Append(" [T070SepDefLdgShtMstBDw]")
            s_sql.Append(" Where")
            ' The source rows are chosen by the old key fields, not the s_New_ ones; with no
            ' matching rows, nothing is inserted.
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
            '---------------------------------------------------------------------------------------------------------------------
            'SQL実行
            T070SepDefLdgShtMstBDw_Insert_copy = ccDbtool.SqlExecuteNoQuery(s_sql.ToString)
            ' The insert's result goes through the same three-way folding: DB_NG or below, DB_OK
            ' or above, or DB_ERROR for a value in between.
            If T070SepDefLdgShtMstBDw_Insert_copy <= DB_NG Then
                T070SepDefLdgShtMstBDw_Insert_copy = DB_NG
                Exit Function
            Else
                If T070SepDefLdgShtMstBDw_Insert_copy >= DB_OK Then
                    T070SepDefLdgShtMstBDw_Insert_copy = DB_OK
                    Exit Function
                End If
            End If
            T070SepDefLdgShtMstBDw_Insert_copy = DB_ERROR

            Exit Function
        Catch ex As Exception
            ' Any exception while building or running the copy is shown with this method's title
            ' and returned as DB_NG.
            MsgBox(ex.Message, , "例外発生5223")
            T070SepDefLdgShtMstBDw_Insert_copy = DB_NG
        Finally
        End Try
    End Function

    '****************************************************************************************
    'サブルーチン名：Cut_Type_Conv
    '機能　　　　　：カラムのcutと型変換(文字型から数字型など)
    '引数　　　　　：なし
    '戻り値　　　　：なし
    '備考　　　　　：
    '****************************************************************************************
    Public Sub Cut_Type_Conv()

        ' The empty Try means this sub has no effect when called.
        Try


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5224")
        Finally

        End Try
    End Sub

    '****************************************************************************************
    'ファンクション名：T070SepDefLdgShtMstBDw_Select_key_check
    '機能　：キーの存在チェック
    '引数　：DataTable    dt_P_T070SepDefLdgShtMstBDw  テーブルデータ
    '戻り値：0:該当レコードなし
    '      ：それ以外：該当レコードあり
    'その他：
    '****************************************************************************************
    Public Function T070SepDefLdgShtMstBDw_Select_key_check(ByRef dt_P_T070SepDefLdgShtMstBDw As DataTable) As Integer
        ' The raw SqlSelect result is held here so that the failure check and the positive check
        ' can both run before the return value is set.
        Dim Return_value As Integer = 0
        Dim s_sql As New StringBuilder

        Try
            '初期化
            T070SepDefLdgShtMstBDw_Select_key_check = DB_ERROR
            s_sql.Length = 0

            '---------------------------------------------------------------------------------------------------------------------
            '抽出SQL文の作成
            '---------------------------------------------------------------------------------------------------------------------
            s_sql.Append("Select ")
            ' Only the key columns are read back into the DataTable passed ByRef, which is enough
            ' to tell whether the login has any rows.
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_member_id],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_pc_id],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[login_group_id],")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[login_user_id]")
            s_sql.Append(" From")
            s_sql.Append(" [T070SepDefLdgShtMstBDw]")
            s_sql.Append(" Where")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            s_sql.Append(" [T070SepDefLdgShtMstBDw].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
            '---------------------------------------------------------------------------------------------------------------------
            'SQL実行
            Return_value = ccDbtool.SqlSelect(s_sql.ToString, dt_P_T070SepDefLdgShtMstBDw)
            ' A positive result is passed back unchanged, for example 3 returns 3. DB_NG or below
            ' returns DB_NG, and a value above DB_NG but not above 0 returns DB_ERROR.
            If Return_value <= DB_NG Then
                T070SepDefLdgShtMstBDw_Select_key_check = DB_NG
                Exit Function
            Else
                If Return_value > 0 Then
                    T070SepDefLdgShtMstBDw_Select_key_check = Return_value
                    Exit Function
                End If
            End If
            T070SepDefLdgShtMstBDw_Select_key_check = DB_ERROR

            Exit Function
        Catch ex As Exception
            ' An exception is shown in a message box and turned into DB_NG, the same code a failed
            ' query returns.
            MsgBox(ex.Message, , "例外発生5225")
            T070SepDefLdgShtMstBDw_Select_key_check = DB_NG
        Finally
        End Try

    End Function

End Class
