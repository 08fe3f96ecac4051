''' <summary>
''' Loads every installed customer site in gb_donyukokyaku, ordered by ehk_cod and ehb_cod, and
''' copies one chosen row into the public string fields below.
''' </summary>
Public Class TBL_EB_gb_donyukokyaku_Class

    Public ccDbtool As DBTOOL.cDBTOOL

    ''' <summary>
    ''' Set only by Cut_Col_type after a select that returned rows; Cut_All_String hands it to
    ''' ccDbtool, so it must describe the columns of the same table.
    ''' </summary>
    Private s_Col_type() As String

    '----------------
    'テーブルメンバー
    '----------------
    Public s_ehk_cod As String
    Public s_ehb_cod As String
    Public s_cstm_nm_knj As String
    Public s_cstm_nm_kna As String
    Public s_bumonnm_knj As String
    Public s_zip As String
    Public s_cstm_adr_cod_pref As String
    Public s_cstm_adr_pref As String
    Public s_cstm_adr_cod_hojo As String
    Public s_cstm_adr_cod_chome As String
    Public s_cstm_adr_cod_ban As String
    Public s_cstm_adr_go As String
    Public s_cstm_adr_bill_knj As String
    Public s_tel As String
    Public s_unchin_kanri_kbn As String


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
            MsgBox(ex.Message, , "例外発生1020")
        End Try

    End Sub


    ''' <summary>
    ''' クローズ処理
    ''' </summary>
    ''' <returns>処理状況
    ''' 0       ：正常終了</returns>
    ''' <remarks></remarks>
    Public Function close() As Integer


        Try


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1021")

        Finally

        End Try

        ' Always 0: nothing is released here, and the ccDbtool given to New stays with the caller.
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
            s_cstm_nm_knj = ""
            s_cstm_nm_kna = ""
            s_bumonnm_knj = ""
            s_zip = ""
            s_cstm_adr_cod_pref = ""
            s_cstm_adr_pref = ""
            s_cstm_adr_cod_hojo = ""
            s_cstm_adr_cod_chome = ""
            s_cstm_adr_cod_ban = ""
            s_cstm_adr_go = ""
            s_cstm_adr_bill_knj = ""
            s_tel = ""
            s_unchin_kanri_kbn = ""


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1022")
        End Try
    End Sub

    ''' <summary>
    ''' 全てのgb_donyukokyakuテーブル内容を取得
    ''' </summary>
    ''' <param name="dt_P_gb_donyukokyaku">[in/out]取得データ用DATATABLE</param>
    ''' <returns>処理状況
    ''' 1以上   ：取得件数
    ''' -1      ：データなし
    ''' -100    ：DBエラー</returns>
    ''' <remarks></remarks>
    Public Function gb_donyukokyaku_Select(ByRef dt_P_gb_donyukokyaku As DataTable) As Integer

        Dim i_ret As Integer = 0
        Dim sSql As New System.Text.StringBuilder
        Dim i_sqlret As Integer = 0

        Try
            ' Starts as "no data" so any path that sets nothing reports -1.
            i_ret = -1

            sSql.Length = 0
            sSql.Append("Select ")
            ' This column order fixes the as_Set indexes in Cut_All_String (ehk_cod is 0,
            ' unchin_kanri_kbn is 14); change both together.
            sSql.Append(" [gb_donyukokyaku].[ehk_cod],")
            sSql.Append(" [gb_donyukokyaku].[ehb_cod],")
            sSql.Append(" [gb_donyukokyaku].[cstm_nm_knj],")
            sSql.Append(" [gb_donyukokyaku].[cstm_nm_kna],")
            sSql.Append(" [gb_donyukokyaku].[bumonnm_knj],")
            sSql.Append(" [gb_donyukokyaku].[zip],")
            sSql.Append(" [gb_donyukokyaku].[cstm_adr_cod_pref],")
            sSql.Append(" [gb_donyukokyaku].[cstm_adr_pref],")
            sSql.Append(" [gb_donyukokyaku].[cstm_adr_cod_hojo],")
            sSql.Append(" [gb_donyukokyaku].[cstm_adr_cod_chome],")
            sSql.Append(" [gb_donyukokyaku].[cstm_adr_cod_ban],")
            sSql.Append(" [gb_donyukokyaku].[cstm_adr_go],")
            sSql.Append(" [gb_donyukokyaku].[cstm_adr_bill_knj],")
            sSql.Append(" [gb_donyukokyaku].[tel],")
            sSql.Append(" [gb_donyukokyaku].[unchin_kanri_kbn]")
            sSql.Append(" From")
            sSql.Append(" [gb_donyukokyaku]")
            sSql.Append(" Order by ")
            ' The same site order as the other EB readers, which list their rows per site.
            sSql.Append(" [gb_donyukokyaku].[ehk_cod], ")
            sSql.Append(" [gb_donyukokyaku].[ehb_cod]")


            i_sqlret = ccDbtool.SqlSelect(sSql.ToString, dt_P_gb_donyukokyaku)
            ' SqlSelect results of -100 or below are DB errors; 0 and -1 to -99 both become -1.
            If i_sqlret <= DB_NG Then
                'DBエラー
                i_ret = DB_NG
            ElseIf i_sqlret > 0 Then
                'データ取得
                '列タイプ分解
                Call Cut_Col_type(dt_P_gb_donyukokyaku)
                ' The row count is returned as is; column types are recorded only on this path, so
                ' after -1 or -100 s_Col_type keeps what it held before.
                i_ret = i_sqlret
            Else
                'データが取得できない場合
                i_ret = -1
            End If

        Catch ex As Exception
            ' Exceptions are shown to the user and reported as -100, the same as a DB error.
            MsgBox(ex.Message, , "例外発生1023")
            '例外エラー
            i_ret = DB_NG
        Finally

        End Try

        Return i_ret

    End Function

    ''' <summary>
    ''' テーブル カラム型分解
    ''' </summary>
    ''' <param name="dt_P_gb_donyukokyaku">[in]DATATABLE</param>
    ''' <remarks></remarks>
    Public Sub Cut_Col_type(ByRef dt_P_gb_donyukokyaku As DataTable)

        ' ReDim takes the upper bound, so n columns give n+1 slots (15 columns: indexes 0 to 15);
        ' a table with no columns still gets one slot.
        Try

            'データ無しの場合
            If dt_P_gb_donyukokyaku.Columns.Count <= 0 Then
                'タイプ設定
                ReDim s_Col_type(0)
                Exit Sub
            End If

            'タイプ設定
            ReDim s_Col_type(dt_P_gb_donyukokyaku.Columns.Count)
            '列タイプ分解
            Call ccDbtool.Cut_Col_Type(dt_P_gb_donyukokyaku, s_Col_type)

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1024")
        End Try

    End Sub

    ''' <summary>
    ''' gb_donyukokyaku内容抜き出し
    ''' </summary>
    ''' <param name="dt_P_gb_donyukokyaku">[in]gb_donyukokyakuの該当row位置データ</param>
    ''' <param name="i_P_row">[in]抽出行指定</param>
    ''' <returns>処理状況
    ''' 0       ：正常終了
    ''' -1      ：エラー状態</returns>
    ''' <remarks></remarks>
    Public Function gb_donyukokyaku_Get(ByRef dt_P_gb_donyukokyaku As DataTable, ByVal i_P_row As Integer) As Integer

        Dim i_ret As Integer = 0

        ' Passes Cut_All_String's result straight through: 0 on success, -1 otherwise.
        Try
            '項目抽出
            i_ret = Cut_All_String(dt_P_gb_donyukokyaku, i_P_row)


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1025")
            '例外エラー
            i_ret = -1
        Finally

        End Try

        Return i_ret

    End Function

    ''' <summary>
    ''' gb_donyukokyaku内容抜き出し
    ''' テーブルgb_donyukokyaku(全て)のデータ
    ''' </summary>
    ''' <param name="dt_P_gb_donyukokyaku">[in]gb_donyukokyakuの該当row位置データ</param>
    ''' <param name="i_P_row">[in]抽出行指定</param>
    ''' <returns>処理状況
    ''' 0       ：正常終了
    ''' -1      ：エラー状態</returns>
    ''' <remarks></remarks>
    Private Function Cut_All_String(ByRef dt_P_gb_donyukokyaku As DataTable, _
                           ByVal i_P_row As Integer) As Integer

        Dim i_ret As Integer = 0

        Try
            'データ無しの場合
            If dt_P_gb_donyukokyaku.Columns.Count <= 0 OrElse _
               dt_P_gb_donyukokyaku.Rows.Count < i_P_row Then

                ' No columns, or a row past Rows.Count, returns -1 and leaves every field
                ' unchanged.
                i_ret = -1
                ' Exit Try skips the copies and goes straight to Return with -1.
                Exit Try

            End If

            '作業用変数定義
            Dim as_Set(dt_P_gb_donyukokyaku.Columns.Count) As String
            '項目抽出
            Call ccDbtool.Cut_All_String(dt_P_gb_donyukokyaku, s_Col_type, _
                                        i_P_row, as_Set)

            s_ehk_cod = as_Set(0)
            s_ehb_cod = as_Set(1)
            s_cstm_nm_knj = as_Set(2)
            s_cstm_nm_kna = as_Set(3)
            s_bumonnm_knj = as_Set(4)
            s_zip = as_Set(5)
            s_cstm_adr_cod_pref = as_Set(6)
            s_cstm_adr_pref = as_Set(7)
            s_cstm_adr_cod_hojo = as_Set(8)
            s_cstm_adr_cod_chome = as_Set(9)
            s_cstm_adr_cod_ban = as_Set(10)
            s_cstm_adr_go = as_Set(11)
            s_cstm_adr_bill_knj = as_Set(12)
            s_tel = as_Set(13)
            s_unchin_kanri_kbn = as_Set(14)


            '正常終了
            i_ret = 0


        Catch ex As Exception
            ' An exception part way through can leave some fields from the new row and the rest
            ' from the old one.
            MsgBox(ex.Message, , "例外発生1026")
            '例外エラー
            i_ret = -1
        Finally

        End Try

        Return i_ret
    End Function

End Class
