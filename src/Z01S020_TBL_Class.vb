' Two data-access classes build SQL text for the member dictionary tables and run it through a
' DBTOOL.cDBTOOL instance passed to each constructor. The first class reads the member dictionary
' rows that are valid today and joined to the user line master. It records the result's column
' types, then copies one chosen row into its public string fields, so the select must run before
' the get. The second class takes its key values from public fields that callers set first, and
' uses them to check, delete or copy-insert rows of the member line dictionary. Date filters
' compare against today's date as an eight-digit year-month-day number, and exceptions are shown
' in a message box and turned into integer return codes instead of being rethrown.
Imports System.Text
Public Class TBL_TELMEVEX_T070MemberDic_Class

    '##########################################
    '##  DataBaseアクセスクラス宣言
    '##########################################
    Private ccDbtool As DBTOOL.cDBTOOL = Nothing

    ''' <summary>
    ''' Column type array filled by Cut_Col_type and later handed to the DBTOOL conversion in
    ''' Cut_All_String. It stays Nothing until a select returns rows or Cut_Col_type is called
    ''' directly.
    ''' </summary>
    Private s_Col_type As String()

    ''' <summary>
    ''' These fields hold one row of the select result, in the same order as the SELECT column list.
    ''' They start as Nothing, and Clear sets them to empty strings.
    ''' </summary>
    Public s_com_member_id As String = Nothing
    Public s_com_pc_id As String = Nothing
    Public s_com_member_nm As String = Nothing
    Public s_com_pc_nm As String = Nothing
    Public s_trd_stop_kbn As String = Nothing

#Region "コンストラクタ"

    '''=========================================================================
    '''<summary>コンストラクタ</summary>
    '''<param name="c_P_cDbtool"></param>
    '''<remarks></remarks>
    '''=========================================================================
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)
        ' The tool reference is stored without any check. A Nothing argument is kept, and the
        ' first database call then throws, which the methods below catch and report as an error
        ' return.
        Try
            '---------------------------------------------------------------------------
            '　  DataBaseアクセスクラス設定
            '---------------------------------------------------------------------------
            ccDbtool = c_P_cDbtool

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生5080")
        End Try
    End Sub

#End Region

#Region "デストラクタ"
    '''=========================================================================
    '''<summary>デストラクタ</summary>
    '''<remarks></remarks>
    '''=========================================================================
    Public Function close() As Integer
        ' The Try block is empty, so close releases nothing, leaves the DBTOOL reference as it is,
        ' and returns 0.
        Try

        Catch ex As Exception
            ' クラスのデストラクト中エラー
            MsgBox(ex.Message, , "例外発生5081")

        Finally

        End Try

        '--------------------------------------------------------------------------
        '　戻る
        '--------------------------------------------------------------------------
        Return (0)

    End Function

#End Region

#Region "クリア処理"
    '''=========================================================================
    '''<summary>クリア処理</summary>
    '''<remarks></remarks>
    '''=========================================================================
    Public Sub Clear()
        ' Clear writes empty strings, not Nothing, so after Clear an Is Nothing test on these
        ' fields no longer matches a freshly built instance.
        Try
            '-------------------------------------------------------------------
            '　変数クリア
            '-------------------------------------------------------------------

            s_com_member_id = ""
            s_com_pc_id = ""
            s_com_member_nm = ""
            s_com_pc_nm = ""
            s_trd_stop_kbn = ""

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5082")
        End Try

    End Sub
#End Region

