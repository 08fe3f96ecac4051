''' <summary>
''' Exports the master data of a source database into UTF-8 CSV files in a chosen folder, one file
''' per target table. Sub_Run_Moto_Eb_Put is the entry point. It checks the source file and the
''' output folder, opens a source and a target DBTOOL connection, and reads the setup table,
''' stopping when that table has no rows or its stop code is "01" or "09". It then runs numbered
''' stages in a fixed order: each stage selects rows into a DataTable, and a *_CSV_Put function
''' loads each row, maps it through a *_set routine into a reused target record object, and writes
''' that record's CSV line. The constructor's values, kept in fields, supply the paths and the
''' member and PC ids stamped on each record, and Sub_Crt_User_id builds the user id each record
''' carries. The shared flag mThread_run_kbn is polled between steps so that a value of 0 ends the
''' run with -1, while mThread_run_msg holds the current stage text.
''' </summary>
Public Class TELMEVEX_EB_TOOL_Class
    '1.YPRMOTOから取得をする
#Region "初期値"
    ''' <summary>
    ''' Set only by the constructor and passed unchanged as the first argument to both the source
    ''' and the target DBTOOL connection.
    ''' </summary>
    Dim i_Run_Wr_kbn As Integer = 0 '1:出力 2:取込         
    ''' <summary>
    ''' Copied into the com_member_id and com_pc_id fields of every record built by the *_set
    ''' routines below, so all exported rows carry the same member and PC pair.
    ''' </summary>
    Dim s_Telmevex_com_member_id As String = ""
    Dim s_Telmevex_com_pc_id As String = ""

    ''' <summary>
    ''' Path of the source database file; it is trimmed both for the existence check and when the
    ''' source connection is opened, so stray spaces around the path are harmless.
    ''' </summary>
    Dim s_Run_moto_file_id As String = ""
    ''' <summary>
    ''' Used only for the source connection; the target connection is always opened with an empty
    ''' password.
    ''' </summary>
    Dim s_Run_moto_password As String = ""
    ''' <summary>
    ''' Output folder for all CSV files; it is not trimmed, and each file name is appended after a
    ''' backslash, so the value must name an existing folder without a trailing separator.
    ''' </summary>
    Dim s_Run_moto_csv_fold_id As String = ""

    ''' <summary>
    ''' SQL type and file for the target connection; in this class the target table objects built on
    ''' that connection are used only to format CSV lines.
    ''' </summary>
    Dim i_Run_saki_SQLType As Integer = 0
    Dim s_Run_saki_file_id As String = ""

    ''' <summary>
    ''' Prefix for every generated user id: for example, "B" + "123" + ":" + "45" gives "B123:45",
    ''' which Sub_Crt_User_id turns into "B123_45".
    ''' </summary>
    Dim s_Eb_Add_login_user_id As String = "B"
    ''' <summary>
    ''' Combined with the "N" or "T" suffix below to form long customer codes: a sender with seq "7"
    ''' becomes "BN7" and a delivery address with seq "7" becomes "BT7".
    ''' </summary>
    Dim s_Eb_Add_CUST_LONG_CODE As String = "B"
    Dim s_Eb_Add_CUST_LONG_COD_mbNiokuri As String = "N"
    ''' <summary>
    ''' The group export also builds "BT" + ship_seq, so its rows point at the delivery records
    ''' written to T070CliMst.csv; change this suffix in both places or the links no longer match.
    ''' </summary>
    Dim s_Eb_Add_CUST_LONG_COD_mbOtodoke As String = "T"
    ''' <summary>
    ''' A single space used as the login group of every record and copied again into the updater
    ''' group field.
    ''' </summary>
    Dim s_Def_group_id As String = " "
#End Region

#Region "初期処理"

    ''' <summary>
    ''' Only stores the arguments; nothing is validated here, and the file and folder paths are
    ''' first checked when Sub_Run_Moto_Eb_Put runs.
    ''' </summary>
    Public Sub New(ByVal i_P_Wr_kbn As Integer, _
                   ByVal s_P_com_member_id As String, ByVal s_P_com_pc_id As String, _
                   ByVal s_P_Run_moto_file_id As String, _
                   ByVal s_P_Run_moto_password As String, _
                   ByVal s_P_Run_moto_csv_fold_id As String, _
                   ByVal i_P_saki_SQLType As Integer, _
                   ByVal s_P_saki_file_id As String)
        Try
            i_Run_Wr_kbn = i_P_Wr_kbn
            s_Telmevex_com_member_id = s_P_com_member_id
            s_Telmevex_com_pc_id = s_P_com_pc_id
            s_Run_moto_file_id = s_P_Run_moto_file_id
            s_Run_moto_password = s_P_Run_moto_password
            s_Run_moto_csv_fold_id = s_P_Run_moto_csv_fold_id

            i_Run_saki_SQLType = i_P_saki_SQLType
            s_Run_saki_file_id = s_P_saki_file_id

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生600")
        End Try
    End Sub

    ''' <summary>
    ''' Each connection is opened and closed inside Sub_Run_Moto_Eb_Put, so this method has nothing
    ''' to release and always returns 0.
    ''' </summary>
    Public Function close() As Integer
        Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生601")
        Finally
        End Try
        Return 0
    End Function
