' Maintains one login user's printer-setting rows in the T070MstPrintrStg table through a cDBTOOL
' handed to the constructor. Callers set the public key fields before calling any query method,
' because every statement reads them when it is built. Delete, copy and key check all filter on
' the same four key columns (member, PC, group, user), and the copy re-inserts the matched rows
' under the target group and user. Each query method catches exceptions, shows the message in a
' message box and returns DB_NG instead of throwing.
Option Strict Off
Option Explicit On

Imports DORVETIX.DBTOOL

Public Class TBL_TELMEVEX_T070MstPrintrStg_Class

    ''' <summary>
    ''' Database helper supplied by the caller. All three SQL methods run through it, and the class
    ''' never opens or closes it, so it must be ready before any query call.
    ''' </summary>
    Private ccDbtool As cDBTOOL
    Private s_Col_type() As String

    ''' <summary>
    ''' The two target fields are read only by T070MstPrintrStg_Insert_copy. They replace the group
    ''' and user in the copied rows, while the member and PC ids stay those of the source rows.
    ''' </summary>
    Public s_New_login_group_id As String = Nothing         '複製先グループコード
    Public s_New_login_user_id As String = Nothing          '複製先ユーザーコード
    ''' <summary>
    ''' These four fields form the WHERE filter of every statement. A field left as Nothing is still
    ''' handed to SqlHelper.GetSqlCharForString, so set all four before any call.
    ''' </summary>
    Public s_com_member_id As String = Nothing              'ログイン加盟店ID
    Public s_com_pc_id As String = Nothing                  'ログインPCID
    Public s_login_group_id As String = Nothing                   'グループID
    Public s_login_user_id As String = Nothing                    'ユーザーID

    ''' <summary>
    ''' Only stores the reference; the constructor runs no query.
    ''' </summary>
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)
        ccDbtool = Nothing
        Try
            ccDbtool = c_P_cDbtool
        Catch exc As Exception
            MsgBox(exc.Message, , "例外発生5140")
        Finally
        End Try
    End Sub
    Public Function close() As Integer
        Try
        Catch exc As Exception

            MsgBox(exc.Message, , "例外発生5141")
        Finally
        End Try
        Return 0
    End Function

    '----------------------------------------------------------------------------------------
    '       機能:T070MstPrintrStg_Deleteメソッド
    '       戻値:0 --- 正常
    '           -1 --- エラー
    '           -100 --- 例外
    '       機能:ログインユーザーのT070MstPrintrStgを削除
    '----------------------------------------------------------------------------------------
    Public Function T070MstPrintrStg_Delete() As Integer
        Dim iReturn As Integer = 0
        Dim sbSql As New System.Text.StringBuilder

        Try
            iReturn = DB_ERROR
            '削除SQL文組み立て
            sbSql.Length = 0
            sbSql.Append("Delete ")
            sbSql.Append(" From")
            sbSql.Append(" [T070MstPrintrStg]")
            sbSql.Append(" Where")
            ' Each key value is turned into an SQL literal by SqlHelper.GetSqlCharForString and
            ' joined into the statement text.
            sbSql.Append(" [T070MstPrintrStg].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sbSql.Append(" [T070MstPrintrStg].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sbSql.Append(" [T070MstPrintrStg].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sbSql.Append(" [T070MstPrintrStg].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            '実行
            iReturn = ccDbtool.SqlExecuteNoQuery(sbSql.ToString())

            ' Collapses the driver result into three codes, so callers never see a row count. For
            ' example, a result of three affected rows, being at or above DB_OK, becomes DB_OK.
            ' Anything at or below DB_NG becomes DB_NG, and a value strictly between the two
            ' becomes DB_ERROR.
            If iReturn <= DB_NG Then
                iReturn = DB_NG
            ElseIf iReturn >= DB_OK Then
                iReturn = DB_OK
            Else
                iReturn = DB_ERROR
            End If
        Catch exc As Exception
            ' The exception path returns DB_NG, the same code as a failed execution, so callers
            ' cannot tell the two apart by the result.
            MsgBox(exc.Message, , "例外発生5142")
            iReturn = DB_NG
        Finally
        End Try

        Return iReturn
    End Function


    '----------------------------------------------------------------------------------------
    '       機能:T070MstPrintrStg_Insert_copyメソッド
    '       戻値:0 --- 正常
    '           -1 --- エラー
    '           -100 --- 例外
    '       機能:ログインユーザーのT070MstPrintrStgを複製先ユーザーへ複製
    '----------------------------------------------------------------------------------------
    Public Function T070MstPrintrStg_Insert_copy() As Integer
        Dim iReturn As Integer = 0
        Dim sbSql As New System.Text.StringBuilder

        Try
            iReturn = DB_ERROR
            '複製SQL文組み立て
            sbSql.Length = 0
            ' The INSERT has no column list, so it depends on the SELECT order below matching the
            ' table's column order. Adding, removing or reordering a table column means updating
            ' this list.
            sbSql.Append("Insert into [T070MstPrintrStg] ")
            sbSql.Append(" Select ")
            sbSql.Append(" [T070MstPrintrStg].[com_member_id],")
            sbSql.Append(" [T070MstPrintrStg].[com_pc_id],")
            ' The target group and user are written as constant literals aliased to the key column
            ' names, so every copied row gets the same new keys.
            sbSql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_group_id) & " As [login_group_id] ,")
            sbSql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_id) & " As [login_user_id] ,")
            sbSql.Append(" [T070MstPrintrStg].[comprint_no],")
            sbSql.Append(" [T070MstPrintrStg].[comprint_eda_no],")
            sbSql.Append(" [T070MstPrintrStg].[printer_nm],")
            sbSql.Append(" [T070MstPrintrStg].[tray_cd],")
            sbSql.Append(" [T070MstPrintrStg].[tray_nm],")
            sbSql.Append(" [T070MstPrintrStg].[yohaku_top],")
            sbSql.Append(" [T070MstPrintrStg].[yohaku_left],")
            ' The insert and update dates are copied unchanged, so the new rows carry the source
            ' rows' timestamps.
            sbSql.Append(" [T070MstPrintrStg].[ins_ymd],")
            sbSql.Append(" [T070MstPrintrStg].[upd_ymd],")
            sbSql.Append(" [T070MstPrintrStg].[machine_id]")
            sbSql.Append(" From")
            sbSql.Append(" [T070MstPrintrStg]")
            sbSql.Append(" Where")
            sbSql.Append(" [T070MstPrintrStg].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sbSql.Append(" [T070MstPrintrStg].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sbSql.Append(" [T070MstPrintrStg].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sbSql.Append(" [T070MstPrintrStg].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            '実行
            iReturn = ccDbtool.SqlExecuteNoQuery(sbSql.ToString())

            ' Uses the same three-way mapping as the delete, so a copy of any number of rows
            ' returns DB_OK.
            If iReturn <= DB_NG Then
                iReturn = DB_NG
            ElseIf iReturn >= DB_OK Then
                iReturn = DB_OK
            Else
                iReturn = DB_ERROR
            End If
        Catch exc As Exception
            MsgBox(exc.Message, , "例外発生5143")
            iReturn = DB_NG
        Finally
        End Try

        Return iReturn
    End Function

    '----------------------------------------------------------------------------------------
    '       機能:データ型を変換
    '----------------------------------------------------------------------------------------
    Public Sub Cut_Type_Conv()
        Try
        Catch exc As Exception
            MsgBox(exc.Message, , "例外発生5144")
        Finally
        End Try
    End Sub

    '----------------------------------------------------------------------------------------
    '       機能:キーの存在チェック
    '----------------------------------------------------------------------------------------
    Public Function T070MstPrintrStg_Select_key_check(ByRef dt_P_T070MstPrintrStg As DataTable) As Integer
        Dim iReturn As Integer = 0
        Dim sbSql As New System.Text.StringBuilder
        Dim iRowCount As Integer = 0

        ' Fetches only the four key columns into the caller's DataTable, which is passed ByRef and
        ' filled by SqlSelect.
        Try
            iReturn = DB_ERROR
            '取得SQL文組み立て
            sbSql.Length = 0
            sbSql.Append("Select ")
            sbSql.Append(" [T070MstPrintrStg].[com_member_id],")
            sbSql.Append(" [T070MstPrintrStg].[com_pc_id],")
            sbSql.Append(" [T070MstPrintrStg].[login_group_id],")
            sbSql.Append(" [T070MstPrintrStg].[login_user_id]")
            sbSql.Append(" From")
            sbSql.Append(" [T070MstPrintrStg]")
            sbSql.Append(" Where")
            sbSql.Append(" [T070MstPrintrStg].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sbSql.Append(" [T070MstPrintrStg].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sbSql.Append(" [T070MstPrintrStg].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sbSql.Append(" [T070MstPrintrStg].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            '実行
            iRowCount = ccDbtool.SqlSelect(sbSql.ToString(), dt_P_T070MstPrintrStg)

            ' Unlike delete and copy, a positive count is returned as is; for example, one
            ' matching row returns 1. Zero rows return DB_ERROR, and a result at or below DB_NG
            ' returns DB_NG.
            If iRowCount <= DB_NG Then
                iReturn = DB_NG
            ElseIf iRowCount > 0 Then
                iReturn = iRowCount
            Else
                iReturn = DB_ERROR
            End If

        Catch exc As Exception
            ' An exception returns DB_NG after the message box, matching the code for a failed
            ' select.
            MsgBox(exc.Message, , "例外発生5145")
            iReturn = DB_NG
        Finally
        End Try

        Return iReturn
    End Function
End Class