#Region "会員辞書 Selectメソッド"

    '''=========================================================================
    '''<summary>
    '''
    '''</summary>
    '''<param name="dt_P_T070MemberDic"></param>
    '''<returns></returns>
    '''<remarks></remarks>
    '''=========================================================================
    Public Function T070MemberDic_Select(ByRef dt_P_T070MemberDic As DataTable, ByVal i_P_Sqltype As Integer) As Integer

        ' The result is the row count when rows are found, DB_NG when the tool's count is at or
        ' below DB_NG, and DB_ERROR when there are no rows or an exception occurs.
        Dim i_Ret As Integer = 0                        ' 関数戻り値

        Dim st_SQL As New StringBuilder()               ' SQL文文字列
        Dim i_Getcnt As Integer = 0                     ' 取得レコード数
        Dim s_day As String = ""

        Try

            '-------------------------------------------------------------------
            '　戻り値初期化（0:無し 1:有り -1:エラー）
            '-------------------------------------------------------------------
            i_Ret = DB_ERROR

            Dim dtNow As Date = Date.Now

            ' Month and day are each below 100, so they always land in the last four digits.
            ' Example: year Y, month 3, day 5 gives Y*10000 + 300 + 5, which is the year followed
            ' by 0305. Numeric comparison with the ymd columns therefore orders by date.
            s_day = (dtNow.Year * 10000 + dtNow.Month * 100 + dtNow.Day).ToString

            '-------------------------------------------------------------------
            '　SQL文の作成
            '-------------------------------------------------------------------
            st_SQL.Length = 0
            ' The order of these five columns defines the indices 0 to 4 that Cut_All_String
            ' reads, so adding or reordering columns must be matched there.
            st_SQL.Append("Select ")
            st_SQL.Append(" [T070MemberDic].[com_member_id],")
            st_SQL.Append(" [T070MemberDic].[com_pc_id],")
            st_SQL.Append(" [T070MemberDic].[com_member_nm],")
            st_SQL.Append(" [T070MemberDic].[com_pc_nm],")
            st_SQL.Append(" [T070MemberDic].[trd_stop_kbn]")
            st_SQL.Append(" From")
            st_SQL.Append(" [T070MemberDic]")

            ' The inner join keeps only dictionary rows that have a user line master row with the
            ' same member and pc id. A dictionary row with several such master rows appears once
            ' for each of them.
            st_SQL.Append(" inner join")
            st_SQL.Append(" [T070UsrLinMst]")
            st_SQL.Append(" On")
            st_SQL.Append(" [T070MemberDic].[com_member_id] = [T070UsrLinMst].[com_member_id] and")
            st_SQL.Append(" [T070MemberDic].[com_pc_id] = [T070UsrLinMst].[com_pc_id]")

            st_SQL.Append(" Where")
            ' Both bounds are inclusive, so a row whose period starts or ends today is still
            ' returned.
            st_SQL.Append(" [T070MemberDic].[apl_stt_ymd] <= " & SqlHelper.GetSqlCharForNumber(s_day) & " AND")
            st_SQL.Append(" [T070MemberDic].[apl_tmt_ymd] >= " & SqlHelper.GetSqlCharForNumber(s_day) & " AND")

            ' The IS NULL branch keeps rows with an unset del_kbn. Without it those rows would
            ' drop, because NULL <> '1' is not true in SQL.
            st_SQL.Append(" ([T070UsrLinMst].[del_kbn] IS NULL OR ")
            st_SQL.Append("  [T070UsrLinMst].[del_kbn] <> '1')")

            st_SQL.Append(" Order by ")
            st_SQL.Append(" [T070MemberDic].[com_member_id],")
            st_SQL.Append(" [T070MemberDic].[com_pc_id]")


            '-------------------------------------------------------------------
            '　SQL文の実行
            '-------------------------------------------------------------------
            If (i_P_Sqltype = 0) Then
                ' An i_P_Sqltype of 0 uses SqlSelect, and any other value uses SqlSelect_ne.
                ' Either call fills the passed DataTable and returns a count.
                i_Getcnt = ccDbtool.SqlSelect(st_SQL.ToString(), dt_P_T070MemberDic)
            Else
                i_Getcnt = ccDbtool.SqlSelect_ne(st_SQL.ToString(), dt_P_T070MemberDic)
            End If

            ' The returned count doubles as the error signal, so any value at or below DB_NG is
            ' treated as a failure and skips the column type step.
            If i_Getcnt <= DB_NG Then
                i_Ret = DB_NG
                GoTo Proc_End
            End If

            ' Column types are recorded only when rows exist. With zero rows, s_Col_type keeps
            ' whatever an earlier call left, or Nothing on first use.
            If (i_Getcnt > 0) Then

                '-------------------------------------------------------------------
                '　カラム情報を持っている
                '-------------------------------------------------------------------
                Call Cut_Col_type(dt_P_T070MemberDic)

                '-------------------------------------------------------------------
                '　対象レコード有りを設定
                '-------------------------------------------------------------------
                i_Ret = i_Getcnt

            Else
                ' Zero rows give DB_ERROR, the same code the catch block gives, so the return
                ' value alone cannot tell an empty result from an exception.
                i_Ret = DB_ERROR
            End If