#End Region

    ''' <summary>
    ''' Returns 0 only after every stage has finished. It returns -1 for a missing source file or
    ''' folder, no setup row, a stop code, a read or write failure, a cancel through
    ''' mThread_run_kbn, or any exception.
    ''' </summary>
    Public Function Sub_Run_Moto_Eb_Put() As Integer
        Dim i_ret As Integer = 0
        Dim i_ret1 As Integer = 0

        Dim cDBTOOL_moto As DBTOOL.cDBTOOL = Nothing
        Dim cDBTOOL_saki As DBTOOL.cDBTOOL = Nothing

        Dim cEB_gb_donyu As TBL_EB_gb_donyu_Class = Nothing
        Dim dt_EB_gb_donyu As DataTable = Nothing

        Dim cEB_gb_donyukokyaku As TBL_EB_gb_donyukokyaku_Class = Nothing
        Dim dt_EB_gb_donyukokyaku As DataTable = Nothing

        Dim cEB_mbGroup As TBL_EB_mbGroup_Class = Nothing
        Dim dt_EB_mbGroup As DataTable = Nothing

        Dim cEB_mbHinmei As TBL_EB_mbHinmei_Class = Nothing
        Dim dt_EB_mbHinmei As DataTable = Nothing

        Dim cEB_mbKiji As TBL_EB_mbKiji_Class = Nothing
        Dim dt_EB_mbKiji As DataTable = Nothing

        Dim cEB_mbNiokuri As TBL_EB_mbNiokuri_Class = Nothing
        Dim dt_EB_mbNiokuri As DataTable = Nothing

        Dim cEB_mbOtodoke As TBL_EB_mbOtodoke_Class = Nothing
        Dim dt_EB_mbOtodoke As DataTable = Nothing

        Dim cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class = Nothing
        Dim cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class = Nothing
        Dim cTELMEVEX_T070GrpDlivryPlcMst As TBL_TELMEVEX_T070GrpDlivryPlcMst_Class = Nothing
        Dim cTELMEVEX_USER As TBL_TELMEVEX_USER_Class = Nothing
        Dim cTELMEVEX_T070AtcMst As TBL_TELMEVEX_T070AtcMst_Class = Nothing


        ' Every object starts as Nothing so the Finally block closes only the objects created
        ' before an early Exit Try.
        cDBTOOL_moto = Nothing
        cDBTOOL_saki = Nothing

        cEB_gb_donyu = Nothing
        dt_EB_gb_donyu = Nothing

        cEB_gb_donyukokyaku = Nothing
        dt_EB_gb_donyukokyaku = Nothing
        cTELMEVEX_USER = Nothing

        cEB_mbHinmei = Nothing
        dt_EB_mbHinmei = Nothing
        cTELMEVEX_T070PdtMst = Nothing

        cEB_mbNiokuri = Nothing
        dt_EB_mbNiokuri = Nothing

        cEB_mbOtodoke = Nothing
        dt_EB_mbOtodoke = Nothing

        cTELMEVEX_T070CliMst = Nothing

        cEB_mbGroup = Nothing
        dt_EB_mbGroup = Nothing
        cTELMEVEX_T070GrpDlivryPlcMst = Nothing

        cEB_mbKiji = Nothing
        dt_EB_mbKiji = Nothing
        cTELMEVEX_T070AtcMst = Nothing

        Try
            ' mThread_run_msg is the progress text shared with the caller; each stage below
            ' overwrites it with its step number out of 7.
            mThread_run_msg = "E-発行business 出力中"

            ' The same trimmed path is checked here and opened below, so the check and the open
            ' always refer to the same file.
            If System.IO.File.Exists(s_Run_moto_file_id.Trim) = False Then
                MsgBox("移行元のデータベースがありません", MsgBoxStyle.OkOnly, "移行処理")
                i_ret = -1
                Exit Try
            End If
            ' Checked before any connection is opened, so a bad folder costs no database work; the
            ' five CSV files are created in this folder later.
            If System.IO.Directory.Exists(s_Run_moto_csv_fold_id) = False Then
                MsgBox("出力先フォルダがありません", MsgBoxStyle.OkOnly, "移行処理")
                i_ret = -1
                Exit Try
            End If

            ' First cancel check, made before either connection is opened; every later check also
            ' jumps to Finally, which closes whatever exists.
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            ' The source connection is shared by every source table object below; all reads come
            ' through it.
            cDBTOOL_moto = New DBTOOL.cDBTOOL(i_Run_Wr_kbn, 0, 0, s_Run_moto_file_id.Trim, s_Run_moto_password)

            ' The target connection is shared by the target record objects; here they only build
            ' CSV lines, and nothing is written to the target database.
            cDBTOOL_saki = New DBTOOL.cDBTOOL(i_Run_Wr_kbn, 1, i_Run_saki_SQLType, s_Run_saki_file_id, "")

            cEB_gb_donyu = New TBL_EB_gb_donyu_Class(cDBTOOL_moto)
            mThread_run_msg = "E-発行business 出力中[1/7] 導入台帳"
            ' The select returns the number of setup rows found; 0 or a negative value is reported
            ' as missing settings and stops the export before any file is written.
            i_ret = cEB_gb_donyu.gb_donyu_Select(dt_EB_gb_donyu)
            If i_ret <= 0 Then
                MsgBox("E-発行businessの設定がありません", MsgBoxStyle.OkOnly, "移行元")
                i_ret = -1
                Exit Try
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            ' Loads row 1 of the setup table into the object's fields; only this first row is
            ' examined, and a result at or below DB_NG stops the run.
            i_ret = cEB_gb_donyu.gb_donyu_Get(dt_EB_gb_donyu, 1)
            If i_ret <= DB_NG Then
                i_ret = -1
                Exit Try
            End If

            ' A stop code of "01" or "09" ends the run with -1 before any CSV is written; any
            ' other code, including an empty one, lets the export continue.
            If cEB_gb_donyu.s_torihikiteisi_kbn = "01" Or cEB_gb_donyu.s_torihikiteisi_kbn = "09" Then
                MsgBox("取引停止です", MsgBoxStyle.OkOnly, "移行元")
                i_ret = -1
                Exit Try
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            cEB_gb_donyukokyaku = New TBL_EB_gb_donyukokyaku_Class(cDBTOOL_moto)
            cTELMEVEX_USER = New TBL_TELMEVEX_USER_Class(cDBTOOL_saki)
            mThread_run_msg = "E-発行business 出力中[2/7] 導入顧客"
            ' Customer rows are read through the source connection; a result at or below DB_NG is
            ' a failure, while 0 means no rows.
            i_ret = cEB_gb_donyukokyaku.gb_donyukokyaku_Select(dt_EB_gb_donyukokyaku) '導入
            If i_ret <= DB_NG Then
                i_ret = -1
                Exit Try
            End If
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If
            ' The CSV is written only when at least one row was selected, so with 0 customers
            ' YPRUSER.csv is not created or replaced.
            If i_ret >= 1 Then
                i_ret = Sub_Run_Moto_Eb_gb_donyukokyaku_CSV_Put(cEB_gb_donyukokyaku, dt_EB_gb_donyukokyaku, cTELMEVEX_USER)
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            cEB_mbHinmei = New TBL_EB_mbHinmei_Class(cDBTOOL_moto)
            cTELMEVEX_T070PdtMst = New TBL_TELMEVEX_T070PdtMst_Class(cDBTOOL_saki)
            mThread_run_msg = "E-発行business 出力中[3/7] 商品"
            ' Product rows follow the same pattern: DB_NG or below fails, and 0 rows skips
            ' T070PdtMst.csv.
            i_ret = cEB_mbHinmei.mbHinmei_Select_Com(dt_EB_mbHinmei) '商品Master
            If i_ret <= DB_NG Then
                i_ret = -1
                Exit Try
            End If
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If
            If i_ret >= 1 Then
                i_ret = Sub_Run_Moto_Eb_mbHinmei_CSV_Put(cEB_mbHinmei, dt_EB_mbHinmei, cTELMEVEX_T070PdtMst)
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            cEB_mbNiokuri = New TBL_EB_mbNiokuri_Class(cDBTOOL_moto)
            cTELMEVEX_T070CliMst = New TBL_TELMEVEX_T070CliMst_Class(cDBTOOL_saki)

            mThread_run_msg = "E-発行business 出力中[4/7] 荷送人"
            ' Sender rows go to the same target record type as delivery addresses, so both are
            ' read before the shared file is written.
            i_ret = cEB_mbNiokuri.mbNiokuri_Select_Com(dt_EB_mbNiokuri) '荷送人
            If i_ret <= DB_NG Then
                i_ret = -1
                Exit Try
            End If
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            ' The sender count is kept for the write below; no senders counts as 0.
            If i_ret < 0 Then i_ret = 0

            If i_ret >= 0 Then
                cEB_mbOtodoke = New TBL_EB_mbOtodoke_Class(cDBTOOL_moto)
                mThread_run_msg = "E-発行business 出力中[5/7] お届け先"
                ' The delivery count is kept in i_ret1 so that both counts survive until the write
                ' decision below.
                i_ret1 = cEB_mbOtodoke.mbOtodoke_Select_Com(dt_EB_mbOtodoke) 'お届け先
                If i_ret1 <= DB_NG Then
                    i_ret = -1
                    Exit Try
                End If
                If mThread_run_kbn = 0 Then
                    i_ret = -1
                    Exit Try
                End If
            Else
                i_ret1 = -1
            End If
            ' The shared file is written when either list has rows; for example, 0 senders and 3
            ' delivery addresses still produces T070CliMst.csv with 3 lines.
            If i_ret > 0 Or i_ret1 > 0 Then
                i_ret = Sub_Run_Moto_Eb_mbNiokuri_mbOtodoke_CSV_Put(cEB_mbNiokuri, dt_EB_mbNiokuri, cEB_mbOtodoke, dt_EB_mbOtodoke, cTELMEVEX_T070CliMst)
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            cEB_mbGroup = New TBL_EB_mbGroup_Class(cDBTOOL_moto)
            cTELMEVEX_T070GrpDlivryPlcMst = New TBL_TELMEVEX_T070GrpDlivryPlcMst_Class(cDBTOOL_saki)

            mThread_run_msg = "E-発行business 出力中[6/7] グループ"
            ' Group rows link to delivery records by their long code, and are exported after the
            ' delivery addresses.
            i_ret = cEB_mbGroup.mbGroup_Select_Com(dt_EB_mbGroup) 'グループ
            If i_ret <= DB_NG Then
                i_ret = -1
                Exit Try
            End If
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If
            If i_ret >= 1 Then
                i_ret = Sub_Run_Moto_Eb_mbGroup_CSV_Put(cEB_mbGroup, dt_EB_mbGroup, cTELMEVEX_T070GrpDlivryPlcMst)
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If
            End If

            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            cEB_mbKiji = New TBL_EB_mbKiji_Class(cDBTOOL_moto)
            cTELMEVEX_T070AtcMst = New TBL_TELMEVEX_T070AtcMst_Class(cDBTOOL_saki)
            mThread_run_msg = "E-発行business 出力中[7/7] 記事"
            ' Article rows are the last stage; with 0 rows, T070AtcMst.csv is not written.
            i_ret = cEB_mbKiji.mbKiji_Select_Com(dt_EB_mbKiji) '記事
            If i_ret <= DB_NG Then
                i_ret = -1
                Exit Try
            End If
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If
            If i_ret >= 1 Then
                i_ret = Sub_Run_Moto_Eb_mbKiji_CSV_Put(cEB_mbKiji, dt_EB_mbKiji, cTELMEVEX_T070AtcMst)
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Try
                End If
            End If
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Try
            End If

            ' Reaching this point means every stage finished without a cancel or failure, so the
            ' count left in i_ret from the last select is replaced by 0.
            i_ret = 0

        Catch ex As Exception
            ' Any exception thrown directly in this method is shown and turned into -1; the
            ' exceptions of the *_CSV_Put helpers are caught inside them and come back as -1.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生602")
            i_ret = -1
        Finally

            ' Table objects are closed and DataTables disposed first, and the two connections they
            ' were built on are closed last; the null checks cover stages that never started.
            If cEB_gb_donyu IsNot Nothing Then cEB_gb_donyu.close()
            If dt_EB_gb_donyu IsNot Nothing Then dt_EB_gb_donyu.Dispose()

            If cEB_gb_donyukokyaku IsNot Nothing Then cEB_gb_donyukokyaku.close()
            If dt_EB_gb_donyukokyaku IsNot Nothing Then dt_EB_gb_donyukokyaku.Dispose()

            If cTELMEVEX_USER IsNot Nothing Then cTELMEVEX_USER.close()

            If cEB_mbHinmei IsNot Nothing Then cEB_mbHinmei.close()
            If dt_EB_mbHinmei IsNot Nothing Then dt_EB_mbHinmei.Dispose()
            If cTELMEVEX_T070PdtMst IsNot Nothing Then cTELMEVEX_T070PdtMst.close()

            If cEB_mbNiokuri IsNot Nothing Then cEB_mbNiokuri.close()
            If dt_EB_mbNiokuri IsNot Nothing Then dt_EB_mbNiokuri.Dispose()

            If cEB_mbOtodoke IsNot Nothing Then cEB_mbOtodoke.close()
            If dt_EB_mbOtodoke IsNot Nothing Then dt_EB_mbOtodoke.Dispose()

            If cTELMEVEX_T070CliMst IsNot Nothing Then cTELMEVEX_T070CliMst.close()

            If cEB_mbGroup IsNot Nothing Then cEB_mbGroup.close()
            If dt_EB_mbGroup IsNot Nothing Then dt_EB_mbGroup.Dispose()
            If cTELMEVEX_T070GrpDlivryPlcMst IsNot Nothing Then cTELMEVEX_T070GrpDlivryPlcMst.close()

            If cEB_mbKiji IsNot Nothing Then cEB_mbKiji.close()
            If dt_EB_mbKiji IsNot Nothing Then dt_EB_mbKiji.Dispose()
            If cTELMEVEX_T070AtcMst IsNot Nothing Then cTELMEVEX_T070AtcMst.close()

            ' Connections close after every table object that uses them, so no table object is
            ' still open on a closed connection.
            If cDBTOOL_moto IsNot Nothing Then cDBTOOL_moto.close()

            If cDBTOOL_saki IsNot Nothing Then cDBTOOL_saki.close()

        End Try
        Return i_ret
    End Function

#Region "ＤＢ（E-発行business）からＣＳＶへ出力 導入顧客"
    ''' <summary>
    ''' 導入顧客CSV出力
    ''' </summary>
    ''' <param name="cEB_gb_donyukokyaku"></param>
    ''' <param name="dt_EB_gb_donyukokyaku"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Sub_Run_Moto_Eb_gb_donyukokyaku_CSV_Put(ByRef cEB_gb_donyukokyaku As TBL_EB_gb_donyukokyaku_Class, _
                               ByRef dt_EB_gb_donyukokyaku As DataTable, _
                               ByRef cTELMEVEX_USER As TBL_TELMEVEX_USER_Class) As Integer
        ' Writes one line to YPRUSER.csv for each customer row; returns 0 when all rows are
        ' written, and -1 on an exception.
        Dim i_ret As Integer = 0
        Dim sw As IO.StreamWriter = Nothing
        Dim enc As New System.Text.UTF8Encoding(False)
        Dim s_out_str As String = ""

        Dim i_Wr_cnt1 As Integer 'データの件数

        i_Wr_cnt1 = 0

        Try
            ' i_ret starts at -1 so that any path skipping the final assignment reports failure.
            i_ret = -1
            ' The file is opened with append set to False, so an existing YPRUSER.csv is
            ' overwritten, and enc writes UTF-8 without a byte-order mark.
            sw = New IO.StreamWriter(s_Run_moto_csv_fold_id + "\YPRUSER.csv", False, enc)
            ' Row numbers run from 1 to Rows.Count and are passed as-is to gb_donyukokyaku_Get,
            ' which loads that row into the object's fields.
            For i_Wr_cnt1 = 1 To dt_EB_gb_donyukokyaku.Rows.Count
                cEB_gb_donyukokyaku.gb_donyukokyaku_Get(dt_EB_gb_donyukokyaku, i_Wr_cnt1)

                ' The same target object is reused for every row; the set routine clears it before
                ' filling it, so no values carry over between rows.
                Call Sub_Run_Moto_Eb_gb_donyukokyaku_TELMEVEX_USER_set(cEB_gb_donyukokyaku, cTELMEVEX_USER)

                ' Cat_Csv leaves the record's CSV text in s_out_str, which is then written with a
                ' CRLF ending.
                cTELMEVEX_USER.Cat_Csv(s_out_str)

                sw.Write(s_out_str + vbCrLf)
            Next i_Wr_cnt1
            i_ret = 0
            Exit Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生603")
            i_ret = -1
        Finally
            If sw IsNot Nothing Then sw.Close()
        End Try
        Return i_ret
    End Function
    ''' <summary>
    ''' 導入顧客データ-TELMEVEX_Userへセット
    ''' </summary>
    ''' <param name="cEB_gb_donyukokyaku"></param>
    ''' <param name="cTELMEVEX_USER"></param>
    ''' <remarks></remarks>
    Sub Sub_Run_Moto_Eb_gb_donyukokyaku_TELMEVEX_USER_set(ByRef cEB_gb_donyukokyaku As TBL_EB_gb_donyukokyaku_Class, _
                                      ByRef cTELMEVEX_USER As TBL_TELMEVEX_USER_Class)

        Try

            ' Clearing first resets every field of the reused object before this row's values are
            ' applied.
            cTELMEVEX_USER.Clear()

            ' Fixed value written to every exported user record.
            cTELMEVEX_USER.s_moto_kbn = "1"
            cTELMEVEX_USER.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_USER.s_com_pc_id = s_Telmevex_com_pc_id

            ' Builds the user code from the two source codes; for example, "B" + "12" + ":" + "3"
            ' becomes "B12_3" after Sub_Crt_User_id.
            cTELMEVEX_USER.s_USER_CODE = Sub_Crt_User_id(s_Eb_Add_login_user_id + cEB_gb_donyukokyaku.s_ehk_cod.Trim + ":" + cEB_gb_donyukokyaku.s_ehb_cod.Trim)

            ' The loop runs once and is left by Exit Do: a name "AAA" with an empty department
            ' gives "AAA", and with department "BB" gives "AAA：BB", joined by a full-width colon.
            Do
                If String.IsNullOrEmpty(cEB_gb_donyukokyaku.s_bumonnm_knj.Trim) Then
                    cTELMEVEX_USER.s_USER_NAME = cEB_gb_donyukokyaku.s_cstm_nm_knj.Trim
                Else
                    cTELMEVEX_USER.s_USER_NAME = cEB_gb_donyukokyaku.s_cstm_nm_knj.Trim + "：" + cEB_gb_donyukokyaku.s_bumonnm_knj.Trim
                    Exit Do
                End If
                Exit Do
            Loop

            ' The kana name, postal code and address parts are trimmed before use.
            cTELMEVEX_USER.s_USER_KANA_NAME = cEB_gb_donyukokyaku.s_cstm_nm_kna.Trim

            cTELMEVEX_USER.s_USER_POST_NO = cEB_gb_donyukokyaku.s_zip.Trim

            ' The seven address parts are joined in this order with no separator between them, so
            ' each part's trailing spaces have to be trimmed away first.
            cTELMEVEX_USER.s_USER_ADDRESS = cEB_gb_donyukokyaku.s_cstm_adr_cod_pref.Trim _
                                        + cEB_gb_donyukokyaku.s_cstm_adr_pref.Trim _
                                        + cEB_gb_donyukokyaku.s_cstm_adr_cod_hojo.Trim _
                                        + cEB_gb_donyukokyaku.s_cstm_adr_cod_chome.Trim _
                                        + cEB_gb_donyukokyaku.s_cstm_adr_cod_ban.Trim _
                                        + cEB_gb_donyukokyaku.s_cstm_adr_go.Trim _
                                        + cEB_gb_donyukokyaku.s_cstm_adr_bill_knj.Trim

            ' The phone number is copied untrimmed, unlike the name and address fields.
            cTELMEVEX_USER.s_USER_TEL = cEB_gb_donyukokyaku.s_tel

            ' All remaining user settings are exported as empty strings; only the code, names,
            ' postal code, address, phone and calculation flag come from the source.
            cTELMEVEX_USER.s_USER_EMAIL_ADDRESS = ""
            cTELMEVEX_USER.s_NOTICE_H_FLG = ""
            cTELMEVEX_USER.s_NOTICE_E_FLG = ""
            cTELMEVEX_USER.s_EXPORT_FILTER_DEF = ""
            cTELMEVEX_USER.s_EXPORT_POST_CHK = ""
            cTELMEVEX_USER.s_SASI_MODE = ""
            cTELMEVEX_USER.s_POST_EN_FLG = ""
            cTELMEVEX_USER.s_POST_SUB = ""
            cTELMEVEX_USER.s_POST_NAME = ""
            cTELMEVEX_USER.s_OTHER_FLG = ""
            cTELMEVEX_USER.s_OTHER_BRC = ""


            ' The mapping is inverted: a source value "0" gives "1", and every other value,
            ' including an empty one, gives "0".
            If cEB_gb_donyukokyaku.s_unchin_kanri_kbn = "0" Then
                cTELMEVEX_USER.s_CALC_FLG = "1"
            Else
                cTELMEVEX_USER.s_CALC_FLG = "0"
            End If
            cTELMEVEX_USER.s_CALC_PRT_FLG = ""
            cTELMEVEX_USER.s_PAY_FLG = ""
            cTELMEVEX_USER.s_SPECIAL_PRICE = ""
            cTELMEVEX_USER.s_MONEY_MODE = ""
            cTELMEVEX_USER.s_AFTER_ADM_NO = ""
            cTELMEVEX_USER.s_AFTER_ADM_POST = ""
            cTELMEVEX_USER.s_AFTER_ADM_UNIT = ""
            cTELMEVEX_USER.s_AFTER_ADM_TEXT = ""
            cTELMEVEX_USER.s_EXC_FLG = ""
            cTELMEVEX_USER.s_EXC_TAX_ACCT = ""
            cTELMEVEX_USER.s_EXC_TAX_CALC = ""
            cTELMEVEX_USER.s_EXC_P_FLG = ""
            cTELMEVEX_USER.s_EXC_RCV = ""
            cTELMEVEX_USER.s_EXC_ACCOUNT_NAME = ""
            cTELMEVEX_USER.s_EXC_ACCOUNT1 = ""
            cTELMEVEX_USER.s_EXC_ACCOUNT2 = ""
            cTELMEVEX_USER.s_EXC_ACCOUNT3 = ""
            cTELMEVEX_USER.s_EXC_PACCOUNT1 = ""
            cTELMEVEX_USER.s_EXC_PACCOUNT2 = ""
            cTELMEVEX_USER.s_EXC_PACCOUNT3 = ""
            cTELMEVEX_USER.s_EXC_DTS_FLG = ""
            cTELMEVEX_USER.s_EXC_CM_DATA = ""
            cTELMEVEX_USER.s_EXC_ORDER_FLG = ""
            cTELMEVEX_USER.s_EXM_FLG = ""
            cTELMEVEX_USER.s_EXM_ID = ""
            cTELMEVEX_USER.s_EXM_USERCODE = ""
            cTELMEVEX_USER.s_EXM_PASSWORD = ""
            cTELMEVEX_USER.s_EXM_KPLACE = ""
            cTELMEVEX_USER.s_EM_SEND_TO_CMB = ""
            cTELMEVEX_USER.s_EM_SEND_TO_ADR = ""
            cTELMEVEX_USER.s_EM_SEND_CC_CMB = ""
            cTELMEVEX_USER.s_EM_SEND_CC_ADR = ""
            cTELMEVEX_USER.s_EM_SEND_BC_CMB = ""
            cTELMEVEX_USER.s_EM_SEND_BC_ADR = ""
            cTELMEVEX_USER.s_EM_SUBJECT_MEMO_1 = ""
            cTELMEVEX_USER.s_EM_SUBJECT_CBDV_1 = ""
            cTELMEVEX_USER.s_EM_SUBJECT_CBDV_2 = ""
            cTELMEVEX_USER.s_EM_SUBJECT_MEMO_2 = ""
            cTELMEVEX_USER.s_EM_LETTER_MEMO_1 = ""
            cTELMEVEX_USER.s_EM_LETTER_CBDV_1 = ""
            cTELMEVEX_USER.s_EM_LETTER_CBDV_2 = ""
            cTELMEVEX_USER.s_EM_LETTER_MEMO_2 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_01 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_02 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_03 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_04 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_05 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_06 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_07 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_08 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_09 = ""
            cTELMEVEX_USER.s_EM_LETTER_TXT_10 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_01 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_02 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_03 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_04 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_05 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_06 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_07 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_08 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_09 = ""
            cTELMEVEX_USER.s_EM_LETTER_CMB_10 = ""
            cTELMEVEX_USER.s_EM_LETTER_MEMO_3 = ""
            cTELMEVEX_USER.s_DATE_INSERT = ""
            cTELMEVEX_USER.s_DATE_UPDATE = ""
            cTELMEVEX_USER.s_KB_DV_TIME = ""
            cTELMEVEX_USER.s_SPECIAL_MAIL = ""
            cTELMEVEX_USER.s_FARE_YOUPACK_FLG = ""
            cTELMEVEX_USER.s_FARE_YOUMAIL_FLG = ""

            ' Check runs after every field is set. An exception anywhere in this routine is shown
            ' in a message box and not passed back, so the caller still writes a line from
            ' whatever was set.
            cTELMEVEX_USER.Check()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生604")
        Finally

        End Try
    End Sub

