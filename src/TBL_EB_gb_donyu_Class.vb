''' <summary>
''' Loads the setup ledger gb_donyu and copies one chosen row into the public string field below;
''' the export reads the first row's trading-stop kbn.
''' </summary>
Public Class TBL_EB_gb_donyu_Class

    Public ccDbtool As DBTOOL.cDBTOOL

    ''' <summary>
    ''' Set only by Cut_Col_type after a select that returned rows; Cut_All_String hands it to
    ''' ccDbtool, so it must describe the columns of the same table.
    ''' </summary>
    Private s_Col_type() As String

    '----------------
    'テーブルメンバー
    '----------------
    Public s_torihikiteisi_kbn As String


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
            MsgBox(ex.Message, , "例外発生1000")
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
            MsgBox(ex.Message, , "例外発生1001")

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
            s_torihikiteisi_kbn = ""


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1002")
        End Try
    End Sub

    ''' <summary>
    ''' 全てのgb_donyuテーブル内容を取得
    ''' </summary>
    ''' <param name="dt_P_gb_donyu">[in/out]取得データ用DATATABLE</param>
    ''' <returns>処理状況
    ''' 1以上   ：取得件数
    ''' -1      ：データなし
    ''' -100    ：DBエラー</returns>
    ''' <remarks></remarks>
    Public Function gb_donyu_Select(ByRef dt_P_gb_donyu As DataTable) As Integer

        Dim i_ret As Integer = 0
        Dim sSql As New System.Text.StringBuilder
        Dim i_sqlret As Integer = 0

        Try
            ' Starts as "no data" so any path that sets nothing reports -1.
            i_ret = -1

            sSql.Length = 0
            sSql.Append("Select ")
            ' This column order fixes the as_Set index in Cut_All_String (torihikiteisi_kbn is
            ' 0); change both together.
            sSql.Append(" [gb_donyu].[torihikiteisi_kbn]")
            sSql.Append(" From")
            sSql.Append(" [gb_donyu]")


            i_sqlret = ccDbtool.SqlSelect(sSql.ToString, dt_P_gb_donyu)
            ' SqlSelect results of -100 or below are DB errors; 0 and -1 to -99 both become -1.
            If i_sqlret <= DB_NG Then
                'DBエラー
                i_ret = DB_NG
            ElseIf i_sqlret > 0 Then
                'データ取得
                '列タイプ分解
                Call Cut_Col_type(dt_P_gb_donyu)
                ' The row count is returned as is; column types are recorded only on this path, so
                ' after -1 or -100 s_Col_type keeps what it held before.
                i_ret = i_sqlret
            Else
                'データが取得できない場合
                i_ret = -1
            End If

        Catch ex As Exception
            ' Exceptions are shown to the user and reported as -100, the same as a DB error.
            MsgBox(ex.Message, , "例外発生1003")
            '例外エラー
            i_ret = DB_NG
        Finally

        End Try

        Return i_ret

    End Function

    ''' <summary>
    ''' テーブル カラム型分解
    ''' </summary>
    ''' <param name="dt_P_gb_donyu">[in]DATATABLE</param>
    ''' <remarks></remarks>
    Public Sub Cut_Col_type(ByRef dt_P_gb_donyu As DataTable)

        ' ReDim takes the upper bound, so n columns give n+1 slots (1 column: indexes 0 to 1);
        ' a table with no columns still gets one slot.
        Try

            'データ無しの場合
            If dt_P_gb_donyu.Columns.Count <= 0 Then
                'タイプ設定
                ReDim s_Col_type(0)
                Exit Sub
            End If

            'タイプ設定
            ReDim s_Col_type(dt_P_gb_donyu.Columns.Count)
            '列タイプ分解
            Call ccDbtool.Cut_Col_Type(dt_P_gb_donyu, s_Col_type)

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1004")
        End Try

    End Sub

    ''' <summary>
    ''' gb_donyu内容抜き出し
    ''' </summary>
    ''' <param name="dt_P_gb_donyu">[in]gb_donyuの該当row位置データ</param>
    ''' <param name="i_P_row">[in]抽出行指定</param>
    ''' <returns>処理状況
    ''' 0       ：正常終了
    ''' -1      ：エラー状態</returns>
    ''' <remarks></remarks>
    Public Function gb_donyu_Get(ByRef dt_P_gb_donyu As DataTable, ByVal i_P_row As Integer) As Integer

        Dim i_ret As Integer = 0

        ' Passes Cut_All_String's result straight through: 0 on success, -1 otherwise.
        Try
            '項目抽出
            i_ret = Cut_All_String(dt_P_gb_donyu, i_P_row)


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1005")
            '例外エラー
            i_ret = -1
        Finally

        End Try

        Return i_ret

    End Function

    ''' <summary>
    ''' gb_donyu内容抜き出し
    ''' テーブルgb_donyu(全て)のデータ
    ''' </summary>
    ''' <param name="dt_P_gb_donyu">[in]gb_donyuの該当row位置データ</param>
    ''' <param name="i_P_row">[in]抽出行指定</param>
    ''' <returns>処理状況
    ''' 0       ：正常終了
    ''' -1      ：エラー状態</returns>
    ''' <remarks></remarks>
    Private Function Cut_All_String(ByRef dt_P_gb_donyu As DataTable, _
                           ByVal i_P_row As Integer) As Integer

        Dim i_ret As Integer = 0

        Try
            'データ無しの場合
            If dt_P_gb_donyu.Columns.Count <= 0 OrElse _
               dt_P_gb_donyu.Rows.Count < i_P_row Then

                ' No columns, or a row past Rows.Count, returns -1 and leaves the field
                ' unchanged.
                i_ret = -1
                ' Exit Try skips the copy and goes straight to Return with -1.
                Exit Try

            End If

            '作業用変数定義
            Dim as_Set(dt_P_gb_donyu.Columns.Count) As String
            '項目抽出
            Call ccDbtool.Cut_All_String(dt_P_gb_donyu, s_Col_type, _
                                        i_P_row, as_Set)

            s_torihikiteisi_kbn = as_Set(0)


            '正常終了
            i_ret = 0


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生1006")
            '例外エラー
            i_ret = -1
        Finally

        End Try

        Return i_ret
    End Function

End Class