Proc_End:
        Catch ex As Exception
            ' The exception path reports DB_ERROR, while every method of the second class reports
            ' DB_NG on exception.
            MsgBox(ex.Message, , "例外発生5083")
            i_Ret = DB_ERROR
        Finally

        End Try

        '--------------------------------------------------------------------------
        '　戻る
        '--------------------------------------------------------------------------
        Return (i_Ret)

    End Function


#End Region

#Region "会員辞書  型取得メソッド"

    '''=========================================================================
    '''<summary>
    '''
    '''</summary>
    '''<param name="dt_P_T070MemberDic"></param>
    '''<remarks></remarks>
    '''=========================================================================
    Public Sub Cut_Col_type(ByRef dt_P_T070MemberDic As DataTable)

        ' The array is sized with Columns.Count as its upper bound, which gives one more slot than
        ' there are columns, and the tool fills it. The method is public, so a caller that filled
        ' the DataTable some other way can call it before T070MemberDic_Get.
        Try
            '-------------------------------------------------------------------
            '　件数が無ければ終了
            '-------------------------------------------------------------------
            If dt_P_T070MemberDic.Columns.Count <= 0 Then
                ' With no columns the array becomes a single element with upper bound 0 and is not
                ' passed to the tool.
                ReDim s_Col_type(0)
                Exit Sub
            End If

            '-------------------------------------------------------------------
            '　カラム数分のカラム情報を作成
            '-------------------------------------------------------------------
            ReDim s_Col_type(dt_P_T070MemberDic.Columns.Count)
            '-------------------------------------------------------------------
            '　テーブル情報格納
            '-------------------------------------------------------------------
            ccDbtool.Cut_Col_Type(dt_P_T070MemberDic, s_Col_type)

        Catch ex As Exception
            ' A failure here leaves s_Col_type as sized above, and nothing tells the caller,
            ' because this is a Sub.
            MsgBox(ex.Message, , "例外発生5084")
        End Try
    End Sub

#End Region

#Region "会員辞書 変数格納処理Getメソッド"

    '''=========================================================================
    '''<summary>
    '''
    '''</summary>
    '''<param name="dt_P_T070MemberDic"></param>
    '''<param name="i_P_row"></param>
    '''<returns></returns>
    '''<remarks></remarks>
    '''=========================================================================
    Public Function T070MemberDic_Get(ByRef dt_P_T070MemberDic As DataTable, ByVal i_P_row As Integer) As Integer

        ' Returns 0 when the row was copied into the fields and -1 on failure, using literal codes
        ' rather than the DB_ constants.
        Dim i_Col_Cut_Ret As Integer = 0 ' 関数戻り値

        Try
            '-------------------------------------------------------------------
            '　カラムの値をSet
            '-------------------------------------------------------------------
            i_Col_Cut_Ret = Cut_All_String(dt_P_T070MemberDic, i_P_row)

        Catch ex As Exception
            ' This catch only sees exceptions escaping Cut_All_String, which already catches its
            ' own, so it acts as a second guard.
            MsgBox(ex.Message, , "例外発生5085")
            i_Col_Cut_Ret = -1

        Finally

        End Try

        '--------------------------------------------------------------------------
        '　戻る
        '--------------------------------------------------------------------------
        Return (i_Col_Cut_Ret)

    End Function

