''' <summary>
''' Reads every mbHinmei row, with kiji_nm looked up from mbKiji, into a caller's DataTable and
''' copies one chosen row into the public string fields. mbHinmei_Select_Com builds the query and
''' runs it through ccDbtool. Only when rows return does it call Cut_Col_type, which stores the
''' column types in s_Col_type. mbHinmei_Get delegates to Cut_All_String, which hands that type
''' array and a row index back to ccDbtool and assigns the twelve returned values by position. A
''' select with rows, or a direct Cut_Col_type call, has to come before any get on the same table.
''' </summary>
Public Class TBL_EB_mbHinmei_Class

    ''' <summary>
    ''' Helper set once by the constructor and used for the query, the column type lookup and the
    ''' row extraction.
    ''' </summary>
    Public ccDbtool As DBTOOL.cDBTOOL

    ''' <summary>
    ''' Column types rebuilt whenever Cut_Col_type runs and passed unchanged to
    ''' ccDbtool.Cut_All_String; nothing else in the class writes it.
    ''' </summary>
    Private s_Col_type() As String

    '----------------
    'テーブルメンバー
    '----------------
    Public s_ehk_cod As String
    Public s_ehb_cod As String
    Public s_hinmei_cod As String
    Public s_hinmei_nm As String
    Public s_kiji_cod As String
    Public s_size_kbn As String
    Public s_kensaku_nm As String
    Public s_default_flg As String
    Public s_sina_suryo As String
    Public s_regist_ymd As String
    Public s_update_ymd As String
    Public s_kiji_nm As String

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
            MsgBox(ex.Message, , "例外発生1060")
        End Try

    End Sub


    ''' <summary>
    ''' クローズ処理
    ''' </summary>
    ''' <returns>処理状況
    ''' 0       ：正常終了</returns>
    ''' <remarks></remarks>
    Public Function close() As Integer


        ' The Try block is empty, so nothing is released and 0 is always returned.
        Try


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1061")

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
            s_hinmei_cod = ""
            s_hinmei_nm = ""
            s_kiji_cod = ""
            s_size_kbn = ""
            s_kensaku_nm = ""
            s_default_flg = ""
            s_sina_suryo = ""
            s_regist_ymd = ""
            s_update_ymd = ""
            s_kiji_nm = ""

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1062")
        End Try
    End Sub

    ''' <summary>
    ''' 全てのmbHinmeiテーブル内容を取得
    ''' </summary>
    ''' <param name="dt_P_mbHinmei">[in/out]取得データ用DATATABLE</param>
    ''' <returns>処理状況
    ''' 1以上   ：取得件数
    ''' -1      ：データなし
    ''' -100    ：DBエラー</returns>
    ''' <remarks></remarks>
    Public Function mbHinmei_Select_Com(ByRef dt_P_mbHinmei As DataTable) As Integer

        Dim i_ret As Integer = 0
        Dim sSql As New System.Text.StringBuilder
        Dim i_sqlret As Integer = 0

        Try
            i_ret = -1

            sSql.Length = 0
            sSql.Append("Select ")
            sSql.Append(" [gb_donyukokyaku].[ehk_cod],")
            sSql.Append(" [gb_donyukokyaku].[ehb_cod],")
            sSql.Append(" [mbHinmei].[hinmei_cod],")
            sSql.Append(" [mbHinmei].[hinmei_nm],")
            sSql.Append(" [mbHinmei].[kiji_cod],")
            sSql.Append(" [mbHinmei].[size_kbn],")
            sSql.Append(" [mbHinmei].[kensaku_nm],")
            sSql.Append(" [mbHinmei].[default_flg],")
            sSql.Append(" [mbHinmei].[sina_suryo],")
            sSql.Append(" [mbHinmei].[regist_ymd],")
            sSql.Append(" [mbHinmei].[update_ymd],")
            ' kiji_nm is the last output column, which is why Cut_All_String reads it from index
            ' 11.
            sSql.Append(" [mbHinmei].[kiji_nm]")
            sSql.Append(" From")
            sSql.Append(" (")
            sSql.Append(" Select ")
            sSql.Append(" [mbHinmei].[hinmei_cod],")
            sSql.Append(" [mbHinmei].[hinmei_nm],")
            sSql.Append(" [mbHinmei].[kiji_cod],")
            sSql.Append(" [mbHinmei].[size_kbn],")
            sSql.Append(" [mbHinmei].[kensaku_nm],")
            sSql.Append(" [mbHinmei].[default_flg],")
            sSql.Append(" [mbHinmei].[sina_suryo],")
            sSql.Append(" [mbHinmei].[regist_ymd],")
            sSql.Append(" [mbHinmei].[update_ymd],")
            sSql.Append(" [mbKiji].[kiji_nm]")
            sSql.Append(" From")
            sSql.Append(" [mbHinmei]")
            ' The left join keeps every mbHinmei row, and kiji_nm comes back null where kiji_cod
            ' has no match in mbKiji. A kiji_cod that appears twice in mbKiji returns that
            ' mbHinmei row twice.
            sSql.Append(" Left Join")
            sSql.Append(" [mbKiji]")
            sSql.Append(" ON")
            sSql.Append(" [mbHinmei].[kiji_cod] = [mbKiji].[kiji_cod]")
            ' The comma joins the derived table with gb_donyukokyaku without a condition, so each
            ' row appears once per gb_donyukokyaku row: 50 mbHinmei rows and 2 customer rows give
            ' 100 rows.
            sSql.Append(" ) As [mbHinmei],")
            '全ｸﾗｲｱﾝﾄＳＱＬ作成 S
            sSql.Append(" [gb_donyukokyaku]")
            '全ｸﾗｲｱﾝﾄＳＱＬ作成 E
            sSql.Append(" Order by ")
            sSql.Append(" [gb_donyukokyaku].[ehk_cod], ")
            sSql.Append(" [gb_donyukokyaku].[ehb_cod],")
            sSql.Append(" [mbHinmei].[hinmei_cod] ")


            i_sqlret = ccDbtool.SqlSelect(sSql.ToString, dt_P_mbHinmei)
            ' Codes at or below DB_NG are passed on as DB_NG, a positive count is returned as is,
            ' and zero or any other value maps to -1.
            If i_sqlret <= DB_NG Then
                'DBエラー
                i_ret = DB_NG
            ElseIf i_sqlret > 0 Then
                'データ取得
                '列タイプ分解
                Call Cut_Col_type(dt_P_mbHinmei)
                ' s_Col_type is refreshed only on this branch, so an empty or failed select leaves
                ' the types from the last successful one.
                i_ret = i_sqlret
            Else
                'データが取得できない場合
                i_ret = -1
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1063")
            '例外エラー
            i_ret = DB_NG
        Finally

        End Try

        Return i_ret

    End Function

    ''' <summary>
    ''' テーブル カラム型分解
    ''' </summary>
    ''' <param name="dt_P_mbHinmei">[in]DATATABLE</param>
    ''' <remarks></remarks>
    Public Sub Cut_Col_type(ByRef dt_P_mbHinmei As DataTable)

        ' ReDim takes the upper bound, so 12 columns yield 13 slots, indices 0 to 12. A table
        ' without columns gets a single slot, and ccDbtool is not called.
        Try

            'データ無しの場合
            If dt_P_mbHinmei.Columns.Count <= 0 Then
                'タイプ設定
                ReDim s_Col_type(0)
                Exit Sub
            End If

            'タイプ設定
            ReDim s_Col_type(dt_P_mbHinmei.Columns.Count)
            '列タイプ分解
            Call ccDbtool.Cut_Col_Type(dt_P_mbHinmei, s_Col_type)

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1064")
        End Try

    End Sub

    ''' <summary>
    ''' mbHinmei内容抜き出し
    ''' </summary>
    ''' <param name="dt_P_mbHinmei">[in]mbHinmeiの該当row位置データ</param>
    ''' <param name="i_P_row">[in]抽出行指定</param>
    ''' <returns>処理状況
    ''' 0       ：正常終了
    ''' -1      ：エラー状態</returns>
    ''' <remarks></remarks>
    Public Function mbHinmei_Get(ByRef dt_P_mbHinmei As DataTable, ByVal i_P_row As Integer) As Integer

        Dim i_ret As Integer = 0

        Try
            '項目抽出
            i_ret = Cut_All_String(dt_P_mbHinmei, i_P_row)
            

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1065")
            '例外エラー
            i_ret = -1
        Finally

        End Try

        Return i_ret

    End Function

    ''' <summary>
    ''' mbHinmei内容抜き出し
    ''' テーブルmbHinmei(全て)のデータ
    ''' </summary>
    ''' <param name="dt_P_mbHinmei">[in]mbHinmeiの該当row位置データ</param>
    ''' <param name="i_P_row">[in]抽出行指定</param>
    ''' <returns>処理状況
    ''' 0       ：正常終了
    ''' -1      ：エラー状態</returns>
    ''' <remarks></remarks>
    Private Function Cut_All_String(ByRef dt_P_mbHinmei As DataTable, _
                           ByVal i_P_row As Integer) As Integer

        Dim i_ret As Integer = 0

        ' Rejects only a table with no columns or a row index greater than Rows.Count. With 8
        ' rows, index 8 is still passed to ccDbtool and index 9 returns -1.
        Try
            'データ無しの場合
            If dt_P_mbHinmei.Columns.Count <= 0 OrElse _
               dt_P_mbHinmei.Rows.Count < i_P_row Then

                i_ret = -1
                ' Leaving the Try here skips every assignment, so on -1 the fields still hold the
                ' previously extracted row.
                Exit Try

            End If

            '作業用変数定義
            Dim as_Set(dt_P_mbHinmei.Columns.Count) As String
            '項目抽出
            Call ccDbtool.Cut_All_String(dt_P_mbHinmei, s_Col_type, _
                                        i_P_row, as_Set)

            ' Indexes must follow the outer SELECT order in mbHinmei_Select_Com. as_Set has
            ' Columns.Count + 1 slots, so a table with fewer than 12 columns fails on a later
            ' index after the earlier fields are already overwritten, and the Catch returns -1.
            s_ehk_cod = as_Set(0)
            s_ehb_cod = as_Set(1)
            s_hinmei_cod = as_Set(2)
            s_hinmei_nm = as_Set(3)
            s_kiji_cod = as_Set(4)
            s_size_kbn = as_Set(5)
            s_kensaku_nm = as_Set(6)
            s_default_flg = as_Set(7)
            s_sina_suryo = as_Set(8)
            s_regist_ymd = as_Set(9)
            s_update_ymd = as_Set(10)
            s_kiji_nm = as_Set(11)


            '正常終了
            i_ret = 0


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1066")
            '例外エラー
            i_ret = -1
        Finally

        End Try

        Return i_ret
    End Function

End Class
