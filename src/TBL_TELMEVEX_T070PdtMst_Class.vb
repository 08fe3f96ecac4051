' Holds one row of the T070PdtMst table as 39 public text fields and moves that row between the
' database, CSV text and the helper's validation calls. A caller fills the fields directly,
' through Cut_Csv, or after Clear, may run Check, and then calls T070PdtMst_Insert or
' T070PdtMst_Update. Each of those first runs Cut_Type_Conv to derive the integer and date values
' the SQL needs. Five fields, com_member_id, com_pc_id, login_group_id, login_user_id and
' shohin_cd, form the row key in the Update and key-check WHERE clauses. Cat_Csv and Cut_Csv share
' one 39-column order, so a written record can be read back. Every method catches its own
' exceptions, shows the message in a message box with a numbered caption and does not rethrow, so
' callers learn of failure only through return values or the state of the fields.
Imports System.Text
Imports DORVETIX.DBTOOL
Imports jp.jp_post.LabelPrintClient
''' <summary>
''' One instance is one reusable row buffer. Because the fields are public and keep their values
''' between calls, a caller loading a new row should call Clear first, or earlier values stay in any
''' field it does not assign.
''' </summary>
Public Class TBL_TELMEVEX_T070PdtMst_Class
    'インスタンス生成
    Private ccDbtool As DORVETIX.DBTOOL.cDBTOOL = Nothing
    Private s_Col_type() As String
    ''' <summary>
    ''' Every column is held as text, numeric and date columns included. Cat_Csv writes this text
    ''' and Check receives it, while Insert and Update use converted private copies for the five
    ''' numeric columns.
    ''' </summary>
    Public s_com_member_id As String = Nothing
    Public s_com_pc_id As String = Nothing
    Public s_login_group_id As String = Nothing
    Public s_login_user_id As String = Nothing
    ''' <summary>
    ''' Last of the five key fields. Together with the four identifiers above, it selects the row in
    ''' Update and in T070PdtMst_Select_key_check, and Update never changes it.
    ''' </summary>
    Public s_shohin_cd As String = Nothing
    Public s_shohin_nm As String = Nothing
    Public s_shohin_kn As String = Nothing
    Public s_size_kbn As String = Nothing
    Public s_shohin_suryo As String = Nothing
    Public s_shohin_jyuryo As String = Nothing
    Public s_shohin_tanka As String = Nothing
    Public s_horei_sbt As String = Nothing
    Public s_kakitome_security_sbt As String = Nothing
    Public s_over_25kg_kbn As String = Nothing
    Public s_waremono_kbn As String = Nothing
    Public s_namamono_kbn As String = Nothing
    Public s_binrui_kbn As String = Nothing
    Public s_sakasama_ng_kbn As String = Nothing
    Public s_shitadumi_ng_kbn As String = Nothing
    Public s_trans_shohin_suryo As String = Nothing
    Public s_trans_yuso_kosu As String = Nothing
    Public s_saki_commember_id As String = Nothing
    Public s_saki_pc_id As String = Nothing
    Public s_saki_login_user_id As String = Nothing
    Public s_shohin_biko01 As String = Nothing
    Public s_shohin_biko02 As String = Nothing
    Public s_shohin_biko03 As String = Nothing
    Public s_shohin_biko04 As String = Nothing
    Public s_shohin_biko05 As String = Nothing
    Public s_shohin_biko06 As String = Nothing
    Public s_shohin_biko07 As String = Nothing
    Public s_shohin_biko08 As String = Nothing
    Public s_shohin_biko09 As String = Nothing
    Public s_shohin_biko10 As String = Nothing
    Public s_del_kbn As String = Nothing
    ''' <summary>
    ''' Cut_Type_Conv rewrites this field into DateTime.ToString form. Update writes it as well as
    ''' Insert, so an Update with this left blank replaces the stored value with the current time.
    ''' </summary>
    Public s_toroku_ymd As String = Nothing
    Public s_koshin_login_group_id As String = Nothing
    Public s_koshin_login_user_id As String = Nothing
    Public s_koshin_ymd As String = Nothing
    ''' <summary>
    ''' Stays at 1 unless a caller sets it. Its only use here is as the last argument of the
    ''' Check_su call on s_shohin_jyuryo, and Clear does not reset it.
    ''' </summary>
    Public i_shohin_jyuryo_tani As Integer = 1
    ''' <summary>
    ''' Integer copies of the five numeric text fields, written only by Cut_Type_Conv. They hold 0
    ''' until the first conversion and keep the last converted values until the next one.
    ''' </summary>
    Private i_shohin_suryo As Integer = 0
    Private i_shohin_jyuryo As Integer = 0
    Private i_shohin_tanka As Integer = 0
    Private i_trans_shohin_suryo As Integer = 0
    Private i_trans_yuso_kosu As Integer = 0
    ''' <summary>
    ''' Parsed dates used only inside Cut_Type_Conv to rewrite the matching text fields.
    ''' </summary>
    Private dt_toroku_ymd As DateTime = Nothing
    Private dt_koshin_ymd As DateTime = Nothing

    ''' <summary>
    ''' Stores the helper reference as given, with no check. Passing Nothing makes every later
    ''' database, check and CSV-split call end in its method's message box.
    ''' </summary>
    Sub New(ByVal c_P_cDbtool As DORVETIX.DBTOOL.cDBTOOL)
        Try
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5160")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 in every case; the helper is not touched here.
    ''' </summary>
    Function close() As Integer
        Try
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5161")
        Finally
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Resets all 39 public text fields to empty strings but leaves i_shohin_jyuryo_tani and the
    ''' private converted values alone. Those private values are overwritten on the next
    ''' Cut_Type_Conv, so an Insert straight after Clear writes 0 to every numeric column and the
    ''' current time to both date columns.
    ''' </summary>
    Sub Clear()
        Try
            s_com_member_id = ""
            s_com_pc_id = ""
            s_login_group_id = ""
            s_login_user_id = ""
            s_shohin_cd = ""
            s_shohin_nm = ""
            s_shohin_kn = ""
            s_size_kbn = ""
            s_shohin_suryo = ""
            s_shohin_jyuryo = ""
            s_shohin_tanka = ""
            s_horei_sbt = ""
            s_kakitome_security_sbt = ""
            s_over_25kg_kbn = ""
            s_waremono_kbn = ""
            s_namamono_kbn = ""
            s_binrui_kbn = ""
            s_sakasama_ng_kbn = ""
            s_shitadumi_ng_kbn = ""
            s_trans_shohin_suryo = ""
            s_trans_yuso_kosu = ""
            s_saki_commember_id = ""
            s_saki_pc_id = ""
            s_saki_login_user_id = ""
            s_shohin_biko01 = ""
            s_shohin_biko02 = ""
            s_shohin_biko03 = ""
            s_shohin_biko04 = ""
            s_shohin_biko05 = ""
            s_shohin_biko06 = ""
            s_shohin_biko07 = ""
            s_shohin_biko08 = ""
            s_shohin_biko09 = ""
            s_shohin_biko10 = ""
            s_del_kbn = ""
            s_toroku_ymd = ""
            s_koshin_login_group_id = ""
            s_koshin_login_user_id = ""
            s_koshin_ymd = ""
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5162")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Builds one INSERT of all 39 columns from the current fields and runs it through the helper.
    ''' The column list and the values list are matched by position only, so adding or moving a
    ''' column means changing both lists in the same place.
    ''' </summary>
    Function T070PdtMst_Insert() As Integer
        Dim i_stat As Integer = 0
        Dim sb_sqlstr As StringBuilder = New StringBuilder
        Dim i_ret As Integer = 0
        Try
            ' Preset so the result stays DB_ERROR unless a later branch or the catch block sets
            ' it.
            i_stat = DB_ERROR
            ' Must run before the values are appended. The five numeric columns take the integers
            ' it fills, and the two date columns take the text it rewrites.
            Cut_Type_Conv()
            sb_sqlstr.Length = 0

            sb_sqlstr.Append("Insert into [T070PdtMst] ")
            sb_sqlstr.Append(" (")
            sb_sqlstr.Append(" [com_member_id],")
            sb_sqlstr.Append(" [com_pc_id],")
            sb_sqlstr.Append(" [login_group_id],")
            sb_sqlstr.Append(" [login_user_id],")
            sb_sqlstr.Append(" [shohin_cd],")
            sb_sqlstr.Append(" [shohin_nm],")
            sb_sqlstr.Append(" [shohin_kn],")
            sb_sqlstr.Append(" [size_kbn],")
            sb_sqlstr.Append(" [shohin_suryo],")
            sb_sqlstr.Append(" [shohin_jyuryo],")
            sb_sqlstr.Append(" [shohin_tanka],")
            sb_sqlstr.Append(" [horei_sbt],")
            sb_sqlstr.Append(" [kakitome_security_sbt],")
            sb_sqlstr.Append(" [over_25kg_kbn],")
            sb_sqlstr.Append(" [waremono_kbn],")
            sb_sqlstr.Append(" [namamono_kbn],")
            sb_sqlstr.Append(" [binrui_kbn],")
            sb_sqlstr.Append(" [sakasama_ng_kbn],")
            sb_sqlstr.Append(" [shitadumi_ng_kbn],")
            sb_sqlstr.Append(" [trans_shohin_suryo],")
            sb_sqlstr.Append(" [trans_yuso_kosu],")
            sb_sqlstr.Append(" [saki_commember_id],")
            sb_sqlstr.Append(" [saki_pc_id],")
            sb_sqlstr.Append(" [saki_login_user_id],")
            sb_sqlstr.Append(" [shohin_biko01],")
            sb_sqlstr.Append(" [shohin_biko02],")
            sb_sqlstr.Append(" [shohin_biko03],")
            sb_sqlstr.Append(" [shohin_biko04],")
            sb_sqlstr.Append(" [shohin_biko05],")
            sb_sqlstr.Append(" [shohin_biko06],")
            sb_sqlstr.Append(" [shohin_biko07],")
            sb_sqlstr.Append(" [shohin_biko08],")
            sb_sqlstr.Append(" [shohin_biko09],")
            sb_sqlstr.Append(" [shohin_biko10],")
            sb_sqlstr.Append(" [del_kbn],")
            sb_sqlstr.Append(" [toroku_ymd],")
            sb_sqlstr.Append(" [koshin_login_group_id],")
            sb_sqlstr.Append(" [koshin_login_user_id],")
            sb_sqlstr.Append(" [koshin_ymd]")
            sb_sqlstr.Append(" )")
            sb_sqlstr.Append(" values")
            sb_sqlstr.Append(" (")
            ' Text columns go through GetSqlCharForString, and the numeric columns go through
            ' GetSqlCharForNumber with the converted integers instead of the text fields. For
            ' example, an s_shohin_suryo of "12a" is written as 0.
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_com_member_id) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_com_pc_id) + " ,")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_login_group_id) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_login_user_id) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_cd) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_nm) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_kn) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_size_kbn) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForNumber(i_shohin_suryo) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForNumber(i_shohin_jyuryo) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForNumber(i_shohin_tanka) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_horei_sbt) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_kakitome_security_sbt) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_over_25kg_kbn) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_waremono_kbn) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_namamono_kbn) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_binrui_kbn) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_sakasama_ng_kbn) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shitadumi_ng_kbn) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForNumber(i_trans_shohin_suryo) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForNumber(i_trans_yuso_kosu) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_saki_commember_id) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_saki_pc_id) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_saki_login_user_id) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko01) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko02) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko03) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko04) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko05) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko06) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko07) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko08) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko09) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_shohin_biko10) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_del_kbn) + ",")
            ' Date columns are written as text, in the DateTime.ToString form Cut_Type_Conv
            ' produced, not as DateTime values.
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_toroku_ymd) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_koshin_login_group_id) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_koshin_login_user_id) + ",")
            sb_sqlstr.Append(" " + DbHelper.GetSqlCharForString(s_koshin_ymd))
            sb_sqlstr.Append(" )")
            ' The helper's return value is the only success signal here. An exception thrown
            ' during the call is caught below and turns into DB_NG after the message box.
            i_ret = ccDbtool.SqlExecuteNoQuery(sb_sqlstr.ToString)
            ' A result at or below DB_NG gives DB_NG, and a result at or above DB_OK gives DB_OK.
            ' Any value between the two gives DB_ERROR; the first branch wins if the ranges
            ' overlap.
            If (i_ret <= DB_NG) Then
                i_stat = DB_NG
            ElseIf (i_ret >= DB_OK) Then
                i_stat = DB_OK
            Else
                i_stat = DB_ERROR
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5163")
            i_stat = DB_NG
        Finally

        End Try
        Return i_stat
    End Function

    ''' <summary>
    ''' Overwrites all 34 non-key columns of the row chosen by the five key fields. Fields the
    ''' caller did not load are written as they stand, blank text included, so the caller should
    ''' load the whole row before changing part of it.
    ''' </summary>
    Function T070PdtMst_Update() As Integer
        Dim i_stat As Integer = 0
        Dim sb_sqlstr As StringBuilder = New StringBuilder
        Dim i_ret As Integer = 0
        Try
            i_stat = DB_ERROR
            ' Converts numbers and dates first, as Insert does. A blank date field becomes the
            ' current time here, and that value is then written to toroku_ymd or koshin_ymd.
            Cut_Type_Conv()
            sb_sqlstr.Length = 0

            sb_sqlstr.Append("Update [T070PdtMst] ")
            sb_sqlstr.Append(" Set")
            sb_sqlstr.Append(" [shohin_nm] = " + DbHelper.GetSqlCharForString(s_shohin_nm) + ",")
            sb_sqlstr.Append(" [shohin_kn] = " + DbHelper.GetSqlCharForString(s_shohin_kn) + ",")
            sb_sqlstr.Append(" [size_kbn] = " + DbHelper.GetSqlCharForString(s_size_kbn) + ",")
            sb_sqlstr.Append(" [shohin_suryo] = " + DbHelper.GetSqlCharForNumber(i_shohin_suryo) + ",")
            sb_sqlstr.Append(" [shohin_jyuryo] = " + DbHelper.GetSqlCharForNumber(i_shohin_jyuryo) + ",")
            sb_sqlstr.Append(" [shohin_tanka] = " + DbHelper.GetSqlCharForNumber(i_shohin_tanka) + ",")
            sb_sqlstr.Append(" [horei_sbt] = " + DbHelper.GetSqlCharForString(s_horei_sbt) + ",")
            sb_sqlstr.Append(" [kakitome_security_sbt] = " + DbHelper.GetSqlCharForString(s_kakitome_security_sbt) + ",")
            sb_sqlstr.Append(" [over_25kg_kbn] = " + DbHelper.GetSqlCharForString(s_over_25kg_kbn) + ",")
            sb_sqlstr.Append(" [waremono_kbn] = " + DbHelper.GetSqlCharForString(s_waremono_kbn) + ",")
            sb_sqlstr.Append(" [namamono_kbn] = " + DbHelper.GetSqlCharForString(s_namamono_kbn) + ",")
            sb_sqlstr.Append(" [binrui_kbn] = " + DbHelper.GetSqlCharForString(s_binrui_kbn) + ",")
            sb_sqlstr.Append(" [sakasama_ng_kbn] = " + DbHelper.GetSqlCharForString(s_sakasama_ng_kbn) + ",")
            sb_sqlstr.Append(" [shitadumi_ng_kbn] = " + DbHelper.GetSqlCharForString(s_shitadumi_ng_kbn) + ",")
            sb_sqlstr.Append(" [trans_shohin_suryo] = " + DbHelper.GetSqlCharForNumber(i_trans_shohin_suryo) + ",")
            sb_sqlstr.Append(" [trans_yuso_kosu] = " + DbHelper.GetSqlCharForNumber(i_trans_yuso_kosu) + ",")
            sb_sqlstr.Append(" [saki_commember_id] = " + DbHelper.GetSqlCharForString(s_saki_commember_id) + ",")
            sb_sqlstr.Append(" [saki_pc_id] = " + DbHelper.GetSqlCharForString(s_saki_pc_id) + ",")
            sb_sqlstr.Append(" [saki_login_user_id] = " + DbHelper.GetSqlCharForString(s_saki_login_user_id) + ",")
            sb_sqlstr.Append(" [shohin_biko01] = " + DbHelper.GetSqlCharForString(s_shohin_biko01) + ",")
            sb_sqlstr.Append(" [shohin_biko02] = " + DbHelper.GetSqlCharForString(s_shohin_biko02) + ",")
            sb_sqlstr.Append(" [shohin_biko03] = " + DbHelper.GetSqlCharForString(s_shohin_biko03) + ",")
            sb_sqlstr.Append(" [shohin_biko04] = " + DbHelper.GetSqlCharForString(s_shohin_biko04) + ",")
            sb_sqlstr.Append(" [shohin_biko05] = " + DbHelper.GetSqlCharForString(s_shohin_biko05) + ",")
            sb_sqlstr.Append(" [shohin_biko06] = " + DbHelper.GetSqlCharForString(s_shohin_biko06) + ",")
            sb_sqlstr.Append(" [shohin_biko07] = " + DbHelper.GetSqlCharForString(s_shohin_biko07) + ",")
            sb_sqlstr.Append(" [shohin_biko08] = " + DbHelper.GetSqlCharForString(s_shohin_biko08) + ",")
            sb_sqlstr.Append(" [shohin_biko09] = " + DbHelper.GetSqlCharForString(s_shohin_biko09) + ",")
            sb_sqlstr.Append(" [shohin_biko10] = " + DbHelper.GetSqlCharForString(s_shohin_biko10) + ",")
            sb_sqlstr.Append(" [del_kbn] = " + DbHelper.GetSqlCharForString(s_del_kbn) + ",")
            sb_sqlstr.Append(" [toroku_ymd] = " + DbHelper.GetSqlCharForString(s_toroku_ymd) + ",")
            sb_sqlstr.Append(" [koshin_login_group_id] = " + DbHelper.GetSqlCharForString(s_koshin_login_group_id) + ",")
            sb_sqlstr.Append(" [koshin_login_user_id] = " + DbHelper.GetSqlCharForString(s_koshin_login_user_id) + ",")
            sb_sqlstr.Append(" [koshin_ymd] = " + DbHelper.GetSqlCharForString(s_koshin_ymd))
            ' The key columns appear only in this WHERE clause and never in the SET list, so
            ' Update cannot change a row's key.
            sb_sqlstr.Append(" Where")
            sb_sqlstr.Append(" [T070PdtMst].[com_member_id] = " + DbHelper.GetSqlCharForString(s_com_member_id) + " AND")
            sb_sqlstr.Append(" [T070PdtMst].[com_pc_id] = " + DbHelper.GetSqlCharForString(s_com_pc_id) + " AND")
            sb_sqlstr.Append(" [T070PdtMst].[login_group_id] = " + DbHelper.GetSqlCharForString(s_login_group_id) + " AND")
            sb_sqlstr.Append(" [T070PdtMst].[login_user_id] = " + DbHelper.GetSqlCharForString(s_login_user_id) + " AND")
            sb_sqlstr.Append(" [T070PdtMst].[shohin_cd] = " + DbHelper.GetSqlCharForString(s_shohin_cd))
            i_ret = ccDbtool.SqlExecuteNoQuery(sb_sqlstr.ToString)
            ' Maps the helper's result to DB_NG, DB_OK or DB_ERROR in the same way Insert does.
            If (i_ret <= DB_NG) Then
                i_stat = DB_NG
            ElseIf (i_ret >= DB_OK) Then
                i_stat = DB_OK
            Else
                i_stat = DB_ERROR
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5164")
            i_stat = DB_NG
        Finally

        End Try
        Return i_stat
    End Function

    ''' <summary>
    ''' Derives the values the SQL needs from the text fields. Each of the five numeric strings is
    ''' parsed as Int32 in the current culture, falling back to 0, and each date string is parsed as
    ''' DateTime, falling back to Date.Now.
    ''' </summary>
    Sub Cut_Type_Conv()
        Try
            ' For example, "250" gives 250, while "", Nothing, "2.5", "1,000" and any value
            ' outside the Int32 range all give 0.
            If Not (Int32.TryParse(s_shohin_suryo, i_shohin_suryo)) Then
                i_shohin_suryo = 0
            End If
            If Not (Int32.TryParse(s_shohin_jyuryo, i_shohin_jyuryo)) Then
                i_shohin_jyuryo = 0
            End If
            If Not (Int32.TryParse(s_shohin_tanka, i_shohin_tanka)) Then
                i_shohin_tanka = 0
            End If
            If Not (Int32.TryParse(s_trans_shohin_suryo, i_trans_shohin_suryo)) Then
                i_trans_shohin_suryo = 0
            End If
            If Not (Int32.TryParse(s_trans_yuso_kosu, i_trans_yuso_kosu)) Then
                i_trans_yuso_kosu = 0
            End If
            ' A parsable date keeps its moment but is re-rendered through ToString, so its text
            ' takes the current culture's default date-and-time pattern. A blank or unparsable
            ' date becomes the current moment.
            If Not (DateTime.TryParse(s_toroku_ymd, dt_toroku_ymd)) Then
                dt_toroku_ymd = Date.Now
            End If
            ' Writes back to the public field, so after Insert or Update the caller sees the
            ' normalised text. A second call re-parses that text to the same moment, to the
            ' second.
            s_toroku_ymd = dt_toroku_ymd.ToString
            If Not (DateTime.TryParse(s_koshin_ymd, dt_koshin_ymd)) Then
                dt_koshin_ymd = Date.Now
            End If
            s_koshin_ymd = dt_koshin_ymd.ToString
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5165")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Looks up the row by the same five key fields Update uses and fills the caller's DataTable
    ''' with those key columns only. It needs no Cut_Type_Conv because every key is text.
    ''' </summary>
    Function T070PdtMst_Select_key_check(ByRef dt_P_T070PdtMst As DataTable) As Integer
        Dim i_stat As Integer = 0
        Dim sb_sqlstr As StringBuilder = New StringBuilder
        Dim i_ret As Integer = 0
        Try
            i_stat = DB_ERROR
            sb_sqlstr.Length = 0

            sb_sqlstr.Append("Select ")
            sb_sqlstr.Append(" [T070PdtMst].[com_member_id],")
            sb_sqlstr.Append(" [T070PdtMst].[com_pc_id],")
            sb_sqlstr.Append(" [T070PdtMst].[login_group_id],")
            sb_sqlstr.Append(" [T070PdtMst].[login_user_id],")
            sb_sqlstr.Append(" [T070PdtMst].[shohin_cd]")
            sb_sqlstr.Append(" From")
            sb_sqlstr.Append(" [T070PdtMst]")
            sb_sqlstr.Append(" Where")
            sb_sqlstr.Append(" [T070PdtMst].[com_member_id] = " + DbHelper.GetSqlCharForString(s_com_member_id) + " AND")
            sb_sqlstr.Append(" [T070PdtMst].[com_pc_id] = " + DbHelper.GetSqlCharForString(s_com_pc_id) + " AND")
            sb_sqlstr.Append(" [T070PdtMst].[login_group_id] = " + DbHelper.GetSqlCharForString(s_login_group_id) + " AND")
            sb_sqlstr.Append(" [T070PdtMst].[login_user_id] = " + DbHelper.GetSqlCharForString(s_login_user_id) + " AND")
            sb_sqlstr.Append(" [T070PdtMst].[shohin_cd] = " + DbHelper.GetSqlCharForString(s_shohin_cd))
            ' The caller's DataTable goes to the helper to be filled. Callers should test this
            ' method's result before reading the table.
            i_ret = ccDbtool.SqlSelect(sb_sqlstr.ToString, dt_P_T070PdtMst)
            ' A result at or below DB_NG gives DB_NG, and a positive result is passed back
            ' unchanged. Every other value, such as 0, gives DB_ERROR.
            If (i_ret <= DB_NG) Then
                i_stat = DB_NG
            ElseIf (i_ret > 0) Then
                '正常データ
                i_stat = i_ret
            Else
                'データなし
                i_stat = DB_ERROR
            End If
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5166")
            i_stat = DB_NG
        Finally

        End Try
        Return i_stat
    End Function

    ''' <summary>
    ''' Passes the key, the numeric text fields, the size field and the free-text fields to the
    ''' helper's check calls, then forces s_del_kbn to "0" or "1". It returns nothing and reads no
    ''' result from those calls.
    ''' </summary>
    Public Sub Check()
        Try
            ccDbtool.Check_key(s_shohin_cd)
            ' The extra arguments differ per field: s_shohin_suryo gets 1, 1, 99999, 0;
            ' s_shohin_jyuryo passes i_shohin_jyuryo_tani last; s_shohin_tanka uses 9999999, and
            ' the two trans fields use 9999. Changing a column's limits means changing these
            ' literals.
            ccDbtool.Check_su(s_shohin_suryo, 1, 1, 99999, 0)
            ccDbtool.Check_su(s_shohin_jyuryo, 0, 0, 99999, i_shohin_jyuryo_tani)
            ccDbtool.Check_su(s_shohin_tanka, 0, 0, 9999999, 0)
            ccDbtool.Check_su(s_trans_shohin_suryo, 0, 0, 9999, 0)
            ccDbtool.Check_su(s_trans_yuso_kosu, 0, 0, 9999, 0)
            ccDbtool.Check_size(s_size_kbn)
            ' shohin_nm, shohin_kn and shohin_biko01 to shohin_biko10 are all checked with the
            ' same 25 as the second argument.
            ccDbtool.Check_String(s_shohin_nm, 25)
            ccDbtool.Check_String(s_shohin_kn, 25)

            ccDbtool.Check_String(s_shohin_biko01, 25)
            ccDbtool.Check_String(s_shohin_biko02, 25)
            ccDbtool.Check_String(s_shohin_biko03, 25)
            ccDbtool.Check_String(s_shohin_biko04, 25)
            ccDbtool.Check_String(s_shohin_biko05, 25)
            ccDbtool.Check_String(s_shohin_biko06, 25)
            ccDbtool.Check_String(s_shohin_biko07, 25)
            ccDbtool.Check_String(s_shohin_biko08, 25)
            ccDbtool.Check_String(s_shohin_biko09, 25)
            ccDbtool.Check_String(s_shohin_biko10, 25)
            ' Any value other than "1", Nothing and the empty string included, becomes "0", so
            ' after Check the field holds one of those two values.
            If (s_del_kbn <> "1") Then s_del_kbn = "0"
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5171")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Writes all 39 fields in the order that Cut_Csv reads them, each enclosed in double quotes
    ''' with any quote in it doubled, and separated by commas. A field left as Nothing is
    ''' appended as empty text.
    ''' </summary>
    Public Sub Cat_Csv(ByRef s_P_Csvout_rec As String)
        Dim sb As StringBuilder = New StringBuilder
        Try
            ' Emptied first, so if an exception stops the build the caller gets an empty string
            ' instead of its previous value.
            s_P_Csvout_rec = ""
            sb.Length = 0
            sb.Append("""")
            ' For an s_shohin_nm of ab"c, the field is written as "ab""c". Every field is wrapped
            ' in quotes, so an all-empty row is 39 pairs of quotes joined by commas.
            sb.Append(Replace(s_com_member_id, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_com_pc_id, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_login_group_id, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_login_user_id, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_cd, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_nm, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_kn, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_size_kbn, """", """"""))
            sb.Append("""" + "," + """")
            ' Numeric and date columns are written from the text fields, not the converted
            ' integers. Text such as "12a" therefore survives in the CSV even though Insert would
            ' store 0.
            sb.Append(Replace(s_shohin_suryo, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_jyuryo, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_tanka, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_horei_sbt, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_kakitome_security_sbt, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_over_25kg_kbn, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_waremono_kbn, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_namamono_kbn, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_binrui_kbn, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_sakasama_ng_kbn, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shitadumi_ng_kbn, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_trans_shohin_suryo, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_trans_yuso_kosu, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_saki_commember_id, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_saki_pc_id, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_saki_login_user_id, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko01, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko02, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko03, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko04, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko05, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko06, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko07, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko08, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko09, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_shohin_biko10, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_del_kbn, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_toroku_ymd, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_koshin_login_group_id, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_koshin_login_user_id, """", """"""))
            sb.Append("""" + "," + """")
            sb.Append(Replace(s_koshin_ymd, """", """"""))
            sb.Append("""")
            s_P_Csvout_rec = sb.ToString
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5172")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Splits one CSV record through the helper and assigns columns 0 to 38 to the fields in the
    ''' same order Cat_Csv writes them. The two id parameters are used only when the record's first
    ''' column comes back empty.
    ''' </summary>
    Public Sub Cut_Csv(ByVal s_P_Csvin_rec As String, ByVal s_P_com_member_id As String, ByVal s_P_com_pc_id As String)
        ' s_col(256) declares 257 slots, 0 to 256, and 256 is passed as the helper's third
        ' argument.
        Dim s_col(256) As String
        Dim i_col_cnt As Integer = 0
        Try
            ccDbtool.Cut_Csv(s_P_Csvin_rec, s_col, 256, i_col_cnt)
            ccDbtool.Cut_Csv_Item(s_com_member_id, s_col, i_col_cnt, 0)
            ccDbtool.Cut_Csv_Item(s_com_pc_id, s_col, i_col_cnt, 1)
            ' When column 0 is empty, both ids come from the parameters, replacing whatever column
            ' 1 gave. When column 0 has a value, both parameters are ignored.
            If ((String.IsNullOrEmpty(s_com_member_id))) Then
                s_com_member_id = s_P_com_member_id
                s_com_pc_id = s_P_com_pc_id
            End If
            ccDbtool.Cut_Csv_Item(s_login_group_id, s_col, i_col_cnt, 2)
            ccDbtool.Cut_Csv_Item(s_login_user_id, s_col, i_col_cnt, 3)
            ccDbtool.Cut_Csv_Item(s_shohin_cd, s_col, i_col_cnt, 4)
            ccDbtool.Cut_Csv_Item(s_shohin_nm, s_col, i_col_cnt, 5)
            ccDbtool.Cut_Csv_Item(s_shohin_kn, s_col, i_col_cnt, 6)
            ccDbtool.Cut_Csv_Item(s_size_kbn, s_col, i_col_cnt, 7)
            ccDbtool.Cut_Csv_Item(s_shohin_suryo, s_col, i_col_cnt, 8)
            ccDbtool.Cut_Csv_Item(s_shohin_jyuryo, s_col, i_col_cnt, 9)
            ccDbtool.Cut_Csv_Item(s_shohin_tanka, s_col, i_col_cnt, 10)
            ccDbtool.Cut_Csv_Item(s_horei_sbt, s_col, i_col_cnt, 11)
            ccDbtool.Cut_Csv_Item(s_kakitome_security_sbt, s_col, i_col_cnt, 12)
            ccDbtool.Cut_Csv_Item(s_over_25kg_kbn, s_col, i_col_cnt, 13)
            ccDbtool.Cut_Csv_Item(s_waremono_kbn, s_col, i_col_cnt, 14)
            ccDbtool.Cut_Csv_Item(s_namamono_kbn, s_col, i_col_cnt, 15)
            ccDbtool.Cut_Csv_Item(s_binrui_kbn, s_col, i_col_cnt, 16)
            ccDbtool.Cut_Csv_Item(s_sakasama_ng_kbn, s_col, i_col_cnt, 17)
            ccDbtool.Cut_Csv_Item(s_shitadumi_ng_kbn, s_col, i_col_cnt, 18)
            ccDbtool.Cut_Csv_Item(s_trans_shohin_suryo, s_col, i_col_cnt, 19)
            ccDbtool.Cut_Csv_Item(s_trans_yuso_kosu, s_col, i_col_cnt, 20)
            ccDbtool.Cut_Csv_Item(s_saki_commember_id, s_col, i_col_cnt, 21)
            ccDbtool.Cut_Csv_Item(s_saki_pc_id, s_col, i_col_cnt, 22)
            ccDbtool.Cut_Csv_Item(s_saki_login_user_id, s_col, i_col_cnt, 23)
            ccDbtool.Cut_Csv_Item(s_shohin_biko01, s_col, i_col_cnt, 24)
            ccDbtool.Cut_Csv_Item(s_shohin_biko02, s_col, i_col_cnt, 25)
            ccDbtool.Cut_Csv_Item(s_shohin_biko03, s_col, i_col_cnt, 26)
            ccDbtool.Cut_Csv_Item(s_shohin_biko04, s_col, i_col_cnt, 27)
            ccDbtool.Cut_Csv_Item(s_shohin_biko05, s_col, i_col_cnt, 28)
            ccDbtool.Cut_Csv_Item(s_shohin_biko06, s_col, i_col_cnt, 29)
            ccDbtool.Cut_Csv_Item(s_shohin_biko07, s_col, i_col_cnt, 30)
            ccDbtool.Cut_Csv_Item(s_shohin_biko08, s_col, i_col_cnt, 31)
            ccDbtool.Cut_Csv_Item(s_shohin_biko09, s_col, i_col_cnt, 32)
            ccDbtool.Cut_Csv_Item(s_shohin_biko10, s_col, i_col_cnt, 33)
            ccDbtool.Cut_Csv_Item(s_del_kbn, s_col, i_col_cnt, 34)
            ccDbtool.Cut_Csv_Item(s_toroku_ymd, s_col, i_col_cnt, 35)
            ccDbtool.Cut_Csv_Item(s_koshin_login_group_id, s_col, i_col_cnt, 36)
            ccDbtool.Cut_Csv_Item(s_koshin_login_user_id, s_col, i_col_cnt, 37)
            ' Index 38 is the last column Cat_Csv writes; any further columns in the record are
            ' not read here.
            ccDbtool.Cut_Csv_Item(s_koshin_ymd, s_col, i_col_cnt, 38)
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5173")
        Finally
        End Try
    End Sub

End Class
