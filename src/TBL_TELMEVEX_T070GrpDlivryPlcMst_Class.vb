' Holds one row of the T070GrpDlivryPlcMst table as public string fields and moves it between
' those fields, SQL text, a DataTable and one CSV line. Fields are filled directly, from CSV by
' Cut_Csv, or from a DataTable by T070GrpDlivryPlcMst_Select followed by T070GrpDlivryPlcMst_Get;
' Check may then tidy them, and Insert or Update writes them back. Insert and Update each run
' Cut_Type_Conv first, which turns sort_seq and the two date strings into typed values. Every
' database and parsing call goes through the cDBTOOL instance given to the constructor. Each
' method catches its own exceptions, shows the message in a message box and reports a return code
' instead of rethrowing. s_Col_type is set only by T070GrpDlivryPlcMst_Select, and Cut_All_String
' passes it on, so Select should run on the same instance before Get.
Option Explicit On

Imports System.Text
Imports DORVETIX.DBTOOL

''' <summary>
''' One instance carries one row at a time, so reusing it for another row means overwriting every
''' field or calling Clear first.
''' </summary>
Public Class TBL_TELMEVEX_T070GrpDlivryPlcMst_Class

    ''Global Data Define 
    Private ccDbtool As cDBTOOL = Nothing           ''com_Database Operation class
    ''' <summary>
    ''' Column type list for the last DataTable read by T070GrpDlivryPlcMst_Select, sized by
    ''' Cut_Col_type and handed unchanged to ccDbtool.Cut_All_String when a row is copied into the
    ''' fields.
    ''' </summary>
    Private s_Col_type() As String                              ''Table Column Type 

    ''Column Data Define
    Public s_com_member_id As String = Nothing
    Public s_com_pc_id As String = Nothing
    Public s_login_group_id As String = Nothing
    Public s_login_user_id As String = Nothing
    Public s_todoke_group_cd As String = Nothing
    Public s_todoke_group_nm As String = Nothing
    ''' <summary>
    ''' Only the text form is public; Insert and Update write i_sort_seq, which Cut_Type_Conv parses
    ''' from this field.
    ''' </summary>
    Public s_sort_seq As String = Nothing
    Public s_kokyaku_long_cd As String = Nothing
    Public s_del_kbn As String = Nothing
    ''' <summary>
    ''' Cut_Type_Conv overwrites this with the parsed or current time in DateTime.ToString form, so
    ''' after an Insert or Update it no longer holds what the caller set.
    ''' </summary>
    Public s_toroku_ymd As String = Nothing
    Public s_koshin_login_group_id As String = Nothing
    Public s_koshin_login_user_id As String = Nothing
    Public s_koshin_ymd As String = Nothing

    ''' <summary>
    ''' Typed copy of s_sort_seq, valid only after Cut_Type_Conv has run; it is 0 whenever the text
    ''' is not a whole number.
    ''' </summary>
    Private i_sort_seq As Integer = 0
    ''' <summary>
    ''' Initialising a DateTime to Nothing gives DateTime.MinValue; both date fields are only
    ''' scratch space for Cut_Type_Conv.
    ''' </summary>
    Private dt_toroku_ymd As DateTime = Nothing
    Private dt_koshin_ymd As DateTime = Nothing



#Region "Open and Close"
    '********************************************************************************
    '  Open
    '    Sub New()
    '  Argment
    '    c_P_cDbtool   : connection DB instance
    '  End
    '********************************************************************************
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)
        Try
            ' Only keeps the reference; close does not touch it, so the caller keeps ownership of
            ' the cDBTOOL instance.
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5060")
        End Try
    End Sub

    '********************************************************************************
    '  Close
    '    close()
    '  Argment
    '    none
    '  Return
    '    0
    '********************************************************************************
    Public Function close() As Integer
        ' The Try block is empty, so close does nothing and the Finally always returns 0.
        Try
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5061")
        Finally
            close = 0
        End Try
    End Function
#End Region

#Region "Tbl_Func."
    '********************************************************************************
    '  Clear Table Column data
    '    Clear()
    '  Argment
    '    none
    '  End
    '********************************************************************************
    Public Sub Clear()
        ' Sets the strings to "" rather than Nothing. i_sort_seq, the two DateTime fields and
        ' s_Col_type keep their values; Cut_Type_Conv refreshes the first three on the next Insert
        ' or Update.
        Try
            s_com_member_id = ""
            s_com_pc_id = ""
            s_login_group_id = ""
            s_login_user_id = ""
            s_todoke_group_cd = ""
            s_todoke_group_nm = ""
            s_sort_seq = ""
            s_kokyaku_long_cd = ""
            s_del_kbn = ""
            s_toroku_ymd = ""
            s_koshin_login_group_id = ""
            s_koshin_login_user_id = ""
            s_koshin_ymd = ""
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5062")
        End Try
    End Sub

    '********************************************************************************
    '  exec insert SQL for T070GrpDlivryPlcMst
    '    T070GrpDlivryPlcMst_Insert()
    '  Argment
    '    none
    '  Return
    '     0:正常終了
    '    -1: 異常終了
    '********************************************************************************
    Public Function T070GrpDlivryPlcMst_Insert() As Integer
        Dim rtn As Integer = 0                           ''Function Return Value
        Dim sqlstr As New StringBuilder                 ''SQL

        T070GrpDlivryPlcMst_Insert = 0
        Try
            ' rtn starts as DB_ERROR, so the Finally reports an error unless the execute call
            ' below replaces it.
            rtn = DB_ERROR

            ' Must run before the SQL is built, because the VALUES list reads i_sort_seq and the
            ' normalised date strings. For example, s_sort_seq "abc" is sent as 0, and an empty
            ' s_toroku_ymd is sent as the current time.
            Cut_Type_Conv()

            '-----------------------------------------------------------------------
            '  create  SQL(INSERT)
            '-----------------------------------------------------------------------
            sqlstr.Length = 0
            sqlstr.Append("Insert into [T070GrpDlivryPlcMst] ")
            sqlstr.Append(" (")
            sqlstr.Append(" [com_member_id],")
            sqlstr.Append(" [com_pc_id],")
            sqlstr.Append(" [login_group_id],")
            sqlstr.Append(" [login_user_id],")
            sqlstr.Append(" [todoke_group_cd],")
            sqlstr.Append(" [todoke_group_nm],")
            sqlstr.Append(" [sort_seq],")
            sqlstr.Append(" [kokyaku_long_cd],")
            sqlstr.Append(" [del_kbn],")
            sqlstr.Append(" [toroku_ymd],")
            sqlstr.Append(" [koshin_login_group_id],")
            sqlstr.Append(" [koshin_login_user_id],")
            sqlstr.Append(" [koshin_ymd]")
            sqlstr.Append(" )")
            sqlstr.Append(" values")
            sqlstr.Append(" (")
            ' The thirteen values must stay in the same order as the column list above; only the
            ' sort_seq slot is written as a number.
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_com_member_id) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " ,")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_login_group_id) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_login_user_id) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_todoke_group_cd) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_todoke_group_nm) & ",")
            ' The integer from Cut_Type_Conv is sent here, not the text in s_sort_seq.
            sqlstr.Append(" " & SqlHelper.GetSqlCharForNumber(i_sort_seq) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_kokyaku_long_cd) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_del_kbn) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_login_user_id) & ",")
            sqlstr.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_ymd))
            sqlstr.Append(" )")

            '-----------------------------------------------------------------------
            '  exec  SQL(INSERT)
            '-----------------------------------------------------------------------
            rtn = ccDbtool.SqlExecuteNoQuery(sqlstr.ToString)

            ' Collapses the execute result to three codes: at or below DB_NG gives DB_NG, at or
            ' above DB_OK gives DB_OK, and anything between gives DB_ERROR.
            If rtn <= DB_NG Then                                         ''exec SQL error check 
                rtn = DB_NG
            Else
                If rtn >= DB_OK Then
                    rtn = DB_OK
                Else
                    rtn = DB_ERROR
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5063")
            rtn = DB_ERROR
        Finally
            ' Assigned in Finally so both the normal path and the Catch return whatever rtn holds.
            T070GrpDlivryPlcMst_Insert = rtn
        End Try
    End Function

    '********************************************************************************
    '  exec update SQL for T070GrpDlivryPlcMst
    '    T070GrpDlivryPlcMst_Update()
    '  Argment
    '    none
    '  Return
    '     0: 正常終了
    '    -1: 異常終了
    '********************************************************************************
    Public Function T070GrpDlivryPlcMst_Update() As Integer
        Dim rtn As Integer = 0                           ''Function Return Value
        Dim sqlstr As New StringBuilder                 ''SQL

        T070GrpDlivryPlcMst_Update = 0
        Try
            rtn = DB_ERROR

            ' Same normalisation as in Insert, so an empty or unparsable toroku_ymd is replaced by
            ' the current time and that value overwrites the stored column in the SET list below.
            Cut_Type_Conv()                             'チェック、フォーマットされた項目をまとめる.

            '-----------------------------------------------------------------------
            '  create  SQL(UPDATE)
            '-----------------------------------------------------------------------
            sqlstr.Length = 0
            ' Rewrites the seven non-key columns; the six key columns appear only in the WHERE
            ' clause, so a key value cannot be changed with this method.
            sqlstr.Append("Update [T070GrpDlivryPlcMst] ")
            sqlstr.Append(" Set")
            sqlstr.Append(" [todoke_group_nm] = " & SqlHelper.GetSqlCharForString(s_todoke_group_nm) & ",")
            sqlstr.Append(" [sort_seq] = " & SqlHelper.GetSqlCharForNumber(i_sort_seq) & ",")
            sqlstr.Append(" [del_kbn] = " & SqlHelper.GetSqlCharForString(s_del_kbn) & ",")
            sqlstr.Append(" [toroku_ymd] = " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
            sqlstr.Append(" [koshin_login_group_id] = " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
            sqlstr.Append(" [koshin_login_user_id] = " & SqlHelper.GetSqlCharForString(s_koshin_login_user_id) & ",")
            sqlstr.Append(" [koshin_ymd] = " & SqlHelper.GetSqlCharForString(s_koshin_ymd))
            ' Matches on the same six key columns that T070GrpDlivryPlcMst_Select_key_check uses,
            ' so that method can tell beforehand whether this update will find a row.
            sqlstr.Append(" Where")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[todoke_group_cd] = " & SqlHelper.GetSqlCharForString(s_todoke_group_cd) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[kokyaku_long_cd] = " & SqlHelper.GetSqlCharForString(s_kokyaku_long_cd))

            '-----------------------------------------------------------------------
            '  exec  SQL(UPDATE)
            '-----------------------------------------------------------------------
            rtn = ccDbtool.SqlExecuteNoQuery(sqlstr.ToString)

            ' Same three-way mapping of the execute result as in Insert.
            If rtn <= DB_NG Then                                         ''exec SQL error check 
                rtn = DB_NG
            Else
                If rtn >= DB_OK Then
                    rtn = DB_OK
                Else
                    rtn = DB_ERROR
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5064")
            rtn = DB_ERROR
        Finally
            T070GrpDlivryPlcMst_Update = rtn
        End Try
    End Function

    '********************************************************************************
    '  TBLフォーマットカット
    '    Cut_Type_Conv()
    '  Argment
    '    none
    '********************************************************************************
    Public Sub Cut_Type_Conv()
        Try
            ' TryParse uses NumberStyles.Integer, so "12" becomes 12, while "", "abc" and "1,000"
            ' all give 0.
            If Integer.TryParse(s_sort_seq, i_sort_seq) = False Then
                i_sort_seq = 0
            End If
            ' Parsed with the current culture; text that does not parse, such as "" or "abc", is
            ' replaced by the current local time.
            If DateTime.TryParse(s_toroku_ymd, dt_toroku_ymd) = False Then
                dt_toroku_ymd = DateTime.Now
            End If
            ' Writing the value back makes the method repeatable: a second call re-parses its own
            ' output and keeps the same time, in the current culture's default format.
            s_toroku_ymd = dt_toroku_ymd.ToString
            ' Same rule as toroku_ymd: an unparsable update time becomes the current local time.
            If DateTime.TryParse(s_koshin_ymd, dt_koshin_ymd) = False Then
                dt_koshin_ymd = DateTime.Now
            End If
            s_koshin_ymd = dt_koshin_ymd.ToString
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5065")
        Finally
        End Try
    End Sub

    '********************************************************************************
    '  T070GrpDlivryPlcMst のキーで抽出(存在せぬキー含む)
    '    T070GrpDlivryPlcMst_Select_key_check(T070GrpDlivryPlcMst)
    '  Argment
    '    dt_P_T070GrpDlivryPlcMst : データテーブル(T070GrpDlivryPlcMst)
    '  End
    '    1以上: 抽出件数
    '   -1: 対象なし 
    '********************************************************************************
    Public Function T070GrpDlivryPlcMst_Select_key_check(ByRef dt_P_T070GrpDlivryPlcMst As DataTable) As Integer
        Dim rtn As Integer = 0                           ''Function Return Value
        Dim sqlstr As New StringBuilder                 ''SQL
        Dim tmp_rtn As Integer = 0

        T070GrpDlivryPlcMst_Select_key_check = 0
        Try
            rtn = DB_ERROR

            '-----------------------------------------------------------------------
            '  create  SQL(SELECT)
            '-----------------------------------------------------------------------
            sqlstr.Length = 0
            ' Reads only the six key columns. The result is used to count matches, and the column
            ' types are not recorded, so s_Col_type is left as it was.
            sqlstr.Append("Select ")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_member_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_pc_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_group_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_user_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[todoke_group_cd],")
            sqlstr.Append(" [kokyaku_long_cd]")
            sqlstr.Append(" From")
            sqlstr.Append(" [T070GrpDlivryPlcMst]")
            sqlstr.Append(" Where")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[todoke_group_cd] = " & SqlHelper.GetSqlCharForString(s_todoke_group_cd) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[kokyaku_long_cd] = " & SqlHelper.GetSqlCharForString(s_kokyaku_long_cd))
            '-----------------------------------------------------------------------
            '  exec  SQL(SELECT)
            '-----------------------------------------------------------------------
            tmp_rtn = ccDbtool.SqlSelect(sqlstr.ToString, dt_P_T070GrpDlivryPlcMst)
            '-----------------------------------------------------------------------
            '  exec SQL error check 
            '-----------------------------------------------------------------------
            If tmp_rtn <= DB_NG Then                                     ''exec SQL error check
                ' Any failure at or below DB_NG is reported as DB_NG; a positive result is passed
                ' through as the row count.
                rtn = DB_NG
            Else                                                        ''Sucess
                If tmp_rtn > 0 Then
                    rtn = tmp_rtn

                Else                                                    ''処理件数０
                    ' Zero matching rows is reported with the same DB_ERROR code that the Catch
                    ' uses.
                    rtn = DB_ERROR
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5066")
            rtn = DB_ERROR
        Finally
            T070GrpDlivryPlcMst_Select_key_check = rtn
        End Try
    End Function

    '********************************************************************************
    '  T070GrpDlivryPlcMst の検索
    '    T070GrpDlivryPlcMst_Select(T070GrpDlivryPlcMst)
    '  Argment
    '    dt_P_T070GrpDlivryPlcMst : データテーブル(T070GrpDlivryPlcMst)
    '  End
    '    1以上: 抽出件数
    '   -1: 対象なし 
    '********************************************************************************
    Public Function T070GrpDlivryPlcMst_Select(ByRef dt_P_T070GrpDlivryPlcMst As DataTable) As Integer
        Dim rtn As Integer = 0                           ''Function Return Value
        Dim sqlstr As New StringBuilder                 ''SQL
        Dim tmp_rtn As Integer = 0

        T070GrpDlivryPlcMst_Select = 0
        Try
            rtn = DB_ERROR

            '-----------------------------------------------------------------------
            '  create  SQL(SELECT)
            '-----------------------------------------------------------------------
            sqlstr.Length = 0
            ' The thirteen columns are listed in the order that Cut_All_String reads as indexes 0
            ' to 12, so both lists must change together.
            sqlstr.Append("Select ")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_member_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_pc_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_group_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_user_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[todoke_group_cd],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[todoke_group_nm],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[sort_seq],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[kokyaku_long_cd],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[del_kbn],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[toroku_ymd],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[koshin_login_group_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[koshin_login_user_id],")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[koshin_ymd]")
            sqlstr.Append(" From")
            sqlstr.Append(" [T070GrpDlivryPlcMst]")
            sqlstr.Append(" Where")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id) & " AND")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[todoke_group_cd] = " & SqlHelper.GetSqlCharForString(s_todoke_group_cd))
            sqlstr.Append(" Order by ")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_member_id], ")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[com_pc_id], ")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_group_id], ")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[login_user_id], ")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[todoke_group_cd], ")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[sort_seq], ")
            sqlstr.Append(" [T070GrpDlivryPlcMst].[kokyaku_long_cd] ")

            '-----------------------------------------------------------------------
            '  exec  SQL(SELECT)
            '-----------------------------------------------------------------------
            tmp_rtn = ccDbtool.SqlSelect(sqlstr.ToString, dt_P_T070GrpDlivryPlcMst)
            '-----------------------------------------------------------------------
            '  exec SQL error check 
            '-----------------------------------------------------------------------
            If tmp_rtn <= DB_NG Then                                     ''exec SQL error check
                rtn = DB_NG
            Else                                                        ''Sucess
                If tmp_rtn > 0 Then
                    ' Column types are captured only when rows came back; after an empty result,
                    ' s_Col_type keeps the types from the previous successful Select.
                    Cut_Col_type(dt_P_T070GrpDlivryPlcMst)

                    rtn = tmp_rtn
                Else                                                    ''処理件数０
                    ' An empty result returns DB_ERROR, the same code as an exception.
                    rtn = DB_ERROR
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5067")
            rtn = DB_ERROR
        Finally
            T070GrpDlivryPlcMst_Select = rtn
        End Try
    End Function

    '********************************************************************************
    '  DataSetから、カラム型を取り出し
    '  Argment
    '    dt_P_T070GrpDlivryPlcMst : データテーブル(T070GrpDlivryPlcMst)
    '********************************************************************************
    Private Sub Cut_Col_type(ByRef dt_P_T070GrpDlivryPlcMst As DataTable)
        Try
            ' A table with no columns still gets a one-element array, so s_Col_type is never left
            ' unsized after this method runs.
            If dt_P_T070GrpDlivryPlcMst.Columns.Count <= 0 Then
                ReDim s_Col_type(0)
            Else
                ' ReDim takes an upper bound, so 13 columns give 14 slots, indexes 0 to 13, one
                ' more than the column count.
                ReDim s_Col_type(dt_P_T070GrpDlivryPlcMst.Columns.Count)
                ccDbtool.Cut_Col_Type(dt_P_T070GrpDlivryPlcMst, s_Col_type)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5068")
        Finally
        End Try
    End Sub

    '********************************************************************************
    '  T070GrpDlivryPlcMst の取り込み
    '    T070GrpDlivryPlcMst_Get(T070GrpDlivryPlcMst, i_P_row)
    '  Argment
    '    dt_P_T070GrpDlivryPlcMst : データテーブル(T070GrpDlivryPlcMst)
    '    i_P_row          : 取り出しデータの行
    '  End
    '    0: 正常終了
    '   -1: 異常終了 
    '********************************************************************************
    Public Function T070GrpDlivryPlcMst_Get(ByRef dt_P_T070GrpDlivryPlcMst As DataTable, _
                                            ByVal i_P_row As Integer) As Integer
        T070GrpDlivryPlcMst_Get = 0
        Try
            ' Only a guard around Cut_All_String; its 0 or -1 is returned as is, and -1 also
            ' covers an exception thrown here.
            T070GrpDlivryPlcMst_Get = Cut_All_String(dt_P_T070GrpDlivryPlcMst, _
                                                     i_P_row)
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5069")
            T070GrpDlivryPlcMst_Get = -1
        Finally
        End Try
    End Function

    '********************************************************************************
    '  T070GrpDlivryPlcMst の取り込み
    '    Cut_All_String(dt_P_T070GrpDlivryPlcMst, i_P_row)
    '  Argment
    '    dt_P_T070GrpDlivryPlcMst : データテーブル(T070GrpDlivryPlcMst)
    '    i_P_row         : 取り出しデータの行
    '  End
    '    0: 正常終了
    '   -1: 異常終了 
    '********************************************************************************
    Private Function Cut_All_String( _
                     ByRef dt_P_T070GrpDlivryPlcMst As DataTable, ByVal i_P_row As Integer) As Integer
        Dim s_col_data() As String

        Cut_All_String = 0
        Try
            ' Rejects a table with no columns or a row index above Rows.Count, returning -1 before
            ' any field is changed.
            If (dt_P_T070GrpDlivryPlcMst.Columns.Count <= 0) OrElse _
               (dt_P_T070GrpDlivryPlcMst.Rows.Count < i_P_row) Then
                Cut_All_String = -1
            Else
                ' Sized by ReDim upper bound, like s_Col_type, so 13 columns give slots 0 to 13
                ' for ccDbtool.Cut_All_String to fill.
                ReDim s_col_data(dt_P_T070GrpDlivryPlcMst.Columns.Count)
                ccDbtool.Cut_All_String(dt_P_T070GrpDlivryPlcMst, s_Col_type, i_P_row, s_col_data)
                ' Fixed indexes 0 to 12 need the 13-column layout of T070GrpDlivryPlcMst_Select.
                ' With the 6-column key-check table, index 7 is past the 0-to-6 array. The fields
                ' before it are already overwritten when the Catch returns -1.
                s_com_member_id = s_col_data(0)
                s_com_pc_id = s_col_data(1)
                s_login_group_id = s_col_data(2)
                s_login_user_id = s_col_data(3)
                s_todoke_group_cd = s_col_data(4)
                s_todoke_group_nm = s_col_data(5)
                s_sort_seq = s_col_data(6)
                s_kokyaku_long_cd = s_col_data(7)
                s_del_kbn = s_col_data(8)
                s_toroku_ymd = s_col_data(9)
                s_koshin_login_group_id = s_col_data(10)
                s_koshin_login_user_id = s_col_data(11)
                s_koshin_ymd = s_col_data(12)
                Cut_All_String = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5070")
            Cut_All_String = -1
        Finally
        End Try
    End Function

    '********************************************************************************
    '  キー項目、チェック
    '    Check()
    '  Argment
    '    none
    '********************************************************************************
    Public Sub Check()
        Try
            ' Passes each value to the cDBTOOL checks; their results are not read here, so Check
            ' returns nothing to the caller.
            ccDbtool.Check_key(s_todoke_group_cd)
            ccDbtool.Check_key(s_kokyaku_long_cd)
            ccDbtool.Check_String(s_todoke_group_nm, 25)
            ' The limits passed for sort_seq are 1 and 999999999, the bounds of the range given to
            ' Check_su.
            ccDbtool.Check_su(s_sort_seq, 1, 1, 999999999, 0)
            ' Any value other than exactly "1", including "", Nothing or " 1", is stored as "0".
            If Not (s_del_kbn = "1") Then
                s_del_kbn = "0"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5071")
        Finally
        End Try
    End Sub

    '********************************************************************************
    '  CSV出力用に１レコード文字列を作り出す
    '    Cat_Csv(s_P_Csvout_rec)
    '  Argment
    '    s_P_Csvout_rec  : CSV出力用文字列（出力）
    '  End
    '********************************************************************************
    Public Sub Cat_Csv(ByRef s_P_Csvout_rec As String)
        Dim sb_line As New StringBuilder

        Try
            ' Cleared first, and the built line is assigned only at the end, so an exception
            ' part-way leaves the caller with "".
            s_P_Csvout_rec = ""
            sb_line.Length = 0
            ' Each value is written inside double quotes, with any quote in it doubled. The
            ' 13-field order here must match the indexes 0 to 12 read by Cut_Csv so a line written
            ' here can be read back.
            sb_line.Append("""" & Replace(s_com_member_id, """", """""") & """,")
            ' Example of the quoting: a value ab"c is written as "ab""c".
            sb_line.Append("""" & Replace(s_com_pc_id, """", """""") & """,")
            sb_line.Append("""" & Replace(s_login_group_id, """", """""") & """,")
            sb_line.Append("""" & Replace(s_login_user_id, """", """""") & """,")
            sb_line.Append("""" & Replace(s_todoke_group_cd, """", """""") & """,")
            sb_line.Append("""" & Replace(s_todoke_group_nm, """", """""") & """,")
            sb_line.Append("""" & Replace(s_sort_seq, """", """""") & """,")
            sb_line.Append("""" & Replace(s_kokyaku_long_cd, """", """""") & """,")
            sb_line.Append("""" & Replace(s_del_kbn, """", """""") & """,")
            sb_line.Append("""" & Replace(s_toroku_ymd, """", """""") & """,")
            sb_line.Append("""" & Replace(s_koshin_login_group_id, """", """""") & """,")
            sb_line.Append("""" & Replace(s_koshin_login_user_id, """", """""") & """,")
            sb_line.Append("""" & Replace(s_koshin_ymd, """", """""") & """")
            s_P_Csvout_rec = sb_line.ToString
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5072")
        Finally
        End Try
    End Sub

    '********************************************************************************
    '  CSV入力用に１レコード文字列をテーブルカラムにカット
    '    Cut_Csv(s_P_Csvin_rec , s_P_com_member_id , s_P_com_pc_id)
    '  Argment
    '    s_P_Csvin_rec : CSV入力用文字列（入力）
    '    s_P_com_member_id : 顧客ID 
    '    s_P_com_pc_id : 端末ID  　
    '********************************************************************************
    Public Sub Cut_Csv(ByVal s_P_Csvin_rec As String, ByVal s_P_com_member_id As String, ByVal s_P_com_pc_id As String)
        ' Declaring s_rec(256) gives indexes 0 to 256. The 256 passed to ccDbtool.Cut_Csv is the
        ' item limit, and i_rec_cnt receives the number of items found.
        Dim s_rec(256) As String
        Dim i_rec_cnt As Integer = 0

        Try
            ccDbtool.Cut_Csv(s_P_Csvin_rec, s_rec, 256, i_rec_cnt)

            ccDbtool.Cut_Csv_Item(s_com_member_id, s_rec, i_rec_cnt, 0)

            ccDbtool.Cut_Csv_Item(s_com_pc_id, s_rec, i_rec_cnt, 1)

            ' When the line's first item is empty, both ids come from the arguments. The line's
            ' own com_pc_id item is replaced as well, even when it is not empty.
            If String.IsNullOrEmpty(s_com_member_id) Then
                s_com_member_id = s_P_com_member_id
                s_com_pc_id = s_P_com_pc_id
            End If

            ' Items 2 to 12 are read by position in the same order that Cat_Csv writes them.
            ccDbtool.Cut_Csv_Item(s_login_group_id, s_rec, i_rec_cnt, 2)
            ccDbtool.Cut_Csv_Item(s_login_user_id, s_rec, i_rec_cnt, 3)
            ccDbtool.Cut_Csv_Item(s_todoke_group_cd, s_rec, i_rec_cnt, 4)
            ccDbtool.Cut_Csv_Item(s_todoke_group_nm, s_rec, i_rec_cnt, 5)
            ccDbtool.Cut_Csv_Item(s_sort_seq, s_rec, i_rec_cnt, 6)
            ccDbtool.Cut_Csv_Item(s_kokyaku_long_cd, s_rec, i_rec_cnt, 7)
            ccDbtool.Cut_Csv_Item(s_del_kbn, s_rec, i_rec_cnt, 8)
            ccDbtool.Cut_Csv_Item(s_toroku_ymd, s_rec, i_rec_cnt, 9)
            ccDbtool.Cut_Csv_Item(s_koshin_login_group_id, s_rec, i_rec_cnt, 10)
            ccDbtool.Cut_Csv_Item(s_koshin_login_user_id, s_rec, i_rec_cnt, 11)
            ccDbtool.Cut_Csv_Item(s_koshin_ymd, s_rec, i_rec_cnt, 12)
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5073")
        Finally
        End Try
    End Sub

#End Region

End Class
