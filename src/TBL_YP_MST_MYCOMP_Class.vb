Option Explicit On

''' <summary>
''' Holds one row of the company master table in public fields. Fill it with MST_MYCOMP_Select and
''' then MST_MYCOMP_Get. Every method shows exceptions in a message box and does not rethrow them.
''' </summary>
Public Class TBL_YP_MST_MYCOMP_Class

    Dim ccDbtool As DORVETIX.DBTOOL.cDBTOOL = Nothing    'DBアクセス

    ''' <summary>
    ''' Only Cut_Col_type fills this, after a select that returned rows. Cut_All_String reads it, so
    ''' MST_MYCOMP_Get depends on an earlier successful select.
    ''' </summary>
    Dim s_Col_type() As String  'テーブル項目型配列
    '=========================
    'レコードデータ格納配列
    '=========================
    Public s_YPRI_CODE As String = Nothing
    ''' <summary>
    ''' These fields start as Nothing, but Clear sets them to empty strings, so callers may see
    ''' either value before a row is read.
    ''' </summary>
    Public s_METHOD_GOODS As String = Nothing
    Public s_METHOD_CUST As String = Nothing

    '==================================================================================
    'メソッド    ： New
    '処理内容    ： TBL_YP_MST_MYCOMP コントールのデータアクセスを行う Sub New
    'パラメータ  ： C_P_cDbtool As DORVETIX.DBTOOL.cDBTOOL    ＤＢアクセス
    'クラス      ： TBL_YP_MST_MYCOMP_Class
    '作成日      ： 2008/10/01
    '更新履歴    ： 2008/10/01 マスタ内容反映
    '==================================================================================
    Public Sub New(ByVal c_P_cDbtool As DORVETIX.DBTOOL.cDBTOOL)
        Try
            ' This one DB access object serves every later call, and it is not checked for Nothing
            ' here.
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3040")
        End Try

    End Sub

    '==================================================================================
    'メソッド    ： close()
    '処理内容    ： TBL_YP_MST_MYCOMP コントールのデータアクセスを閉じます
    'パラメータ  ： なし
    'クラス      ： TBL_YP_MST_MYCOMP_Class
    'メソッド    ： Int32
    '戻り値      : 0 ： 正常処理
    '作成日      ： 2008/10/01
    '更新履歴    ： 2008/10/01 マスタ内容反映
    '==================================================================================
    Public Function close() As Int32
        Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3041")
        Finally

        End Try
        ' Always returns 0.
        Return 0
    End Function

    '==================================================================================
    'メソッド    ： Clear()
    '処理内容    ： TBL_YP_MST_MYCOMPのデータをクリアします。
    '引数        ： なし
    '           
    'クラス      ： TBL_YP_MST_MYCOMP_Class
    '作成日      ： 2008/10/01 
    '更新履歴    ： 2008/10/01 マスタ内容反映
    '==================================================================================
    Public Sub Clear()
        Try
            s_YPRI_CODE = ""
            s_METHOD_GOODS = ""
            s_METHOD_CUST = ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3042")
        End Try
    End Sub

    '==================================================================================
    'メソッド    ： MST_MYCOMP_Select
    '処理内容    ： 自社マスターの汎用SELECTです。
    'パラメータ  ： dt_P_MST_MYCOMP As DataTable     取得データ
    'クラス      ： TBL_YP_MST_MYCOMP_Class
    'メソッド    ： Int32
    '戻り値      ： 1以上の場合はレコード数、他のエラー値
    'Exit Value  ： 戻り値  1以上 : 正常処理
    '            ： 戻り値 -1   : データなし
    '            ： 戻り値 -100   : DBエラー、例外エラー
    '作成日      ： 2008/10/01
    '更新履歴    ： 2008/10/01 マスタ内容反映
    '==================================================================================
    Public Function MST_MYCOMP_Select(ByRef dt_P_MST_MYCOMP As DataTable) As Int32
        '-----------------------------
        'SQL文作成用の文字列変数の定義
        '-----------------------------
        Dim i_ret As Int32 = 0
        Dim sbSQL As New System.Text.StringBuilder

        ' The function name acts as a local that holds the raw SqlSelect result. The caller
        ' receives i_ret instead, so zero rows is reported as -1, not 0.
        MST_MYCOMP_Select = 0
        Try
            '-----------------------------
            '初期化処理
            '-----------------------------
            i_ret = -1
            sbSQL.Length = 0
            '-----------------
            'SELECT句の構成
            '-----------------
            sbSQL.Append("Select ")
            sbSQL.Append(" [MST_MYCOMP].[YPRI_CODE],")
            sbSQL.Append(" [MST_MYCOMP].[METHOD_GOODS],")
            sbSQL.Append(" [MST_MYCOMP].[METHOD_CUST]")

            '-----------------
            'From
            '-----------------
            sbSQL.Append(" From")
            sbSQL.Append(" [MST_MYCOMP]")


            '-----------------
            'SQL文の実行
            '-----------------
            MST_MYCOMP_Select = ccDbtool.SqlSelect(sbSQL.ToString, dt_P_MST_MYCOMP)
            'Sqlの実行結果
            If MST_MYCOMP_Select <= DB_NG Then
                ' Any result of -100 or lower becomes exactly -100. Results from -99 to 0 all fall
                ' to the no-data branch and give -1.
                i_ret = DB_NG
                Exit Try
            ElseIf MST_MYCOMP_Select > 0 Then
                '正常処理
                Call Cut_Col_type(dt_P_MST_MYCOMP)
                ' Column types are taken only when rows came back, which is the order
                ' Cut_All_String needs.
                i_ret = MST_MYCOMP_Select
                Exit Try
            Else
                '0データなしの時
                i_ret = -1
                Exit Try
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3043")
            i_ret = DB_NG
        Finally

        End Try
        Return i_ret
    End Function

    '==================================================================================
    'メソッド    ： Cut_Col_Type
    '処理内容    ： 取得したテーブルデータを抽出するためのテーブル項目型取得
    'パラメータ  ： dt_P_MST_MYCOMP As DataTable : 自社マスタデータ
    'クラス      ： TBL_YP_MST_MYCOMP_Class
    '作成日      ： 2008/10/01
    '更新履歴    ： 2008/10/01 マスタ内容反映
    '==================================================================================
    Public Sub Cut_Col_type(ByRef dt_P_MST_MYCOMP As DataTable)
        Try
            If dt_P_MST_MYCOMP.Columns.Count <= 0 Then
                'カラム数が0以下
                ReDim s_Col_type(0)
                Exit Sub
            End If
            ' ReDim takes an upper bound, not a length, so 3 columns give indexes 0 to 3, one slot
            ' more than the column count.
            ReDim s_Col_type((dt_P_MST_MYCOMP.Columns.Count))
            Call ccDbtool.Cut_Col_Type(dt_P_MST_MYCOMP, s_Col_type)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3044")
        End Try
    End Sub

    '==================================================================================
    'メソッド    ： MST_MYCOMP_Get
    '処理内容    ： 取得したテーブルデータを抽出する
    'パラメータ  ： Dt_P_MST_MYCOMP As DataTable :自社マスタデータ
    '            ： i_P_row As Int32 : 取得したい行数
    'クラス      ： TBL_YP_MST_MYCOMP_Class
    'メソッド    ： Int32
    '戻り値      ： 戻り値 0   : 正常終了
    '            ： 戻り値 -1   : 処理エラー、例外エラー
    '作成日      ： 2008/10/01
    '更新履歴    ： 2008/10/01 マスタ内容反映
    '==================================================================================
    Public Function MST_MYCOMP_Get(ByRef dt_P_MST_MYCOMP As DataTable, _
                                        ByVal i_P_row As Int32) As Int32
        MST_MYCOMP_Get = 0

        Try
            ' Returns 0 when the row was copied, and -1 when Cut_All_String found no data or
            ' failed.
            MST_MYCOMP_Get = Cut_All_String(dt_P_MST_MYCOMP, i_P_row)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3045")
            MST_MYCOMP_Get = -1
        Finally

        End Try

    End Function

    '==================================================================================
    'メソッド    ： Cut_All_String
    '処理内容    ： 自社マスタの一行分を取得する。
    'パラメータ  ： Dm_P_MST_MYCOMP As DataTable : データテーブル
    '            ： I_P_row As Int32 : 行数
    'クラス      ： TBL_YP_MST_MYCOMP_Class
    'メソッド    ： Int32
    '戻り値      ： 戻り値  0   : 正常終了
    '            ： 戻り値 -1   : 処理エラー、例外エラー
    '作成日      ： 2008/10/01
    '更新履歴    ： 2008/10/01 マスタ内容反映
    '==================================================================================
    Private Function Cut_All_String(ByRef dt_P_MST_MYCOMP As DataTable, _
                                          ByVal i_P_row As Int32) As Int32
        '-----------------------------
        'データテーブル
        '-----------------------------
        Cut_All_String = 0

        Try
            If dt_P_MST_MYCOMP.Columns.Count <= 0 OrElse _
               dt_P_MST_MYCOMP.Rows.Count < i_P_row Then
                'データがない時
                Cut_All_String = -1
                Exit Try
            End If

            'データ要素数を作成
            Dim s_Col_Data(dt_P_MST_MYCOMP.Columns.Count) As String
            '取得したデータテーブルをDBアクセスクラスにより切り分ける
            Call ccDbtool.Cut_All_String(dt_P_MST_MYCOMP, s_Col_type, i_P_row, s_Col_Data)

            '------------------------------------
            '取得データを変数に退避
            '------------------------------------
            s_YPRI_CODE = s_Col_Data(0)
            s_METHOD_GOODS = s_Col_Data(1)
            s_METHOD_CUST = s_Col_Data(2)

            'データがある時
            Cut_All_String = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3046")
            Cut_All_String = -1
        Finally

        End Try

    End Function


End Class