#End Region

#Region "会員辞書  カラム値収得メソッド"

    '''=========================================================================
    '''<summary>
    '''
    '''</summary>
    '''<param name="dt_P_T070MemberDic"></param>
    '''<param name="i_P_row"></param>
    '''<returns></returns>
    '''<remarks></remarks>
    '''=========================================================================
    Private Function Cut_All_String(ByRef dt_P_T070MemberDic As DataTable, ByVal i_P_row As Integer) As Integer

        ' Returns 0 after filling all five public fields, or -1 when the table has no columns, the
        ' row index exceeds the row count, or conversion throws.
        Dim i_Ret As Integer = 0 ' 関数戻り値
        ' This holds the converted row, sized like s_Col_type with one slot beyond the last column
        ' index.
        Dim s_str As String() ' cut後文字列
        Try

            '-------------------------------------------------------------------
            '　件数が無ければ終了
            '-------------------------------------------------------------------
            If dt_P_T070MemberDic.Columns.Count <= 0 OrElse _
               dt_P_T070MemberDic.Rows.Count < i_P_row Then
                ' On this early exit the public fields keep their previous values, so a caller
                ' must check the return code before reading them.
                i_Ret = -1
                GoTo Proc_End
            End If

            '-------------------------------------------------------------------
            '　変数初期化
            '-------------------------------------------------------------------
            ReDim s_str(dt_P_T070MemberDic.Columns.Count)
            '-------------------------------------------------------------------
            '　１レコード分の列情報を文字列に変換
            '-------------------------------------------------------------------
            ccDbtool.Cut_All_String(dt_P_T070MemberDic, s_Col_type, i_P_row, s_str)

            '-------------------------------------------------------------------
            '　データテーブルの1行目の列をメンバ変数に格納
            '-------------------------------------------------------------------


            s_com_member_id = s_str(0)
            ' Indices 1 to 4 follow the SELECT list order of pc id, member name, pc name and stop
            ' flag. Reading index 4 needs at least five columns, otherwise the exception path
            ' returns -1.
            s_com_pc_id = s_str(1)
            s_com_member_nm = s_str(2)
            s_com_pc_nm = s_str(3)
            s_trd_stop_kbn = s_str(4)

            ' This is reached only after all five assignments, so a zero return means every field
            ' came from row i_P_row.
            i_Ret = 0

Proc_End:
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5086")
            i_Ret = -1
        Finally

        End Try

        '--------------------------------------------------------------------------
        '　戻る
        '--------------------------------------------------------------------------
        Return (i_Ret)

    End Function

#End Region
End Class
''' <summary>
''' Every operation of this class takes its key from s_com_member_id, s_com_pc_id and
''' s_login_user_id, which the caller must set beforehand. The two New fields are read only by the
''' copy insert.
''' </summary>
Public Class TBL_TELMEVEX_T070MemberLinDic_Class

#Region "クラス内　メンバー変数宣言"

    '##########################################
    '##  DataBaseアクセスクラス宣言
    '##########################################
    Private ccDbtool As DBTOOL.cDBTOOL = Nothing

    Private s_Col_type As String()

    ''' <summary>
    ''' These fields are the replacement login user id and name that the copy insert writes into the
    ''' new row.
    ''' </summary>
    Public s_New_login_user_id As String = Nothing
    Public s_New_login_user_nm As String = Nothing
    Public s_com_member_id As String = Nothing
    Public s_com_pc_id As String = Nothing
    Public s_login_user_id As String = Nothing

#End Region

