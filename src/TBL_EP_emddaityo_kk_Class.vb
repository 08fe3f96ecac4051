' Reads the rows of the emddaityo_kk table whose validity window covers today's date and exposes
' one row at a time through public string fields. A caller builds the class with a cDBTOOL and
' calls emddaityo_kk_Select to fill a DataTable. When rows come back, that call also records the
' column types in s_Col_type. The caller then calls emddaityo_kk_Get with a row number to copy
' that row's twenty values into the fields. The type array is state shared between the two calls,
' so Get relies on an earlier non-empty Select with the same column layout. Errors are shown in a
' message box and reported through DB_NG or -1 return codes instead of propagating.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports DORVETIX.DBTOOL
Imports Byd.Connection

Imports System.Text

Public Class TBL_EP_emddaityo_kk_Class
    '=======================================================================
    '　　発行番号　：　420107Z
    '
    '　　コピー　：　TBL_emddaityo_kk_Class
    '
    '　　連結会社毎明細　：　代理人会社
    '=======================================================================

    ' この行は削除、修正できません

    Public ccDbtool As cDBTOOL = Nothing
    ''' <summary>
    ''' Column type strings for the last table passed to Cut_All_String's partner Cut_Col_type;
    ''' Cut_All_String hands them back to ccDbtool when converting a row, so they must describe the
    ''' table being read.
    ''' </summary>
    Private s_Col_type() As String

    ''' <summary>
    ''' Each public field below holds one column of the current row as a string; they start as
    ''' Nothing, become empty strings after Clear, and get column values only through
    ''' emddaityo_kk_Get.
    ''' </summary>
    Public s_commember_id As String = Nothing                       '基幹連携会員ＩＤ
    Public s_comkyk_cd As String = Nothing                          '連結会社コード
    Public s_combmn_cd As String = Nothing                          '部門コード
    Public s_comkoknm_knj As String = Nothing                       '連結会社―顧客名漢字（全角漢字）
    Public s_comkoknm_kna As String = Nothing                       '連結会社―顧客名（全角カナ）
    Public s_combmnnm_knj As String = Nothing                       '部門漢字名（全角漢字）
    Public s_combmnnm_kna As String = Nothing                       '部門カナ名（全角カナ）
    Public s_combmn_zip As String = Nothing                         '部門郵便番号（半角）
    Public s_combmn_tel As String = Nothing                         '部門電話番号（半角）
    Public s_combmn_intel As String = Nothing                       '内線番号（半角）
    Public s_combmn_fax As String = Nothing                         '部門FAX番号（半角）
    Public s_combmnken_jis As String = Nothing                      '都道府県コード（JIS）
    Public s_combmnshiku_jis As String = Nothing                    '市郡コード（JIS）
    Public s_combmnhojo_jis As String = Nothing                     '町郡コード（JIS）
    Public s_combmnchome_jis As String = Nothing                    '丁目コード（JIS）
    Public s_combmnadrban_num As String = Nothing                   '住所番地数値（半角）
    Public s_combmnadrgo_num As String = Nothing                    '住所号数値（半角）
    Public s_combmnbldgnm_knj As String = Nothing                   'ビル名・マンション名・テナント名（全角）
    Public s_combmnbidgnm_kna As String = Nothing                   'ビル名・マンション名・テナント名（半角）
    Public s_combmn_uncin_kbn As String = Nothing                   '数1 00、数2=01(運賃額改定区分)

    ''' <summary>
    ''' Only stores the shared database helper; every query and conversion here goes through it, so
    ''' a Nothing argument makes later calls throw inside their own Try blocks and end in a message
    ''' box.
    ''' </summary>
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)

        Try
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2020")
        End Try
    End Sub

    '*********************************************************************************
    '機能：クラスの終了処理
    '
    '*引数 なし
    '*戻り値 終了コード
    '*********************************************************************************
    Public Function close() As Integer
        ' Nothing is held that needs releasing, so the Try block is empty and the function always
        ' returns 0.
        Try

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2021")
        Finally
        End Try
        Return 0
    End Function

    '''''********************************************************************************
    ''''機能：クラス内変数のクリア－処理
    ''''
    ''''*引数 なし
    ''''*戻り値 なし
    ''''********************************************************************************
    Public Sub Clear()
        ' Fields are set to empty strings rather than back to Nothing, so after Clear a caller
        ' comparing with Nothing will not see them as unset.
        Try
            s_commember_id = ""                                     '基幹連携会員ＩＤ
            s_comkyk_cd = ""                                        '連結会社コード
            s_combmn_cd = ""                                        '部門コード
            s_comkoknm_knj = ""                                     '連結会社―顧客名漢字（全角漢字）
            s_comkoknm_kna = ""                                     '連結会社―顧客名（全角カナ）
            s_combmnnm_knj = ""                                     '部門漢字名（全角漢字）
            s_combmnnm_kna = ""                                     '部門カナ名（全角カナ）


            s_combmn_zip = ""                                       '部門郵便番号（半角）
            s_combmn_tel = ""                                       '部門電話番号（半角）
            s_combmn_intel = ""                                     '内線番号（半角）
            s_combmn_fax = ""                                       '部門FAX番号（半角）
            s_combmnken_jis = ""                                    '都道府県コード（JIS）
            s_combmnshiku_jis = ""                                  '市郡コード（JIS）
            s_combmnhojo_jis = ""                                   '町郡コード（JIS）
            s_combmnchome_jis = ""                                  '丁目コード（JIS）
            s_combmnadrban_num = ""                                 '住所番地数値（半角）
            s_combmnadrgo_num = ""                                  '住所号数値（半角）
            s_combmnbldgnm_knj = ""                                 'ビル名・マンション名・テナント名（全角）
            s_combmnbidgnm_kna = ""                                 'ビル名・マンション名・テナント名（半角）
            s_combmn_uncin_kbn = ""                                 '数1 00、数2=01(運賃額改定区分)
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2022")
        End Try
    End Sub

    '''********************************************************************************
    ''' <summary>
    ''' 機能：emddaityo_kkからＤＢ検索条件に該当するレコードを取得する
    ''' </summary>
    ''' <param name="dt_P_emddaityo_kk">
    ''' emddaityo_kkから該当するレコードを取得する
    ''' </param>
    ''' <returns>終了コード</returns>
    '''<remarks></remarks>
    '''********************************************************************************
    Public Function emddaityo_kk_Select(ByRef dt_P_emddaityo_kk As DataTable) As Integer
        ' Return code: the row count when the query returns rows, DB_NG when the helper reports
        ' failure or an exception occurs, and -1 when the count is neither positive nor at or
        ' below DB_NG.
        Dim i_ret As Integer = 0
        Dim sSql As StringBuilder = New StringBuilder
        Dim i_cnt As Integer
        Dim s_ymd As String
        Dim dt_ymd As DateTime

        i_cnt = 0
        s_ymd = ""

        Try
            i_ret = -1
            'SQL文の取得
            dt_ymd = System.DateTime.Now()      '日付編集
            ' Builds today's date as an eight-digit YYYYMMDD number; month 3 and day 5 contribute
            ' 300 + 5 = 305, so single-digit months and days come out zero-padded without any
            ' format string.
            s_ymd = (dt_ymd.Year * 10000 + dt_ymd.Month * 100 + dt_ymd.Day).ToString

            sSql.Length = 0
            sSql.Append("Select ")
            ' The order of this select list fixes positions 0 to 19 that Cut_All_String copies
            ' into the fields; adding, removing or moving a column needs the same change to that
            ' mapping.
            sSql.Append(" [emddaityo_kk].[commember_id],")                      '基幹連携会員ＩＤ
            sSql.Append(" [emddaityo_kk].[comkyk_cd],")                         '連結会社コード
            sSql.Append(" [emddaityo_kk].[combmn_cd],")                         '部門コード
            sSql.Append(" [emddaityo_kk].[comkoknm_knj],")                      '連結会社―顧客名漢字（全角漢字）
            sSql.Append(" [emddaityo_kk].[comkoknm_kna],")                      '連結会社―顧客名（全角カナ）
            sSql.Append(" [emddaityo_kk].[combmnnm_knj],")                      '部門漢字名（全角漢字）
            sSql.Append(" [emddaityo_kk].[combmnnm_kna],")                      '部門カナ名（全角カナ）


            sSql.Append(" [emddaityo_kk].[combmn_zip],")                        '部門郵便番号（半角）
            sSql.Append(" [emddaityo_kk].[combmn_tel],")                        '部門電話番号（半角）
            sSql.Append(" [emddaityo_kk].[combmn_intel],")                      '内線番号（半角）
            sSql.Append(" [emddaityo_kk].[combmn_fax],")                        '部門FAX番号（半角）
            sSql.Append(" [emddaityo_kk].[combmnken_jis],")                     '都道府県コード（JIS）
            sSql.Append(" [emddaityo_kk].[combmnshiku_jis],")                   '市郡コード（JIS）
            sSql.Append(" [emddaityo_kk].[combmnhojo_jis],")                    '町郡コード（JIS）
            sSql.Append(" [emddaityo_kk].[combmnchome_jis],")                   '丁目コード（JIS）
            sSql.Append(" [emddaityo_kk].[combmnadrban_num],")                  '住所番地数値（半角）
            sSql.Append(" [emddaityo_kk].[combmnadrgo_num],")                   '住所号数値（半角）
            sSql.Append(" [emddaityo_kk].[combmnbldgnm_knj],")                  'ビル名・マンション名・テナント名（全角）
            sSql.Append(" [emddaityo_kk].[combmnbidgnm_kna],")                  'ビル名・マンション名・テナント名（半角）
            sSql.Append(" [emddaityo_kk].[combmn_uncin_kbn]")                   '数1 00、数2=01(運賃額改定区分)

            sSql.Append(" From")
            sSql.Append(" [emddaityo_kk]")
            sSql.Append(" Where")
            ' Keeps only rows valid today, with both bounds inclusive, so a row whose start or end
            ' date equals today is returned; today's string goes through
            ' DbHelper.GetSqlCharForString before being placed in the text, and the test relies on
            ' the stored dates using the same YYYYMMDD form.
            sSql.Append(" [emddaityo_kk].[comtekiyostr_ymd] <= " & DbHelper.GetSqlCharForString(s_ymd) & " AND")
            sSql.Append(" [emddaityo_kk].[comtekiyoend_ymd] >= " & DbHelper.GetSqlCharForString(s_ymd))
            ' 並び順
            sSql.Append(" Order by ")
            ' Rows come back grouped by member ID, then company code, then department code, which
            ' is the order row numbers passed to emddaityo_kk_Get refer to.
            sSql.Append(" [emddaityo_kk].[commember_id],")             '基幹連携会員ＩＤ
            sSql.Append(" [emddaityo_kk].[comkyk_cd],")                '連結会社コード
            sSql.Append(" [emddaityo_kk].[combmn_cd]")                  '部門コード

            ' SqlSelect fills the ByRef DataTable; its result is read as a row count when above
            ' zero and as a failure when at or below DB_NG.
            i_cnt = ccDbtool.SqlSelect(sSql.ToString, dt_P_emddaityo_kk)
            If (i_cnt <= DB_NG) Then
                i_ret = DB_NG
                GoTo end_proc
            Else
                If (i_cnt > 0) Then
                    ' Column types are recorded only when rows came back, so after an empty result
                    ' s_Col_type keeps whatever an earlier call left in it.
                    Call Cut_Col_type(dt_P_emddaityo_kk)
                    i_ret = i_cnt
                    GoTo end_proc
                End If
            End If
            i_ret = -1
        Catch ex As Exception
            ' MsgBox is modal, so on any exception this method waits for the user before returning
            ' DB_NG.
            MsgBox(ex.Message, , "例外発生2024")
            i_ret = DB_NG
        Finally

        End Try

end_proc:

        Return (i_ret)

    End Function
    '****************************************************************************
    '機能：オリジナル型の取得
    '引数：dt_P_emddaityo_kk   : emddaityo_kk
    '*****************************************************************************
    Public Sub Cut_Col_type(ByRef dt_P_emddaityo_kk As DataTable)
        Try
            ' With no columns the array is left with one empty slot and ccDbtool is not called, so
            ' later conversions have no real type entries.
            If (dt_P_emddaityo_kk.Columns.Count <= 0) Then
                ReDim s_Col_type(0)
                Exit Sub
            End If
            ' ReDim takes an upper bound, so 20 columns give 21 slots, indices 0 to 20; the array
            ' is then handed to ccDbtool.Cut_Col_Type with the table, and its contents are what
            ' Cut_All_String later passes back.
            ReDim s_Col_type(dt_P_emddaityo_kk.Columns.Count)
            Call ccDbtool.Cut_Col_Type(dt_P_emddaityo_kk, s_Col_type)

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2025")
        End Try

    End Sub

    '*********************************************************************************
    '機能：文字列への変換
    '引数：dt_P_emddaityo_kk  : emddaityo_kk
    '　　：i_P_row    : 行
    '戻り：0=変換実施(変換終了)
    '*********************************************************************************
    Public Function emddaityo_kk_Get(ByRef dt_P_emddaityo_kk As DataTable, ByVal i_P_row As Integer) As Integer
        ' Wrapper that returns Cut_All_String's code unchanged: 0 once the row is in the fields,
        ' -1 on the guard or on a conversion exception.
        Dim i_ret As Integer = 0

        Try
            i_ret = Cut_All_String(dt_P_emddaityo_kk, i_P_row)
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2026")
            i_ret = -1
        Finally

        End Try

        Return i_ret
    End Function

    '''*********************************************************************************
    '''機能：文字列への変換
    '''引数：dt_P_emddaityo_kk    : emddaityo_kk
    '''　　：i_P_row    : 行
    '''戻り：0=変換終了
    '''*********************************************************************************
    Private Function Cut_All_String(ByRef dt_P_emddaityo_kk As DataTable, ByVal i_P_row As Integer) As Integer
        Dim i_ret As Integer = 0
        Dim s_Col_data() As String

        Try
            ' Returns -1 before touching any field when the table has no columns or i_P_row is
            ' greater than Rows.Count, so the previous row's values stay in the fields.
            If ((dt_P_emddaityo_kk.Columns.Count <= 0) OrElse (dt_P_emddaityo_kk.Rows.Count < i_P_row)) Then i_ret = -1 : GoTo end_proc

            ' Sized the same way as s_Col_type, one slot more than the column count; the converted
            ' values are read from index 0 upward in select-list order.
            ReDim s_Col_data(dt_P_emddaityo_kk.Columns.Count)
            Call ccDbtool.Cut_All_String(dt_P_emddaityo_kk, s_Col_type, i_P_row, s_Col_data)
            ' Copies by fixed position, which only lines up for a table produced by
            ' emddaityo_kk_Select; an exception part way leaves earlier fields updated and later
            ' ones unchanged.
            s_commember_id = s_Col_data(0)                          '基幹連携会員ＩＤ
            s_comkyk_cd = s_Col_data(1)                             '連結会社コード
            s_combmn_cd = s_Col_data(2)                             '部門コード
            s_comkoknm_knj = s_Col_data(3)                          '連結会社―顧客名漢字（全角漢字）
            s_comkoknm_kna = s_Col_data(4)                          '連結会社―顧客名（全角カナ）
            s_combmnnm_knj = s_Col_data(5)                          '部門漢字名（全角漢字）
            s_combmnnm_kna = s_Col_data(6)                          '部門カナ名（全角カナ）

            s_combmn_zip = s_Col_data(7)                            '部門郵便番号（半角）
            s_combmn_tel = s_Col_data(8)                            '部門電話番号（半角）
            s_combmn_intel = s_Col_data(9)                          '内線番号（半角）
            s_combmn_fax = s_Col_data(10)                           '部門FAX番号（半角）
            s_combmnken_jis = s_Col_data(11)                        '都道府県コード（JIS）
            s_combmnshiku_jis = s_Col_data(12)                      '市郡コード（JIS）
            s_combmnhojo_jis = s_Col_data(13)                       '町郡コード（JIS）
            s_combmnchome_jis = s_Col_data(14)                      '丁目コード（JIS）
            s_combmnadrban_num = s_Col_data(15)                     '住所番地数値（半角）
            s_combmnadrgo_num = s_Col_data(16)                      '住所号数値（半角）
            s_combmnbldgnm_knj = s_Col_data(17)                     'ビル名・マンション名・テナント名（全角）
            s_combmnbidgnm_kna = s_Col_data(18)                     'ビル名・マンション名・テナント名（半角）
            s_combmn_uncin_kbn = s_Col_data(19)                     '数1 00、数2=01(運賃額改定区分)

            ' Reached only after all twenty fields have been assigned.
            i_ret = 0
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2027")
            i_ret = -1
        Finally

        End Try

end_proc:
        Return (i_ret)
    End Function

End Class
