' Reads article rows from emkkiji paired with the agent rows of emddaityo_kk and exposes one row
' at a time through seven public string fields. emkkiji_Select_Com fills a caller's DataTable. On
' a non-empty result, it also records the column types in s_Col_type. emkkiji_Get then converts a
' chosen row with those types and copies it into the fields by position. Calls therefore need
' Select before Get on the same table. Errors surface as message boxes and as DB_NG or -1 return
' codes.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports DORVETIX.DBTOOL
Imports Byd.Connection

Imports System.Text

Public Class TBL_EP_emkkiji_Class
    '=======================================================================
    '　　発行番号　：　420107Z
    '
    '　　コピー　：　TBL_emkkiji_Class
    '
    '　　連結会社毎管理記事
    '=======================================================================

    ' この行は削除、修正できません

    Public ccDbtool As cDBTOOL = Nothing
    ''' <summary>
    ''' Column types of the last non-empty select, handed back to ccDbtool by Cut_All_String.
    ''' </summary>
    Private s_Col_type() As String

    ''' <summary>
    ''' Member, company and department come from the emddaityo_kk side of the query, not from the
    ''' emkkiji row.
    ''' </summary>
    Public s_commember_id As String = Nothing                       '基幹連携会員ＩＤ
    Public s_comkyk_cd As String = Nothing                          '連結会社コード
    Public s_combmn_cd As String = Nothing                          '部門コード
    Public s_kiji_cd As String = Nothing                            '記事コード
    Public s_kiji As String = Nothing                               '記事
    Public s_toroku_ymd As String = Nothing                         '登録日付（YYYYMMDD）
    Public s_koshin_ymd As String = Nothing                         '更新日付（YYYYMMDD）

    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)

        Try
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2060")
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
            MsgBox(ex.Message, , "例外発生2061")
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
        ' Resets the fields to empty strings rather than to their initial Nothing.
        Try

            s_commember_id = ""                     '基幹連携会員ＩＤ
            s_comkyk_cd = ""                        '連結会社コード
            s_combmn_cd = ""                        '部門コード
            s_kiji_cd = ""                          '記事コード
            s_kiji = ""                             '記事
            s_toroku_ymd = ""                       '登録日付（YYYYMMDD）
            s_koshin_ymd = ""                       '更新日付（YYYYMMDD）

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2062")
        End Try
    End Sub

    '''********************************************************************************
    ''' <summary>
    ''' 機能：emkkijiからＤＢ検索条件に該当するレコードを取得する
    ''' </summary>
    ''' <param name="dt_P_emkkiji">
    ''' emkkijiから該当するレコードを取得する
    ''' </param>
    ''' <returns>終了コード</returns>
    '''<remarks></remarks>
    '''********************************************************************************
    Public Function emkkiji_Select_Com(ByRef dt_P_emkkiji As DataTable) As Integer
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
            ' Seven columns with no computed sort flags; their order fixes positions 0 to 6 used
            ' in Cut_All_String.
            sSql.Append(" [emddaityo_kk].[commember_id],")              '基幹連携会員ＩＤ
            sSql.Append(" [emddaityo_kk].[comkyk_cd],")                 '連結会社コード
            sSql.Append(" [emddaityo_kk].[combmn_cd],")                 '部門コード
            sSql.Append(" [emkkiji].[kiji_cd],")                        '記事コード
            sSql.Append(" [emkkiji].[kiji],")                           '記事
            sSql.Append(" [emkkiji].[toroku_ymd],")                     '登録日付（YYYYMMDD）
            sSql.Append(" [emkkiji].[koshin_ymd]")                      '更新日付（YYYYMMDD）

            ' The comma join is filtered by the OR conditions: an article on the fixed company
            ' code matches every emddaityo_kk row, a company-wide article matches every department
            ' of its company, and a department article matches only its own agent row; no
            ' validity-date filter applies to emddaityo_kk.
            sSql.Append(" From")
            sSql.Append(" [emkkiji],")
            sSql.Append(" [emddaityo_kk]")
            sSql.Append(" Where")
            ' 共通と連結会社共通
            sSql.Append(" ( [emkkiji].[comkyk_cd] = '0000000000000' ) OR")
            ' 共通と連結会社個別
            sSql.Append(" ( [emkkiji].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sSql.Append("   [emkkiji].[combmn_cd] = '0000000000000' ) OR")
            ' 連結会社個別と部門個別
            sSql.Append(" ( [emkkiji].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sSql.Append("   [emkkiji].[combmn_cd] = [emddaityo_kk].[combmn_cd] )")
            ' 並び順
            sSql.Append(" Order by ")
            ' Sorting ends at kiji_cd with no flag columns, so when several scopes share one
            ' kiji_cd for the same agent row, their relative order is not set by this query.
            sSql.Append(" [emddaityo_kk].[commember_id], ")             '基幹連携会員ＩＤ
            sSql.Append(" [emddaityo_kk].[comkyk_cd], ")                '連結会社コード
            sSql.Append(" [emddaityo_kk].[combmn_cd],")                 '部門コード
            sSql.Append(" [emkkiji].[kiji_cd] ")                        '記事コード

            ' SqlSelect fills the ByRef table; a positive result is the row count.
            i_cnt = ccDbtool.SqlSelect(sSql.ToString, dt_P_emkkiji)
            If (i_cnt <= DB_NG) Then
                i_ret = DB_NG
                GoTo end_proc
            Else
                If (i_cnt > 0) Then
                    ' Types are recorded only for a non-empty result; otherwise s_Col_type keeps
                    ' its earlier contents.
                    Call Cut_Col_type(dt_P_emkkiji)
                    i_ret = i_cnt
                    GoTo end_proc
                End If
            End If
            i_ret = -1
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2063")
            i_ret = DB_NG
        Finally

        End Try

end_proc:

        Return (i_ret)

    End Function
    '****************************************************************************
    '機能：オリジナル型の取得
    '引数：dt_P_emkkiji   : emkkiji
    '*****************************************************************************
    Public Sub Cut_Col_type(ByRef dt_P_emkkiji As DataTable)
        Try
            If (dt_P_emkkiji.Columns.Count <= 0) Then
                ReDim s_Col_type(0)
                Exit Sub
            End If
            ' Upper bound equals the column count, so 7 columns give 8 slots.
            ReDim s_Col_type(dt_P_emkkiji.Columns.Count)
            Call ccDbtool.Cut_Col_Type(dt_P_emkkiji, s_Col_type)

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2064")
        End Try

    End Sub

    '*********************************************************************************
    '機能：文字列への変換
    '引数：dt_P_emkkiji  : emkkiji
    '　　：i_P_row    : 行
    '戻り：0=変換実施(変換終了)
    '*********************************************************************************
    Public Function emkkiji_Get(ByRef dt_P_emkkiji As DataTable, ByVal i_P_row As Integer) As Integer
        ' Returns Cut_All_String's code: 0 once the fields are filled, -1 on the guard or a
        ' conversion exception.
        Dim i_ret As Integer = 0

        Try
            i_ret = Cut_All_String(dt_P_emkkiji, i_P_row)
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2065")
            i_ret = -1
        Finally

        End Try

        Return i_ret
    End Function

    '''*********************************************************************************
    '''機能：文字列への変換
    '''引数：dt_P_emkkiji    : emkkiji
    '''　　：i_P_row    : 行
    '''戻り：0=変換終了
    '''*********************************************************************************
    Private Function Cut_All_String(ByRef dt_P_emkkiji As DataTable, ByVal i_P_row As Integer) As Integer
        Dim i_ret As Integer = 0
        Dim s_Col_data() As String

        Try
            ' Returns -1 without touching the fields when the table has no columns or i_P_row is
            ' above Rows.Count.
            If ((dt_P_emkkiji.Columns.Count <= 0) OrElse (dt_P_emkkiji.Rows.Count < i_P_row)) Then i_ret = -1 : GoTo end_proc

            ' Eight slots for seven columns; index 7 is never read.
            ReDim s_Col_data(dt_P_emkkiji.Columns.Count)
            Call ccDbtool.Cut_All_String(dt_P_emkkiji, s_Col_type, i_P_row, s_Col_data)
            ' Positional copy matching the select list; an exception part way leaves earlier
            ' fields updated.
            s_commember_id = s_Col_data(0)          '基幹連携会員ＩＤ
            s_comkyk_cd = s_Col_data(1)             '連結会社コード
            s_combmn_cd = s_Col_data(2)             '部門コード
            s_kiji_cd = s_Col_data(3)               '記事コード
            s_kiji = s_Col_data(4)                  '記事
            s_toroku_ymd = s_Col_data(5)            '登録日付（YYYYMMDD）
            s_koshin_ymd = s_Col_data(6)            '更新日付（YYYYMMDD）

            ' Reached only after all seven fields have been assigned.
            i_ret = 0
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生2066")
            i_ret = -1
        Finally

        End Try

end_proc:
        Return (i_ret)
    End Function

End Class
