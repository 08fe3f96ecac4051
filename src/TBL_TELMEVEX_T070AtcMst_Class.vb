' Holds one row of the T070AtcMst table as twelve public string fields and moves it between the
' database, CSV text and the caller through the cDBTOOL passed to the constructor. Cut_Csv fills
' the fields from a CSV line, and Check normalizes them. T070AtcMst_Insert or T070AtcMst_Update
' then runs Cut_Type_Conv so both date fields hold parsed text before SQL is built from the
' fields. T070AtcMst_Select_key_check looks up the six key fields, and Cat_Csv writes all twelve
' fields as one quoted CSV line in the column order Cut_Csv reads. Every method catches its own
' exceptions and shows a message box instead of throwing.
Imports DORVETIX.DBTOOL
Imports System.Text

Public Class TBL_TELMEVEX_T070AtcMst_Class

    ''' <summary>
    ''' Shared helper used for every SQL call, key check and CSV split; if it is Nothing, those
    ''' methods fall into their catch branch and show a message box.
    ''' </summary>
    Dim ccDbtool As cDBTOOL = Nothing
    Dim s_Col_type() As String
#Region "プロパティ"


    ''' <summary>
    ''' All row values are kept as strings and start as Nothing until Clear or Cut_Csv sets them;
    ''' the first six form the key used by the Update Where clause and by
    ''' T070AtcMst_Select_key_check.
    ''' </summary>
    Public s_com_member_id As String = Nothing      'ＣＯＭ会員番号
    Public s_com_pc_id As String = Nothing          'ＣＯＭＰＣ
    Public s_login_group_id As String = Nothing     'ログイングループ
    Public s_login_user_id As String = Nothing      'ログインユーザID
    Public s_kiji_cd As String = Nothing            '記事コード
    Public s_kiji_nm As String = Nothing            '記事名
    Public s_bunrui_kbn As String = Nothing         '分類区分
    Public s_del_kbn As String = Nothing            '削除区分
    Public s_toroku_ymd As String = Nothing         '登録日時
    Public s_koshin_login_group_id As String = Nothing  '更新ログイングループID
    Public s_koshin_login_user_id As String = Nothing   '更新ログインユーザーID
    Public s_koshin_ymd As String = Nothing             '更新日時
#End Region
#Region "Selct_Return用変数"
    ''' <summary>
    ''' Parse targets for Cut_Type_Conv; they keep the last parsed or substituted time, and the two
    ''' date string fields are rewritten from them.
    ''' </summary>
    Dim dt_toroku_ymd As DateTime = Nothing             '登録日時
    Dim dt_koshin_ymd As DateTime = Nothing             '更新日時
#End Region

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="c_P_cDbtool">class c_P_cDbtool</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)

        Try
            ' Only the reference is stored, so this instance shares the caller's cDBTOOL.
            ccDbtool = c_P_cDbtool

        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生5000")
        End Try

    End Sub
    ''' <summary>
    ''' クローズ
    ''' </summary>
    ''' <returns>　０：成功</returns>
    ''' <remarks></remarks>
    Public Function close() As Integer

        Try
        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生5001")
        Finally

        End Try

        ' There is nothing to release, so 0 is returned in every case.
        Return 0
    End Function

    Public Sub Clear()
        Try
            ' Fields become empty strings rather than Nothing; the empty date fields later fail to
            ' parse in Cut_Type_Conv and are replaced with the current time.
            s_com_member_id = ""
            s_com_pc_id = ""
            s_login_group_id = ""
            s_login_user_id = ""
            s_kiji_cd = ""
            s_kiji_nm = ""
            s_bunrui_kbn = ""
            s_del_kbn = ""
            s_toroku_ymd = ""
            s_koshin_login_group_id = ""
            s_koshin_login_user_id = ""
            s_koshin_ymd = ""
        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生5002")
        End Try
    End Sub
    ''' <summary>
    ''' インサートを行う
    ''' </summary>
    ''' <returns>　０：成功　ー１：失敗　－１００：例外発生</returns>
    ''' <remarks></remarks>
    Public Function T070AtcMst_Insert() As Integer

        Dim i_rtn As Integer = Nothing
        Dim sb_sqlstr As StringBuilder = New StringBuilder

        Try
            i_rtn = DB_ERROR
            ' Normalizes both date fields before the SQL is built, so a missing or unparsable date
            ' is written as the current time.
            Cut_Type_Conv()

            sb_sqlstr.Length = 0
            sb_sqlstr.Append("Insert into [T070AtcMst] ")
            sb_sqlstr.Append(" (")
            sb_sqlstr.Append(" [com_member_id],")
            sb_sqlstr.Append(" [com_pc_id],")
            sb_sqlstr.Append(" [login_group_id],")
            sb_sqlstr.Append(" [login_user_id],")
            sb_sqlstr.Append(" [kiji_cd],")
            sb_sqlstr.Append(" [kiji_nm],")
            sb_sqlstr.Append(" [bunrui_kbn],")
            sb_sqlstr.Append(" [del_kbn],")
            sb_sqlstr.Append(" [toroku_ymd],")
            sb_sqlstr.Append(" [koshin_login_group_id],")
            sb_sqlstr.Append(" [koshin_login_user_id],")
            sb_sqlstr.Append(" [koshin_ymd]")
            sb_sqlstr.Append(" )")
            sb_sqlstr.Append(" values")
            sb_sqlstr.Append(" (")
            ' Values follow the same order as the column list above, and each of the twelve goes
            ' through SqlHelper.GetSqlCharForString.
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_com_member_id) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_com_pc_id) + " ,")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_login_group_id) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_login_user_id) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_kiji_cd) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_kiji_nm) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_bunrui_kbn) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_del_kbn) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_toroku_ymd) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_koshin_login_group_id) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_koshin_login_user_id) + ",")
            sb_sqlstr.Append(" " + SqlHelper.GetSqlCharForString(s_koshin_ymd))
            sb_sqlstr.Append(" )")
            i_rtn = ccDbtool.SqlExecuteNoQuery(sb_sqlstr.ToString)
            ' Maps the executor's result to three codes: at or below DB_NG gives DB_NG, at or
            ' above DB_OK gives DB_OK, and anything strictly between gives DB_ERROR.
            If i_rtn <= DB_NG Then
                i_rtn = DB_NG '例外発生
            ElseIf i_rtn >= DB_OK Then
                i_rtn = DB_OK '成功
            Else
                i_rtn = DB_ERROR '該当なし
            End If

        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生5003")
            ' An exception returns DB_NG, the same code as a failed execution, so callers cannot
            ' tell the two apart.
            i_rtn = DB_NG
        Finally


        End Try
        Return i_rtn
    End Function

    ''' <summary>
    ''' テーブルTの更新を行う　キーは画面クラスで指定してます
    ''' </summary>
    ''' <returns>　０：成功　ー１：失敗　－１００：例外発生</returns>
    ''' <remarks></remarks>
    Public Function T070AtcMst_Update() As Integer
        Dim i_rtn As Integer = Nothing
        Dim sb_sqlstr As StringBuilder = New StringBuilder

        Try
            i_rtn = DB_ERROR
            Cut_Type_Conv()

            sb_sqlstr.Length = 0

            sb_sqlstr.Append("Update [T070AtcMst] ")
            sb_sqlstr.Append(" Set")
            ' Only the classification, delete flag, both dates and the updater IDs are set; the
            ' six key fields appear only in the Where clause, so this method cannot change kiji_nm
            ' or any other key value.
            sb_sqlstr.Append(" [bunrui_kbn] = " + SqlHelper.GetSqlCharForString(s_bunrui_kbn) + ",")
            sb_sqlstr.Append(" [del_kbn] = " + SqlHelper.GetSqlCharForString(s_del_kbn) + ",")
            ' toroku_ymd is rewritten on every update, and Cut_Type_Conv sets it to the current
            ' time if the field does not parse.
            sb_sqlstr.Append(" [toroku_ymd] = " + SqlHelper.GetSqlCharForString(s_toroku_ymd) + ",")
            sb_sqlstr.Append(" [koshin_login_group_id] = " + SqlHelper.GetSqlCharForString(s_koshin_login_group_id) + ",")
            sb_sqlstr.Append(" [koshin_login_user_id] = " + SqlHelper.GetSqlCharForString(s_koshin_login_user_id) + ",")
            sb_sqlstr.Append(" [koshin_ymd] = " + SqlHelper.GetSqlCharForString(s_koshin_ymd))
            sb_sqlstr.Append(" Where")
            ' All six key fields must match for a row to be updated.
            sb_sqlstr.Append(" [T070AtcMst].[com_member_id] = " + SqlHelper.GetSqlCharForString(s_com_member_id) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[com_pc_id] = " + SqlHelper.GetSqlCharForString(s_com_pc_id) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[login_group_id] = " + SqlHelper.GetSqlCharForString(s_login_group_id) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[login_user_id] = " + SqlHelper.GetSqlCharForString(s_login_user_id) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[kiji_cd] = " + SqlHelper.GetSqlCharForString(s_kiji_cd) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[kiji_nm] = " + SqlHelper.GetSqlCharForString(s_kiji_nm))

            i_rtn = ccDbtool.SqlExecuteNoQuery(sb_sqlstr.ToString)
            If i_rtn <= DB_NG Then
                i_rtn = DB_NG '例外発生
            ElseIf i_rtn >= DB_OK Then
                i_rtn = DB_OK '成功
            Else
                i_rtn = DB_ERROR '該当なし
            End If

        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生5004")
            i_rtn = DB_NG
        Finally


        End Try
        Return i_rtn


    End Function
    '********************************************************
    '*　保存時の変数設定
    '********************************************************
    Public Sub Cut_Type_Conv()

        Try
            ' TryParse uses the current culture; on failure the current time is used instead. For
            ' example, an empty string or "abc" becomes DateTime.Now.
            If Not DateTime.TryParse(s_toroku_ymd, dt_toroku_ymd) Then
                dt_toroku_ymd = DateTime.Now
            End If
            ' ToString() with no format writes the date in the current culture's general pattern,
            ' so the stored text depends on the machine's settings.
            s_toroku_ymd = dt_toroku_ymd.ToString()

            ' The update time follows the same rule, independently of the registration time.
            If Not DateTime.TryParse(s_koshin_ymd, dt_koshin_ymd) Then
                dt_koshin_ymd = DateTime.Now
            End If
            s_koshin_ymd = dt_koshin_ymd.ToString()

        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生5005")
        End Try
    End Sub

    ''' <summary>
    ''' テーブルT070AtcMstのキーを指定して、レコードの存在を確認する
    ''' </summary>
    ''' <param name="dt_P_T070AtcMst">datatable(select結果)</param>
    ''' <returns>　０：成功　ー１：失敗　－１００：例外発生</returns>
    ''' <remarks></remarks>
    Public Function T070AtcMst_Select_key_check(ByRef dt_P_T070AtcMst As DataTable) As Integer
        Dim i_rtn As Integer = Nothing
        Dim sb_sqlstr As StringBuilder = New StringBuilder
        Dim i_sql_rtn As Integer

        Try
            i_rtn = DB_ERROR

            sb_sqlstr.Length = 0
            sb_sqlstr.Append("Select ")
            sb_sqlstr.Append(" [T070AtcMst].[com_member_id],")
            sb_sqlstr.Append(" [T070AtcMst].[com_pc_id],")
            sb_sqlstr.Append(" [T070AtcMst].[login_group_id],")
            sb_sqlstr.Append(" [T070AtcMst].[login_user_id],")
            sb_sqlstr.Append(" [T070AtcMst].[kiji_cd],")
            ' Only the six key columns are selected, so the returned table shows whether the row
            ' exists but carries none of the other fields.
            sb_sqlstr.Append(" [T070AtcMst].[kiji_nm]")
            sb_sqlstr.Append(" From")
            sb_sqlstr.Append(" [T070AtcMst]")
            sb_sqlstr.Append(" Where")
            sb_sqlstr.Append(" [T070AtcMst].[com_member_id] = " + SqlHelper.GetSqlCharForString(s_com_member_id) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[com_pc_id] = " + SqlHelper.GetSqlCharForString(s_com_pc_id) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[login_group_id] = " + SqlHelper.GetSqlCharForString(s_login_group_id) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[login_user_id] = " + SqlHelper.GetSqlCharForString(s_login_user_id) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[kiji_cd] = " + SqlHelper.GetSqlCharForString(s_kiji_cd) + " AND")
            sb_sqlstr.Append(" [T070AtcMst].[kiji_nm] = " + SqlHelper.GetSqlCharForString(s_kiji_nm))

            ' The caller's DataTable is handed straight to SqlSelect, and the select result comes
            ' back through it.
            i_sql_rtn = ccDbtool.SqlSelect(sb_sqlstr.ToString, dt_P_T070AtcMst)

            If i_sql_rtn <= DB_NG Then
                i_rtn = DB_NG '例外発生
            ElseIf i_sql_rtn > 0 Then
                i_rtn = i_sql_rtn
            Else
                i_rtn = DB_ERROR '該当なし
            End If

        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生5006")
            i_rtn = DB_NG
        Finally


        End Try
        Return i_rtn
    End Function
    ''' <summary>
    '''　チェック（無い場合は初期設定）
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Check()
        Try
            ' kiji_cd is passed to Check_key, and kiji_nm is passed to both Check_key and
            ' Check_String with 25.
            ccDbtool.Check_key(s_kiji_cd)
            ccDbtool.Check_key(s_kiji_nm)
            ccDbtool.Check_String(s_kiji_nm, 25)
            ' Any delete flag other than "1", including Nothing or empty, is forced to "0", so the
            ' field always ends as "0" or "1".
            If s_del_kbn <> "1" Then
                s_del_kbn = "0"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生R011")
        End Try
    End Sub

    ''' <summary>
    ''' csv保存フィールドの集合
    ''' </summary>
    ''' <param name="s_P_Csvout_rec">出力先文字列</param>
    ''' <remarks>格納順_小項目_小項目<br></br>
    ''' 　　　　　　　　　　　　　　　　見出し的にコピペする</remarks>
    Public Sub Cat_Csv(ByRef s_P_Csvout_rec As String)
        Dim sb_line As StringBuilder = New StringBuilder
        Try
            ' The output is cleared first, so if an exception is caught later the caller gets an
            ' empty string rather than its old value.
            s_P_Csvout_rec = ""
            sb_line.Length = 0
            ' Each field is wrapped in double quotes, and any quote inside it is doubled. For
            ' example, ab"c is written as "ab""c". No line break is added.
            sb_line.Append("""")
            sb_line.Append(Replace(s_com_member_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_com_pc_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_login_group_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_login_user_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kiji_cd, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_kiji_nm, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_bunrui_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_del_kbn, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_toroku_ymd, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_koshin_login_group_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_koshin_login_user_id, """", """"""))
            sb_line.Append(""",""")
            sb_line.Append(Replace(s_koshin_ymd, """", """"""))
            sb_line.Append("""")
            s_P_Csvout_rec = sb_line.ToString
        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生R012")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' csv読込によるフィールド詰め替え
    ''' </summary>
    ''' <param name="s_P_Csvin_rec">入力文字列</param>
    ''' <remarks></remarks>
    Public Sub Cut_Csv(ByVal s_P_Csvin_rec As String _
                       , ByVal s_P_com_member_id As String _
                       , ByVal s_P_com_pc_id As String)
        ' s_col has slots 0 to 256, and 256 is passed to ccDbtool.Cut_Csv together with the
        ' counter that each Cut_Csv_Item call also receives.
        Dim s_col(256) As String
        Dim i_col_cnt As Integer = 0

        Try

            ccDbtool.Cut_Csv(s_P_Csvin_rec, s_col, 256, i_col_cnt)
            ccDbtool.Cut_Csv_Item(s_com_member_id, s_col, i_col_cnt, 0)
            ccDbtool.Cut_Csv_Item(s_com_pc_id, s_col, i_col_cnt, 1)

            ' If the line has no member ID, both the member and PC IDs come from the parameters,
            ' even when the PC column was filled; a non-empty member ID keeps both CSV values.
            If String.IsNullOrEmpty(s_com_member_id) Then
                s_com_member_id = s_P_com_member_id
                s_com_pc_id = s_P_com_pc_id
            End If
            '文字列_範囲見出し(記事分類マスタ)
            ccDbtool.Cut_Csv_Item(s_login_group_id, s_col, i_col_cnt, 2)
            ' Columns 2 to 11 are read in the order Cat_Csv writes them. Values are stored as
            ' read, because neither Check nor the date normalization runs here.
            ccDbtool.Cut_Csv_Item(s_login_user_id, s_col, i_col_cnt, 3)
            ccDbtool.Cut_Csv_Item(s_kiji_cd, s_col, i_col_cnt, 4)
            ccDbtool.Cut_Csv_Item(s_kiji_nm, s_col, i_col_cnt, 5)
            ccDbtool.Cut_Csv_Item(s_bunrui_kbn, s_col, i_col_cnt, 6)
            ccDbtool.Cut_Csv_Item(s_del_kbn, s_col, i_col_cnt, 7)
            ccDbtool.Cut_Csv_Item(s_toroku_ymd, s_col, i_col_cnt, 8)
            ccDbtool.Cut_Csv_Item(s_koshin_login_group_id, s_col, i_col_cnt, 9)
            ccDbtool.Cut_Csv_Item(s_koshin_login_user_id, s_col, i_col_cnt, 10)
            ccDbtool.Cut_Csv_Item(s_koshin_ymd, s_col, i_col_cnt, 11)

        Catch ex As Exception
            MsgBox(ex.Message, 0, "例外発生R013")
        Finally

        End Try
    End Sub

End Class
