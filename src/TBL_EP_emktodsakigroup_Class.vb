''' <summary>
''' Queries emktodsakigroup rows together with emddaityo_kk through a caller-supplied
''' DBTOOL.cDBTOOL, then unpacks a chosen row of the result into eight public string fields.
''' emktodsakigroup_Select_Com fills the caller's DataTable and, when rows come back, saves the
''' column types that Cut_All_String later needs, so it must precede emktodsakigroup_Get. Errors
''' appear as message boxes and return codes rather than exceptions.
''' </summary>
Public Class TBL_EP_emktodsakigroup_Class

    Public ccDbtool As DBTOOL.cDBTOOL = Nothing
    ''' <summary>
    ''' Shared between Cut_Col_type, which writes it after a non-empty select, and Cut_All_String,
    ''' which passes it to the tool for each row read.
    ''' </summary>
    Private s_Col_type() As String

    Public s_commember_id As String = Nothing
    Public s_comkyk_cd As String = Nothing
    Public s_combmn_cd As String = Nothing
    Public s_todoke_group_cod As String = Nothing
    Public s_todoke_group_knj As String = Nothing
    Public s_todoke_cd As String = Nothing
    Public s_toroku_ymd As String = Nothing
    Public s_koshin_ymd As String = Nothing

    '共通モジュールの初期処理
    Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)

        ' Only stores the given tool. A Nothing argument is not checked, so the first query raises
        ' an exception that emktodsakigroup_Select_Com turns into DB_NG.
        Try
            '各種クラスのインスタンス作成

            ccDbtool = c_P_cDbtool


        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2120")

        End Try

    End Sub

    '共通モジュールの後処理
    Public Function close() As Integer

        Try


        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2121")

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
            s_todoke_group_cod = ""
            s_todoke_group_knj = ""
            s_todoke_cd = ""
            s_toroku_ymd = ""
            s_koshin_ymd = ""

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2122")

        End Try

    End Sub

    Public Function emktodsakigroup_Select_Com(ByRef dt_P_emktodsakigroup As DataTable) As Integer

        Dim i_ret As Integer = Nothing

        Dim sb_Select As New System.Text.StringBuilder

        Try

            emktodsakigroup_Select_Com = -1

            sb_Select.Length = 0

            sb_Select.Append("Select ")
            sb_Select.Append(" [emddaityo_kk].[commember_id],")
            sb_Select.Append(" [emddaityo_kk].[comkyk_cd],")
            sb_Select.Append(" [emddaityo_kk].[combmn_cd],")
            sb_Select.Append(" [emktodsakigroup].[todoke_group_cod],")
            sb_Select.Append(" [emktodsakigroup].[todoke_group_knj],")
            sb_Select.Append(" [emktodsakigroup].[todoke_cd],")
            sb_Select.Append(" [emktodsakigroup].[toroku_ymd],")
            sb_Select.Append(" [emktodsakigroup].[koshin_ymd],")
            ' The flags test emktodsakigroup's own codes, not the emddaityo_kk codes in the
            ' output, against the literal.
            sb_Select.Append(" CASE [emktodsakigroup].[comkyk_cd] WHEN '0000000000000' THEN '0' ELSE '1' END AS [KYK_KBN],")
            sb_Select.Append(" CASE [emktodsakigroup].[combmn_cd] WHEN '0000000000000' THEN '0' ELSE '1' END AS [BMN_KBN]")
            sb_Select.Append(" From")
            sb_Select.Append(" [emktodsakigroup],")
            sb_Select.Append(" [emddaityo_kk]")
            sb_Select.Append(" Where")
            ' A literal contract code pairs with every emddaityo_kk row, a literal section code
            ' pairs by contract alone, and otherwise both codes must match; each surviving pairing
            ' becomes a separate result row.
            sb_Select.Append(" ( [emktodsakigroup].[comkyk_cd] = '0000000000000' ) OR")
            sb_Select.Append(" ( [emktodsakigroup].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sb_Select.Append("   [emktodsakigroup].[combmn_cd] = '0000000000000' ) OR")
            sb_Select.Append(" ( [emktodsakigroup].[comkyk_cd] = [emddaityo_kk].[comkyk_cd]  AND")
            sb_Select.Append("   [emktodsakigroup].[combmn_cd] = [emddaityo_kk].[combmn_cd] )")
            sb_Select.Append(" Order by ")
            sb_Select.Append(" [emddaityo_kk].[commember_id], ")
            sb_Select.Append(" [emddaityo_kk].[comkyk_cd], ")
            sb_Select.Append(" [emddaityo_kk].[combmn_cd],")
            sb_Select.Append(" [emktodsakigroup].[todoke_group_cod],")
            sb_Select.Append(" [KYK_KBN],")
            sb_Select.Append(" [BMN_KBN]")

            i_ret = ccDbtool.SqlSelect(sb_Select.ToString, dt_P_emktodsakigroup)

            ' A positive i_ret is both the return value and the trigger for capturing column
            ' types; every non-positive result above DB_NG maps to -1.
            If i_ret <= DB_NG Then
                emktodsakigroup_Select_Com = DB_NG
                GoTo Proc_End
            ElseIf i_ret > 0 Then
                Call Cut_Col_type(dt_P_emktodsakigroup)
                emktodsakigroup_Select_Com = i_ret
                GoTo Proc_End
            Else
                emktodsakigroup_Select_Com = -1
                GoTo Proc_End
            End If

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2123")
            emktodsakigroup_Select_Com = DB_NG

        Finally

        End Try

Proc_End:

    End Function

    Public Sub Cut_Col_type(ByRef dt_P_emktodsakigroup As DataTable)

        Try

            ' No columns means nothing to type, so a single-slot array replaces any earlier one.
            If dt_P_emktodsakigroup.Columns.Count <= 0 Then
                ReDim s_Col_type(0)
                Exit Sub
            End If

            ReDim s_Col_type(dt_P_emktodsakigroup.Columns.Count)

            Call ccDbtool.Cut_Col_Type(dt_P_emktodsakigroup, s_Col_type)

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2124")

        End Try

    End Sub

    Public Function emktodsakigroup_Get(ByRef dt_P_emktodsakigroup As DataTable,
                                   ByVal i_P_row As Integer) As Integer

        ' Starts at 0 and is overwritten by Cut_All_String's 0 or -1, or by -1 if that call
        ' throws.
        emktodsakigroup_Get = 0

        Try

            emktodsakigroup_Get = Cut_All_String(dt_P_emktodsakigroup,
                                                 i_P_row)

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2125")
            emktodsakigroup_Get = -1

        Finally

        End Try

    End Function

    Private Function Cut_All_String(ByRef dt_P_emktodsakigroup As DataTable,
                                    ByVal i_P_row As Integer) As Integer

        Dim s_Col() As String

        Cut_All_String = 0

        Try

            ' A row index greater than Rows.Count is refused up front with -1, so no field changes
            ' for that call.
            If dt_P_emktodsakigroup.Columns.Count <= 0 OrElse
                dt_P_emktodsakigroup.Rows.Count < i_P_row Then
                Cut_All_String = -1
                GoTo Proc_End
            End If

            ' The select returns 10 columns, so this bound gives 11 slots, indices 0 to 10.
            ReDim s_Col(dt_P_emktodsakigroup.Columns.Count)

            Call ccDbtool.Cut_All_String(dt_P_emktodsakigroup,
                                         s_Col_type,
                                         i_P_row,
                                         s_Col)

            ' Only the first eight positions are copied; positions 8 and 9 hold the sort flags.
            s_commember_id = s_Col(0)
            s_comkyk_cd = s_Col(1)
            s_combmn_cd = s_Col(2)
            s_todoke_group_cod = s_Col(3)
            s_todoke_group_knj = s_Col(4)
            s_todoke_cd = s_Col(5)
            s_toroku_ymd = s_Col(6)
            s_koshin_ymd = s_Col(7)

            Cut_All_String = 0

        Catch ex As Exception

            MsgBox(ex.Message, , "例外発生2126")
            Cut_All_String = -1

        Finally

        End Try

Proc_End:

    End Function

End Class
