''' <summary>
''' Loads emkniokuri rows, each paired with matching emddaityo_kk rows, into a caller's DataTable
''' through a shared DBTOOL.cDBTOOL, and copies one row at a time into public string fields.
''' emkniokuri_Select_Com must run first. On a non-empty result it stores per-column type
''' information in s_Col_type, which Cut_All_String later passes back to the tool to turn a row into
''' strings. emkniokuri_Get then fills the fields for a given row index, and Clear blanks them
''' between uses. Exceptions are shown in a message box and reach callers only as return codes.
''' </summary>
Public Class TBL_EP_emkniokuri_Class

    Public ccDbtool As DBTOOL.cDBTOOL = Nothing
    ''' <summary>
    ''' Column type information from the last non-empty select; it stays unset until
    ''' emkniokuri_Select_Com returns a positive count, and Cut_All_String reads it for every row.
    ''' </summary>
    Private s_Col_type() As String

    Public s_commember_id As String = Nothing
    Public s_comkyk_cd As String = Nothing
    Public s_combmn_cd As String = Nothing
    Public s_niokuri_cd As String = Nothing
    Public s_niokurinm1_knj As String = Nothing
    Public s_niokurinm2_knj As String = Nothing
    Public s_niokuri_zip As String = Nothing
    Public s_niokuri_tel As String = Nothing
    Public s_niokuri_intel As String = Nothing
    Public s_niokuri_fax As String = Nothing
    Public s_niokuriadr1_knj As String = Nothing
    Public s_niokuriadr2_knj As String = Nothing
    Public s_niokuriadr3_knj As String = Nothing
    Public s_niokuriadr_jis As String = Nothing
    Public s_toroku_ymd As String = Nothing
    Public s_koshin_ymd As String = Nothing

    '共通モジュールの初期処理
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)

        Try
            '各種クラスのインスタンス作成

            ccDbtool = c_P_cDbtool


        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2080")

        End Try

    End Sub

    '共通モジュールの後処理
    Public Function close() As Integer

        Try


        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2081")

        Finally

        End Try

        close = 0

    End Function

    '項目のクリア
    Public Sub Clear()

        Try

            s_commember_id = ""
            s_comkyk_cd = ""
            s_combmn_cd = ""
            s_niokuri_cd = ""
            s_niokurinm1_knj = ""
            s_niokurinm2_knj = ""
            s_niokuri_zip = ""
            s_niokuri_tel = ""
            s_niokuri_intel = ""
            s_niokuri_fax = ""
            s_niokuriadr1_knj = ""
            s_niokuriadr2_knj = ""
            s_niokuriadr3_knj = ""
            s_niokuriadr_jis = ""
            s_toroku_ymd = ""
            s_koshin_ymd = ""

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2082")

        End Try

    End Sub

    Public Function emkniokuri_Select_Com(ByRef dt_P_emkniokuri As DataTable) As Integer

        Dim i_ret As Integer = Nothing

        Dim sb_Select As New System.Text.StringBuilder

        Try

            emkniokuri_Select_Com = -1

            sb_Select.Length = 0

            sb_Select.Append("Select ")
            ' These three columns come from emddaityo_kk, so the matching fields hold the paired
            ' row's codes even when the emkniokuri row matched through the literal comkyk_cd.
            sb_Select.Append(" [emddaityo_kk].[commember_id],")
            sb_Select.Append(" [emddaityo_kk].[comkyk_cd],")
            sb_Select.Append(" [emddaityo_kk].[combmn_cd],")
            sb_Select.Append(" [emkniokuri].[niokuri_cd],")
            sb_Select.Append(" [emkniokuri].[niokurinm1_knj],")
            sb_Select.Append(" [emkniokuri].[niokurinm2_knj],")
            sb_Select.Append(" [emkniokuri].[niokuri_zip],")
            sb_Select.Append(" [emkniokuri].[niokuri_tel],")
            sb_Select.Append(" [emkniokuri].[niokuri_intel],")
            sb_Select.Append(" [emkniokuri].[niokuri_fax],")
            sb_Select.Append(" [emkniokuri].[niokuriadr1_knj],")
            sb_Select.Append(" [emkniokuri].[niokuriadr2_knj],")
            sb_Select.Append(" [emkniokuri].[niokuriadr3_knj],")
            sb_Select.Append(" [emkniokuri].[niokuriadr_jis],")
            sb_Select.Append(" [emkniokuri].[toroku_ymd],")
            sb_Select.Append(" [emkniokuri].[koshin_ymd],")
            ' KYK_KBN and BMN_KBN are '0' when the emkniokuri code equals the literal and '1'
            ' otherwise; they serve only the ORDER BY and are never copied into fields.
            sb_Select.Append(" CASE [emkniokuri].[comkyk_cd] WHEN '0000000000000' THEN '0' ELSE '1' END AS [KYK_KBN],")
            sb_Select.Append(" CASE [emkniokuri].[combmn_cd] WHEN '0000000000000' THEN '0' ELSE '1' END AS [BMN_KBN]")
            sb_Select.Append(" From")
            sb_Select.Append(" [emkniokuri]")
            sb_Select.Append(" ,")
            sb_Select.Append(" [emddaityo_kk]")
            sb_Select.Append(" Where")
            ' The comma join pairs each emkniokuri row with each emddaityo_kk row. This filter
            ' keeps three kinds of pairing: rows with the literal comkyk_cd pair with every
            ' emddaityo_kk row, rows with the literal combmn_cd pair where comkyk_cd matches, and
            ' other rows pair where both codes match. As a result, one emkniokuri row can appear
            ' once per matching emddaityo_kk row.
            sb_Select.Append(" ( [emkniokuri].[comkyk_cd] = '0000000000000' ) OR")
            sb_Select.Append(" ( [emkniokuri].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sb_Select.Append("   [emkniokuri].[combmn_cd] = '0000000000000' ) OR")
            sb_Select.Append(" ( [emkniokuri].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sb_Select.Append("   [emkniokuri].[combmn_cd] = [emddaityo_kk].[combmn_cd] )")
            ' Within one member, contract and section, rows sharing a niokuri_cd sort with KYK_KBN
            ' '0' before '1'. For example, a niokuri_cd stored under the literal comkyk_cd and
            ' again under the member's own codes yields two rows, with the literal one first.
            sb_Select.Append(" Order by ")
            sb_Select.Append(" [emddaityo_kk].[commember_id], ")
            sb_Select.Append(" [emddaityo_kk].[comkyk_cd], ")
            sb_Select.Append(" [emddaityo_kk].[combmn_cd],")
            sb_Select.Append(" [emkniokuri].[niokuri_cd],")
            sb_Select.Append(" [KYK_KBN],")
            sb_Select.Append(" [BMN_KBN]")

            i_ret = ccDbtool.SqlSelect(sb_Select.ToString, dt_P_emkniokuri)

            ' SqlSelect's result is treated as a row count: at or below DB_NG is a failure, above
            ' zero is returned as is, and anything else, such as zero rows, gives -1 with
            ' s_Col_type left unchanged.
            If i_ret <= DB_NG Then
                emkniokuri_Select_Com = DB_NG
                GoTo Proc_End
            ElseIf i_ret > 0 Then
                Call Cut_Col_type(dt_P_emkniokuri)
                emkniokuri_Select_Com = i_ret
                GoTo Proc_End
            Else
                emkniokuri_Select_Com = -1
                GoTo Proc_End
            End If

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2083")
            emkniokuri_Select_Com = DB_NG

        Finally

        End Try

