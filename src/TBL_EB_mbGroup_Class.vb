''' <summary>
''' Reads mbGroup rows, each joined to its mbGroupMeisai detail rows, into a caller's DataTable and
''' copies one chosen row into the public string fields. mbGroup_Select_Com builds one query and
''' runs it through ccDbtool. Only when rows come back does it call Cut_Col_type, which records the
''' column types in s_Col_type. mbGroup_Get hands a row index to Cut_All_String, which passes those
''' stored types back to ccDbtool and assigns the returned values to the fields by position.
''' Cut_All_String relies on s_Col_type, so a select with rows, or a direct Cut_Col_type call, has
''' to run first on the same table.
''' </summary>
Public Class TBL_EB_mbGroup_Class

    ''' <summary>
    ''' Helper set by the constructor; the query, the column type lookup and the row extraction in
    ''' this class all go through it.
    ''' </summary>
    Public ccDbtool As DBTOOL.cDBTOOL

    ''' <summary>
    ''' Column types written only by Cut_Col_type and read by Cut_All_String; it stays Nothing until
    ''' Cut_Col_type first runs and is rebuilt from scratch on each later call.
    ''' </summary>
    Private s_Col_type() As String

    '----------------
    'テーブルメンバー
    '----------------
    Public s_ehk_cod As String
    Public s_ehb_cod As String
    Public s_group_cod As String
    Public s_group_nm As String
    Public s_groupmeisai_seq As String
    Public s_groupmeisai_sub_seq As String
    Public s_ship_seq As String
    Public s_clnt_seq As String
    Public s_regist_ymd As String
    Public s_update_ymd As String


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="c_P_cDbtool">DBTOOLクラス</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)

        Try

            'DBTOOLクラス設定
            ccDbtool = c_P_cDbtool

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1040")
        End Try

    End Sub


    ''' <summary>
    ''' クローズ処理
    ''' </summary>
    ''' <returns>処理状況
    ''' 0       ：正常終了</returns>
    ''' <remarks></remarks>
    Public Function close() As Integer


        ' The Try block is empty, so nothing is released and close returns 0 on every call.
        Try


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1041")

        Finally

        End Try

        Return 0
    End Function


    ''' <summary>
    ''' テーブル項目クリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        Try
            '各項目にブランク設定
            s_ehk_cod = ""
            s_ehb_cod = ""
            s_group_cod = ""
            s_group_nm = ""
            s_groupmeisai_seq = ""
            s_groupmeisai_sub_seq = ""
            s_ship_seq = ""
            s_clnt_seq = ""
            s_regist_ymd = ""
            s_update_ymd = ""


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1042")
        End Try
    End Sub

    ''' <summary>
    ''' 全てのmbGroupテーブル内容を取得
    ''' </summary>
    ''' <param name="dt_P_mbGroup">[in/out]取得データ用DATATABLE</param>
    ''' <returns>処理状況
    ''' 1以上   ：取得件数
    ''' -1      ：データなし
    ''' -100    ：DBエラー</returns>
    ''' <remarks></remarks>
    Public Function mbGroup_Select_Com(ByRef dt_P_mbGroup As DataTable) As Integer

        Dim i_ret As Integer = 0
        Dim sSql As New System.Text.StringBuilder
        Dim i_sqlret As Integer = 0

        Try
            i_ret = -1

            sSql.Length = 0
            sSql.Append("Select ")
            sSql.Append(" [gb_donyukokyaku].[ehk_cod],")
            sSql.Append(" [gb_donyukokyaku].[ehb_cod],")
            sSql.Append(" [mbGroup].[group_cod],")
            sSql.Append(" [mbGroup].[group_nm],")
            sSql.Append(" [mbGroup].[groupmeisai_seq],")
            sSql.Append(" [mbGroup].[groupmeisai_sub_seq],")
            sSql.Append(" [mbGroup].[ship_seq],")
            sSql.Append(" [mbGroup].[clnt_seq],")
            sSql.Append(" [mbGroup].[regist_ymd],")
            sSql.Append(" [mbGroup].[update_ymd]")
            sSql.Append(" From")
            sSql.Append(" (")
            sSql.Append(" Select ")
            sSql.Append(" [mbGroup].[group_cod],")
            sSql.Append(" [mbGroup].[group_nm],")
            sSql.Append(" [mbGroupMeisai].[groupmeisai_seq],")
            sSql.Append(" [mbGroupMeisai].[groupmeisai_sub_seq],")
            sSql.Append(" [mbGroupMeisai].[ship_seq],")
            sSql.Append(" [mbGroupMeisai].[clnt_seq],")
            sSql.Append(" [mbGroup].[regist_ymd],")
            sSql.Append(" [mbGroup].[update_ymd]")
            sSql.Append(" From")
            sSql.Append(" [mbGroup]")
            ' The left join keeps a group that has no mbGroupMeisai rows; for it, groupmeisai_seq,
            ' groupmeisai_sub_seq, ship_seq and clnt_seq come back null.
            sSql.Append(" Left Join")
            sSql.Append(" [mbGroupMeisai]")
            sSql.Append(" On")
            sSql.Append(" [mbGroup].[group_cod] = [mbGroupMeisai].[group_cod]")
            ' The comma joins the derived table to gb_donyukokyaku with no condition, so each
            ' group row repeats once per gb_donyukokyaku row: 4 group rows and 3 customer rows
            ' give 12 result rows.
            sSql.Append(" ) As [mbGroup],")
            '全ｸﾗｲｱﾝﾄＳＱＬ作成 S
            sSql.Append(" [gb_donyukokyaku]")
            '全ｸﾗｲｱﾝﾄＳＱＬ作成 E
            sSql.Append(" Order by ")
            sSql.Append(" [gb_donyukokyaku].[ehk_cod], ")
            sSql.Append(" [gb_donyukokyaku].[ehb_cod],")
            sSql.Append(" [mbGroup].[group_cod],")
            sSql.Append(" [mbGroup].[groupmeisai_seq],")
            sSql.Append(" [mbGroup].[groupmeisai_sub_seq],")
            sSql.Append(" [mbGroup].[ship_seq]")


            i_sqlret = ccDbtool.SqlSelect(sSql.ToString, dt_P_mbGroup)
            ' A value at or below DB_NG is passed on as DB_NG, a positive value is returned as the
            ' row count, and anything else, such as zero, becomes -1.
            If i_sqlret <= DB_NG Then
                'DBエラー
                i_ret = DB_NG
            ElseIf i_sqlret > 0 Then
                'データ取得
                '列タイプ分解
                Call Cut_Col_type(dt_P_mbGroup)
                ' Column types are recut only on this branch, so after an empty or failed select
                ' s_Col_type keeps whatever the last successful one left.
                i_ret = i_sqlret
            Else
                'データが取得できない場合
                i_ret = -1
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1043")
            '例外エラー
            i_ret = DB_NG
        Finally

        End Try

        Return i_ret

    End Function

    ''' <summary>
    ''' テーブル カラム型分解
    ''' </summary>
    ''' <param name="dt_P_mbGroup">[in]DATATABLE</param>
    ''' <remarks></remarks>
    Public Sub Cut_Col_type(ByRef dt_P_mbGroup As DataTable)

        ' ReDim takes an upper bound, so s_Col_type gets Columns.Count + 1 slots: 10 columns give
        ' indices 0 to 10. A table without columns gets one slot, and ccDbtool is not called.
        Try

            'データ無しの場合
            If dt_P_mbGroup.Columns.Count <= 0 Then
                'タイプ設定
                ReDim s_Col_type(0)
                Exit Sub
            End If

            'タイプ設定
            ReDim s_Col_type(dt_P_mbGroup.Columns.Count)
            '列タイプ分解
            Call ccDbtool.Cut_Col_Type(dt_P_mbGroup, s_Col_type)

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1044")
        End Try

    End Sub

    ''' <summary>
    ''' mbGroup内容抜き出し
    ''' </summary>
    ''' <param name="dt_P_mbGroup">[in]mbGroupの該当row位置データ</param>
    ''' <param name="i_P_row">[in]抽出行指定</param>
    ''' <returns>処理状況
    ''' 0       ：正常終了
    ''' -1      ：エラー状態</returns>
    ''' <remarks></remarks>
    Public Function mbGroup_Get(ByRef dt_P_mbGroup As DataTable, ByVal i_P_row As Integer) As Integer

        Dim i_ret As Integer = 0

        Try
            '項目抽出
            i_ret = Cut_All_String(dt_P_mbGroup, i_P_row)


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1045")
            '例外エラー
            i_ret = -1
        Finally

        End Try

        Return i_ret

    End Function

    ''' <summary>
    ''' mbGroup内容抜き出し
    ''' テーブルmbGroup(全て)のデータ
    ''' </summary>
    ''' <param name="dt_P_mbGroup">[in]mbGroupの該当row位置データ</param>
    ''' <param name="i_P_row">[in]抽出行指定</param>
    ''' <returns>処理状況
    ''' 0       ：正常終了
    ''' -1      ：エラー状態</returns>
    ''' <remarks></remarks>
    Private Function Cut_All_String(ByRef dt_P_mbGroup As DataTable, _
                           ByVal i_P_row As Integer) As Integer

        Dim i_ret As Integer = 0

        ' Only a table without columns or a row index above Rows.Count is rejected. With 5 rows,
        ' i_P_row 5 passes and 6 returns -1; values below zero are passed on unchecked.
        Try
            'データ無しの場合
            If dt_P_mbGroup.Columns.Count <= 0 OrElse _
               dt_P_mbGroup.Rows.Count < i_P_row Then

                i_ret = -1
                ' Exit Try jumps straight to the Return, so on -1 the fields still hold the
                ' previously extracted row.
                Exit Try

            End If

            '作業用変数定義
            Dim as_Set(dt_P_mbGroup.Columns.Count) As String
            '項目抽出
            Call ccDbtool.Cut_All_String(dt_P_mbGroup, s_Col_type, _
                                        i_P_row, as_Set)

            ' These indexes follow the column order of the outer SELECT in mbGroup_Select_Com, so
            ' a change there needs the same change here. as_Set has Columns.Count + 1 slots, so a
            ' table with fewer than 10 columns fails on a later index after the earlier fields are
            ' overwritten, and the Catch returns -1.
            s_ehk_cod = as_Set(0)
            s_ehb_cod = as_Set(1)
            s_group_cod = as_Set(2)
            s_group_nm = as_Set(3)
            s_groupmeisai_seq = as_Set(4)
            s_groupmeisai_sub_seq = as_Set(5)
            s_ship_seq = as_Set(6)
            s_clnt_seq = as_Set(7)
            s_regist_ymd = as_Set(8)
            s_update_ymd = as_Set(9)


            '正常終了
            i_ret = 0


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1046")
            '例外エラー
            i_ret = -1
        Finally

        End Try

        Return i_ret
    End Function

End Class
