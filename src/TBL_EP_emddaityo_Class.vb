'***************************************************************************************
'* レコード名      : emddaityoテーブルのクラス                                         *
'*-------------------------------------------------------------------------------------*
'* 備考            :                                                                   *
'*-------------------------------------------------------------------------------------*
'*                 :                                                                   *
'***************************************************************************************

Option Explicit On

Imports System.Text

''' <summary>
''' Looks up emddaityo rows whose comtekiyostr_ymd to comtekiyoend_ymd range includes today's date
''' and exposes commember_id, commemnm_knj and torihikiteisi_kbn of one chosen row as public
''' strings. emddaityo_Select builds the date filter from DateTime.Now and passes the caller's
''' DataTable to ccDbtool.SqlSelect. Only when rows come back does it record column type information
''' in s_Col_type through Cut_Col_type. emddaityo_Get then has Cut_All_String convert one row with
''' ccDbtool and assign the three values by index, while Clear empties them; exceptions are shown in
''' message boxes and turned into status codes.
''' </summary>
Public Class TBL_EP_emddaityo_Class

    '変数の定義
    Private ccDbtool As DBTOOL.cDBTOOL

    ''' <summary>
    ''' Written only by Cut_Col_type after a select that returned rows, and read by Cut_All_String,
    ''' so Get must be given a table with that same layout.
    ''' </summary>
    Private s_Col_type() As String

    Public s_commember_id As String           '決済会社コード
    Public s_commemnm_knj As String           '会員名称(漢字)
    Public s_torihikiteisi_kbn As String           '取引停止区分

    '------------------------------------------------------------------------------------
    '機能：クラスを作成する場合に実行する
    '返値：なし
    '引数：c_P_cDbtool            ：DB接続用クラス
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)

        Try

            ' Stored without a check; a Nothing helper surfaces only when a later query throws and
            ' returns an error code.
            ccDbtool = c_P_cDbtool

            '例外が発生した時の処理
        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生2000")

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

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生2001")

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


            s_commember_id = ""                 '決済会社コード
            s_commemnm_knj = ""                 '会員名称(漢字)
            s_torihikiteisi_kbn = ""                 '取引停止区分

        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生2002")
            Exit Sub

        End Try

    End Sub

    '------------------------------------------------------------------------------------
    '機能：emddaityoテーブルから検索を行う
    '返値：一致件数または負の整数（-1=0件 -100=失敗・例外）
    '引数：ByRef dt_P_emddaityo   ：検索結果取得用DataTable
    '備考：本日が適用期間内のレコードを検索する
    '------------------------------------------------------------------------------------
    Public Function emddaityo_Select(ByRef dt_P_emddaityo As DataTable) As Integer

        Dim i_Ret As Integer
        Dim s_ymd As String
        Dim sbSQL As StringBuilder = New StringBuilder()

        Dim dt_nowTime As DateTime

        i_Ret = 0
        s_ymd = ""

        Try

            emddaityo_Select = -1

            ' Read once, so both bounds of the Where clause compare against the same value.
            dt_nowTime = DateTime.Now

            ' Builds an eight-digit number for four-digit years: month 3 adds 300 and day 7 adds
            ' 7, giving the year followed by 0307, so month and day always take two digits.
            s_ymd = ((dt_nowTime.Year() * 10000) _
                          + (dt_nowTime.Month() * 100) _
                          + (dt_nowTime.Day())).ToString()

            sbSQL.Length = 0
            sbSQL.Append("Select ")
            sbSQL.Append(" [emddaityo].[commember_id],")
            sbSQL.Append(" [emddaityo].[commemnm_knj],")
            sbSQL.Append(" [emddaityo].[torihikiteisi_kbn]")
            sbSQL.Append(" From")
            sbSQL.Append(" [emddaityo]")
            sbSQL.Append(" Where")
            ' The date string passes through DbHelper.GetSqlCharForString before being appended;
            ' both comparisons include their bounds, so a range that starts or ends today matches.
            sbSQL.Append(" [emddaityo].[comtekiyostr_ymd] <= " + DbHelper.GetSqlCharForString(s_ymd) + " AND")
            sbSQL.Append(" [emddaityo].[comtekiyoend_ymd] >= " + DbHelper.GetSqlCharForString(s_ymd))

            i_Ret = ccDbtool.SqlSelect(sbSQL.ToString(), dt_P_emddaityo)

            ' At or below DB_NG gives DB_NG; above 0 gives the row count after capturing column
            ' types; 0 gives -1.
            If i_Ret <= DB_NG Then        '処理失敗の場合
                emddaityo_Select = DB_NG
                Exit Function
            ElseIf i_Ret > 0 Then         '处理成功,检索到结果

                Cut_Col_type(dt_P_emddaityo)                    '項目情報取得

                emddaityo_Select = i_Ret    '检索件数
                Exit Function
            End If

            emddaityo_Select = -1
            Exit Function

        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生2003")
            ' An exception and a failed SqlSelect both return DB_NG.
            emddaityo_Select = DB_NG

        End Try

    End Function


    '------------------------------------------------------------------------------------
    '機能：emddaityoテーブルの情報をCUT
    '返値：なし
    '引数：ByRef dt_P_emddaityo   ：検索結果取得用DataTable
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Sub Cut_Col_type(ByRef dt_P_emddaityo As DataTable)

        Try

            If dt_P_emddaityo.Columns.Count <= 0 Then
                ' ReDim takes an upper bound, so this leaves one slot; otherwise the array gets
                ' Columns.Count + 1 slots, e.g. 3 columns give indexes 0 to 3.
                ReDim s_Col_type(0)
                Exit Sub
            End If

            ReDim s_Col_type(dt_P_emddaityo.Columns.Count)

            ccDbtool.Cut_Col_Type(dt_P_emddaityo, s_Col_type)

        Catch exp As Exception

            ' Only reported; emddaityo_Select still returns the row count.
            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生2004")
            Exit Sub

        End Try

    End Sub

    '------------------------------------------------------------------------------------
    '機能：検索結果を変数に格納する
    '返値：正常終了=0 異常終了=-1 例外発生=-100
    '引数：ByRef dt_P_emddaityo   ：検索結果取得用データテーブル
    '      i_P_row                   ：取得するレコード位置
    '備考：なし
    '------------------------------------------------------------------------------------
    Public Function emddaityo_Get(ByRef dt_P_emddaityo As DataTable, _
                        ByVal i_P_row As Integer) As Integer
        ' Unlike the other table classes' Get, an exception reaching this handler gives -100.
        ' Cut_All_String handles its own exceptions and returns -1.
        emddaityo_Get = 0

        Try

            '項目情報を全てCutする
            emddaityo_Get = Cut_All_String(dt_P_emddaityo, i_P_row)

        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生2005")
            emddaityo_Get = DB_NG

        End Try

    End Function

    '------------------------------------------------------------------------------------
    '機能：項目の値を格納する
    '返値：正常終了=0 異常終了・例外発生=-1
    '引数：ByRef dt_P_emddaityo   ：検索結果取得用データテーブル
    '      i_P_row                   ：取得するレコード位置
    '備考：なし
    '------------------------------------------------------------------------------------
    Private Function Cut_All_String(ByRef dt_P_emddaityo As DataTable, _
                                    ByVal i_P_row As Integer) As Integer
        Cut_All_String = 0

        Try

            ' Returns -1 without calling ccDbtool for a table with no columns or a position above
            ' Rows.Count; with 2 rows, 3 is rejected and 2 is passed on.
            If dt_P_emddaityo.Columns.Count <= 0 Then
                Cut_All_String = -1
                Exit Function

            ElseIf dt_P_emddaityo.Rows.Count < i_P_row Then
                Cut_All_String = -1
                Exit Function

            End If

            Dim s_Col_value() As String

            ' With 3 columns the array holds indexes 0 to 3, so the three reads below stay in
            ' range; a narrower table makes a read throw and the handler return -1.
            ReDim s_Col_value(dt_P_emddaityo.Columns.Count)

            '項目の値の取得
            ccDbtool.Cut_All_String(dt_P_emddaityo, s_Col_type, i_P_row, s_Col_value)


            ' Indexes follow the Select column order in emddaityo_Select.
            s_commember_id = s_Col_value(0)                 '決済会社コード
            s_commemnm_knj = s_Col_value(1)                 '会員名称(漢字)
            s_torihikiteisi_kbn = s_Col_value(2)                 '取引停止区分


            Cut_All_String = 0
            Exit Function

        Catch exp As Exception

            MsgBox(exp.Message, MsgBoxStyle.OkOnly, "例外発生2006")
            Cut_All_String = -1
            Exit Function

        End Try

    End Function

End Class
