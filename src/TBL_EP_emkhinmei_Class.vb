' Reads item rows from emkhinmei paired with the agent rows of emddaityo_kk and exposes one joined
' row at a time through sixteen public string fields. emkhinmei_Select_Com runs the query into a
' caller's DataTable. When rows come back, it also records their column types in s_Col_type.
' emkhinmei_Get then copies a chosen row into the fields using those types. The select list, the
' sort keys and the positional mapping in Cut_All_String have to stay in step. Failures appear as
' message boxes and as DB_NG or -1 return codes.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports DORVETIX.DBTOOL
Imports Byd.Connection

Imports System.Text

Public Class TBL_EP_emkhinmei_Class
    '=======================================================================
    '　　発行番号　：　420107Z
    '
    '　　コピー　：　TBL_emkkiji_Class
    '
    '　　連結会社毎品名
    '=======================================================================

    ' この行は削除、修正できません

    Public ccDbtool As cDBTOOL = Nothing
    ''' <summary>
    ''' Column types from the most recent non-empty select; Cut_All_String passes them back to
    ''' ccDbtool, so a Get must follow a Select with the same column layout.
    ''' </summary>
    Private s_Col_type() As String

    ''' <summary>
    ''' The first three fields receive the emddaityo_kk values from the query, not the emkhinmei
    ''' row's own company and department codes.
    ''' </summary>
    Public s_commember_id As String = Nothing                       '基幹連携会員ＩＤ
    Public s_comkyk_cd As String = Nothing                          '連結会社コード
    Public s_combmn_cd As String = Nothing                          '部門コード
    Public s_hinmei_cd As String = Nothing                          '品名コード
    Public s_hinmei_knj As String = Nothing                         '品名（全角漢字）
    Public s_hinmei_kna As String = Nothing                         '品名（全角カナ）
    Public s_juryo As String = Nothing                              '重量KG*予備
    Public s_youseki As String = Nothing                            '容積
    Public s_unchin_juryo As String = Nothing                       '運賃重量
    Public s_tanka As String = Nothing                              '単価
    Public s_hin_warimashi As String = Nothing                      '品ワリ増
    Public s_big_warimashi As String = Nothing                      'BIG枠ワリ増
    Public s_kosu_henkanmae As String = Nothing                     '箇数（換算前）
    Public s_kosu_henkango As String = Nothing                      '個数（換算後）
    Public s_toroku_ymd As String = Nothing                         '登録日付（YYYYMMDD）
    Public s_koshin_ymd As String = Nothing                         '更新日付（YYYYMMDD）

    ''' <summary>
    ''' Only keeps the helper; all queries and conversions in the class go through it.
    ''' </summary>
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)

        Try
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2040")
        End Try
    End Sub

    '*********************************************************************************
    '機能：クラスの終了処理
    '
    '*引数 なし
    '*戻り値 終了コード
    '*********************************************************************************
    Public Function close() As Integer
        ' Nothing to release; the function always returns 0.
        Try

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2041")
        Finally
        End Try
        Return 0
    End Function

    '''********************************************************************************
    ''''機能：クラス内変数のクリア－処理
    ''''
    ''''*引数 なし
    ''''*戻り値 なし
    ''''********************************************************************************
    Public Sub Clear()
        ' Resets the fields to empty strings, not to their initial Nothing.
        Try

            s_commember_id = ""                     '基幹連携会員ＩＤ
            s_comkyk_cd = ""                        '連結会社コード
            s_combmn_cd = ""                        '部門コード
            s_hinmei_cd = ""                        '品名コード
            s_hinmei_knj = ""                       '品名（全角漢字）
            s_hinmei_kna = ""                       '品名（全角カナ）
            s_juryo = ""                            '重量KG*予備
            s_youseki = ""                          '容積
            s_unchin_juryo = ""                     '運賃重量
            s_tanka = ""                            '単価
            s_hin_warimashi = ""                    '品ワリ増
            s_big_warimashi = ""                    'BIG枠ワリ増
            s_kosu_henkanmae = ""                   '箇数（換算前）
            s_kosu_henkango = ""                    '個数（換算後）
            s_toroku_ymd = ""                       '登録日付（YYYYMMDD）
            s_koshin_ymd = ""                       '更新日付（YYYYMMDD）

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2042")
        End Try
    End Sub

    '''********************************************************************************
    ''' <summary>
    ''' 機能：emkhinmeiからＤＢ検索条件に該当するレコードを取得する
    ''' </summary>
    ''' <param name="dt_P_emkhinmei">
    ''' emkhinmeiから該当するレコードを取得する
    ''' </param>
    ''' <returns>終了コード</returns>
    '''<remarks></remarks>
    '''********************************************************************************
    Public Function emkhinmei_Select_Com(ByRef dt_P_emkhinmei As DataTable) As Integer
        ' Returns the row count when rows come back, DB_NG on a helper failure or exception, and
        ' -1 when the count is neither positive nor at or below DB_NG.
        Dim i_ret As Integer = 0
        Dim sSql As StringBuilder = New StringBuilder
        Dim i_cnt As Integer

        i_cnt = 0

        Try
            i_ret = -1
            sSql.Length = 0
            sSql.Append("Select ")
            ' Member, company and department come from emddaityo_kk, so each result row carries
            ' the agent row it was paired with.
            sSql.Append(" [emddaityo_kk].[commember_id],")                      '基幹連携会員ＩＤ
            sSql.Append(" [emddaityo_kk].[comkyk_cd],")                         '連結会社コード
            sSql.Append(" [emddaityo_kk].[combmn_cd],")                         '部門コード
            sSql.Append(" [emkhinmei].[hinmei_cd],")                            '品名コード
            sSql.Append(" [emkhinmei].[hinmei_knj],")                           '品名（全角漢字）
            sSql.Append(" [emkhinmei].[hinmei_kna],")                           '品名（全角カナ）
            sSql.Append(" [emkhinmei].[juryo],")                                '重量KG*予備
            sSql.Append(" [emkhinmei].[youseki],")                              '容積
            sSql.Append(" [emkhinmei].[unchin_juryo],")                         '運賃重量
            sSql.Append(" [emkhinmei].[tanka],")                                '単価
            sSql.Append(" [emkhinmei].[hin_warimashi],")                        '品ワリ増
            sSql.Append(" [emkhinmei].[big_warimashi],")                        'BIG枠ワリ増
            sSql.Append(" [emkhinmei].[kosu_henkanmae],")                       '箇数（換算前）
            sSql.Append(" [emkhinmei].[kosu_henkango],")                        '個数（換算後）
            sSql.Append(" [emkhinmei].[toroku_ymd],")                           '登録日付（YYYYMMDD）
            sSql.Append(" [emkhinmei].[koshin_ymd],")                           '更新日付（YYYYMMDD）
            ' KYK_KBN is '0' when the item's comkyk_cd equals the fixed code also used in the
            ' WHERE clause and '1' otherwise; BMN_KBN does the same for combmn_cd. Both feed the
            ' sort and are never copied into fields.
            sSql.Append(" CASE [emkhinmei].[comkyk_cd] WHEN '0000000000000' THEN '0' ELSE '1' END AS [KYK_KBN],")
            sSql.Append(" CASE [emkhinmei].[combmn_cd] WHEN '0000000000000' THEN '0' ELSE '1' END AS [BMN_KBN]")

            ' The comma join pairs every emkhinmei row with every emddaityo_kk row before
            ' filtering; unlike emddaityo_kk_Select, no validity-date condition limits the
            ' emddaityo_kk side here.
            sSql.Append(" From")
            sSql.Append(" [emkhinmei]")
            sSql.Append(" ,")
            sSql.Append(" [emddaityo_kk]")
            ' Three alternatives: an item on the fixed company code matches every agent row and so
            ' repeats once per agent row; an item with a matching company and the fixed department
            ' code matches every department of that company; an item matching both codes matches
            ' only its own agent row.
            sSql.Append(" Where")
            ' 共通と連結会社共通
            sSql.Append(" ( [emkhinmei].[comkyk_cd] = '0000000000000' ) OR")
            ' 共通と連結会社個別
            sSql.Append(" ( [emkhinmei].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sSql.Append("   [emkhinmei].[combmn_cd] = '0000000000000' ) OR")
            ' 連結会社個別と部門個別
            sSql.Append(" ( [emkhinmei].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sSql.Append("   [emkhinmei].[combmn_cd] = [emddaityo_kk].[combmn_cd] )")
            ' 並び順
            sSql.Append(" Order by ")
            ' For one agent row and one hinmei_cd, the trailing KYK_KBN and BMN_KBN keys put lower
            ' flags first, so an item stored with both codes fixed (0,0) comes before the
            ' company-wide one (1,0), which comes before the department one (1,1).
            sSql.Append(" [emddaityo_kk].[commember_id], ")             '基幹連携会員ＩＤ
            sSql.Append(" [emddaityo_kk].[comkyk_cd], ")                '連結会社コード
            sSql.Append(" [emddaityo_kk].[combmn_cd],")                 '部門コード
            sSql.Append(" [emkhinmei].[hinmei_cd],")                    '品名コード
            ' データの抽出順
            sSql.Append(" [KYK_KBN],")                                  ' 連結会社共通と個別の順
            sSql.Append(" [BMN_KBN]")                                   ' 部門共通と個別の順

            ' SqlSelect fills the ByRef table; a positive result is the row count.
            i_cnt = ccDbtool.SqlSelect(sSql.ToString, dt_P_emkhinmei)
            If (i_cnt <= DB_NG) Then
                i_ret = DB_NG
                GoTo end_proc
            Else
                If (i_cnt > 0) Then
                    ' Types are recorded only for a non-empty result; otherwise s_Col_type keeps
                    ' its earlier contents.
                    Call Cut_Col_type(dt_P_emkhinmei)
                    i_ret = i_cnt
                    GoTo end_proc
                End If
            End If
            i_ret = -1
        Catch ex As Exception
            ' The modal message box holds the caller until dismissed, then DB_NG is returned.
            MsgBox(ex.Message, , "例外発生2043")
            i_ret = DB_NG
        Finally

        End Try

end_proc:

        Return (i_ret)

    End Function
    '****************************************************************************
    '機能：オリジナル型の取得
    '引数：dt_P_emkhinmei   : emkhinmei
    '*****************************************************************************
    Public Sub Cut_Col_type(ByRef dt_P_emkhinmei As DataTable)
        Try
            ' No columns: leave a one-element array and skip the helper call.
            If (dt_P_emkhinmei.Columns.Count <= 0) Then
                ReDim s_Col_type(0)
                Exit Sub
            End If
            ' Upper bound Columns.Count gives one slot more than the columns, 19 slots for the 18
            ' selected columns including KYK_KBN and BMN_KBN.
            ReDim s_Col_type(dt_P_emkhinmei.Columns.Count)
            Call ccDbtool.Cut_Col_Type(dt_P_emkhinmei, s_Col_type)

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2044")
        End Try

    End Sub

    '*********************************************************************************
    '機能：文字列への変換
    '引数：dt_P_emkhinmei  : emkhinmei
    '　　：i_P_row    : 行
    '戻り：0=変換実施(変換終了)
    '*********************************************************************************
    Public Function emkhinmei_Get(ByRef dt_P_emkhinmei As DataTable, ByVal i_P_row As Integer) As Integer
        ' Returns Cut_All_String's code: 0 once the fields are filled, -1 on the guard or a
        ' conversion exception.
        Dim i_ret As Integer = 0

        Try
            i_ret = Cut_All_String(dt_P_emkhinmei, i_P_row)
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2045")
            i_ret = -1
        Finally

        End Try

        Return i_ret
    End Function

    '''*********************************************************************************
    '''機能：文字列への変換
    '''引数：dt_P_emkhinmei    : emkhinmei
    '''　　：i_P_row    : 行
    '''戻り：0=変換終了
    '''*********************************************************************************
    Private Function Cut_All_String(ByRef dt_P_emkhinmei As DataTable, ByVal i_P_row As Integer) As Integer
        Dim i_ret As Integer = 0
        Dim s_Col_data() As String

        Try
            ' Returns -1 without touching the fields when the table has no columns or i_P_row is
            ' above Rows.Count, so the previous row's values remain.
            If ((dt_P_emkhinmei.Columns.Count <= 0) OrElse (dt_P_emkhinmei.Rows.Count < i_P_row)) Then i_ret = -1 : GoTo end_proc

            ' Sized like s_Col_type; positions 16 and 17 receive KYK_KBN and BMN_KBN and are left
            ' unread below.
            ReDim s_Col_data(dt_P_emkhinmei.Columns.Count)
            Call ccDbtool.Cut_All_String(dt_P_emkhinmei, s_Col_type, i_P_row, s_Col_data)
            ' Positional copy that follows the select list; changing the query's column order
            ' means changing these indices.
            s_commember_id = s_Col_data(0)          '基幹連携会員ＩＤ
            s_comkyk_cd = s_Col_data(1)             '連結会社コード
            s_combmn_cd = s_Col_data(2)             '部門コード
            s_hinmei_cd = s_Col_data(3)             '品名コード
            s_hinmei_knj = s_Col_data(4)            '品名（全角漢字）
            s_hinmei_kna = s_Col_data(5)            '品名（全角カナ）
            s_juryo = s_Col_data(6)                 '重量KG*予備
            s_youseki = s_Col_data(7)               '容積
            s_unchin_juryo = s_Col_data(8)          '運賃重量
            s_tanka = s_Col_data(9)                 '単価
            s_hin_warimashi = s_Col_data(10)        '品ワリ増
            s_big_warimashi = s_Col_data(11)        'BIG枠ワリ増
            s_kosu_henkanmae = s_Col_data(12)       '箇数（換算前）
            s_kosu_henkango = s_Col_data(13)        '個数（換算後）
            s_toroku_ymd = s_Col_data(14)           '登録日付（YYYYMMDD）
            s_koshin_ymd = s_Col_data(15)           '更新日付（YYYYMMDD）

            ' Reached only after all sixteen fields are assigned; an exception part way leaves
            ' earlier fields updated and later ones unchanged.
            i_ret = 0
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2046")
            i_ret = -1
        Finally

        End Try

end_proc:
        Return (i_ret)
    End Function

End Class
