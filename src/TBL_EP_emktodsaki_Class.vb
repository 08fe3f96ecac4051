''' <summary>
''' Fetches emktodsaki rows joined with emddaityo_kk into a DataTable via the caller's
''' DBTOOL.cDBTOOL, and exposes one row at a time as 23 public string fields. A positive result from
''' emktodsaki_Select_Com records the column types in s_Col_type. emktodsaki_Get, through
''' Cut_All_String, then relies on those types to convert the chosen row, so the select has to come
''' first, on the same table. The fields keep whichever row was copied last until Clear empties
''' them.
''' </summary>
Public Class TBL_EP_emktodsaki_Class

    ''' <summary>
    ''' Supplied by the constructor and used for every query and row conversion; this class does not
    ''' create one of its own.
    ''' </summary>
    Public ccDbtool As DBTOOL.cDBTOOL = Nothing
    Private s_Col_type() As String

    Public s_commember_id As String = Nothing
    Public s_comkyk_cd As String = Nothing
    Public s_combmn_cd As String = Nothing
    Public s_todoke_cd As String = Nothing
    Public s_todokenm1_knj As String = Nothing
    Public s_todokenm2_knj As String = Nothing
    Public s_todoke_zip As String = Nothing
    Public s_todoke_tel As String = Nothing
    Public s_todoke_intel As String = Nothing
    Public s_todoke_fax As String = Nothing
    Public s_todokeadr1_knj As String = Nothing
    Public s_todokeadr2_knj As String = Nothing
    Public s_todokeadr3_knj As String = Nothing
    Public s_todokeadr_jis As String = Nothing
    Public s_kiji1 As String = Nothing
    Public s_kiji2 As String = Nothing
    Public s_chui_cd As String = Nothing
    Public s_comhaiso_no As String = Nothing
    Public s_iso_kai As String = Nothing
    Public s_iso_kyori As String = Nothing
    Public s_hikitori_kbn As String = Nothing
    Public s_toroku_ymd As String = Nothing
    Public s_koshin_ymd As String = Nothing

    '共通モジュールの初期処理
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)

        Try
            '各種クラスのインスタンス作成

            ccDbtool = c_P_cDbtool


        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2100")

        End Try

    End Sub

    '共通モジュールの後処理
    Public Function close() As Integer

        Try


        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2101")

        Finally

        End Try

        close = 0

    End Function

    '項目のクリア
    Public Sub Clear()

        ' Resets every row field to an empty string, not Nothing, so fields read after Clear
        ' differ from their initial values.
        Try

            s_commember_id = ""
            s_comkyk_cd = ""
            s_combmn_cd = ""
            s_todoke_cd = ""
            s_todokenm1_knj = ""
            s_todokenm2_knj = ""
            s_todoke_zip = ""
            s_todoke_tel = ""
            s_todoke_intel = ""
            s_todoke_fax = ""
            s_todokeadr1_knj = ""
            s_todokeadr2_knj = ""
            s_todokeadr3_knj = ""
            s_todokeadr_jis = ""
            s_kiji1 = ""
            s_kiji2 = ""
            s_chui_cd = ""
            s_comhaiso_no = ""
            s_iso_kai = ""
            s_iso_kyori = ""
            s_hikitori_kbn = ""
            s_toroku_ymd = ""
            s_koshin_ymd = ""

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2102")

        End Try

    End Sub

    Public Function emktodsaki_Select_Com(ByRef dt_P_emktodsaki As DataTable) As Integer

        Dim i_ret As Integer = Nothing

        Dim sb_Select As New System.Text.StringBuilder

        Try

            emktodsaki_Select_Com = -1

            sb_Select.Length = 0

            sb_Select.Append("Select ")
            sb_Select.Append(" [emddaityo_kk].[commember_id],")
            sb_Select.Append(" [emddaityo_kk].[comkyk_cd],")
            sb_Select.Append(" [emddaityo_kk].[combmn_cd],")
            sb_Select.Append(" [emktodsaki].[todoke_cd],")
            sb_Select.Append(" [emktodsaki].[todokenm1_knj],")
            sb_Select.Append(" [emktodsaki].[todokenm2_knj],")
            sb_Select.Append(" [emktodsaki].[todoke_zip],")
            sb_Select.Append(" [emktodsaki].[todoke_tel],")
            sb_Select.Append(" [emktodsaki].[todoke_intel],")
            sb_Select.Append(" [emktodsaki].[todoke_fax],")
            sb_Select.Append(" [emktodsaki].[todokeadr1_knj],")
            sb_Select.Append(" [emktodsaki].[todokeadr2_knj],")
            sb_Select.Append(" [emktodsaki].[todokeadr3_knj],")
            sb_Select.Append(" [emktodsaki].[todokeadr_jis],")
            sb_Select.Append(" [emktodsaki].[kiji1],")
            sb_Select.Append(" [emktodsaki].[kiji2],")
            sb_Select.Append(" [emktodsaki].[chui_cd],")
            sb_Select.Append(" [emktodsaki].[comhaiso_no],")
            sb_Select.Append(" [emktodsaki].[iso_kai],")
            sb_Select.Append(" [emktodsaki].[iso_kyori],")
            sb_Select.Append(" [emktodsaki].[hikitori_kbn],")
            sb_Select.Append(" [emktodsaki].[toroku_ymd],")
            sb_Select.Append(" [emktodsaki].[koshin_ymd],")
            ' The two flags compare emktodsaki's own codes with the literal, giving '0' when equal
            ' and '1' otherwise; they are used only as trailing sort keys.
            sb_Select.Append(" CASE [emktodsaki].[comkyk_cd] WHEN '0000000000000' THEN '0' ELSE '1' END AS [KYK_KBN],")
            sb_Select.Append(" CASE [emktodsaki].[combmn_cd] WHEN '0000000000000' THEN '0' ELSE '1' END AS [BMN_KBN]")
            sb_Select.Append(" From")
            ' Listing both tables with a comma forms every pairing, and the WHERE clause below is
            ' the only thing that narrows it.
            sb_Select.Append(" [emktodsaki],")
            sb_Select.Append(" [emddaityo_kk]")
            sb_Select.Append(" Where")
            sb_Select.Append(" ( [emktodsaki].[comkyk_cd] = '0000000000000' ) OR")
            sb_Select.Append(" ( [emktodsaki].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sb_Select.Append("   [emktodsaki].[combmn_cd] = '0000000000000' ) OR")
            sb_Select.Append(" ( [emktodsaki].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sb_Select.Append("   [emktodsaki].[combmn_cd] = [emddaityo_kk].[combmn_cd] )")
            sb_Select.Append(" Order by ")
            sb_Select.Append(" [emddaityo_kk].[commember_id], ")
            sb_Select.Append(" [emddaityo_kk].[comkyk_cd], ")
            sb_Select.Append(" [emddaityo_kk].[combmn_cd],")
            sb_Select.Append(" [emktodsaki].[todoke_cd],")
            sb_Select.Append(" [KYK_KBN],")
            sb_Select.Append(" [BMN_KBN]")

            i_ret = ccDbtool.SqlSelect(sb_Select.ToString, dt_P_emktodsaki)

            ' At or below DB_NG returns DB_NG; a positive count also captures column types and is
            ' returned. Zero rows, or any other value above DB_NG, return -1 and leave s_Col_type
            ' untouched.
            If i_ret <= DB_NG Then
                emktodsaki_Select_Com = DB_NG
                GoTo Proc_End
            ElseIf i_ret > 0 Then
                Call Cut_Col_type(dt_P_emktodsaki)
                emktodsaki_Select_Com = i_ret
                GoTo Proc_End
            Else
                emktodsaki_Select_Com = -1
                GoTo Proc_End
            End If

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2103")
            emktodsaki_Select_Com = DB_NG

        Finally

        End Try

