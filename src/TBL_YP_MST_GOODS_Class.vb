' Reads goods rows from MST_GOODS through the shared ccDbtool helper and exposes one row at a time
' as the public string fields. MST_GOODS_Select or MST_GOODS_Select_Com fills the caller's
' DataTable. When that table has rows, Cut_Col_type stores per-column type data in s_Col_type for
' later use. MST_GOODS_Get then moves one row into the twenty-three s_ fields via Cut_All_String,
' which needs that stored array, so a select that found rows has to run first. Each method catches
' its own exceptions and shows them in a message box with a numbered caption instead of
' rethrowing.
Imports System.Text
Imports System.Data
Public Class TBL_YP_MST_GOODS_Class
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
    ''' With s_USER_CODE above, these fields receive the row last copied by MST_GOODS_Get, by
    ''' position in the SELECT list: USER_CODE at index 0, the five F_ columns at 6 to 10, INFO01 to
    ''' INFO10 at 11 to 20, and the two dates at 21 and 22.
    ''' </summary>
    Public s_GOODS_CODE As String = Nothing
    Public s_GOODS_NAME As String = Nothing
    Public s_GOODS_PRICE As String = Nothing
    Public s_GOODS_SIZE As String = Nothing
    Public s_GOODS_WEIGHT As String = Nothing
    Public s_GOODS_F_FRAGILE As String = Nothing
    Public s_GOODS_F_PERISHABLES As String = Nothing
    Public s_GOODS_F_BOTTLE As String = Nothing
    Public s_GOODS_F_INVERSE As String = Nothing
    Public s_GOODS_F_STACKS As String = Nothing
    Public s_GOODS_INFO01 As String = Nothing
    Public s_GOODS_INFO02 As String = Nothing
    Public s_GOODS_INFO03 As String = Nothing
    Public s_GOODS_INFO04 As String = Nothing
    Public s_GOODS_INFO05 As String = Nothing
    Public s_GOODS_INFO06 As String = Nothing
    Public s_GOODS_INFO07 As String = Nothing
    Public s_GOODS_INFO08 As String = Nothing
    Public s_GOODS_INFO09 As String = Nothing
    Public s_GOODS_INFO10 As String = Nothing
    Public s_DATE_INSERT As String = Nothing
    Public s_DATE_UPDATE As String = Nothing


    '----------------------------------------------------------------
    ' Function    :   New
    ' Description :　 初期処理と終了処理にアクセス可能
    ' Arguments   :   Nothing
    '----------------------------------------------------------------
    Public Sub New(ByVal c_P_cDbtool As DORVETIX.DBTOOL.cDBTOOL)
        Try
            ' Stores the caller's helper and does nothing else; the helper must be usable by the
            ' time a select is issued.
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3020")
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
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3021")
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
            ' All 23 fields are set to empty strings, not back to Nothing, so a cleared instance
            ' differs from a newly created one.
            s_USER_CODE = ""
            s_GOODS_CODE = ""
            s_GOODS_NAME = ""
            s_GOODS_PRICE = ""
            s_GOODS_SIZE = ""
            s_GOODS_WEIGHT = ""
            s_GOODS_F_FRAGILE = ""
            s_GOODS_F_PERISHABLES = ""
            s_GOODS_F_BOTTLE = ""
            s_GOODS_F_INVERSE = ""
            s_GOODS_F_STACKS = ""
            s_GOODS_INFO01 = ""
            s_GOODS_INFO02 = ""
            s_GOODS_INFO03 = ""
            s_GOODS_INFO04 = ""
            s_GOODS_INFO05 = ""
            s_GOODS_INFO06 = ""
            s_GOODS_INFO07 = ""
            s_GOODS_INFO08 = ""
            s_GOODS_INFO09 = ""
            s_GOODS_INFO10 = ""
            s_DATE_INSERT = ""
            s_DATE_UPDATE = ""
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3022")
        Finally
        End Try
    End Sub

    '----------------------------------------------------------------
    ' Function    :   MST_GOODS_Select
    ' Description :　 会社コード、顧客コードを基にMST_GOODSを取得する
    ' Arguments   :   (ByVal dt_P_MST_GOODS As DataTable) テーブル
    ' Returns     :   -1:データ0件
    '                 件数:データ有り
    '                 -100:異常(Error)
    ' Updates     :   2009/02/20 新規作成
    '----------------------------------------------------------------
    Public Function MST_GOODS_Select(ByRef dt_P_MST_GOODS As DataTable) As Integer
        Dim Ret As Integer = 0
        Dim sb_P_Sql As New StringBuilder
        Dim iret As Integer = 0
        Try
            ' Ret begins at the no-data code; the branch after the query always replaces it.
            Ret = -1
            sb_P_Sql.Length = 0

            ' The position of each column here is the index Cut_All_String reads it from; any
            ' change to this list must be mirrored in that method's assignments.
            sb_P_Sql.Append("Select ")                                  'SQL文作成
            sb_P_Sql.Append(" [MST_GOODS].[USER_CODE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_CODE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_NAME],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_PRICE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_SIZE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_WEIGHT],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_FRAGILE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_PERISHABLES],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_BOTTLE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_INVERSE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_STACKS],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO01],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO02],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO03],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO04],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO05],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO06],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO07],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO08],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO09],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO10],")
            sb_P_Sql.Append(" [MST_GOODS].[DATE_INSERT],")
            sb_P_Sql.Append(" [MST_GOODS].[DATE_UPDATE]")
            sb_P_Sql.Append(" From")
            ' There is no WHERE clause, so every MST_GOODS row is returned.
            sb_P_Sql.Append(" [MST_GOODS]")
            sb_P_Sql.Append(" Order by ")
            ' Sorting by USER_CODE and then GOODS_CODE fixes which record a given row index refers
            ' to in MST_GOODS_Get.
            sb_P_Sql.Append(" [MST_GOODS].[USER_CODE], ")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_CODE] ")

            ' A count at or below DB_NG is reported as failure, a positive count is returned as
            ' the row total, and zero becomes the no-data code.
            iret = ccDbtool.SqlSelect(sb_P_Sql.ToString, dt_P_MST_GOODS)   'SQL文発行からテーブルの取得
            If iret <= DB_NG Then                       'SQL発行に失敗した場合
                Ret = DB_NG                              '終了コード(異常)
            ElseIf iret > 0 Then                       'テーブルデータが有る場合
                ' s_Col_type is rebuilt only for a non-empty result; a select that finds nothing
                ' keeps the array from the earlier call.
                Call Cut_Col_type(dt_P_MST_GOODS)
                Ret = iret                                 '終了コード(データ有り):件数
            Else                                            'テーブルデータが無い場合
                Ret = -1                              '終了コード(データ無し)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3023")
            ' Exceptions are mapped to DB_NG as well, so callers see the same code for a thrown
            ' error and a failed query.
            Ret = DB_NG                                  '終了コード(異常)
        Finally
        End Try
        Return (Ret)
    End Function

    '----------------------------------------------------------------
    ' Function    :   MST_GOODS_Select_Com
    ' Description :　 担当者コードを基にMST_GOODSを取得する
    ' Arguments   :   (ByVal dt_P_MST_GOODS As DataTable) テーブル
    ' Returns     :   -1:データ0件
    '                 件数:データ有り
    '                 -100:異常(Error)
    ' Updates     :   2009/02/20 新規作成
    '----------------------------------------------------------------
    Public Function MST_GOODS_Select_Com(ByRef dt_P_MST_GOODS As DataTable) As Integer
        Dim Ret As Integer = 0
        Dim sb_P_Sql As New StringBuilder
        Dim iret As Integer = 0
        Try
            Ret = -1
            sb_P_Sql.Length = 0

            ' Keeps the 23-column layout of MST_GOODS_Select, taking USER_CODE from MST_USER
            ' instead, so the same index mapping in Cut_All_String serves both queries.
            sb_P_Sql.Append("Select ")                                  'SQL文作成
            sb_P_Sql.Append(" [MST_USER].[USER_CODE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_CODE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_NAME],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_PRICE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_SIZE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_WEIGHT],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_FRAGILE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_PERISHABLES],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_BOTTLE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_INVERSE],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_F_STACKS],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO01],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO02],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO03],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO04],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO05],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO06],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO07],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO08],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO09],")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_INFO10],")
            sb_P_Sql.Append(" [MST_GOODS].[DATE_INSERT],")
            sb_P_Sql.Append(" [MST_GOODS].[DATE_UPDATE]")
            sb_P_Sql.Append(" From")
            sb_P_Sql.Append(" [MST_GOODS],")
            sb_P_Sql.Append(" [MST_USER]")
            sb_P_Sql.Append(" Order by ")
            ' The first sort key is the MST_USER.USER_CODE value that fills index 0.
            sb_P_Sql.Append(" [MST_USER].[USER_CODE], ")
            sb_P_Sql.Append(" [MST_GOODS].[GOODS_CODE] ")

            ' Same result handling as MST_GOODS_Select: failure, row count, or the no-data code.
            iret = ccDbtool.SqlSelect(sb_P_Sql.ToString, dt_P_MST_GOODS)   'SQL文発行からテーブルの取得
            If iret <= DB_NG Then                       'SQL発行に失敗した場合
                Ret = DB_NG                              '終了コード(異常)
            ElseIf iret > 0 Then                       'テーブルデータが有る場合
                ' Column type data is stored only when rows came back.
                Call Cut_Col_type(dt_P_MST_GOODS)
                Ret = iret                                 '終了コード(データ有り):件数
            Else                                            'テーブルデータが無い場合
                Ret = -1                              '終了コード(データ無し)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3024")
            Ret = DB_NG                                  '終了コード(異常)
        Finally
        End Try
        Return (Ret)
    End Function
    '----------------------------------------------------------------
    ' Function    :   Cut_Col_type
    ' Description :　 取得したDataTableの行または列のカラム数分だけ
    '                 配列を宣言し変数に代入する
    ' Arguments   :   ByRef dt_P_MST_GOODS, DataTable
    ' Returns     :   Nothing
    '----------------------------------------------------------------
    Public Sub Cut_Col_type(ByRef dt_P_MST_GOODS As DataTable)
        Try

            ' A table without columns gets a single-slot array, and ccDbtool is skipped.
            If (dt_P_MST_GOODS.Columns.Count <= 0) Then  '0列の場合は
                ReDim s_Col_type(0)
            Else
                ' The upper bound equals the column count, so 23 columns give 24 slots (0 to 22
                ' used plus one more). The array goes to ccDbtool.Cut_Col_Type and stays in
                ' s_Col_type for Cut_All_String.
                ReDim s_Col_type(dt_P_MST_GOODS.Columns.Count)
                Call ccDbtool.Cut_Col_Type(dt_P_MST_GOODS, s_Col_type)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3025")
        Finally
        End Try
    End Sub

    '----------------------------------------------------------------
    ' Function    :   MST_GOODS_Get
    ' Description :   取得下DataTableをデータセット
    ' Arguments   :   ByVal dt_P_MST_GOODS
    ' Returns     :   0:正常 -1:異常
    '----------------------------------------------------------------
    Public Function MST_GOODS_Get(ByRef dt_P_MST_GOODS As DataTable, ByVal i_P_row As Integer) As Integer
        Dim Ret As Integer = 0
        Try

            ' Passes straight through to Cut_All_String; its 0 or -1 comes back unchanged, and an
            ' exception in the call also gives -1.
            Ret = Cut_All_String(dt_P_MST_GOODS, i_P_row)
            Return (Ret)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3026")
            Ret = -1
            Return (Ret)
        Finally
        End Try

    End Function

    '----------------------------------------------------------------------
    ' Function    :   Cut_All_String
    ' Description :   取得下DataTableをデータセット
    ' Arguments   :   ByRef dt_P_MST_GOODS, 
    ' Returns     :   0:正常 -1:異常
    '----------------------------------------------------------------------
    Private Function Cut_All_String(ByRef dt_P_MST_GOODS As DataTable, ByVal i_P_row As Integer) As Integer
        Dim Ret As Integer = 0

        Try

            ' Refuses, with -1 and no field changes, a table without columns or a row number above
            ' Rows.Count; with 10 rows, row 11 is rejected.
            If (dt_P_MST_GOODS.Columns.Count <= 0) OrElse (dt_P_MST_GOODS.Rows.Count < i_P_row) Then
                Ret = -1
                'Err_Msg.配列を外れている場合:
                Return (Ret)
            Else
                ' Built with the same upper bound as s_Col_type, so 23 columns give indexes 0 to
                ' 23, of which 0 to 22 are read below.
                Dim s_Col_Data(dt_P_MST_GOODS.Columns.Count) As String
                ' Uses the type data saved by the most recent select, so the table given here
                ' should be the one that select returned.
                Call ccDbtool.Cut_All_String(dt_P_MST_GOODS, s_Col_type, i_P_row, s_Col_Data)
                ' Index order matches the SELECT list. If the table has fewer than 23 columns, the
                ' higher indexes fall outside the array, and the Catch converts the exception into
                ' -1.
                s_USER_CODE = s_Col_Data(0)
                s_GOODS_CODE = s_Col_Data(1)
                s_GOODS_NAME = s_Col_Data(2)
                s_GOODS_PRICE = s_Col_Data(3)
                s_GOODS_SIZE = s_Col_Data(4)
                s_GOODS_WEIGHT = s_Col_Data(5)
                s_GOODS_F_FRAGILE = s_Col_Data(6)
                s_GOODS_F_PERISHABLES = s_Col_Data(7)
                s_GOODS_F_BOTTLE = s_Col_Data(8)
                s_GOODS_F_INVERSE = s_Col_Data(9)
                s_GOODS_F_STACKS = s_Col_Data(10)
                s_GOODS_INFO01 = s_Col_Data(11)
                s_GOODS_INFO02 = s_Col_Data(12)
                s_GOODS_INFO03 = s_Col_Data(13)
                s_GOODS_INFO04 = s_Col_Data(14)
                s_GOODS_INFO05 = s_Col_Data(15)
                s_GOODS_INFO06 = s_Col_Data(16)
                s_GOODS_INFO07 = s_Col_Data(17)
                s_GOODS_INFO08 = s_Col_Data(18)
                s_GOODS_INFO09 = s_Col_Data(19)
                s_GOODS_INFO10 = s_Col_Data(20)
                s_DATE_INSERT = s_Col_Data(21)
                s_DATE_UPDATE = s_Col_Data(22)
                Ret = 0
                Return (Ret)
            End If
        Catch ex As Exception
            ' A failure partway through the assignments leaves earlier fields already overwritten,
            ' so the object may hold a mix of the old and new rows.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生3027")
            Ret = -1
            Return (Ret)
        Finally
        End Try
    End Function

End Class
