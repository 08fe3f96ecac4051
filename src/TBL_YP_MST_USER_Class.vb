' Loads every row of MST_USER into a DataTable and copies one chosen row into public string
' fields, one field per selected column. MST_USER_Select runs a fixed query through the cDBTOOL
' helper given to the constructor, sorted by USER_CODE. When that query returns rows, it stores
' the per-column types in s_Col_type through Cut_Col_type. MST_USER_Get then passes the table,
' those stored types and a row index to Cut_All_String, which gets the row as strings and assigns
' them to the fields by position, so Select must run on the same instance before Get. Each method
' catches its own exceptions and shows the message in a MsgBox with a numbered title instead of
' rethrowing, and the data functions then return -1 or DB_NG.
Option Strict On
Option Explicit On

Imports System
Imports System.Text
Imports DORVETIX.DBTOOL
Imports Byd.Connection


''' <summary>
''' Holds one MST_USER row at a time and keeps state between calls, so one object serves a single
''' Select followed by any number of Get calls on the same DataTable, each Get overwriting the
''' fields with the chosen row.
''' </summary>
Public Class TBL_YP_MST_USER_Class

    ''' <summary>
    ''' Helper set by the constructor and used for the query and both conversions; if it is Nothing,
    ''' those calls throw and end in the Catch blocks with a message box and an error result.
    ''' </summary>
    Public ccDbtool As cDBTOOL = Nothing
    ''' <summary>
    ''' Per-column type array written by Cut_Col_type and read by Cut_All_String; it stays Nothing
    ''' until a Select returns rows and is kept afterwards, so it always reflects the last Select
    ''' that found data.
    ''' </summary>
    Dim s_Col_type() As String

    ''' <summary>
    ''' Each public field matches one column of the SELECT list in the same order; it stays Nothing
    ''' until Clear sets it to an empty string or Cut_All_String fills it from a row.
    ''' </summary>
    Public s_USER_CODE As String
    Public s_USER_NAME As String
    Public s_USER_KANA_NAME As String
    Public s_USER_POST_NO As String
    Public s_USER_ADDRESS As String
    Public s_USER_TEL As String
    Public s_USER_EMAIL_ADDRESS As String
    Public s_NOTICE_H_FLG As String
    Public s_NOTICE_E_FLG As String
    Public s_EXPORT_FILTER_DEF As String
    Public s_EXPORT_POST_CHK As String
    Public s_SASI_MODE As String
    Public s_POST_EN_FLG As String
    Public s_POST_SUB As String
    Public s_POST_NAME As String
    Public s_OTHER_FLG As String
    Public s_OTHER_BRC As String
    Public s_CALC_FLG As String
    Public s_CALC_PRT_FLG As String
    Public s_PAY_FLG As String
    Public s_SPECIAL_PRICE As String
    Public s_MONEY_MODE As String
    Public s_AFTER_ADM_NO As String
    Public s_AFTER_ADM_POST As String
    Public s_AFTER_ADM_UNIT As String
    Public s_AFTER_ADM_TEXT As String
    Public s_EXC_FLG As String
    Public s_EXC_TAX_ACCT As String
    Public s_EXC_TAX_CALC As String
    Public s_EXC_P_FLG As String
    Public s_EXC_RCV As String
    Public s_EXC_ACCOUNT_NAME As String
    Public s_EXC_ACCOUNT1 As String
    Public s_EXC_ACCOUNT2 As String
    Public s_EXC_ACCOUNT3 As String
    Public s_EXC_PACCOUNT1 As String
    Public s_EXC_PACCOUNT2 As String
    Public s_EXC_PACCOUNT3 As String
    Public s_EXC_DTS_FLG As String
    Public s_EXC_CM_DATA As String
    Public s_EXC_ORDER_FLG As String
    Public s_EXM_FLG As String
    Public s_EXM_ID As String
    Public s_EXM_USERCODE As String
    Public s_EXM_PASSWORD As String
    Public s_EXM_KPLACE As String
    Public s_EM_SEND_TO_CMB As String
    Public s_EM_SEND_TO_ADR As String
    Public s_EM_SEND_CC_CMB As String
    Public s_EM_SEND_CC_ADR As String
    Public s_EM_SEND_BC_CMB As String
    Public s_EM_SEND_BC_ADR As String
    Public s_EM_SUBJECT_MEMO_1 As String
    Public s_EM_SUBJECT_CBDV_1 As String
    Public s_EM_SUBJECT_CBDV_2 As String
    Public s_EM_SUBJECT_MEMO_2 As String
    Public s_EM_LETTER_MEMO_1 As String
    Public s_EM_LETTER_CBDV_1 As String
    Public s_EM_LETTER_CBDV_2 As String
    Public s_EM_LETTER_MEMO_2 As String
    Public s_EM_LETTER_TXT_01 As String
    Public s_EM_LETTER_TXT_02 As String
    Public s_EM_LETTER_TXT_03 As String
    Public s_EM_LETTER_TXT_04 As String
    Public s_EM_LETTER_TXT_05 As String
    Public s_EM_LETTER_TXT_06 As String
    Public s_EM_LETTER_TXT_07 As String
    Public s_EM_LETTER_TXT_08 As String
    Public s_EM_LETTER_TXT_09 As String
    Public s_EM_LETTER_TXT_10 As String
    Public s_EM_LETTER_CMB_01 As String
    Public s_EM_LETTER_CMB_02 As String
    Public s_EM_LETTER_CMB_03 As String
    Public s_EM_LETTER_CMB_04 As String
    Public s_EM_LETTER_CMB_05 As String
    Public s_EM_LETTER_CMB_06 As String
    Public s_EM_LETTER_CMB_07 As String
    Public s_EM_LETTER_CMB_08 As String
    Public s_EM_LETTER_CMB_09 As String
    Public s_EM_LETTER_CMB_10 As String
    Public s_EM_LETTER_MEMO_3 As String
    Public s_DATE_INSERT As String
    Public s_DATE_UPDATE As String
    Public s_KB_DV_TIME As String
    Public s_SPECIAL_MAIL As String
    Public s_FARE_YOUPACK_FLG As String
    Public s_FARE_YOUMAIL_FLG As String

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="c_P_cDbtool">DBオブジェクト</param>
    ''' <remarks>
    ''' DBオブジェクトを設定します。
    ''' </remarks>
    Public Sub New(ByVal c_P_cDbtool As cDBTOOL)
        ' Only stores the reference; no connection is opened or tested here, so a Nothing argument
        ' is accepted and only fails later when a query method uses it.
        Try
            ccDbtool = c_P_cDbtool

        Catch ex As Exception
            ' Each method uses its own number in the message title (3060 to 3066), which tells
            ' which method raised a displayed error.
            MsgBox(ex.Message, , "例外発生3060")
        End Try


    End Sub

    ''' <summary>
    ''' オブジェクト解放
    ''' </summary>
    ''' <remarks>
    ''' オブジェクト解放
    ''' </remarks>
    Public Function close() As Integer

        ' The Try block is empty, so close releases nothing, does not touch ccDbtool, and always
        ' reaches Return 0.
        Try
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生3061")
        Finally

        End Try
        Return 0
    End Function

    ''' <summary>
    ''' TBL_YP_MST_USERクラス 表示内容情報を初期化します。
    ''' </summary>
    ''' <param></param>
    ''' <remarks>
    ''' メンバ変数をクリアします。
    ''' </remarks>
    Public Sub Clear()
        Try
            ' Every field becomes an empty string rather than Nothing; s_Col_type and ccDbtool are
            ' left unchanged, so a later Get still uses the column types from the last successful
            ' Select.
            s_USER_CODE = ""
            s_USER_NAME = ""
            s_USER_KANA_NAME = ""
            s_USER_POST_NO = ""
            s_USER_ADDRESS = ""
            s_USER_TEL = ""
            s_USER_EMAIL_ADDRESS = ""
            s_NOTICE_H_FLG = ""
            s_NOTICE_E_FLG = ""
            s_EXPORT_FILTER_DEF = ""
            s_EXPORT_POST_CHK = ""
            s_SASI_MODE = ""
            s_POST_EN_FLG = ""
            s_POST_SUB = ""
            s_POST_NAME = ""
            s_OTHER_FLG = ""
            s_OTHER_BRC = ""
            s_CALC_FLG = ""
            s_CALC_PRT_FLG = ""
            s_PAY_FLG = ""
            s_SPECIAL_PRICE = ""
            s_MONEY_MODE = ""
            s_AFTER_ADM_NO = ""
            s_AFTER_ADM_POST = ""
            s_AFTER_ADM_UNIT = ""
            s_AFTER_ADM_TEXT = ""
            s_EXC_FLG = ""
            s_EXC_TAX_ACCT = ""
            s_EXC_TAX_CALC = ""
            s_EXC_P_FLG = ""
            s_EXC_RCV = ""
            s_EXC_ACCOUNT_NAME = ""
            s_EXC_ACCOUNT1 = ""
            s_EXC_ACCOUNT2 = ""
            s_EXC_ACCOUNT3 = ""
            s_EXC_PACCOUNT1 = ""
            s_EXC_PACCOUNT2 = ""
            s_EXC_PACCOUNT3 = ""
            s_EXC_DTS_FLG = ""
            s_EXC_CM_DATA = ""
            s_EXC_ORDER_FLG = ""
            s_EXM_FLG = ""
            s_EXM_ID = ""
            s_EXM_USERCODE = ""
            s_EXM_PASSWORD = ""
            s_EXM_KPLACE = ""
            s_EM_SEND_TO_CMB = ""
            s_EM_SEND_TO_ADR = ""
            s_EM_SEND_CC_CMB = ""
            s_EM_SEND_CC_ADR = ""
            s_EM_SEND_BC_CMB = ""
            s_EM_SEND_BC_ADR = ""
            s_EM_SUBJECT_MEMO_1 = ""
            s_EM_SUBJECT_CBDV_1 = ""
            s_EM_SUBJECT_CBDV_2 = ""
            s_EM_SUBJECT_MEMO_2 = ""
            s_EM_LETTER_MEMO_1 = ""
            s_EM_LETTER_CBDV_1 = ""
            s_EM_LETTER_CBDV_2 = ""
            s_EM_LETTER_MEMO_2 = ""
            s_EM_LETTER_TXT_01 = ""
            s_EM_LETTER_TXT_02 = ""
            s_EM_LETTER_TXT_03 = ""
            s_EM_LETTER_TXT_04 = ""
            s_EM_LETTER_TXT_05 = ""
            s_EM_LETTER_TXT_06 = ""
            s_EM_LETTER_TXT_07 = ""
            s_EM_LETTER_TXT_08 = ""
            s_EM_LETTER_TXT_09 = ""
            s_EM_LETTER_TXT_10 = ""
            s_EM_LETTER_CMB_01 = ""
            s_EM_LETTER_CMB_02 = ""
            s_EM_LETTER_CMB_03 = ""
            s_EM_LETTER_CMB_04 = ""
            s_EM_LETTER_CMB_05 = ""
            s_EM_LETTER_CMB_06 = ""
            s_EM_LETTER_CMB_07 = ""
            s_EM_LETTER_CMB_08 = ""
            s_EM_LETTER_CMB_09 = ""
            s_EM_LETTER_CMB_10 = ""
            s_EM_LETTER_MEMO_3 = ""
            s_DATE_INSERT = ""
            s_DATE_UPDATE = ""
            s_KB_DV_TIME = ""
            s_SPECIAL_MAIL = ""
            s_FARE_YOUPACK_FLG = ""
            s_FARE_YOUMAIL_FLG = ""


        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生3062")
        End Try
    End Sub


    ''' <summary>
    ''' MST_USER 全データ取得処理
    ''' </summary>
    ''' <param name="dt_P_MST_USER">データテーブル
    ''' </param>
    ''' <remarks>
    ''' MST_USERテーブルの全てのデータを取得します。
    ''' </remarks>
    Public Function MST_USER_Select(ByRef dt_P_MST_USER As DataTable) As Integer
        ' i_Ret carries the result to the single assignment at the end of the function, so the
        ' success, no-data, failure and exception paths all return through it.
        Dim i_Ret As Integer = 0
        Dim c_SQL_STRING As StringBuilder = New StringBuilder()

        ' This value never reaches the caller, because the final assignment always replaces it,
        ' including after the Catch.
        MST_USER_Select = 0
        Try
            'エラー用初期戻り値設定
            i_Ret = -1
            c_SQL_STRING.Length = 0
            ' The statement has no parameters and no Where clause, so the whole table is read on
            ' each call and the DataTable passed in receives every user row.
            c_SQL_STRING.Append("Select ")
            ' The order of these 87 columns is the contract with Cut_All_String, which reads
            ' them by position as s_Col_Data(0) to s_Col_Data(86). A new column must be added here,
            ' in Cut_All_String at the matching index, and in Clear. Inserting it in the
            ' middle shifts every later field onto the wrong value.
            c_SQL_STRING.Append( _
                               " [MST_USER].[USER_CODE]," & _
                               " [MST_USER].[USER_NAME]," & _
                               " [MST_USER].[USER_KANA_NAME]," & _
                               " [MST_USER].[USER_POST_NO]," & _
                               " [MST_USER].[USER_ADDRESS]," & _
                               " [MST_USER].[USER_TEL]," & _
                               " [MST_USER].[USER_EMAIL_ADDRESS]," & _
                               " [MST_USER].[NOTICE_H_FLG]," & _
                               " [MST_USER].[NOTICE_E_FLG]," & _
                               " [MST_USER].[EXPORT_FILTER_DEF]," & _
                               " [MST_USER].[EXPORT_POST_CHK]," & _
                               " [MST_USER].[SASI_MODE]," & _
                               " [MST_USER].[POST_EN_FLG]," & _
                               " [MST_USER].[POST_SUB]," & _
                               " [MST_USER].[POST_NAME]," & _
                               " [MST_USER].[OTHER_FLG]," & _
                               " [MST_USER].[OTHER_BRC]," & _
                               " [MST_USER].[CALC_FLG]," & _
                               " [MST_USER].[CALC_PRT_FLG]," & _
                               " [MST_USER].[PAY_FLG]," & _
                               " [MST_USER].[SPECIAL_PRICE]," & _
                               " [MST_USER].[MONEY_MODE]," & _
                               " [MST_USER].[AFTER_ADM_NO]," & _
                               " [MST_USER].[AFTER_ADM_POST]," & _
                               " [MST_USER].[AFTER_ADM_UNIT]," & _
                               " [MST_USER].[AFTER_ADM_TEXT]," & _
                               " [MST_USER].[EXC_FLG]," & _
                               " [MST_USER].[EXC_TAX_ACCT]," & _
                               " [MST_USER].[EXC_TAX_CALC]," & _
                               " [MST_USER].[EXC_P_FLG]," & _
                               " [MST_USER].[EXC_RCV]," & _
                               " [MST_USER].[EXC_ACCOUNT_NAME]," & _
                               " [MST_USER].[EXC_ACCOUNT1]," & _
                               " [MST_USER].[EXC_ACCOUNT2]," & _
                               " [MST_USER].[EXC_ACCOUNT3]," & _
                               " [MST_USER].[EXC_PACCOUNT1]," & _
                               " [MST_USER].[EXC_PACCOUNT2]," & _
                               " [MST_USER].[EXC_PACCOUNT3]," & _
                               " [MST_USER].[EXC_DTS_FLG]," & _
                               " [MST_USER].[EXC_CM_DATA]," & _
                               " [MST_USER].[EXC_ORDER_FLG]," & _
                               " [MST_USER].[EXM_FLG]," & _
                               " [MST_USER].[EXM_ID]," & _
                               " [MST_USER].[EXM_USERCODE]," & _
                               " [MST_USER].[EXM_PASSWORD]," & _
                               " [MST_USER].[EXM_KPLACE]," & _
                               " [MST_USER].[EM_SEND_TO_CMB]," & _
                               " [MST_USER].[EM_SEND_TO_ADR]," & _
                               " [MST_USER].[EM_SEND_CC_CMB]," & _
                               " [MST_USER].[EM_SEND_CC_ADR]," & _
                               " [MST_USER].[EM_SEND_BC_CMB]," & _
                               " [MST_USER].[EM_SEND_BC_ADR]," & _
                               " [MST_USER].[EM_SUBJECT_MEMO_1]," & _
                               " [MST_USER].[EM_SUBJECT_CBDV_1]," & _
                               " [MST_USER].[EM_SUBJECT_CBDV_2]," & _
                               " [MST_USER].[EM_SUBJECT_MEMO_2]," & _
                               " [MST_USER].[EM_LETTER_MEMO_1]," & _
                               " [MST_USER].[EM_LETTER_CBDV_1]," & _
                               " [MST_USER].[EM_LETTER_CBDV_2]," & _
                               " [MST_USER].[EM_LETTER_MEMO_2]," & _
                               " [MST_USER].[EM_LETTER_TXT_01]," & _
                               " [MST_USER].[EM_LETTER_TXT_02]," & _
                               " [MST_USER].[EM_LETTER_TXT_03]," & _
                               " [MST_USER].[EM_LETTER_TXT_04]," & _
                               " [MST_USER].[EM_LETTER_TXT_05]," & _
                               " [MST_USER].[EM_LETTER_TXT_06]," & _
                               " [MST_USER].[EM_LETTER_TXT_07]," & _
                               " [MST_USER].[EM_LETTER_TXT_08]," & _
                               " [MST_USER].[EM_LETTER_TXT_09]," & _
                               " [MST_USER].[EM_LETTER_TXT_10]," & _
                               " [MST_USER].[EM_LETTER_CMB_01]," & _
                               " [MST_USER].[EM_LETTER_CMB_02]," & _
                               " [MST_USER].[EM_LETTER_CMB_03]," & _
                               " [MST_USER].[EM_LETTER_CMB_04]," & _
                               " [MST_USER].[EM_LETTER_CMB_05]," & _
                               " [MST_USER].[EM_LETTER_CMB_06]," & _
                               " [MST_USER].[EM_LETTER_CMB_07]," & _
                               " [MST_USER].[EM_LETTER_CMB_08]," & _
                               " [MST_USER].[EM_LETTER_CMB_09]," & _
                               " [MST_USER].[EM_LETTER_CMB_10]," & _
                               " [MST_USER].[EM_LETTER_MEMO_3]," & _
                               " [MST_USER].[DATE_INSERT]," & _
                               " [MST_USER].[DATE_UPDATE]," & _
                               " [MST_USER].[KB_DV_TIME]," & _
                               " [MST_USER].[SPECIAL_MAIL]," & _
                               " [MST_USER].[FARE_YOUPACK_FLG]," & _
                               " [MST_USER].[FARE_YOUMAIL_FLG]")
            c_SQL_STRING.Append(" From")
            c_SQL_STRING.Append(" [MST_USER]")
            'SQL文構成部
            c_SQL_STRING.Append(" Order by ")
            ' Sorting by USER_CODE fixes the row order, so the row index later passed to
            ' MST_USER_Get walks the users in code order, with index 0 holding the lowest code.
            c_SQL_STRING.Append(" [MST_USER].[USER_CODE]")

            '###############
            Dim i_sqlret As Integer = 0
            ' The helper fills the ByRef DataTable and returns an Integer; the code below treats
            ' values at or below DB_NG as failure and positive values as the number of rows read.
            i_sqlret = ccDbtool.SqlSelect(c_SQL_STRING.ToString(), dt_P_MST_USER)
            ' Example: three users in the table gives 3, the column types are stored, and the
            ' function returns 3 so the caller can loop Get over the rows.
            If (i_sqlret <= DB_NG) Then '該当データ有無検索
                ' On failure Cut_Col_type is skipped, so s_Col_type keeps whatever an earlier
                ' Select stored.
                i_Ret = DB_NG
            Else
                ' With zero rows the result is -1, the same value as the error default set at the
                ' top, and s_Col_type is not refreshed.
                If i_sqlret > 0 Then
                    '項目のタイプを格納
                    Call Cut_Col_type(dt_P_MST_USER)

                    ' ---------------------------------------------------------
                    '           正常時の戻り値を設定
                    '   該当レコード件数を戻り値にセットします。
                    ' ---------------------------------------------------------

                    i_Ret = i_sqlret
                Else
                    'データ無し
                    i_Ret = -1
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生3063")
            ' An exception while building or running the query returns DB_NG, so the caller never
            ' mistakes it for a row count.
            i_Ret = DB_NG
        Finally

        End Try
        MST_USER_Select = i_Ret
    End Function

    ''' <summary>
    ''' 列のタイプを格納します。
    ''' </summary>
    ''' <param name="dt_P_MST_USER">データテーブル</param>
    ''' <remarks>列のタイプを格納します。</remarks>
    Public Sub Cut_Col_type(ByRef dt_P_MST_USER As DataTable)
        Try
            ' A table without columns gets a one-slot array and the helper is not called, so a
            ' later Cut_All_String rejects the table on its own column check.
            If (dt_P_MST_USER.Columns.Count <= 0) Then
                ReDim s_Col_type(0)
                Exit Sub
            End If
            ' ReDim takes an upper bound, so 87 columns gives indexes 0 to 87, one slot more than
            ' there are columns; the array object is handed to the helper, which fills its
            ' elements.
            ReDim s_Col_type(dt_P_MST_USER.Columns.Count)

            ' After this call s_Col_type describes the current table, and Cut_All_String passes it
            ' back to the helper for each row conversion.
            ccDbtool.Cut_Col_Type(dt_P_MST_USER, s_Col_type)

        Catch ex As Exception
            ' This Catch does not reach MST_USER_Select, which still returns the row count, so a
            ' later Get can run with a type array that was resized but never filled.
            MsgBox(ex.Message, , "例外発生3064")
        End Try

    End Sub

    ''' <summary>
    ''' 入出力テーブル文字列取得
    ''' </summary>
    ''' <param name="dt_P_MST_USER">データテーブル
    ''' </param>
    ''' <param name="i_P_row">行
    ''' </param>
    ''' <remarks>
    ''' MST_USERテーブルを文字列に変換します。
    ''' </remarks>
    Public Function MST_USER_Get(ByRef dt_P_MST_USER As DataTable, ByVal i_P_row As Integer) As Integer
        Dim i_Ret As Integer = 0

        Try
            ' Get only delegates; it returns 0 when the fields were filled and -1 on rejected
            ' input or an exception.
            i_Ret = Cut_All_String(dt_P_MST_USER, i_P_row)

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生3065")
            i_Ret = -1
        Finally

        End Try
        MST_USER_Get = i_Ret
    End Function

    ''' <summary>
    ''' DBから取得したデータをフィールドに当てはめます。
    ''' </summary>
    ''' <remarks>
    ''' DBから取得したデータをフィールドに当てはめます。
    ''' </remarks>
    Private Function Cut_All_String(ByRef dt_P_MST_USER As DataTable, ByVal i_P_row As Integer) As Integer
        Dim i_Ret As Integer = 0
        Dim s_Col_Data() As String

        Try
            '項目チェック
            If (dt_P_MST_USER.Columns.Count <= 0 OrElse dt_P_MST_USER.Rows.Count < i_P_row) Then
                ' Returns before any field is assigned, when the table has no columns or i_P_row
                ' is larger than Rows.Count, so the fields keep the values from the previous Get.
                Return -1
            End If

            ' Sized like s_Col_type: Columns.Count is the upper bound, so 87 columns gives slots 0
            ' to 87, and the last slot is never read below.
            ReDim s_Col_Data(dt_P_MST_USER.Columns.Count)
            ' s_Col_Data is filled by position in the SELECT column order. The indexes below only
            ' hold while that list is unchanged.
            ccDbtool.Cut_All_String(dt_P_MST_USER, s_Col_type, i_P_row, s_Col_Data)

            ' Each field takes a fixed index that matches its place in the SELECT list. For
            ' example, a Get with row 2 on the table sorted by user code puts the third user's
            ' code here and that user's name in s_USER_NAME.
            s_USER_CODE = s_Col_Data(0)                                 '作業ユーザーコード
            s_USER_NAME = s_Col_Data(1)                                 '作業ユーザー名
            s_USER_KANA_NAME = s_Col_Data(2)                            '作業ユーザーカナ名
            s_USER_POST_NO = s_Col_Data(3)                              '郵便番号
            s_USER_ADDRESS = s_Col_Data(4)                              '住所
            s_USER_TEL = s_Col_Data(5)                                  '電話番号
            s_USER_EMAIL_ADDRESS = s_Col_Data(6)                        'Eメールアドレス
            s_NOTICE_H_FLG = s_Col_Data(7)                              '通知FLG
            s_NOTICE_E_FLG = s_Col_Data(8)                              'E－mail通知FLG
            s_EXPORT_FILTER_DEF = s_Col_Data(9)                         '抽出時フィルタ初期値
            s_EXPORT_POST_CHK = s_Col_Data(10)                          '備考欄にチェックが入っている場合、郵便物を抽出する
            s_SASI_MODE = s_Col_Data(11)                                '差出人の印刷モード
            s_POST_EN_FLG = s_Col_Data(12)                              '[封筒印刷仕様]追加機能F
            s_POST_SUB = s_Col_Data(13)                                 '差出人1行目
            s_POST_NAME = s_Col_Data(14)                                '自分の名前を差出人として使用する
            s_OTHER_FLG = s_Col_Data(15)                                'その他の印刷項目
            s_OTHER_BRC = s_Col_Data(16)                                'その他の印刷項目入力時改行
            s_CALC_FLG = s_Col_Data(17)                                 '計算書　計算書右下の印刷
            s_CALC_PRT_FLG = s_Col_Data(18)                             '計算書の印刷を行わない
            s_PAY_FLG = s_Col_Data(19)                                  'リストの前払金額の表示欄
            s_SPECIAL_PRICE = s_Col_Data(20)                            '特定料金表挿入　手数料金額以外の額を自動挿入する
            s_MONEY_MODE = s_Col_Data(21)                               '現金手数料入力時の処理
            s_AFTER_ADM_NO = s_Col_Data(22)                             '事後承諾No表記
            s_AFTER_ADM_POST = s_Col_Data(23)                           '事後承諾労務印
            s_AFTER_ADM_UNIT = s_Col_Data(24)                           '事後承諾取扱局
            s_AFTER_ADM_TEXT = s_Col_Data(25)                           '事後承諾メッセージ
            s_EXC_FLG = s_Col_Data(26)
            s_EXC_TAX_ACCT = s_Col_Data(27)                             '実勘定科目
            s_EXC_TAX_CALC = s_Col_Data(28)                             '計算書の科目
            s_EXC_P_FLG = s_Col_Data(29)
            s_EXC_RCV = s_Col_Data(30)                                  '納付の方法
            s_EXC_ACCOUNT_NAME = s_Col_Data(31)                         '表示上の種別
            s_EXC_ACCOUNT1 = s_Col_Data(32)                             '領収書での実勘定科目
            s_EXC_ACCOUNT2 = s_Col_Data(33)
            s_EXC_ACCOUNT3 = s_Col_Data(34)
            s_EXC_PACCOUNT1 = s_Col_Data(35)
            s_EXC_PACCOUNT2 = s_Col_Data(36)
            s_EXC_PACCOUNT3 = s_Col_Data(37)
            s_EXC_DTS_FLG = s_Col_Data(38)
            s_EXC_CM_DATA = s_Col_Data(39)
            s_EXC_ORDER_FLG = s_Col_Data(40)
            s_EXM_FLG = s_Col_Data(41)
            s_EXM_ID = s_Col_Data(42)
            s_EXM_USERCODE = s_Col_Data(43)
            s_EXM_PASSWORD = s_Col_Data(44)
            s_EXM_KPLACE = s_Col_Data(45)
            s_EM_SEND_TO_CMB = s_Col_Data(46)
            s_EM_SEND_TO_ADR = s_Col_Data(47)
            s_EM_SEND_CC_CMB = s_Col_Data(48)
            s_EM_SEND_CC_ADR = s_Col_Data(49)
            s_EM_SEND_BC_CMB = s_Col_Data(50)
            s_EM_SEND_BC_ADR = s_Col_Data(51)
            s_EM_SUBJECT_MEMO_1 = s_Col_Data(52)                        '件名メモ1
            s_EM_SUBJECT_CBDV_1 = s_Col_Data(53)                        '件名コンボ1
            s_EM_SUBJECT_CBDV_2 = s_Col_Data(54)                        '件名コンボ2
            s_EM_SUBJECT_MEMO_2 = s_Col_Data(55)                        '件名メモ2
            s_EM_LETTER_MEMO_1 = s_Col_Data(56)                         '本文メモ1
            s_EM_LETTER_CBDV_1 = s_Col_Data(57)                         '本文コンボ1
            s_EM_LETTER_CBDV_2 = s_Col_Data(58)                         '本文コンボ2
            s_EM_LETTER_MEMO_2 = s_Col_Data(59)                         '本文メモ2
            s_EM_LETTER_TXT_01 = s_Col_Data(60)                         '本文1
            s_EM_LETTER_TXT_02 = s_Col_Data(61)                         '本文2
            s_EM_LETTER_TXT_03 = s_Col_Data(62)                         '本文3
            s_EM_LETTER_TXT_04 = s_Col_Data(63)                         '本文4
            s_EM_LETTER_TXT_05 = s_Col_Data(64)                         '本文5
            s_EM_LETTER_TXT_06 = s_Col_Data(65)                         '本文6
            s_EM_LETTER_TXT_07 = s_Col_Data(66)                         '本文7
            s_EM_LETTER_TXT_08 = s_Col_Data(67)                         '本文8
            s_EM_LETTER_TXT_09 = s_Col_Data(68)                         '本文9
            s_EM_LETTER_TXT_10 = s_Col_Data(69)                         '本文10
            s_EM_LETTER_CMB_01 = s_Col_Data(70)                         '中身1にかかるコンボボックス
            s_EM_LETTER_CMB_02 = s_Col_Data(71)                         '中身2にかかるコンボボックス
            s_EM_LETTER_CMB_03 = s_Col_Data(72)                         '中身3にかかるコンボボックス
            s_EM_LETTER_CMB_04 = s_Col_Data(73)                         '中身4にかかるコンボボックス
            s_EM_LETTER_CMB_05 = s_Col_Data(74)                         '中身5にかかるコンボボックス
            s_EM_LETTER_CMB_06 = s_Col_Data(75)                         '中身6にかかるコンボボックス
            s_EM_LETTER_CMB_07 = s_Col_Data(76)                         '中身7にかかるコンボボックス
            s_EM_LETTER_CMB_08 = s_Col_Data(77)                         '中身8にかかるコンボボックス
            s_EM_LETTER_CMB_09 = s_Col_Data(78)                         '中身9にかかるコンボボックス
            s_EM_LETTER_CMB_10 = s_Col_Data(79)                         '中身10にかかるコンボボックス
            s_EM_LETTER_MEMO_3 = s_Col_Data(80)                         '本文メモ
            s_DATE_INSERT = s_Col_Data(81)                              '登録日時
            s_DATE_UPDATE = s_Col_Data(82)                              '最終更新日時
            s_KB_DV_TIME = s_Col_Data(83)
            s_SPECIAL_MAIL = s_Col_Data(84)
            s_FARE_YOUPACK_FLG = s_Col_Data(85)                         'YOUパック運賃表示
            ' Index 86 is the 87th column. If the table has fewer than 86 columns, the array is
            ' shorter and an index here throws; the Catch then returns -1 after the earlier fields
            ' have already been overwritten with the new row.
            s_FARE_YOUMAIL_FLG = s_Col_Data(86)                         'YOUメール運賃表示

            '###############

            i_Ret = 0
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生3066")
            ' The -1 covers failures inside the helper and out-of-range indexes alike, so the
            ' caller cannot tell from the result which field, if any, was updated.
            i_Ret = -1
        Finally

        End Try

        ' This is the only place the result is assigned to the function name, so the success value
        ' 0 is set just before it, after the last field has been filled.
        Cut_All_String = i_Ret
    End Function

End Class