Proc_End:

    End Function

    Public Sub Cut_Col_type(ByRef dt_P_emktodsaki As DataTable)

        Try

            ' Empty results get a one-slot array instead of a call to the tool, so s_Col_type is
            ' not Nothing after this runs without error.
            If dt_P_emktodsaki.Columns.Count <= 0 Then
                ReDim s_Col_type(0)
                Exit Sub
            End If

            ' With 25 selected columns, the upper bound 25 gives 26 slots, one beyond the last
            ' column index, 24.
            ReDim s_Col_type(dt_P_emktodsaki.Columns.Count)

            Call ccDbtool.Cut_Col_Type(dt_P_emktodsaki, s_Col_type)

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2104")

        End Try

    End Sub

    Public Function emktodsaki_Get(ByRef dt_P_emktodsaki As DataTable,
                                   ByVal i_P_row As Integer) As Integer

        ' Returns 0 once the fields are filled, or -1 if the table has no columns, the row index
        ' exceeds the row count, or an exception occurs.
        emktodsaki_Get = 0

        Try

            emktodsaki_Get = Cut_All_String(dt_P_emktodsaki,
                                            i_P_row)

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2105")
            emktodsaki_Get = -1

        Finally

        End Try

    End Function

    Private Function Cut_All_String(ByRef dt_P_emktodsaki As DataTable,
                                    ByVal i_P_row As Integer) As Integer

        Dim s_Col() As String

        Cut_All_String = 0

        Try

            If dt_P_emktodsaki.Columns.Count <= 0 OrElse
                dt_P_emktodsaki.Rows.Count < i_P_row Then
                Cut_All_String = -1
                GoTo Proc_End
            End If

            ' Sized like s_Col_type, with 26 slots for this query, so the tool has a slot for each
            ' column.
            ReDim s_Col(dt_P_emktodsaki.Columns.Count)

            Call ccDbtool.Cut_All_String(dt_P_emktodsaki,
                                         s_Col_type,
                                         i_P_row,
                                         s_Col)

            ' Indices 0 to 22 follow the SELECT order into the fields; indices 23 and 24 carry
            ' KYK_KBN and BMN_KBN and are ignored.
            s_commember_id = s_Col(0)
            s_comkyk_cd = s_Col(1)
            s_combmn_cd = s_Col(2)
            s_todoke_cd = s_Col(3)
            s_todokenm1_knj = s_Col(4)
            s_todokenm2_knj = s_Col(5)
            s_todoke_zip = s_Col(6)
            s_todoke_tel = s_Col(7)
            s_todoke_intel = s_Col(8)
            s_todoke_fax = s_Col(9)
            s_todokeadr1_knj = s_Col(10)
            s_todokeadr2_knj = s_Col(11)
            s_todokeadr3_knj = s_Col(12)
            s_todokeadr_jis = s_Col(13)
            s_kiji1 = s_Col(14)
            s_kiji2 = s_Col(15)
            s_chui_cd = s_Col(16)
            s_comhaiso_no = s_Col(17)
            s_iso_kai = s_Col(18)
            s_iso_kyori = s_Col(19)
            s_hikitori_kbn = s_Col(20)
            s_toroku_ymd = s_Col(21)
            s_koshin_ymd = s_Col(22)

            Cut_All_String = 0

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2106")
            Cut_All_String = -1

        Finally

        End Try

Proc_End:

    End Function

End Class
