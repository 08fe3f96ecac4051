' Reads customer rows from MST_CUST through the shared ccDbtool helper and exposes one row at a
' time as the public string fields. A caller first runs MST_CUST_Select or MST_CUST_Select_Com to
' fill a DataTable. When rows come back, Cut_Col_type stores per-column type data in s_Col_type.
' MST_CUST_Get then copies a chosen row into the eighteen s_ fields through Cut_All_String, which
' passes that stored array to ccDbtool, so a successful select must come before any Get. Each
' method catches its own exceptions and shows the message in a box with a numbered caption instead
' of rethrowing.
Imports System.Text
Imports System.Data
Public Class TBL_YP_MST_CUST_Class
    '----------------------------------------------------------------
    ' クラス宣言
    '----------------------------------------------------------------
    Public ccDbtool As DORVETIX.DBTOOL.cDBTOOL = Nothing '自クラス

    '----------------------------------------------------------------
    'ローカル定数宣言
    '同時に変数を使用する場合は、その変数が実際に使われている場所で扱ってください。
    '----------------------------------------------------------------

    '----------------------------------------------------------------
    'ローカル変数宣言
    '同時に変数を使用する場合は、その変数が実際に使われている場所で扱ってください。
    '----------------------------------------------------------------
    Private s_Col_type() As String

    '----------------------------------------------------------------
    'パブリック変数宣言
    '----------------------------------------------------------------
    Public s_USER_CODE As String = Nothing
    ''' <summary>
    ''' Together with s_USER_CODE above, these fields hold the row last copied by MST_CUST_Get, each
    ''' filled by its position in the SELECT column list, from USER_CODE at index 0 to DATE_UPDATE
    ''' at index 17.
    ''' </summary>
    Public s_CUST_LONG_CODE As String = Nothing
    Public s_CUST_CODE As String = Nothing
    Public s_CUST_SUB_NO As String = Nothing
    Public s_CUST_FLG As String = Nothing
    Public s_CUST_NAME As String = Nothing
    Public s_CUST_HONORIFIC_CODE As String = Nothing
    Public s_CUST_KANA_NAME As String = Nothing
    Public s_CUST_POST_CODE As String = Nothing
    Public s_CUST_ADDRESS As String = Nothing
    Public s_CUST_TEL As String = Nothing
    Public s_CUST_MAIL_ADDRESS As String = Nothing
    Public s_CUST_GROUP As String = Nothing
    Public s_CUST_MEMBER_ID As String = Nothing
    Public s_CUST_NOTICE_H_FLG As String = Nothing
    Public s_CUST_NOTICE_E_FLG As String = Nothing
    Public s_DATE_INSERT As String = Nothing
    Public s_DATE_UPDATE As String = Nothing


    '----------------------------------------------------------------
    ' Function    :   New
    ' Description :　 初期処理と終了処理にアクセス可能
    ' Arguments   :   Nothing
    '----------------------------------------------------------------
    Public Sub New(ByVal c_P_cDbtool As DORVETIX.DBTOOL.cDBTOOL)
        Try
            ' Only keeps the caller's helper; nothing is opened or queried here, so the helper
            ' must already be ready for SqlSelect when a select is called.
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3000")
        Finally
        End Try
    End Sub

    '----------------------------------------------------------------
    ' Function    :   Close
    ' Description :   終了処理
    ' Arguments   :   Nothing
    ' Returns      :   Success         0 
    'Updates
    '----------------------------------------------------------------
    Public Function close() As Integer
        Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3001")
        Finally
        End Try
        Return (0)
    End Function

    '----------------------------------------------------------------
    ' Function    :   Clear
    ' Description :   クリアー処理
    ' Arguments   :   Nothing
    ' Returns      :   Nonthing
    'Updates
    '----------------------------------------------------------------
    Public Sub Clear()
        Try
            ' Every field becomes an empty string rather than Nothing, so after Clear a caller
            ' sees "" where a new instance would still hold Nothing.
            s_USER_CODE = ""
            s_CUST_LONG_CODE = ""
            s_CUST_CODE = ""
            s_CUST_SUB_NO = ""
            s_CUST_FLG = ""
            s_CUST_NAME = ""
            s_CUST_HONORIFIC_CODE = ""
            s_CUST_KANA_NAME = ""
            s_CUST_POST_CODE = ""
            s_CUST_ADDRESS = ""
            s_CUST_TEL = ""
            s_CUST_MAIL_ADDRESS = ""
            s_CUST_GROUP = ""
            s_CUST_MEMBER_ID = ""
            s_CUST_NOTICE_H_FLG = ""
            s_CUST_NOTICE_E_FLG = ""
            s_DATE_INSERT = ""
            s_DATE_UPDATE = ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3002")
        Finally
        End Try
    End Sub

    '----------------------------------------------------------------
    ' Function    :   MST_CUST_Select
    ' Description :　 会社コード、顧客コードを基にMST_CUSTを取得する
    ' Arguments   :   (ByVal dt_P_MST_CUST As DataTable) テーブル
    ' Returns     :   -1:データ0件
    '                 件数:データ有り
    '                 -100:異常(Error)
    ' Updates     :   2009/01/30 新規作成
    '----------------------------------------------------------------
    Public Function MST_CUST_Select(ByRef dt_P_MST_CUST As DataTable) As Integer
        Dim Ret As Integer = 0
        Dim sb_P_Sql As New StringBuilder
        Dim iret As Integer = 0
        Try
            ' Ret starts at the no-data code and is overwritten by exactly one of the three
            ' branches after the query.
            Ret = -1
            sb_P_Sql.Length = 0
            ' The order of this column list fixes the index each value gets in Cut_All_String;
            ' adding, removing or moving a column needs the same change in that mapping.
            sb_P_Sql.Append("Select ")                                  'SQL文作成
            sb_P_Sql.Append(" [MST_CUST].[USER_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_LONG_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_SUB_NO],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_FLG],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_NAME],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_HONORIFIC_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_KANA_NAME],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_POST_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_ADDRESS],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_TEL],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_MAIL_ADDRESS],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_GROUP],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_MEMBER_ID],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_NOTICE_H_FLG],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_NOTICE_E_FLG],")
            sb_P_Sql.Append(" [MST_CUST].[DATE_INSERT],")
            sb_P_Sql.Append(" [MST_CUST].[DATE_UPDATE]")
            sb_P_Sql.Append(" From")
            sb_P_Sql.Append(" [MST_CUST]")
            sb_P_Sql.Append(" Where")
            ' CUST_FLG is compared with quoted literals, so the range test is done on text: a row
            ' holding '2' is kept, while '0' or '4' is dropped.
            sb_P_Sql.Append(" [MST_CUST].[CUST_FLG] >= '1' AND")
            sb_P_Sql.Append(" [MST_CUST].[CUST_FLG] <= '3'")
            sb_P_Sql.Append(" Order by ")
            ' Rows are sorted by USER_CODE and then CUST_LONG_CODE, so the row index later passed
            ' to MST_CUST_Get follows this order.
            sb_P_Sql.Append(" [MST_CUST].[USER_CODE], ")
            sb_P_Sql.Append(" [MST_CUST].[CUST_LONG_CODE] ")
            ' The helper's count decides the result: at or below DB_NG means failure, above zero
            ' is the number of rows returned to the caller, and zero falls through to the no-data
            ' code.
            iret = ccDbtool.SqlSelect(sb_P_Sql.ToString, dt_P_MST_CUST)   'SQL文発行からテーブルの取得
            If iret <= DB_NG Then                       'SQL発行に失敗した場合
                Ret = DB_NG                              '終了コード(異常)
            ElseIf iret > 0 Then                       'テーブルデータが有る場合
                ' Column type data is refreshed only when rows were found; an empty result leaves
                ' s_Col_type as the previous select left it.
                Call Cut_Col_type(dt_P_MST_CUST)
                Ret = iret                                 '終了コード(データ有り):件数
            Else                                            'テーブルデータが無い場合
                Ret = -1                              '終了コード(データ無し)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3003")
            ' A thrown exception also maps to DB_NG, so the return value does not tell a caught
            ' exception apart from a failed query.
            Ret = DB_NG                                  '終了コード(異常)
        Finally
        End Try
        Return (Ret)
    End Function

    '----------------------------------------------------------------
    ' Function    :   MST_CUST_Select_Com
    ' Description :　 担当者コード、顧客コードを基にMST_CUSTを取得する
    ' Arguments   :   (ByVal dt_P_MST_CUST As DataTable) テーブル
    ' Returns     :   -1:データ0件
    '                 件数:データ有り
    '                 -100:異常(Error)
    ' Updates     :   2009/02/20 新規作成
    '----------------------------------------------------------------
    Public Function MST_CUST_Select_Com(ByRef dt_P_MST_CUST As DataTable) As Integer
        Dim Ret As Integer = 0
        Dim sb_P_Sql As New StringBuilder
        Dim iret As Integer = 0
        Try
            Ret = -1
            sb_P_Sql.Length = 0

            ' Same column list and positions as MST_CUST_Select, except that USER_CODE comes from
            ' MST_USER, so Cut_All_String maps both results the same way.
            sb_P_Sql.Append("Select ")                                  'SQL文作成
            sb_P_Sql.Append(" [MST_USER].[USER_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_LONG_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_SUB_NO],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_FLG],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_NAME],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_HONORIFIC_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_KANA_NAME],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_POST_CODE],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_ADDRESS],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_TEL],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_MAIL_ADDRESS],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_GROUP],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_MEMBER_ID],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_NOTICE_H_FLG],")
            sb_P_Sql.Append(" [MST_CUST].[CUST_NOTICE_E_FLG],")
            sb_P_Sql.Append(" [MST_CUST].[DATE_INSERT],")
            sb_P_Sql.Append(" [MST_CUST].[DATE_UPDATE]")
            sb_P_Sql.Append(" From")
            sb_P_Sql.Append(" [MST_CUST],")
            sb_P_Sql.Append(" [MST_USER]")
            sb_P_Sql.Append(" Where")
            sb_P_Sql.Append(" [MST_CUST].[CUST_FLG] >= '1' AND")
            sb_P_Sql.Append(" [MST_CUST].[CUST_FLG] <= '3'")
            sb_P_Sql.Append(" Order by ")
            ' The first sort key is MST_USER.USER_CODE, the value placed at index 0.
            sb_P_Sql.Append(" [MST_USER].[USER_CODE], ")
            sb_P_Sql.Append(" [MST_CUST].[CUST_LONG_CODE] ")

            iret = ccDbtool.SqlSelect(sb_P_Sql.ToString, dt_P_MST_CUST)   'SQL文発行からテーブルの取得
            If iret <= DB_NG Then                       'SQL発行に失敗した場合
                Ret = DB_NG                              '終了コード(異常)
            ElseIf iret > 0 Then                       'テーブルデータが有る場合
                ' As in MST_CUST_Select, s_Col_type is refreshed only when the query returned
                ' rows.
                Call Cut_Col_type(dt_P_MST_CUST)
                Ret = iret                                 '終了コード(データ有り):件数
            Else                                            'テーブルデータが無い場合
                Ret = -1                              '終了コード(データ無し)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3004")
            Ret = DB_NG                                  '終了コード(異常)
        Finally
        End Try
        Return (Ret)
    End Function
    '----------------------------------------------------------------
    ' Function    :   Cut_Col_type
    ' Description :　 取得したDataTableの行または列のカラム数分だけ
    '                 配列を宣言し変数に代入する
    ' Arguments   :   ByRef dt_P_MST_CUST, DataTable
    ' Returns     :   Nothing
    '----------------------------------------------------------------
    Public Sub Cut_Col_type(ByRef dt_P_MST_CUST As DataTable)
        Try

            ' A table with no columns gets a one-element array, and ccDbtool is not called.
            If (dt_P_MST_CUST.Columns.Count <= 0) Then  '0列の場合は
                ReDim s_Col_type(0)
            Else
                ' ReDim sets the upper bound to the column count, so 18 columns give 19 slots (0
                ' to 18). The array is passed to ccDbtool.Cut_Col_Type and kept in s_Col_type for
                ' later Cut_All_String calls.
                ReDim s_Col_type(dt_P_MST_CUST.Columns.Count)
                Call ccDbtool.Cut_Col_Type(dt_P_MST_CUST, s_Col_type)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3005")
        Finally
        End Try
    End Sub

    '----------------------------------------------------------------
    ' Function    :   MST_CUST_Get
    ' Description :   取得下DataTableをデータセット
    ' Arguments   :   ByVal dt_P_MST_CUST
    ' Returns     :   0:正常 -1:異常
    '----------------------------------------------------------------
    Public Function MST_CUST_Get(ByRef dt_P_MST_CUST As DataTable, ByVal i_P_row As Integer) As Integer
        Dim Ret As Integer = 0
        Try

            ' Only forwards to Cut_All_String and returns its 0 or -1 unchanged; an exception
            ' raised in the call itself also yields -1.
            Ret = Cut_All_String(dt_P_MST_CUST, i_P_row)
            Return (Ret)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3006")
            Ret = -1
            Return (Ret)
        Finally
        End Try

    End Function

    '----------------------------------------------------------------------
    ' Function    :   Cut_All_String
    ' Description :   取得下DataTableをデータセット
    ' Arguments   :   ByRef dt_P_MST_CUST, 
    ' Returns     :   0:正常 -1:異常
    '----------------------------------------------------------------------
    Private Function Cut_All_String(ByRef dt_P_MST_CUST As DataTable, ByVal i_P_row As Integer) As Integer
        Dim Ret As Integer = 0

        Try

            ' Returns -1 without touching any field when the table has no columns or i_P_row is
            ' greater than Rows.Count; for example, with 5 rows, row 6 is refused.
            If (dt_P_MST_CUST.Columns.Count <= 0) OrElse (dt_P_MST_CUST.Rows.Count < i_P_row) Then
                Ret = -1
                'Err_Msg.配列を外れている場合:
                Return (Ret)
            Else
                ' Sized like s_Col_type, with an upper bound equal to the column count, so 18
                ' columns give indexes 0 to 18 while the assignments below read 0 to 17.
                Dim s_Col_Data(dt_P_MST_CUST.Columns.Count) As String
                ' Relies on s_Col_type from the last select, so the table passed here should be
                ' the one that select filled.
                Call ccDbtool.Cut_All_String(dt_P_MST_CUST, s_Col_type, i_P_row, s_Col_Data)
                ' Indexes follow the SELECT column order; a table with fewer than 18 columns makes
                ' a higher index fall outside the array, and the Catch below turns that into -1.
                s_USER_CODE = s_Col_Data(0)
                s_CUST_LONG_CODE = s_Col_Data(1)
                s_CUST_CODE = s_Col_Data(2)
                s_CUST_SUB_NO = s_Col_Data(3)
                s_CUST_FLG = s_Col_Data(4)
                s_CUST_NAME = s_Col_Data(5)
                s_CUST_HONORIFIC_CODE = s_Col_Data(6)
                s_CUST_KANA_NAME = s_Col_Data(7)
                s_CUST_POST_CODE = s_Col_Data(8)
                s_CUST_ADDRESS = s_Col_Data(9)
                s_CUST_TEL = s_Col_Data(10)
                s_CUST_MAIL_ADDRESS = s_Col_Data(11)
                s_CUST_GROUP = s_Col_Data(12)
                s_CUST_MEMBER_ID = s_Col_Data(13)
                s_CUST_NOTICE_H_FLG = s_Col_Data(14)
                s_CUST_NOTICE_E_FLG = s_Col_Data(15)
                s_DATE_INSERT = s_Col_Data(16)
                s_DATE_UPDATE = s_Col_Data(17)
                Ret = 0
                Return (Ret)
            End If
        Catch ex As Exception
            ' If the failure happens partway through the assignments, fields set before it keep
            ' their new values, so Clear may be needed before the fields are trusted again.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3007")
            Ret = -1
            Return (Ret)
        Finally
        End Try
    End Function

End Class
