'***************************************************************************************
'* レコード名      : mbNiokuriテーブルのクラス                                         *
'*-------------------------------------------------------------------------------------*
'* 備考            :                                                                   *
'*-------------------------------------------------------------------------------------*
'*                 :                                                                   *
'***************************************************************************************

Option Explicit On

Imports System.Text

''' <summary>
''' Reads mbNiokuri rows, each extended with tantou_nm and tantou_tel from the mbTantou row with the
''' same tantou_cod, paired with gb_donyukokyaku rows, and copies one chosen row at a time into
''' public string fields. A caller first runs mbNiokuri_Select_Com. It passes the caller's DataTable
''' to ccDbtool.SqlSelect and, only when rows come back, records column type information in
''' s_Col_type through Cut_Col_type. mbNiokuri_Get then hands a row position to Cut_All_String,
''' which has ccDbtool convert that row using s_Col_type and assigns the values to the fields by
''' index. Clear empties the fields between records, and each method catches exceptions and shows
''' them in a message box with a numbered caption; the functions return status codes instead of
''' throwing.
''' </summary>
Public Class TBL_EB_mbNiokuri_Class

    '変数の定義
    Public ccDbtool As DBTOOL.cDBTOOL

    ''' <summary>
    ''' Column type information from the last select that returned rows; only Cut_Col_type writes it
    ''' and Cut_All_String reads it, so it must match the column layout of the table later passed to
    ''' mbNiokuri_Get.
    ''' </summary>
    Private s_Col_type() As String

    ''' <summary>
    ''' Record fields for one row: Cut_All_String overwrites all of them from a converted row, Clear
    ''' sets all of them to empty strings, and nothing else in this class writes them.
    ''' </summary>
    Public s_ehk_cod As String              '得意先コード
    Public s_ehb_cod As String              '事業所コード
    Public s_clnt_seq As String             '得意先配荷SEQ
    Public s_clnt_cod As String             '得意先コード
    Public s_clnt_nm As String              '得意先名
    Public s_clnt_tel As String             '得意先電話番号
    Public s_clnt_pos As String             '得意先郵便番号
    Public s_clntken_cod As String          '得意先都道府県コード
    Public s_clntsiku_cod As String         '得意先市区コード
    Public s_clnthojo_cod As String         '得意先町域コード
    Public s_clntchome_cod As String        '得意先丁目コード
    Public s_clntken_name As String         '得意先県名
    Public s_clntsiku_name As String        '得意先市区郡名
    Public s_clnthojo_name As String        '得意先町域名
    Public s_clntchome_name As String       '得意先丁目名
    Public s_clntbanti_num As String        '得意先番地
    Public s_clntgou_num As String          '得意先号
    Public s_clnttatenm_knj As String       '得意先建名（漢字）
    Public s_clntbumonnm_knj As String      '得意先部門名（漢字）
    Public s_clntheya_no As String          '得意先部屋番号
    Public s_tantou_cod As String           '担当者コード
    Public s_default_flg As String          'デフォルトフラグ
    Public s_regist_ymd As String           '登録日付
    Public s_update_ymd As String           '更新日付
    Public s_tantou_nm As String            '担当者名                     (LEFT JOIN mbTantou)
    Public s_tantou_tel As String           '担当者電話番号               (LEFT JOIN mbTantou)

    '------------------------------------------------------------------------------------
    '機能：クラスを作成する場合に実行する
    '返値：なし
    '引数：c_P_cDbtool            ：DB接続用クラス
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)

        Try

            ' No check for Nothing is made here; a missing helper surfaces later as an exception
            ' inside a query or conversion, which that method's handler turns into an error code.
            ccDbtool = c_P_cDbtool

        '例外が発生した時の処理
        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1100")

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

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1101")

        Finally

        End Try

        ' The Try block is empty, so close does no cleanup, leaves ccDbtool and the fields as they
        ' are, and returns 0.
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

            ' Fields become empty strings rather than Nothing, so callers can compare or
            ' concatenate them without null checks; s_Col_type is not reset, so a later
            ' mbNiokuri_Get still uses the column types of the last successful select.
            s_ehk_cod = ""
            s_ehb_cod = ""
            s_clnt_seq = ""
            s_clnt_cod = ""
            s_clnt_nm = ""
            s_clnt_tel = ""
            s_clnt_pos = ""
            s_clntken_cod = ""
            s_clntsiku_cod = ""
            s_clnthojo_cod = ""
            s_clntchome_cod = ""
            s_clntken_name = ""
            s_clntsiku_name = ""
            s_clnthojo_name = ""
            s_clntchome_name = ""
            s_clntbanti_num = ""
            s_clntgou_num = ""
            s_clnttatenm_knj = ""
            s_clntbumonnm_knj = ""
            s_clntheya_no = ""
            s_tantou_cod = ""
            s_default_flg = ""
            s_regist_ymd = ""
            s_update_ymd = ""
            s_tantou_nm = ""
            s_tantou_tel = ""

        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1102")
            Exit Sub

        End Try

    End Sub

    '------------------------------------------------------------------------------------
    '機能：mbNiokuriテーブルから検索を行う
    '返値：一致件数または負の整数（-1=0件 -100=失敗・例外）
    '引数：ByRef dt_P_mbNiokuri   ：検索結果取得用DataTable
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Function mbNiokuri_Select_Com(ByRef dt_P_mbNiokuri As DataTable) As Integer


        Dim i_Ret As Integer
        Dim sbSQLcom As StringBuilder = New StringBuilder()

        i_Ret = 0

        Try

            mbNiokuri_Select_Com = -1

            sbSQLcom.Length = 0
            ' The outer Select lists 26 columns whose order fixes the s_Col_value indexes read in
            ' Cut_All_String: ehk_cod and ehb_cod first, then the derived table's columns.
            sbSQLcom.Append("Select ")
            sbSQLcom.Append(" [gb_donyukokyaku].[ehk_cod],")
            sbSQLcom.Append(" [gb_donyukokyaku].[ehb_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_seq],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_nm],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_tel],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_pos],")
            sbSQLcom.Append(" [mbNiokuri].[clntken_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clntsiku_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clnthojo_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clntchome_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clntken_name],")
            sbSQLcom.Append(" [mbNiokuri].[clntsiku_name],")
            sbSQLcom.Append(" [mbNiokuri].[clnthojo_name],")
            sbSQLcom.Append(" [mbNiokuri].[clntchome_name],")
            sbSQLcom.Append(" [mbNiokuri].[clntbanti_num],")
            sbSQLcom.Append(" [mbNiokuri].[clntgou_num],")
            sbSQLcom.Append(" [mbNiokuri].[clnttatenm_knj],")
            sbSQLcom.Append(" [mbNiokuri].[clntbumonnm_knj],")
            sbSQLcom.Append(" [mbNiokuri].[clntheya_no],")
            sbSQLcom.Append(" [mbNiokuri].[tantou_cod],")
            sbSQLcom.Append(" [mbNiokuri].[default_flg],")
            sbSQLcom.Append(" [mbNiokuri].[regist_ymd],")
            sbSQLcom.Append(" [mbNiokuri].[update_ymd],")
            sbSQLcom.Append(" [mbNiokuri].[tantou_nm],")
            sbSQLcom.Append(" [mbNiokuri].[tantou_tel]")
            sbSQLcom.Append(" From")
            sbSQLcom.Append(" (")
            ' The inner Select left-joins mbNiokuri to mbTantou on tantou_cod, so every mbNiokuri
            ' row is kept even without a matching mbTantou row, with tantou_nm and tantou_tel then
            ' NULL; the alias [mbNiokuri] lets the outer column references resolve.
            sbSQLcom.Append(" Select ")
            sbSQLcom.Append(" [mbNiokuri].[clnt_seq],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_nm],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_tel],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_pos],")
            sbSQLcom.Append(" [mbNiokuri].[clntken_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clntsiku_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clnthojo_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clntchome_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clntken_name],")
            sbSQLcom.Append(" [mbNiokuri].[clntsiku_name],")
            sbSQLcom.Append(" [mbNiokuri].[clnthojo_name],")
            sbSQLcom.Append(" [mbNiokuri].[clntchome_name],")
            sbSQLcom.Append(" [mbNiokuri].[clntbanti_num],")
            sbSQLcom.Append(" [mbNiokuri].[clntgou_num],")
            sbSQLcom.Append(" [mbNiokuri].[clnttatenm_knj],")
            sbSQLcom.Append(" [mbNiokuri].[clntbumonnm_knj],")
            sbSQLcom.Append(" [mbNiokuri].[clntheya_no],")
            sbSQLcom.Append(" [mbNiokuri].[tantou_cod],")
            sbSQLcom.Append(" [mbNiokuri].[default_flg],")
            sbSQLcom.Append(" [mbNiokuri].[regist_ymd],")
            sbSQLcom.Append(" [mbNiokuri].[update_ymd],")
            sbSQLcom.Append(" [mbTantou].[tantou_nm],")
            sbSQLcom.Append(" [mbTantou].[tantou_tel]")
            sbSQLcom.Append(" From")
            sbSQLcom.Append(" [mbNiokuri]")
            sbSQLcom.Append(" Left Join")
            sbSQLcom.Append(" [mbTantou]")
            sbSQLcom.Append(" On")
            sbSQLcom.Append(" [mbNiokuri].[tantou_cod] = [mbTantou].[tantou_cod]")
            ' The derived table and gb_donyukokyaku are joined by a comma with no Where clause, so
            ' each derived row is returned once per gb_donyukokyaku row; 4 rows against 2 give 8.
            sbSQLcom.Append(" ) As [mbNiokuri],")
            sbSQLcom.Append(" [gb_donyukokyaku]")
            ' Rows are grouped by ehk_cod and ehb_cod and sorted by clnt_seq within each group;
            ' the position later passed to mbNiokuri_Get is a position in this sorted result.
            sbSQLcom.Append(" Order by ")
            sbSQLcom.Append(" [gb_donyukokyaku].[ehk_cod], ")
            sbSQLcom.Append(" [gb_donyukokyaku].[ehb_cod],")
            sbSQLcom.Append(" [mbNiokuri].[clnt_seq] ")


            ' The return value is classified below as a failure code, a row count, or an empty
            ' result.
            i_Ret = ccDbtool.SqlSelect(sbSQLcom.ToString(), dt_P_mbNiokuri)


            ' Examples: a return of 12 gives 12 and sets s_Col_type; 0 gives -1 with s_Col_type
            ' untouched; DB_NG or lower gives DB_NG.
            If i_Ret <= DB_NG Then        '処理失敗の場合
                mbNiokuri_Select_Com = DB_NG
                Exit Function
            ElseIf i_Ret > 0 Then         '处理成功,检索到结果

                ' Captured only when rows came back, so after an empty result s_Col_type keeps the
                ' layout of an earlier successful select, or stays unset if there was none.
                Cut_Col_type(dt_P_mbNiokuri)                    '項目情報取得

                mbNiokuri_Select_Com = i_Ret    '检索件数
                Exit Function
            End If

            mbNiokuri_Select_Com = -1
            Exit Function

        Catch exp As Exception

            ' An exception while building or running the query returns DB_NG, the same code as a
            ' failed SqlSelect, so the two cannot be told apart by the return value.
            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1103")
            mbNiokuri_Select_Com = DB_NG

        Finally

        End Try

    End Function

    '------------------------------------------------------------------------------------
    '機能：mbNiokuriテーブルの情報をCUT
    '返値：なし
    '引数：ByRef dt_P_mbNiokuri   ：検索結果取得用DataTable
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Sub Cut_Col_type(ByRef dt_P_mbNiokuri As DataTable)

        Try

            ' ReDim takes an upper bound, so an empty table leaves a one-element array.
            If dt_P_mbNiokuri.Columns.Count <= 0 Then
                ReDim s_Col_type(0)
                Exit Sub
            End If

            ' ReDim without Preserve discards the previous types; Columns.Count as the upper bound
            ' gives Count + 1 slots, e.g. 26 columns give indexes 0 to 26.
            ReDim s_Col_type(dt_P_mbNiokuri.Columns.Count)

            ' Cut_All_String later hands this same array back to ccDbtool when converting a row.
            ccDbtool.Cut_Col_Type(dt_P_mbNiokuri, s_Col_type)

        Catch exp As Exception

            ' The Sub returns nothing, so after a failure here mbNiokuri_Select_Com still reports
            ' the row count even though s_Col_type may not describe the table.
            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1104")
            Exit Sub

        End Try

    End Sub

    '------------------------------------------------------------------------------------
    '機能：検索結果を変数に格納する場合に実行する
    '返値：正常終了=0 異常終了・例外発生=-1
    '引数：ByRef dt_P_mbNiokuri   ：検索結果取得用DataTable
    '      i_P_row                   ：取得するレコード位置
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Function mbNiokuri_Get(ByRef dt_P_mbNiokuri As DataTable, _
                        ByVal i_P_row As Integer) As Integer
        ' Returns whatever Cut_All_String returns, 0 or -1; that function catches its own
        ' exceptions, so this handler adds its message box only for exceptions raised outside it.
        mbNiokuri_Get = 0

        Try

            '項目情報を全てCutする
            mbNiokuri_Get = Cut_All_String(dt_P_mbNiokuri, i_P_row)

            Exit Function

        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1105")
            mbNiokuri_Get = -1
            Exit Function

        End Try

    End Function

    '------------------------------------------------------------------------------------
    '機能：項目の値を格納する
    '返値：正常終了=0 異常終了・例外発生=-1
    '引数：ByRef dt_P_mbNiokuri   ：検索結果取得用データテーブル
    '      i_P_row                   ：取得するレコード位置
    '備考：なし
    '------------------------------------------------------------------------------------
    Private Function Cut_All_String(ByRef dt_P_mbNiokuri As DataTable, _
                                    ByVal i_P_row As Integer) As Integer
        Cut_All_String = 0

        Try

            ' Both checks return -1 before ccDbtool is called. With 5 rows, 6 is rejected while 5
            ' goes on to ccDbtool; negative positions are not rejected here.
            If dt_P_mbNiokuri.Columns.Count <= 0 Then
                Cut_All_String = -1
                Exit Function

            ElseIf dt_P_mbNiokuri.Rows.Count < i_P_row Then
                Cut_All_String = -1
                Exit Function

            End If

            Dim s_Col_value() As String

            ' Sized with Columns.Count as the upper bound, so a 26-column result allows indexes 0
            ' to 26 and every read below stays in range. A 3-column table allows only 0 to 3, so
            ' the read at index 4 throws after four fields were already overwritten.
            ReDim s_Col_value(dt_P_mbNiokuri.Columns.Count)

            ' Receives the table, the column types from the last select, the row position and the
            ' value array; the values are then read back from the array by index.
            ccDbtool.Cut_All_String(dt_P_mbNiokuri, s_Col_type, i_P_row, s_Col_value)

            ' Indexes follow the outer Select order in mbNiokuri_Select_Com: 0 and 1 come from
            ' gb_donyukokyaku, 2 to 23 from mbNiokuri, 24 and 25 from the left-joined mbTantou.
            s_ehk_cod = s_Col_value(0)
            s_ehb_cod = s_Col_value(1)
            s_clnt_seq = s_Col_value(2)
            s_clnt_cod = s_Col_value(3)
            s_clnt_nm = s_Col_value(4)
            s_clnt_tel = s_Col_value(5)
            s_clnt_pos = s_Col_value(6)
            s_clntken_cod = s_Col_value(7)
            s_clntsiku_cod = s_Col_value(8)
            s_clnthojo_cod = s_Col_value(9)
            s_clntchome_cod = s_Col_value(10)
            s_clntken_name = s_Col_value(11)
            s_clntsiku_name = s_Col_value(12)
            s_clnthojo_name = s_Col_value(13)
            s_clntchome_name = s_Col_value(14)
            s_clntbanti_num = s_Col_value(15)
            s_clntgou_num = s_Col_value(16)
            s_clnttatenm_knj = s_Col_value(17)
            s_clntbumonnm_knj = s_Col_value(18)
            s_clntheya_no = s_Col_value(19)
            s_tantou_cod = s_Col_value(20)
            s_default_flg = s_Col_value(21)
            s_regist_ymd = s_Col_value(22)
            s_update_ymd = s_Col_value(23)
            ' For rows without a matching mbTantou entry these two columns are NULL, and the
            ' string they become depends on ccDbtool.Cut_All_String.
            s_tantou_nm = s_Col_value(24)
            s_tantou_tel = s_Col_value(25)


            Cut_All_String = 0
            Exit Function

        Catch exp As Exception

            ' Any exception, such as a read past the end of s_Col_value or a missing helper,
            ' returns -1, and fields assigned before the failure keep the new row's values.
            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生1106")
            Cut_All_String = -1
            Exit Function

        End Try

    End Function

End Class