#Region "コンストラクタ"

    '''=========================================================================
    '''<summary>コンストラクタ</summary>
    '''<param name="c_P_cDbtool"></param>
    '''<remarks></remarks>
    '''=========================================================================
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)
        ' The tool reference is stored as given, and a Nothing argument only shows up as a caught
        ' exception at the first SQL call.
        Try
            '---------------------------------------------------------------------------
            '　  DataBaseアクセスクラス設定
            '---------------------------------------------------------------------------
            ccDbtool = c_P_cDbtool

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生5100")
        End Try
    End Sub

#End Region

#Region "デストラクタ"
    '''=========================================================================
    '''<summary>デストラクタ</summary>
    '''<remarks></remarks>
    '''=========================================================================
    Public Function close() As Integer
        ' Nothing is released here, and the method always returns 0.
        Try

        Catch ex As Exception
            ' クラスのデストラクト中エラー
            MsgBox(ex.Message, , "例外発生5101")

        Finally

        End Try

        '--------------------------------------------------------------------------
        '　戻る
        '--------------------------------------------------------------------------
        Return (0)

    End Function

#End Region

#Region "会員個別辞書 Deleteメソッド"
    '''=========================================================================
    '''<summary>
    '''
    '''</summary>
    '''<returns></returns>
    '''<remarks></remarks>
    '''=========================================================================
    Public Function T070MemberLinDic_Delete() As Integer

        ' Returns DB_OK on success, DB_NG when the tool reports a result at or below DB_NG or an
        ' exception occurs, and otherwise DB_ERROR.
        Dim i_Ret As Integer = 0                        ' 関数戻り値
        Dim st_SQL As New StringBuilder()               ' SQL文文字列

        Try

            '-------------------------------------------------------------------
            '　戻り値初期化（0:正常 -1:エラー）
            '-------------------------------------------------------------------
            i_Ret = DB_ERROR

            '-------------------------------------------------------------------
            '　SQL文の作成
            '-------------------------------------------------------------------
            st_SQL.Length = 0
            st_SQL.Append("Delete ")
            st_SQL.Append(" From")
            st_SQL.Append(" [T070MemberLinDic]")
            st_SQL.Append(" Where")
            ' The three key values are placed into the SQL text through
            ' SqlHelper.GetSqlCharForString. Unlike the insert and the check, there is no date
            ' filter, so rows for every validity period of this key are removed.
            st_SQL.Append(" [T070MemberLinDic].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            st_SQL.Append(" [T070MemberLinDic].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            st_SQL.Append(" [T070MemberLinDic].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            '-------------------------------------------------------------------
            '　SQL文の実行
            '-------------------------------------------------------------------
            i_Ret = ccDbtool.SqlExecuteNoQuery(st_SQL.ToString())

            ' A result at or below DB_NG is reported as DB_NG, and the DB_OK normalisation below
            ' is skipped.
            If i_Ret <= DB_NG Then
                i_Ret = DB_NG
                GoTo Proc_End
            End If

            ' Any result at or above DB_OK is folded into DB_OK, so callers never see the raw
            ' value returned by SqlExecuteNoQuery.
            If (i_Ret >= DB_OK) Then
                i_Ret = DB_OK
            Else
                i_Ret = DB_ERROR
            End If

Proc_End:
        Catch ex As Exception
            ' An exception gives DB_NG here, not DB_ERROR.
            MsgBox(ex.Message, , "例外発生5102")
            i_Ret = DB_NG
        Finally

        End Try

        '--------------------------------------------------------------------------
        '　戻る
        '--------------------------------------------------------------------------
        Return (i_Ret)

    End Function
#End Region

#Region "会員個別辞書 Insertメソッド"
    '''=========================================================================
    '''<summary>
    '''コピーインサート
    '''</summary>
    '''<returns></returns>
    '''<remarks></remarks>
    '''=========================================================================
    Public Function T070MemberLinDic_Insert_copy() As Integer

        ' Uses the same return code mapping as the delete.
        Dim i_Ret As Integer = 0                        ' 関数戻り値
        Dim st_SQL As New StringBuilder()               ' SQL文文字列
        Dim s_day As String = ""

        Try

            '-------------------------------------------------------------------
            '　戻り値初期化（0:正常 -1:エラー）
            '-------------------------------------------------------------------
            i_Ret = DB_ERROR

            Dim dtNow As Date = Date.Now

            ' This is the same eight-digit date number as the select, for example year Y, month
            ' 11, day 20 giving Y*10000 + 1120.
            s_day = (dtNow.Year * 10000 + dtNow.Month * 100 + dtNow.Day).ToString


            '-------------------------------------------------------------------
            '　SQL文の作成
            '-------------------------------------------------------------------
            st_SQL.Length = 0
            ' The INSERT has no column list, so the selected values map to target columns by
            ' position. The SELECT list below must stay in the table's column order.
            st_SQL.Append("Insert into [T070MemberLinDic] ")
            st_SQL.Append(" Select ")
            st_SQL.Append(" [T070MemberLinDic].[com_member_id],")
            st_SQL.Append(" [T070MemberLinDic].[com_pc_id],")
            ' Only the login user id and name are replaced with the New field values, and the
            ' other copied columns keep the source row's values.
            st_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_id) & " As [login_user_id] ,")
            st_SQL.Append(" [T070MemberLinDic].[apl_stt_ymd],")
            st_SQL.Append(" [T070MemberLinDic].[apl_tmt_ymd],")
            st_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_nm) & " As [login_user_nm] ,")
            st_SQL.Append(" [T070MemberLinDic].[far_mot_cd],")
            ' The three flag columns of the copied row are set to '0' instead of being copied from
            ' the source.
            st_SQL.Append(" '0' As [siten_ren_kahi_kbn],")
            st_SQL.Append(" '0' As [syu_print_kahi_kbn],")
            st_SQL.Append(" '0' As [Center_send_flg],")
            st_SQL.Append(" [T070MemberLinDic].[center_send_ymd],")
            st_SQL.Append(" [T070MemberLinDic].[toroku_ymd],")
            st_SQL.Append(" [T070MemberLinDic].[koshin_ymd],")
            st_SQL.Append(" [T070MemberLinDic].[koshin_login_group_id],")
            st_SQL.Append(" [T070MemberLinDic].[koshin_login_user_id]")

            st_SQL.Append(" From")
            st_SQL.Append(" [T070MemberLinDic]")
            st_SQL.Append(" Where")
            ' The source is the old user's rows for this member and pc that are valid today. If
            ' none match, nothing is inserted, and if several match, each one is copied.
            st_SQL.Append(" [T070MemberLinDic].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            st_SQL.Append(" [T070MemberLinDic].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            st_SQL.Append(" [T070MemberLinDic].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id) & " AND")
            st_SQL.Append(" [T070MemberLinDic].[apl_stt_ymd] <= " & SqlHelper.GetSqlCharForNumber(s_day) & " AND")
            st_SQL.Append(" [T070MemberLinDic].[apl_tmt_ymd] >= " & SqlHelper.GetSqlCharForNumber(s_day))

            '-------------------------------------------------------------------
            '　SQL文の実行
            '-------------------------------------------------------------------
            i_Ret = ccDbtool.SqlExecuteNoQuery(st_SQL.ToString())

            ' A result at or below DB_NG means the statement failed, and it is passed on as DB_NG.
            If i_Ret <= DB_NG Then
                i_Ret = DB_NG
                GoTo Proc_End
            End If

            ' A non-error result is folded into DB_OK whatever the actual value returned by the
            ' tool.
            If (i_Ret >= DB_OK) Then
                i_Ret = DB_OK
            Else
                i_Ret = DB_ERROR
            End If

Proc_End:
        Catch ex As Exception
            ' An exception while building or running the insert gives DB_NG.
            MsgBox(ex.Message, , "例外発生5103")
            i_Ret = DB_NG
        Finally

        End Try

        '--------------------------------------------------------------------------
        '　戻る
        '--------------------------------------------------------------------------
        Return (i_Ret)

    End Function
#End Region

#Region "会員辞書  型変換メソッド"

    '''=========================================================================
    '''<summary>
    '''
    '''</summary>
    '''<remarks></remarks>
    '''=========================================================================
    Public Sub Cut_Type_Conv()
        ' The method body is empty, so calling it has no effect.
        Try

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5104")
        End Try
    End Sub

#End Region

#Region "会員個別辞書 存在チェック用処理"

    '''=========================================================================
    '''<summary>
    '''
    '''</summary>
    '''<param name="dt_P_T070MemberLinDic"></param>
    '''<returns></returns>
    '''<remarks></remarks>
    '''=========================================================================
    Public Function T070MemberLinDic_Select_key_check(ByRef dt_P_T070MemberLinDic As DataTable) As Integer

        ' The result is the number of matching rows when any exist, DB_NG on a tool failure or
        ' exception, and DB_ERROR when none match.
        Dim i_Ret As Integer = 0                        ' 関数戻り値
        Dim st_SQL As New StringBuilder()               ' SQL文文字列
        Dim i_Getcnt As Integer = 0                     ' 取得レコード数
        Dim s_day As String = ""

        Try

            '-------------------------------------------------------------------
            '　戻り値初期化（0:無し 1:有り -1:エラー）
            '-------------------------------------------------------------------
            i_Ret = DB_ERROR


            Dim dtNow As Date = Date.Now

            ' Today's date is turned into an eight-digit number so it compares with the ymd
            ' columns by numeric order.
            s_day = (dtNow.Year * 10000 + dtNow.Month * 100 + dtNow.Day).ToString

            '-------------------------------------------------------------------
            '　SQL文の作成
            '-------------------------------------------------------------------
            st_SQL.Length = 0
            ' Only the key columns are read, because callers use the count or the filled DataTable
            ' to decide whether the key exists.
            st_SQL.Append("Select ")
            st_SQL.Append(" [T070MemberLinDic].[com_member_id],")
            st_SQL.Append(" [T070MemberLinDic].[com_pc_id],")
            st_SQL.Append(" [T070MemberLinDic].[login_user_id]")

            st_SQL.Append(" From")
            st_SQL.Append(" [T070MemberLinDic]")
            st_SQL.Append(" Where")
            st_SQL.Append(" [T070MemberLinDic].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            st_SQL.Append(" [T070MemberLinDic].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            st_SQL.Append(" [T070MemberLinDic].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id) & " AND")
            ' Only rows whose validity period includes today count as existing, so an expired row
            ' with the same key is reported as absent.
            st_SQL.Append(" [T070MemberLinDic].[apl_stt_ymd] <= " & SqlHelper.GetSqlCharForNumber(s_day) & " AND")
            st_SQL.Append(" [T070MemberLinDic].[apl_tmt_ymd] >= " & SqlHelper.GetSqlCharForNumber(s_day))

            '-------------------------------------------------------------------
            '　SQL文の実行
            '-------------------------------------------------------------------
            i_Getcnt = ccDbtool.SqlSelect(st_SQL.ToString(), dt_P_T070MemberLinDic)

            ' A count at or below DB_NG is taken as a tool failure and returned as DB_NG.
            If i_Getcnt <= DB_NG Then
                i_Ret = DB_NG
                GoTo Proc_End
            End If

            ' A positive count is returned as it is, so more than one row for the key shows up as
            ' a value above 1.
            If (i_Getcnt > 0) Then
                '-------------------------------------------------------------------
                '　対象レコード有りを設定
                '-------------------------------------------------------------------
                i_Ret = i_Getcnt

            Else
                ' No matching rows give DB_ERROR, which is distinct from the DB_NG of a failed
                ' query.
                i_Ret = DB_ERROR
            End If

Proc_End:
        Catch ex As Exception
            ' An exception while checking is reported as DB_NG, the same code as a tool failure.
            MsgBox(ex.Message, , "例外発生5105")
            i_Ret = DB_NG

        Finally

        End Try

        '--------------------------------------------------------------------------
        '　戻る
        '--------------------------------------------------------------------------
        Return (i_Ret)

    End Function

#End Region

End Class
