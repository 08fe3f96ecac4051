'***************************************************************************************
'* レコード名      : mbOtodokeテーブルのクラス                                         *
'*-------------------------------------------------------------------------------------*
'* 備考            :                                                                   *
'*-------------------------------------------------------------------------------------*
'*                 :                                                                   *
'***************************************************************************************

Option Explicit On

Imports System.Text

''' <summary>
''' Reads every mbOtodoke row paired with every gb_donyukokyaku row and copies one chosen row at a
''' time into public string fields. mbOtodoke_Select_Com passes the caller's DataTable to
''' ccDbtool.SqlSelect and, only when rows come back, records column type information in s_Col_type
''' through Cut_Col_type. mbOtodoke_Get then hands a row position to Cut_All_String, which has
''' ccDbtool convert that row using s_Col_type and assigns the 23 values to the fields by index.
''' Clear empties the fields between records, and each method catches exceptions and shows them in a
''' message box; the functions return status codes instead of throwing.
''' </summary>
Public Class TBL_EB_mbOtodoke_Class

    '変数の定義
    Public ccDbtool As DBTOOL.cDBTOOL

    ''' <summary>
    ''' Written only by Cut_Col_type after a select that returned rows, and read by Cut_All_String,
    ''' so it must match the layout of the table later passed to mbOtodoke_Get.
    ''' </summary>
    Private s_Col_type() As String

    ''' <summary>
    ''' Record fields for one row: Cut_All_String overwrites all of them, Clear sets all of them to
    ''' empty strings, and nothing else in this class writes them.
    ''' </summary>
    Public s_ehk_cod As String              '得意先コード
    Public s_ehb_cod As String              '事業所コード
    Public s_ship_seq As String             'お届け先SEQ
    Public s_ship_cod As String             'お届け先コード
    Public s_ship_nm As String              'お届け先名
    Public s_ship_tel As String             'お届け先電話番号
    Public s_ship_pos As String             'お届け先郵便番号
    Public s_shipken_cod As String          'お届け先都道府県コード
    Public s_shipsiku_cod As String         'お届け先市区コード
    Public s_shiphojo_cod As String         'お届け先町域コード
    Public s_shipchome_cod As String        'お届け先丁目コード
    Public s_shipken_name As String         'お届け先県名
    Public s_shipsiku_name As String        'お届け先市区郡名
    Public s_shiphojo_name As String        'お届け先町域名
    Public s_shipchome_name As String       'お届け先丁目名
    Public s_shipbanti_num As String        'お届け先番地
    Public s_shipgou_num As String          'お届け先号
    Public s_shiptatenm_knj As String       'お届け先建名（漢字）
    Public s_shipbumonnm_knj As String      'お届け先部門名（漢字）
    Public s_shipheya_no As String          'お届け先部屋番号
    Public s_shipmail_add As String         'お届け先メールアドレス
    Public s_regist_ymd As String           '登録日付
    Public s_update_ymd As String           '更新日付

    '------------------------------------------------------------------------------------
    '機能：クラスを作成する場合に実行する
    '返値：なし
    '引数：c_P_cDbtool            ：DB接続用クラス
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)

        Try

            ' Stored without a check for Nothing; a missing helper shows up only when a later
            ' query or conversion throws and its handler returns an error code.
            ccDbtool = c_P_cDbtool

        '例外が発生した時の処理
        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1120")

        End Try

    End Sub

    '------------------------------------------------------------------------------------
    '機能：クラスを破棄する場合に実行する
    '返値：0
    '引数：なし
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Function close() As Integer

        Try

        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1121")

        Finally

        End Try

        ' The Try block is empty, so close releases nothing and returns 0.
        Return 0

    End Function

    '------------------------------------------------------------------------------------
    '機能：変数をクリアする場合に実行する
    '返値：なし
    '引数：なし
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Sub Clear()

        Try

            ' Empty strings rather than Nothing, so callers can use the fields without null
            ' checks; s_Col_type is kept, so a later Get still uses the last select's column
            ' types.
            s_ehk_cod = ""
            s_ehb_cod = ""
            s_ship_seq = ""
            s_ship_cod = ""
            s_ship_nm = ""
            s_ship_tel = ""
            s_ship_pos = ""
            s_shipken_cod = ""
            s_shipsiku_cod = ""
            s_shiphojo_cod = ""
            s_shipchome_cod = ""
            s_shipken_name = ""
            s_shipsiku_name = ""
            s_shiphojo_name = ""
            s_shipchome_name = ""
            s_shipbanti_num = ""
            s_shipgou_num = ""
            s_shiptatenm_knj = ""
            s_shipbumonnm_knj = ""
            s_shipheya_no = ""
            s_shipmail_add = ""
            s_regist_ymd = ""
            s_update_ymd = ""


        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1122")
            Exit Sub

        End Try

    End Sub

    '------------------------------------------------------------------------------------
    '機能：mbOtodokeテーブルから検索を行う
    '返値：一致件数または負の整数（-1=0件 -100=失敗・例外）
    '引数：ByRef dt_P_mbOtodoke   ：検索結果取得用DataTable
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Function mbOtodoke_Select_Com(ByRef dt_P_mbOtodoke As DataTable) As Integer


        Dim i_Ret As Integer
        Dim sbSQLcom As StringBuilder = New StringBuilder()

        i_Ret = 0

        Try

            mbOtodoke_Select_Com = -1

            sbSQLcom.Length = 0
            ' The 23 selected columns fix the s_Col_value indexes in Cut_All_String: ehk_cod and
            ' ehb_cod at 0 and 1, ship_seq at 2, shipmail_add at 20, update_ymd at 22.
            sbSQLcom.Append("Select ")
            sbSQLcom.Append(" [gb_donyukokyaku].[ehk_cod],")
            sbSQLcom.Append(" [gb_donyukokyaku].[ehb_cod],")
            sbSQLcom.Append(" [mbOtodoke].[ship_seq],")
            sbSQLcom.Append(" [mbOtodoke].[ship_cod],")
            sbSQLcom.Append(" [mbOtodoke].[ship_nm],")
            sbSQLcom.Append(" [mbOtodoke].[ship_tel],")
            sbSQLcom.Append(" [mbOtodoke].[ship_pos],")
            sbSQLcom.Append(" [mbOtodoke].[shipken_cod],")
            sbSQLcom.Append(" [mbOtodoke].[shipsiku_cod],")
            sbSQLcom.Append(" [mbOtodoke].[shiphojo_cod],")
            sbSQLcom.Append(" [mbOtodoke].[shipchome_cod],")
            sbSQLcom.Append(" [mbOtodoke].[shipken_name],")
            sbSQLcom.Append(" [mbOtodoke].[shipsiku_name],")
            sbSQLcom.Append(" [mbOtodoke].[shiphojo_name],")
            sbSQLcom.Append(" [mbOtodoke].[shipchome_name],")
            sbSQLcom.Append(" [mbOtodoke].[shipbanti_num],")
            sbSQLcom.Append(" [mbOtodoke].[shipgou_num],")
            sbSQLcom.Append(" [mbOtodoke].[shiptatenm_knj],")
            sbSQLcom.Append(" [mbOtodoke].[shipbumonnm_knj],")
            sbSQLcom.Append(" [mbOtodoke].[shipheya_no],")
            sbSQLcom.Append(" [mbOtodoke].[shipmail_add],")
            sbSQLcom.Append(" [mbOtodoke].[regist_ymd],")
            sbSQLcom.Append(" [mbOtodoke].[update_ymd]")
            sbSQLcom.Append(" From")
            ' The comma join has no Where clause, so each mbOtodoke row is returned once per
            ' gb_donyukokyaku row; 3 rows against 2 give 6.
            sbSQLcom.Append(" [mbOtodoke],")
            sbSQLcom.Append(" [gb_donyukokyaku]")
            ' The row position later passed to mbOtodoke_Get is a position in this order: by
            ' ehk_cod, then ehb_cod, then ship_seq.
            sbSQLcom.Append(" Order by ")
            sbSQLcom.Append(" [gb_donyukokyaku].[ehk_cod], ")
            sbSQLcom.Append(" [gb_donyukokyaku].[ehb_cod],")
            sbSQLcom.Append(" [mbOtodoke].[ship_seq] ")


            i_Ret = ccDbtool.SqlSelect(sbSQLcom.ToString(), dt_P_mbOtodoke)


            ' A return at or below DB_NG gives DB_NG; above 0 it is the row count and s_Col_type
            ' is refreshed; anything else, including 0, gives -1.
            If i_Ret <= DB_NG Then        '処理失敗の場合
                mbOtodoke_Select_Com = DB_NG
                Exit Function
            ElseIf i_Ret > 0 Then         '处理成功,检索到结果

                ' Skipped for empty results, so s_Col_type keeps an earlier layout or stays unset.
                Cut_Col_type(dt_P_mbOtodoke)                    '項目情報取得

                mbOtodoke_Select_Com = i_Ret    '检索件数
                Exit Function
            End If

            mbOtodoke_Select_Com = -1
            Exit Function

        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1123")
            ' Exceptions give DB_NG, the same code as a failed SqlSelect.
            mbOtodoke_Select_Com = DB_NG

        Finally

        End Try

    End Function

    '------------------------------------------------------------------------------------
    '機能：mbOtodokeテーブルの情報をCUT
    '返値：なし
    '引数：ByRef dt_P_mbOtodoke   ：検索結果取得用DataTable
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Sub Cut_Col_type(ByRef dt_P_mbOtodoke As DataTable)

        Try

            ' ReDim takes an upper bound, so an empty table leaves a one-element array.
            If dt_P_mbOtodoke.Columns.Count <= 0 Then
                ReDim s_Col_type(0)
                Exit Sub
            End If

            ' Upper bound Columns.Count gives Count + 1 slots, e.g. 23 columns give indexes 0 to
            ' 23; earlier contents are discarded.
            ReDim s_Col_type(dt_P_mbOtodoke.Columns.Count)

            ccDbtool.Cut_Col_Type(dt_P_mbOtodoke, s_Col_type)

        Catch exp As Exception

            ' Only reported; mbOtodoke_Select_Com still returns the row count afterwards.
            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1124")
            Exit Sub

        End Try

    End Sub

    '------------------------------------------------------------------------------------
    '機能：検索結果を変数に格納する場合に実行する
    '返値：正常終了=0 異常終了・例外発生=-1
    '引数：ByRef dt_P_mbOtodoke   ：検索結果取得用DataTable
    '      i_P_row                   ：取得するレコード位置
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Function mbOtodoke_Get(ByRef dt_P_mbOtodoke As DataTable, _
                        ByVal i_P_row As Integer) As Integer
        ' Returns Cut_All_String's 0 or -1 unchanged; that function handles its own exceptions.
        mbOtodoke_Get = 0

        Try

            '項目情報を全てCutする
            mbOtodoke_Get = Cut_All_String(dt_P_mbOtodoke, i_P_row)

            Exit Function

        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1125")
            mbOtodoke_Get = -1
            Exit Function

        End Try

    End Function

    '------------------------------------------------------------------------------------
    '機能：項目の値を格納する
    '返値：正常終了=0 異常終了・例外発生=-1
    '引数：ByRef dt_P_mbOtodoke   ：検索結果取得用データテーブル
    '      i_P_row                   ：取得するレコード位置
    '備考：なし
    '------------------------------------------------------------------------------------
    Private Function Cut_All_String(ByRef dt_P_mbOtodoke As DataTable, _
                                    ByVal i_P_row As Integer) As Integer
        Cut_All_String = 0

        Try

            ' Returns -1 without calling ccDbtool for a table with no columns or a position above
            ' Rows.Count; with 4 rows, 5 is rejected but 4 is passed on.
            If dt_P_mbOtodoke.Columns.Count <= 0 Then
                Cut_All_String = -1
                Exit Function

            ElseIf dt_P_mbOtodoke.Rows.Count < i_P_row Then
                Cut_All_String = -1
                Exit Function

            End If

            Dim s_Col_value() As String

            ' Sized to Columns.Count + 1, so a table with fewer than 23 columns makes a read below
            ' throw, and the fields assigned before it keep the new row's values.
            ReDim s_Col_value(dt_P_mbOtodoke.Columns.Count)
            '項目の値の取得
            ccDbtool.Cut_All_String(dt_P_mbOtodoke, s_Col_type, i_P_row, s_Col_value)


            ' Indexes must stay in the Select column order of mbOtodoke_Select_Com; adding or
            ' moving a column there shifts every later index here.
            s_ehk_cod = s_Col_value(0)
            s_ehb_cod = s_Col_value(1)
            s_ship_seq = s_Col_value(2)
            s_ship_cod = s_Col_value(3)
            s_ship_nm = s_Col_value(4)
            s_ship_tel = s_Col_value(5)
            s_ship_pos = s_Col_value(6)
            s_shipken_cod = s_Col_value(7)
            s_shipsiku_cod = s_Col_value(8)
            s_shiphojo_cod = s_Col_value(9)
            s_shipchome_cod = s_Col_value(10)
            s_shipken_name = s_Col_value(11)
            s_shipsiku_name = s_Col_value(12)
            s_shiphojo_name = s_Col_value(13)
            s_shipchome_name = s_Col_value(14)
            s_shipbanti_num = s_Col_value(15)
            s_shipgou_num = s_Col_value(16)
            s_shiptatenm_knj = s_Col_value(17)
            s_shipbumonnm_knj = s_Col_value(18)
            s_shipheya_no = s_Col_value(19)
            s_shipmail_add = s_Col_value(20)
            s_regist_ymd = s_Col_value(21)
            s_update_ymd = s_Col_value(22)

            Cut_All_String = 0
            Exit Function

        Catch exp As Exception

            ' Any exception, such as an index past the array end, ends with -1.
            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1126")
            Cut_All_String = -1
            Exit Function

        End Try

    End Function

End Class