#End Region

#Region "ＤＢ（E-発行business）からＣＳＶへ出力 商品"
    ''' <summary>
    ''' 商品DB-Masterへセット
    ''' </summary>
    ''' <param name="cEB_mbHinmei"></param>
    ''' <param name="cTELMEVEX_T070PdtMst"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Sub_Run_Moto_Eb_mbHinmei_CSV_Put(ByRef cEB_mbHinmei As TBL_EB_mbHinmei_Class, _
                                              ByRef dt_EB_mbHinmei As DataTable, _
                                              ByRef cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class) As Integer
        ' Writes one line to T070PdtMst.csv per product row and checks for a cancel after each
        ' line; returns 0 on completion and -1 on a cancel or an exception.
        Dim i_ret As Integer = 0
        Dim sw As IO.StreamWriter = Nothing
        Dim enc As New System.Text.UTF8Encoding(False)
        Dim s_out_str As String = ""

        Dim i_Wr_cnt1 As Integer 'データの件数

        i_Wr_cnt1 = 0

        Try
            i_ret = -1
            ' The file is overwritten, not appended, and is written as UTF-8 without a byte-order
            ' mark.
            sw = New IO.StreamWriter(s_Run_moto_csv_fold_id + "\T070PdtMst.csv", False, enc)
            For i_Wr_cnt1 = 1 To dt_EB_mbHinmei.Rows.Count
                cEB_mbHinmei.mbHinmei_Get(dt_EB_mbHinmei, i_Wr_cnt1)

                Call Sub_Run_Moto_Eb_mbHinmei_T070PdtMst_set(cEB_mbHinmei, cTELMEVEX_T070PdtMst)

                cTELMEVEX_T070PdtMst.Cat_Csv(s_out_str)

                sw.Write(s_out_str + vbCrLf)
                ' On a cancel, the lines written so far stay in the file, because Finally still
                ' closes the writer.
                If mThread_run_kbn = 0 Then
                    i_ret = -1
                    Exit Try
                End If
            Next i_Wr_cnt1

            i_ret = 0
            Exit Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生605")
            i_ret = -1
        Finally
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try
        Return i_ret
    End Function

    ''' <summary>
    ''' 商品DB-Masterへセット
    ''' </summary>
    ''' <param name="cEB_mbHinmei"></param>
    ''' <param name="cTELMEVEX_T070PdtMst"></param>
    ''' <remarks></remarks>
    Sub Sub_Run_Moto_Eb_mbHinmei_T070PdtMst_set(ByRef cEB_mbHinmei As TBL_EB_mbHinmei_Class, _
                                                ByRef cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class)

        Try

            ' Clearing first, then stamping the shared ids and the single-space login group, keeps
            ' each row independent of the previous one.
            cTELMEVEX_T070PdtMst.Clear()

            cTELMEVEX_T070PdtMst.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_T070PdtMst.s_com_pc_id = s_Telmevex_com_pc_id
            cTELMEVEX_T070PdtMst.s_login_group_id = s_Def_group_id

            ' The product owner id comes from the same two source codes and the same cleanup as
            ' the other record types.
            cTELMEVEX_T070PdtMst.s_login_user_id = Sub_Crt_User_id(s_Eb_Add_login_user_id + cEB_mbHinmei.s_ehk_cod.Trim + ":" + cEB_mbHinmei.s_ehb_cod.Trim)

            ' Code, name, size class and quantity are copied untrimmed from the source row.
            cTELMEVEX_T070PdtMst.s_shohin_cd = cEB_mbHinmei.s_hinmei_cod
            cTELMEVEX_T070PdtMst.s_shohin_nm = cEB_mbHinmei.s_hinmei_nm
            cTELMEVEX_T070PdtMst.s_shohin_kn = ""
            cTELMEVEX_T070PdtMst.s_size_kbn = cEB_mbHinmei.s_size_kbn
            cTELMEVEX_T070PdtMst.s_shohin_suryo = cEB_mbHinmei.s_sina_suryo
            ' Weight and unit price are exported as "0" and the weight unit as 0; none of the
            ' three is taken from the source.
            cTELMEVEX_T070PdtMst.s_shohin_jyuryo = "0"
            cTELMEVEX_T070PdtMst.i_shohin_jyuryo_tani = 0
            cTELMEVEX_T070PdtMst.s_shohin_tanka = "0"
            cTELMEVEX_T070PdtMst.s_horei_sbt = ""
            cTELMEVEX_T070PdtMst.s_kakitome_security_sbt = ""
            cTELMEVEX_T070PdtMst.s_over_25kg_kbn = ""
            cTELMEVEX_T070PdtMst.s_waremono_kbn = ""
            cTELMEVEX_T070PdtMst.s_namamono_kbn = ""
            cTELMEVEX_T070PdtMst.s_binrui_kbn = ""
            cTELMEVEX_T070PdtMst.s_sakasama_ng_kbn = ""
            cTELMEVEX_T070PdtMst.s_shitadumi_ng_kbn = ""
            cTELMEVEX_T070PdtMst.s_trans_shohin_suryo = "0"
            cTELMEVEX_T070PdtMst.s_trans_yuso_kosu = "0"
            cTELMEVEX_T070PdtMst.s_saki_commember_id = ""
            cTELMEVEX_T070PdtMst.s_saki_pc_id = ""
            cTELMEVEX_T070PdtMst.s_saki_login_user_id = ""
            ' The search name and the article name are carried into the first two remark fields;
            ' the other remarks stay empty.
            cTELMEVEX_T070PdtMst.s_shohin_biko01 = cEB_mbHinmei.s_kensaku_nm
            cTELMEVEX_T070PdtMst.s_shohin_biko02 = cEB_mbHinmei.s_kiji_nm
            cTELMEVEX_T070PdtMst.s_shohin_biko03 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko04 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko05 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko06 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko07 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko08 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko09 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko10 = ""
            ' Every exported product is marked with delete flag "0".
            cTELMEVEX_T070PdtMst.s_del_kbn = "0"
            cTELMEVEX_T070PdtMst.s_toroku_ymd = cEB_mbHinmei.s_regist_ymd
            ' The updater group and user are copied from the owner fields set above, so creator
            ' and updater are the same; both dates come from the source row.
            cTELMEVEX_T070PdtMst.s_koshin_login_group_id = cTELMEVEX_T070PdtMst.s_login_group_id
            cTELMEVEX_T070PdtMst.s_koshin_login_user_id = cTELMEVEX_T070PdtMst.s_login_user_id
            cTELMEVEX_T070PdtMst.s_koshin_ymd = cEB_mbHinmei.s_update_ymd

            cTELMEVEX_T070PdtMst.Check()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生606")
        Finally

        End Try
    End Sub

#End Region

#Region "ＤＢ（E-発行business）からＣＳＶへ出力 荷送人・お届け先"
    ''' <summary>
    ''' お届け先・荷送人 CSV出力
    ''' </summary>
    ''' <param name="cEB_mbNiokuri"></param>
    ''' <param name="dt_EB_mbNiokuri"></param>
    ''' <param name="cTELMEVEX_T070CliMst"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Sub_Run_Moto_Eb_mbNiokuri_mbOtodoke_CSV_Put(ByRef cEB_mbNiokuri As TBL_EB_mbNiokuri_Class, _
                                                ByRef dt_EB_mbNiokuri As DataTable, _
                                                ByRef cEB_mbOtodoke As TBL_EB_mbOtodoke_Class, _
                                                ByRef dt_EB_mbOtodoke As DataTable, _
                                                ByRef cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class) As Integer
        Dim i_ret As Integer = 0
        Dim sw As IO.StreamWriter = Nothing
        Dim enc As New System.Text.UTF8Encoding(False)
        Dim s_out_str As String = ""

        Dim i_Wr_cnt1 As Integer 'データの件数

        i_Wr_cnt1 = 0

        Try
            i_ret = -1
            ' Senders and delivery addresses share this one file, since both map to the same
            ' target record type.
            sw = New IO.StreamWriter(s_Run_moto_csv_fold_id + "\T070CliMst.csv", False, enc)
            ' All sender lines are written first, each followed by a cancel check.
            For i_Wr_cnt1 = 1 To dt_EB_mbNiokuri.Rows.Count
                cEB_mbNiokuri.mbNiokuri_Get(dt_EB_mbNiokuri, i_Wr_cnt1)

                Call Sub_Run_Moto_Eb_mbNiokuri_T070CliMst_set(cEB_mbNiokuri, cTELMEVEX_T070CliMst)

                cTELMEVEX_T070CliMst.Cat_Csv(s_out_str)

                sw.Write(s_out_str + vbCrLf)
                If mThread_run_kbn = 0 Then
                    i_ret = -1
                    Exit Try
                End If
            Next i_Wr_cnt1

            ' Delivery address lines follow through the same open writer, after the senders.
            For i_Wr_cnt1 = 1 To dt_EB_mbOtodoke.Rows.Count
                cEB_mbOtodoke.mbOtodoke_Get(dt_EB_mbOtodoke, i_Wr_cnt1)

                Call Sub_Run_Moto_Eb_mbOtodoke_T070CliMst_set(cEB_mbOtodoke, cTELMEVEX_T070CliMst)

                cTELMEVEX_T070CliMst.Cat_Csv(s_out_str)

                sw.Write(s_out_str + vbCrLf)
                If mThread_run_kbn = 0 Then
                    i_ret = -1
                    Exit Try
                End If
            Next i_Wr_cnt1

            ' Returns 0 only when both loops finish; a cancel in either loop leaves a partial file
            ' and returns -1.
            i_ret = 0
            Exit Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生607")
            i_ret = -1
        Finally
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try
        Return i_ret
    End Function

#Region "お届け先・荷送人-CliMstへセット"
    ''' <summary>
    ''' 荷送人（発地情報）-CliMstへセット
    ''' </summary>
    ''' <param name="cEB_mbNiokuri"></param>
    ''' <param name="cTELMEVEX_T070CliMst"></param>
    ''' <remarks></remarks>
    Sub Sub_Run_Moto_Eb_mbNiokuri_T070CliMst_set(ByRef cEB_mbNiokuri As TBL_EB_mbNiokuri_Class, _
                                                 ByRef cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class)
        ' The working arrays are sized inside the routine by ReDim, before each use.
        Dim i_wk As Integer = 0
        Dim i_lng() As Integer
        Dim s_cut_str() As String
        Dim s_wk As String
        Dim s_wk1 As String

        Dim as_out() As String = Nothing
        s_cut_str = Nothing
        s_wk = Nothing
        s_wk1 = Nothing
        Dim i_lng1 As Integer = 0
        Dim i_lng2 As Integer = 0

        Try

            ' The reused target object is cleared before this sender's values are set.
            cTELMEVEX_T070CliMst.Clear()

            cTELMEVEX_T070CliMst.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_T070CliMst.s_com_pc_id = s_Telmevex_com_pc_id
            cTELMEVEX_T070CliMst.s_login_group_id = s_Def_group_id
            cTELMEVEX_T070CliMst.s_login_user_id = Sub_Crt_User_id(s_Eb_Add_login_user_id + cEB_mbNiokuri.s_ehk_cod.Trim + ":" + cEB_mbNiokuri.s_ehb_cod.Trim)

            ' Role flags mark the record as a sender ("1") and as neither a delivery address nor a
            ' pickup address ("0").
            cTELMEVEX_T070CliMst.s_kokyaku_goirai_sbt = "1"
            cTELMEVEX_T070CliMst.s_kokyaku_otodoke_sbt = "0"
            cTELMEVEX_T070CliMst.s_kokyaku_syuka_sbt = "0"

            ' Long code "B" + "N" + the trimmed sender seq; for example, seq " 15 " gives "BN15".
            cTELMEVEX_T070CliMst.s_kokyaku_long_seq = s_Eb_Add_CUST_LONG_CODE + s_Eb_Add_CUST_LONG_COD_mbNiokuri + cEB_mbNiokuri.s_clnt_seq.Trim

            ' Two slots each, one per name line: the department first and the name second.
            ReDim s_cut_str(1)
            ReDim as_out(1)
            ReDim i_lng(1)

            '名称
            s_cut_str(0) = cEB_mbNiokuri.s_clntbumonnm_knj.Trim
            s_cut_str(1) = cEB_mbNiokuri.s_clnt_nm.Trim

            For i_wk = 0 To as_out.Length - 1
                as_out(i_wk) = s_cut_str(i_wk)

                ' Lengths come from the connection helper SUB_Unicode_length applied to the
                ' trimmed text, and each is compared with 25 below.
                i_lng(i_wk) = cEB_mbNiokuri.ccDbtool.SUB_Unicode_length(as_out(i_wk).Trim)
            Next i_wk

            If i_lng(0) <= 25 AndAlso i_lng(1) <= 25 Then
                '一行目
                cTELMEVEX_T070CliMst.s_kokyaku1_nm = as_out(0).Trim

                '二行目
                cTELMEVEX_T070CliMst.s_kokyaku2_nm = as_out(1).Trim
            Else
                ' When either part exceeds 25, the two parts are joined without a separator and
                ' split by the helper into 2 pieces, using the same 25 as the check above.
                ReDim s_cut_str(1)

                '行最後の文字が全角限定 2017.09.11
                cEB_mbNiokuri.ccDbtool.SUB_Unicode_mult_substring(as_out(0).Trim + as_out(1).Trim, s_cut_str, 2, 12, 25)
                '一行目
                cTELMEVEX_T070CliMst.s_kokyaku1_nm = s_cut_str(0)

                '二行目
                cTELMEVEX_T070CliMst.s_kokyaku2_nm = s_cut_str(1)
            End If


            '----------------------------------------------------------
            cTELMEVEX_T070CliMst.s_kokyakukana1_kn = ""

            cTELMEVEX_T070CliMst.s_kokyakukana2_kn = ""

            cTELMEVEX_T070CliMst.s_keisho_kbn = ""

            '住所/番地
            s_wk = cEB_mbNiokuri.s_clntken_name.Trim + "　" + cEB_mbNiokuri.s_clntsiku_name.Trim

            ' The street part joins district, block, lot, number, building and room with no
            ' separators.
            s_wk1 = cEB_mbNiokuri.s_clnthojo_name.Trim _
                        + cEB_mbNiokuri.s_clntchome_name.Trim _
                        + cEB_mbNiokuri.s_clntbanti_num.Trim _
                        + cEB_mbNiokuri.s_clntgou_num.Trim _
                        + cEB_mbNiokuri.s_clnttatenm_knj.Trim _
                        + cEB_mbNiokuri.s_clntheya_no.Trim
            ' The prefecture and city length includes the full-width space; the street length is
            ' measured only when this first part fits within 20.
            i_lng1 = cEB_mbNiokuri.ccDbtool.SUB_Unicode_length(s_wk)
            If i_lng1 <= 20 Then
                i_lng2 = cEB_mbNiokuri.ccDbtool.SUB_Unicode_length(s_wk1)
            End If
            ' For example, a prefecture and city of 8 units with a street of 30 units takes this
            ' branch; a first part of 22 units goes to the three-line branch.
            If i_lng1 <= 20 AndAlso i_lng2 <= 40 Then
                ReDim s_cut_str(1)
                ' The piece count passed here must match the slots in s_cut_str. ReDim s_cut_str(1)
                ' gives 2 slots for a count of 2, and ReDim s_cut_str(2) gives 3 slots for a count of 3.
                ' Change the ReDim and the count together.
                cEB_mbNiokuri.ccDbtool.SUB_Unicode_mult_substring(s_wk1, s_cut_str, 2, 12, 25)
                cTELMEVEX_T070CliMst.s_kokyaku_adr1 = s_wk
                cTELMEVEX_T070CliMst.s_kokyaku_adr2 = s_cut_str(0)
                cTELMEVEX_T070CliMst.s_kokyaku_adr3 = s_cut_str(1)
            Else
                ' Three slots are needed here, and the prefecture and city are rebuilt without the
                ' full-width space before the whole address is split.
                ReDim s_cut_str(2)
                s_wk = cEB_mbNiokuri.s_clntken_name.Trim + cEB_mbNiokuri.s_clntsiku_name.Trim

                ' The full address is split into 3 pieces and fills all three address lines.
                cEB_mbNiokuri.ccDbtool.SUB_Unicode_mult_substring(s_wk + s_wk1, s_cut_str, 3, 12, 25)
                cTELMEVEX_T070CliMst.s_kokyaku_adr1 = s_cut_str(0)
                cTELMEVEX_T070CliMst.s_kokyaku_adr2 = s_cut_str(1)
                cTELMEVEX_T070CliMst.s_kokyaku_adr3 = s_cut_str(2)
            End If

            ' Phone number and postal code are copied untrimmed from the source.
            cTELMEVEX_T070CliMst.s_kokyaku_tel = cEB_mbNiokuri.s_clnt_tel

            cTELMEVEX_T070CliMst.s_kokyaku_zip = cEB_mbNiokuri.s_clnt_pos

            cTELMEVEX_T070CliMst.s_kokyaku_intel = ""
            cTELMEVEX_T070CliMst.s_kokyaku_fax = ""
            cTELMEVEX_T070CliMst.s_kokyaku_jis = ""
            cTELMEVEX_T070CliMst.s_kiji1 = ""
            cTELMEVEX_T070CliMst.s_kiji2 = ""
            cTELMEVEX_T070CliMst.s_yubin_sbt = ""
            cTELMEVEX_T070CliMst.s_horei_sbt = ""
            cTELMEVEX_T070CliMst.s_motochaku_sbt = ""
            cTELMEVEX_T070CliMst.s_daibiki_sbt = ""
            cTELMEVEX_T070CliMst.s_print_no = ""
            cTELMEVEX_T070CliMst.s_mail1_adr = ""
            cTELMEVEX_T070CliMst.s_mail1_sbt = ""
            cTELMEVEX_T070CliMst.s_mail2_adr = ""
            cTELMEVEX_T070CliMst.s_mail2_sbt = ""
            ' The source sender code becomes the customer key code, separate from the long code
            ' built above.
            cTELMEVEX_T070CliMst.s_kokyaku_key_cd = cEB_mbNiokuri.s_clnt_cod
            cTELMEVEX_T070CliMst.s_todokehagaki_kbn = ""
            cTELMEVEX_T070CliMst.s_todokemail_kbn = ""
            cTELMEVEX_T070CliMst.s_haitatsumail_kbn = ""
            cTELMEVEX_T070CliMst.s_saihaitatsumail_kbn = ""
            cTELMEVEX_T070CliMst.s_kyokudomemail_kbn = ""
            cTELMEVEX_T070CliMst.s_niokurishiji_kbn = ""
            cTELMEVEX_T070CliMst.s_haitatsujikan_kbn = ""
            cTELMEVEX_T070CliMst.s_syukajikan_kbn = ""
            cTELMEVEX_T070CliMst.s_haitatsudome_kbn = ""
            cTELMEVEX_T070CliMst.s_kyokudome_kbn = ""
            cTELMEVEX_T070CliMst.s_saki_com_member_id = ""
            cTELMEVEX_T070CliMst.s_saki_com_pc_id = ""
            cTELMEVEX_T070CliMst.s_saki_login_user_id = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko01 = ""
            ' The sender's contact name and contact phone go into remarks 2 and 3; the other
            ' remarks stay empty.
            cTELMEVEX_T070CliMst.s_kokyaku_biko02 = cEB_mbNiokuri.s_tantou_nm
            cTELMEVEX_T070CliMst.s_kokyaku_biko03 = cEB_mbNiokuri.s_tantou_tel
            cTELMEVEX_T070CliMst.s_kokyaku_biko04 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko05 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko06 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko07 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko08 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko09 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko10 = ""
            ' Delete flag "0" and the copied updater fields follow the same pattern as the product
            ' export.
            cTELMEVEX_T070CliMst.s_del_kbn = "0"
            cTELMEVEX_T070CliMst.s_toroku_ymd = cEB_mbNiokuri.s_regist_ymd
            cTELMEVEX_T070CliMst.s_koshin_login_group_id = cTELMEVEX_T070CliMst.s_login_group_id
            cTELMEVEX_T070CliMst.s_koshin_login_user_id = cTELMEVEX_T070CliMst.s_login_user_id
            cTELMEVEX_T070CliMst.s_koshin_ymd = cEB_mbNiokuri.s_update_ymd

            ' As in the other set routines, an exception is only shown, and the caller still
            ' writes the line.
            cTELMEVEX_T070CliMst.Check()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生608")
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' お届け先-cliMstへセット
    ''' </summary>
    ''' <param name="cEB_mbOtodoke"></param>
    ''' <param name="cTELMEVEX_T070CliMst"></param>
    ''' <remarks></remarks>
    Sub Sub_Run_Moto_Eb_mbOtodoke_T070CliMst_set(ByRef cEB_mbOtodoke As TBL_EB_mbOtodoke_Class, _
                                                 ByRef cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class)
        Dim i_wk As Integer = 0
        Dim i_lng() As Integer
        Dim s_cut_str() As String
        Dim s_wk As String
        Dim s_wk1 As String

        Dim as_out() As String = Nothing
        s_cut_str = Nothing
        s_wk = Nothing
        s_wk1 = Nothing
        Dim i_lng1 As Integer = 0
        Dim i_lng2 As Integer = 0

        Try

            ' Mirrors the sender routine but reads the delivery address fields; the object is
            ' cleared first because it is shared with the sender rows.
            cTELMEVEX_T070CliMst.Clear()

            cTELMEVEX_T070CliMst.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_T070CliMst.s_com_pc_id = s_Telmevex_com_pc_id
            cTELMEVEX_T070CliMst.s_login_group_id = s_Def_group_id
            cTELMEVEX_T070CliMst.s_login_user_id = Sub_Crt_User_id(s_Eb_Add_login_user_id + cEB_mbOtodoke.s_ehk_cod.Trim + ":" + cEB_mbOtodoke.s_ehb_cod.Trim)

            ' Role flags mark the record as a delivery address ("1"), not a sender or a pickup
            ' address.
            cTELMEVEX_T070CliMst.s_kokyaku_goirai_sbt = "0"
            cTELMEVEX_T070CliMst.s_kokyaku_otodoke_sbt = "1"
            cTELMEVEX_T070CliMst.s_kokyaku_syuka_sbt = "0"

            ' Long code "B" + "T" + the trimmed ship seq, the same form the group export uses to
            ' refer to this record.
            cTELMEVEX_T070CliMst.s_kokyaku_long_seq = s_Eb_Add_CUST_LONG_CODE + s_Eb_Add_CUST_LONG_COD_mbOtodoke + cEB_mbOtodoke.s_ship_seq.Trim

            ReDim s_cut_str(1)
            ReDim as_out(1)
            ReDim i_lng(1)

            '名称
            s_cut_str(0) = cEB_mbOtodoke.s_shipbumonnm_knj.Trim
            s_cut_str(1) = cEB_mbOtodoke.s_ship_nm.Trim
            ' The department and the name are measured just as for senders.
            For i_wk = 0 To as_out.Length - 1
                as_out(i_wk) = s_cut_str(i_wk)

                i_lng(i_wk) = cEB_mbOtodoke.ccDbtool.SUB_Unicode_length(as_out(i_wk).Trim)
            Next i_wk

            ' Both parts at 25 or less are kept as separate lines; otherwise they are joined and
            ' split into 2 pieces.
            If i_lng(0) <= 25 AndAlso i_lng(1) <= 25 Then
                '一行目
                cTELMEVEX_T070CliMst.s_kokyaku1_nm = as_out(0).Trim

                '二行目
                cTELMEVEX_T070CliMst.s_kokyaku2_nm = as_out(1).Trim
            Else
                ReDim s_cut_str(1)

                '行最後の文字が全角限定 2017.09.11
                cEB_mbOtodoke.ccDbtool.SUB_Unicode_mult_substring(as_out(0).Trim + as_out(1).Trim, s_cut_str, 2, 12, 25)

                '一行目
                cTELMEVEX_T070CliMst.s_kokyaku1_nm = s_cut_str(0)

                '二行目
                cTELMEVEX_T070CliMst.s_kokyaku2_nm = s_cut_str(1)
            End If

            '----------------------------------------------------------
            cTELMEVEX_T070CliMst.s_kokyakukana1_kn = ""

            cTELMEVEX_T070CliMst.s_kokyakukana2_kn = ""

            cTELMEVEX_T070CliMst.s_keisho_kbn = ""

            '住所/番地
            s_wk = cEB_mbOtodoke.s_shipken_name.Trim + "　" + cEB_mbOtodoke.s_shipsiku_name.Trim

            s_wk1 = cEB_mbOtodoke.s_shiphojo_name.Trim _
                        + cEB_mbOtodoke.s_shipchome_name.Trim _
                        + cEB_mbOtodoke.s_shipbanti_num.Trim _
                        + cEB_mbOtodoke.s_shipgou_num.Trim _
                        + cEB_mbOtodoke.s_shiptatenm_knj.Trim _
                        + cEB_mbOtodoke.s_shipheya_no.Trim
            ' Same address rule as for senders: a prefecture and city of at most 20 units with a
            ' street of at most 40 keeps three separate lines.
            i_lng1 = cEB_mbOtodoke.ccDbtool.SUB_Unicode_length(s_wk)
            If i_lng1 <= 20 Then
                i_lng2 = cEB_mbOtodoke.ccDbtool.SUB_Unicode_length(s_wk1)
            End If
            If i_lng1 <= 20 AndAlso i_lng2 <= 40 Then
                ReDim s_cut_str(1)
                ' The piece count must match the slots in s_cut_str: 2 here after ReDim s_cut_str(1),
                ' and 3 in the other branch after ReDim s_cut_str(2).
                cEB_mbOtodoke.ccDbtool.SUB_Unicode_mult_substring(s_wk1, s_cut_str, 2, 12, 25)
                cTELMEVEX_T070CliMst.s_kokyaku_adr1 = s_wk
                cTELMEVEX_T070CliMst.s_kokyaku_adr2 = s_cut_str(0)
                cTELMEVEX_T070CliMst.s_kokyaku_adr3 = s_cut_str(1)
            Else
                ' The three-line branch rebuilds the prefecture and city without the full-width
                ' space before splitting the whole address.
                ReDim s_cut_str(2)
                s_wk = cEB_mbOtodoke.s_shipken_name.Trim + cEB_mbOtodoke.s_shipsiku_name.Trim


                cEB_mbOtodoke.ccDbtool.SUB_Unicode_mult_substring(s_wk + s_wk1, s_cut_str, 3, 12, 25)
                cTELMEVEX_T070CliMst.s_kokyaku_adr1 = s_cut_str(0)
                cTELMEVEX_T070CliMst.s_kokyaku_adr2 = s_cut_str(1)
                cTELMEVEX_T070CliMst.s_kokyaku_adr3 = s_cut_str(2)
            End If

            ' Phone number and postal code are copied untrimmed.
            cTELMEVEX_T070CliMst.s_kokyaku_tel = cEB_mbOtodoke.s_ship_tel

            cTELMEVEX_T070CliMst.s_kokyaku_zip = cEB_mbOtodoke.s_ship_pos

            cTELMEVEX_T070CliMst.s_kokyaku_intel = ""
            cTELMEVEX_T070CliMst.s_kokyaku_fax = ""
            cTELMEVEX_T070CliMst.s_kokyaku_jis = ""
            cTELMEVEX_T070CliMst.s_kiji1 = ""
            cTELMEVEX_T070CliMst.s_kiji2 = ""
            cTELMEVEX_T070CliMst.s_yubin_sbt = ""
            cTELMEVEX_T070CliMst.s_horei_sbt = ""
            cTELMEVEX_T070CliMst.s_motochaku_sbt = ""
            cTELMEVEX_T070CliMst.s_daibiki_sbt = ""
            cTELMEVEX_T070CliMst.s_print_no = ""
            ' Only delivery addresses carry an e-mail address, placed in the first mail slot; its
            ' type field stays empty.
            cTELMEVEX_T070CliMst.s_mail1_adr = cEB_mbOtodoke.s_shipmail_add
            cTELMEVEX_T070CliMst.s_mail1_sbt = ""
            cTELMEVEX_T070CliMst.s_mail2_adr = ""
            cTELMEVEX_T070CliMst.s_mail2_sbt = ""
            ' The source ship code becomes the key code; all delivery remarks are empty.
            cTELMEVEX_T070CliMst.s_kokyaku_key_cd = cEB_mbOtodoke.s_ship_cod
            cTELMEVEX_T070CliMst.s_todokehagaki_kbn = ""
            cTELMEVEX_T070CliMst.s_todokemail_kbn = ""
            cTELMEVEX_T070CliMst.s_haitatsumail_kbn = ""
            cTELMEVEX_T070CliMst.s_saihaitatsumail_kbn = ""
            cTELMEVEX_T070CliMst.s_kyokudomemail_kbn = ""
            cTELMEVEX_T070CliMst.s_niokurishiji_kbn = ""
            cTELMEVEX_T070CliMst.s_haitatsujikan_kbn = ""
            cTELMEVEX_T070CliMst.s_syukajikan_kbn = ""
            cTELMEVEX_T070CliMst.s_haitatsudome_kbn = ""
            cTELMEVEX_T070CliMst.s_kyokudome_kbn = ""
            cTELMEVEX_T070CliMst.s_saki_com_member_id = ""
            cTELMEVEX_T070CliMst.s_saki_com_pc_id = ""
            cTELMEVEX_T070CliMst.s_saki_login_user_id = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko01 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko02 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko03 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko04 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko05 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko06 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko07 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko08 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko09 = ""
            cTELMEVEX_T070CliMst.s_kokyaku_biko10 = ""
            cTELMEVEX_T070CliMst.s_del_kbn = "0"
            cTELMEVEX_T070CliMst.s_toroku_ymd = cEB_mbOtodoke.s_regist_ymd
            cTELMEVEX_T070CliMst.s_koshin_login_group_id = cTELMEVEX_T070CliMst.s_login_group_id
            cTELMEVEX_T070CliMst.s_koshin_login_user_id = cTELMEVEX_T070CliMst.s_login_user_id
            cTELMEVEX_T070CliMst.s_koshin_ymd = cEB_mbOtodoke.s_update_ymd

            cTELMEVEX_T070CliMst.Check()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生609")
        Finally

        End Try
    End Sub

#End Region

#End Region

#Region "ＤＢ（E-発行business）からＣＳＶへ出力 グループ"
    ''' <summary>
    ''' グループCSV出力
    ''' </summary>
    ''' <param name="cEB_mbGroup"></param>
    ''' <param name="dt_EB_mbGroup"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Sub_Run_Moto_Eb_mbGroup_CSV_Put(ByRef cEB_mbGroup As TBL_EB_mbGroup_Class, _
                                              ByRef dt_EB_mbGroup As DataTable, _
                                              ByRef cTELMEVEX_T070GrpDlivryPlcMst As TBL_TELMEVEX_T070GrpDlivryPlcMst_Class) As Integer
        Dim i_ret As Integer = 0
        Dim sw As IO.StreamWriter = Nothing
        Dim enc As New System.Text.UTF8Encoding(False)
        Dim s_out_str As String = ""

        Dim i_Wr_cnt1 As Integer 'データの件数

        i_Wr_cnt1 = 0

        Try
            i_ret = -1
            ' Writes T070GrpDlivryPlcMst.csv, overwriting any existing file, as UTF-8 without a
            ' byte-order mark.
            sw = New IO.StreamWriter(s_Run_moto_csv_fold_id + "\T070GrpDlivryPlcMst.csv", False, enc)
            ' One line per group row, with 1-based row numbers passed to mbGroup_Get.
            For i_Wr_cnt1 = 1 To dt_EB_mbGroup.Rows.Count
                cEB_mbGroup.mbGroup_Get(dt_EB_mbGroup, i_Wr_cnt1)

                Call Sub_Run_Moto_Eb_mbGroup_T070GrpDlivryPlcMst_set(cEB_mbGroup, cTELMEVEX_T070GrpDlivryPlcMst)

                cTELMEVEX_T070GrpDlivryPlcMst.Cat_Csv(s_out_str)

                sw.Write(s_out_str + vbCrLf)
                ' A cancel after any line leaves a partial file and returns -1.
                If mThread_run_kbn = 0 Then
                    i_ret = -1
                    Exit Try
                End If
            Next i_Wr_cnt1

            i_ret = 0
            Exit Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生610")
            i_ret = -1
        Finally
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try
        Return i_ret
    End Function

    ''' <summary>
    ''' グループDB-T070GrpDlivryPlcMstへセット
    ''' </summary>
    ''' <param name="cEB_mbGroup"></param>
    ''' <param name="cTELMEVEX_T070GrpDlivryPlcMst"></param>
    ''' <remarks></remarks>
    Sub Sub_Run_Moto_Eb_mbGroup_T070GrpDlivryPlcMst_set(ByRef cEB_mbGroup As TBL_EB_mbGroup_Class, _
                                                ByRef cTELMEVEX_T070GrpDlivryPlcMst As TBL_TELMEVEX_T070GrpDlivryPlcMst_Class)

        Try

            ' Cleared for each row because the same target object is reused.
            cTELMEVEX_T070GrpDlivryPlcMst.Clear()

            cTELMEVEX_T070GrpDlivryPlcMst.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_T070GrpDlivryPlcMst.s_com_pc_id = s_Telmevex_com_pc_id
            cTELMEVEX_T070GrpDlivryPlcMst.s_login_group_id = s_Def_group_id

            cTELMEVEX_T070GrpDlivryPlcMst.s_login_user_id = Sub_Crt_User_id(s_Eb_Add_login_user_id + cEB_mbGroup.s_ehk_cod.Trim + ":" + cEB_mbGroup.s_ehb_cod.Trim)

            ' Group code and name are copied untrimmed from the source row.
            cTELMEVEX_T070GrpDlivryPlcMst.s_todoke_group_cd = cEB_mbGroup.s_group_cod
            cTELMEVEX_T070GrpDlivryPlcMst.s_todoke_group_nm = cEB_mbGroup.s_group_nm

            ' The sort order is always "0"; no ordering is carried over from the source.
            cTELMEVEX_T070GrpDlivryPlcMst.s_sort_seq = "0"

            ' "BT" + the trimmed ship seq must equal the long code given to the matching delivery
            ' address record, or the group no longer points at it.
            cTELMEVEX_T070GrpDlivryPlcMst.s_kokyaku_long_cd = s_Eb_Add_CUST_LONG_CODE + s_Eb_Add_CUST_LONG_COD_mbOtodoke + cEB_mbGroup.s_ship_seq.Trim


            cTELMEVEX_T070GrpDlivryPlcMst.s_del_kbn = "0"
            cTELMEVEX_T070GrpDlivryPlcMst.s_toroku_ymd = cEB_mbGroup.s_regist_ymd
            cTELMEVEX_T070GrpDlivryPlcMst.s_koshin_login_group_id = cTELMEVEX_T070GrpDlivryPlcMst.s_login_group_id
            cTELMEVEX_T070GrpDlivryPlcMst.s_koshin_login_user_id = cTELMEVEX_T070GrpDlivryPlcMst.s_login_user_id
            cTELMEVEX_T070GrpDlivryPlcMst.s_koshin_ymd = cEB_mbGroup.s_update_ymd

            cTELMEVEX_T070GrpDlivryPlcMst.Check()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生611")
        Finally

        End Try
    End Sub