Proc_End:

    End Function

    Public Sub Cut_Col_type(ByRef dt_P_emkniokuri As DataTable)

        Try

            If dt_P_emkniokuri.Columns.Count <= 0 Then
                ReDim s_Col_type(0)
                Exit Sub
            End If

            ' ReDim takes an upper bound, so with the 18 selected columns this makes 19 slots,
            ' indices 0 to 18.
            ReDim s_Col_type(dt_P_emkniokuri.Columns.Count)

            Call ccDbtool.Cut_Col_Type(dt_P_emkniokuri, s_Col_type)

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2084")

        End Try

    End Sub

    Public Function emkniokuri_Get(ByRef dt_P_emkniokuri As DataTable,
                                   ByVal i_P_row As Integer) As Integer

        emkniokuri_Get = 0

        Try

            emkniokuri_Get = Cut_All_String(dt_P_emkniokuri,
                                            i_P_row)

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2085")
            emkniokuri_Get = -1

        Finally

        End Try

    End Function

    Private Function Cut_All_String(ByRef dt_P_emkniokuri As DataTable,
                                    ByVal i_P_row As Integer) As Integer

        Dim s_Col() As String

        Cut_All_String = 0

        Try

            ' Rejects a table with no columns or a row index above the row count, returning -1 and
            ' leaving the fields as they were.
            If dt_P_emkniokuri.Columns.Count <= 0 OrElse
                dt_P_emkniokuri.Rows.Count < i_P_row Then
                Cut_All_String = -1
                GoTo Proc_End
            End If

            ReDim s_Col(dt_P_emkniokuri.Columns.Count)

            Call ccDbtool.Cut_All_String(dt_P_emkniokuri,
                                         s_Col_type,
                                         i_P_row,
                                         s_Col)

            ' Positions follow the SELECT list: indices 0 to 15 fill the fields in order, and 16
            ' and 17, the sort keys, are left unread.
            s_commember_id = s_Col(0)
            s_comkyk_cd = s_Col(1)
            s_combmn_cd = s_Col(2)
            s_niokuri_cd = s_Col(3)
            s_niokurinm1_knj = s_Col(4)
            s_niokurinm2_knj = s_Col(5)
            s_niokuri_zip = s_Col(6)
            s_niokuri_tel = s_Col(7)
            s_niokuri_intel = s_Col(8)
            s_niokuri_fax = s_Col(9)
            s_niokuriadr1_knj = s_Col(10)
            s_niokuriadr2_knj = s_Col(11)
            s_niokuriadr3_knj = s_Col(12)
            s_niokuriadr_jis = s_Col(13)
            s_toroku_ymd = s_Col(14)
            s_koshin_ymd = s_Col(15)

            Cut_All_String = 0

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2086")
            Cut_All_String = -1

        Finally

        End Try

Proc_End:

    End Function

End Class