#End Region

#Region "ＤＢ（E-発行business）からＣＳＶへ出力 記事"
    ''' <summary>
    ''' 記事CSV出力
    ''' </summary>
    ''' <param name="cEB_mbKiji"></param>
    ''' <param name="dt_EB_mbKiji"></param>
    ''' <param name="cTELMEVEX_T070AtcMst"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Sub_Run_Moto_Eb_mbKiji_CSV_Put(ByRef cEB_mbKiji As TBL_EB_mbKiji_Class, _
                                               ByRef dt_EB_mbKiji As DataTable, _
                                               ByRef cTELMEVEX_T070AtcMst As TBL_TELMEVEX_T070AtcMst_Class) As Integer
        Dim i_ret As Integer = 0
        Dim sw As IO.StreamWriter = Nothing
        Dim enc As New System.Text.UTF8Encoding(False)
        Dim s_out_str As String = ""

        Dim i_Wr_cnt1 As Integer 'データの件数

        i_Wr_cnt1 = 0

        Try
            i_ret = -1
            ' Writes T070AtcMst.csv with the same overwrite, encoding and CRLF line endings as the
            ' other files.
            sw = New IO.StreamWriter(s_Run_moto_csv_fold_id + "\T070AtcMst.csv", False, enc)
            For i_Wr_cnt1 = 1 To dt_EB_mbKiji.Rows.Count
                cEB_mbKiji.mbKiji_Get(dt_EB_mbKiji, i_Wr_cnt1)

                Call Sub_Run_Moto_Eb_mbKiji_T070AtcMst_set(cEB_mbKiji, cTELMEVEX_T070AtcMst)

                cTELMEVEX_T070AtcMst.Cat_Csv(s_out_str)

                sw.Write(s_out_str + vbCrLf)
                ' On a cancel the file is closed with the rows written so far, and -1 is returned.
                If mThread_run_kbn = 0 Then
                    i_ret = -1
                    Exit Try
                End If
            Next i_Wr_cnt1

            i_ret = 0
            Exit Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生612")
            i_ret = -1
        Finally
            If sw IsNot Nothing Then
                sw.Close()
            End If
        End Try
        Return i_ret
    End Function

    ''' <summary>
    '''記事DBへセット
    ''' </summary>
    ''' <param name="cEB_mbKiji"></param>
    ''' <param name="cTELMEVEX_T070AtcMst"></param>
    ''' <remarks></remarks>
    Sub Sub_Run_Moto_Eb_mbKiji_T070AtcMst_set(ByRef cEB_mbKiji As TBL_EB_mbKiji_Class, _
                                                ByRef cTELMEVEX_T070AtcMst As TBL_TELMEVEX_T070AtcMst_Class)

        Try

            ' Cleared for each article row, then stamped with the shared ids and the single-space
            ' group.
            cTELMEVEX_T070AtcMst.Clear()

            cTELMEVEX_T070AtcMst.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_T070AtcMst.s_com_pc_id = s_Telmevex_com_pc_id
            cTELMEVEX_T070AtcMst.s_login_group_id = s_Def_group_id

            cTELMEVEX_T070AtcMst.s_login_user_id = Sub_Crt_User_id(s_Eb_Add_login_user_id + cEB_mbKiji.s_ehk_cod.Trim + ":" + cEB_mbKiji.s_ehb_cod.Trim)

            ' Article code and name are copied untrimmed.
            cTELMEVEX_T070AtcMst.s_kiji_cd = cEB_mbKiji.s_kiji_cod
            cTELMEVEX_T070AtcMst.s_kiji_nm = cEB_mbKiji.s_kiji_nm
            ' Every exported article gets the same fixed class value "4".
            cTELMEVEX_T070AtcMst.s_bunrui_kbn = "4"


            cTELMEVEX_T070AtcMst.s_del_kbn = "0"
            cTELMEVEX_T070AtcMst.s_toroku_ymd = cEB_mbKiji.s_regist_ymd
            cTELMEVEX_T070AtcMst.s_koshin_login_group_id = cTELMEVEX_T070AtcMst.s_login_group_id
            cTELMEVEX_T070AtcMst.s_koshin_login_user_id = cTELMEVEX_T070AtcMst.s_login_user_id
            cTELMEVEX_T070AtcMst.s_koshin_ymd = cEB_mbKiji.s_update_ymd

            cTELMEVEX_T070AtcMst.Check()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生613")
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' ユーザーコード作成
    ''' </summary>
    ''' <param name="s_P_user_id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Sub_Crt_User_id(ByVal s_P_user_id As String) As String
        ' Used by every set routine to build user ids; the result is the input with each listed
        ' character replaced by "_".
        Dim s_user_id As String = ""

        Try
            s_user_id = s_P_user_id
            ' Replaces the characters Windows forbids in file names (backslash, slash, colon,
            ' asterisk, question mark, double quote, less-than, greater-than, vertical bar) plus
            ' comma and semicolon; for example, "B1:2,3" becomes "B1_2_3".
            s_user_id = s_user_id.Replace("\", "_")
            s_user_id = s_user_id.Replace("/", "_")
            ' Since the callers always join the two codes with ":", this step always turns that
            ' separator into "_".
            s_user_id = s_user_id.Replace(":", "_")
            s_user_id = s_user_id.Replace(",", "_")
            s_user_id = s_user_id.Replace(";", "_")
            s_user_id = s_user_id.Replace("*", "_")
            s_user_id = s_user_id.Replace("?", "_")
            s_user_id = s_user_id.Replace("""", "_")
            s_user_id = s_user_id.Replace("<", "_")
            s_user_id = s_user_id.Replace(">", "_")
            s_user_id = s_user_id.Replace("|", "_")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生614")
            ' On an exception the input is returned unchanged, so the caller still gets a usable
            ' string.
            s_user_id = s_P_user_id
        Finally

        End Try

        Return s_user_id
    End Function

#End Region

End Class
