' Exports three master tables from a source database file into CSV files: users, goods and
' customers. Each row is reshaped into the destination layout on the way. Sub_Run_Moto_Yp_Put is
' the entry point. It checks the inputs, opens a source and a destination DBTOOL connection, and
' loads the single settings row. It then runs the user, goods and customer steps in that order. In
' each step a CSV_Put method walks the selected DataTable, has the matching _set method fill a
' reused destination object, and writes that object's CSV line. The module-level mThread_run_msg
' and mThread_run_kbn carry progress text and the cancel flag.
Imports System.IO

Public Class TELMEVEX_YP_TOOL_Class
    '共通項目
    Private i_Run_Wr_kbn As Integer = 0
    ''' <summary>
    ''' i_Run_Wr_kbn above is passed unchanged as the first argument of both DBTOOL connections. The
    ''' member and PC identifiers here are copied into every user, goods and customer record built
    ''' by the _set methods, so all exported rows carry the same pair given to the constructor.
    ''' </summary>
    Private s_Telmevex_com_member_id As String = ""
    Private s_Telmevex_com_pc_id As String = ""
    '移行元
    Private s_Run_moto_file_id As String = ""
    ''' <summary>
    ''' s_Run_moto_file_id above is tested with File.Exists after Trim and later opened, again
    ''' trimmed, as the source connection together with this password.
    ''' </summary>
    Private s_Run_moto_password As String = ""
    ''' <summary>
    ''' Although it is grouped with the source settings, this is the output folder. Each of the
    ''' three CSV files is created directly inside it, and the export stops before opening any
    ''' connection if the folder does not exist.
    ''' </summary>
    Private s_Run_moto_csv_fold_id As String = ""
    '移行先
    Private i_Run_saki_SQLType As Integer = 0
    ''' <summary>
    ''' Passed with i_Run_saki_SQLType to the destination DBTOOL connection. In this class that
    ''' connection is handed only to the destination table objects, which hold the converted fields
    ''' and build the CSV lines.
    ''' </summary>
    Private s_Run_saki_file_id As String = ""
    '固定
    Private s_Yp_Add_login_user_id As String = "Y"
    ''' <summary>
    ''' Prefixed to a customer long code that is still shorter than 20 characters after the space
    ''' and hyphen clean-up in the customer _set method.
    ''' </summary>
    Private s_Yp_Add_CUST_LONG_CODE As String = "Y"
    ''' <summary>
    ''' A single space, written as both the login group and the update login group of every goods
    ''' and customer record.
    ''' </summary>
    Private s_Def_group_id As String = " "
    '初期処理
    Public Sub New(ByVal i_P_Wr_kbn As Integer, _
                   ByVal s_P_com_member_id As String, _
                   ByVal s_P_com_pc_id As String, _
                   ByVal s_P_Run_moto_file_id As String, _
                   ByVal s_P_Run_moto_password As String, _
                   ByVal s_P_Run_moto_csv_fold_id As String, _
                   ByVal i_P_saki_SQLType As Integer, _
                   ByVal s_P_saki_file_id As String)
        ' Only stores the arguments. No file or connection is touched until Sub_Run_Moto_Yp_Put
        ' runs, so bad paths or passwords show up there, not here.
        Try
            '-------------------------------------------------------------------------------
            '   共通項目
            '-------------------------------------------------------------------------------
            i_Run_Wr_kbn = i_P_Wr_kbn
            s_Telmevex_com_member_id = s_P_com_member_id
            s_Telmevex_com_pc_id = s_P_com_pc_id
            '-------------------------------------------------------------------------------
            '   移行元
            '-------------------------------------------------------------------------------
            ' MDBファイル名
            s_Run_moto_file_id = s_P_Run_moto_file_id
            s_Run_moto_password = s_P_Run_moto_password
            ' csvファイル名
            s_Run_moto_csv_fold_id = s_P_Run_moto_csv_fold_id
            '-------------------------------------------------------------------------------
            '   移行先
            '-------------------------------------------------------------------------------
            ' sqlite
            i_Run_saki_SQLType = i_P_saki_SQLType
            s_Run_saki_file_id = s_P_saki_file_id
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生500")
        End Try
    End Sub
    '終了処理
    Public Function close() As Integer
        ' Does no work and always returns 0. Connections and table objects are opened and closed
        ' inside Sub_Run_Moto_Yp_Put itself, so nothing stays open between calls to be released
        ' here.
        Try
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生501")
        Finally
        End Try
        Return 0
    End Function
    '----------------------------------------------------------------------------------------------------------------------------------------
    '　機能：ゆうプリの出力処理
    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Function Sub_Run_Moto_Yp_Put() As Integer
        ' Runs the whole export and returns 0 on success, or -1 on a failure, a cancellation or
        ' missing input. The source connection is built from the trimmed file path and password,
        ' and the destination connection from the SQL type and file id with an empty password. All
        ' table objects share these two connections. A failure in a later step leaves the CSV
        ' files of earlier steps already written. Finally closes every object that was created,
        ' whichever Return is taken.
        Dim ccDBTOOL_moto As DBTOOL.cDBTOOL = Nothing
        Dim ccDBTOOL_saki As DBTOOL.cDBTOOL = Nothing
        Dim cYP_MST_MYCOMP As TBL_YP_MST_MYCOMP_Class = Nothing
        Dim dt_YP_MST_MYCOMP As DataTable = Nothing
        Dim cYP_MST_USER As TBL_YP_MST_USER_Class = Nothing
        Dim dt_YP_MST_USER As DataTable = Nothing
        Dim cTELMEVEX_USER As TBL_TELMEVEX_USER_Class = Nothing
        Dim cYP_MST_GOODS As TBL_YP_MST_GOODS_Class = Nothing
        Dim dt_YP_MST_GOODS As DataTable = Nothing
        Dim cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class = Nothing
        Dim cYP_MST_CUST As TBL_YP_MST_CUST_Class = Nothing
        Dim dt_YP_MST_CUST As DataTable = Nothing
        Dim cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class = Nothing
        Dim i_ret As Integer = 0
        Try
            ' Progress text kept in a module-level variable. It is overwritten at each of the four
            ' steps below so that code elsewhere can show which step is running.
            mThread_run_msg = "ゆうプリ 出力中"
            '------------------------------------------------------------------------------------------------
            '　入力チェック
            '------------------------------------------------------------------------------------------------
            If File.Exists(s_Run_moto_file_id.Trim) = False Then
                ' Reached when the trimmed path names no existing file. The folder check below
                ' uses its setting without trimming.
                MsgBox("移行元のデータベースがありません", MsgBoxStyle.OkOnly, "移行処理")
                Return (-1)
            End If
            If Directory.Exists(s_Run_moto_csv_fold_id) = False Then
                MsgBox("出力先フォルダがありません", MsgBoxStyle.OkOnly, "移行処理")
                Return (-1)
            End If
            ' A zero run flag means the run was cancelled before anything started. No connection
            ' has been opened yet, so a plain return is enough, and Finally finds every object
            ' still Nothing.
            If mThread_run_kbn = 0 Then
                Return (-1)
            End If
            '------------------------------------------------------------------------------------------------
            ' DB
            '------------------------------------------------------------------------------------------------
            ' 移行元
            ccDBTOOL_moto = New DBTOOL.cDBTOOL(i_Run_Wr_kbn, _
                                            0, _
                                            0, _
                                            s_Run_moto_file_id.Trim, _
                                            s_Run_moto_password)
            ' 移行先
            ccDBTOOL_saki = New DBTOOL.cDBTOOL(i_Run_Wr_kbn, _
                                            1, _
                                            i_Run_saki_SQLType, _
                                            s_Run_saki_file_id, _
                                            "")
            '------------------------------------------------------------------------------------------------
            'YPRマイコンマスタ
            '------------------------------------------------------------------------------------------------
            cYP_MST_MYCOMP = New TBL_YP_MST_MYCOMP_Class(ccDBTOOL_moto)
            ' The settings object reads from the source connection. Its row decides later how
            ' goods and customers are selected, so this step must run before them.
            mThread_run_msg = "ゆうプリ 出力中[1/4] 共通設定"
            ' The result is treated as a row count. Values at or below DB_NG end the run without a
            ' message here. A count of 0 means there is no settings row and gets its own message.
            ' For example, a result of 1 passes both tests.
            i_ret = cYP_MST_MYCOMP.MST_MYCOMP_Select(dt_YP_MST_MYCOMP)
            If i_ret <= DB_NG Then
                Return (-1)
            End If
            If i_ret <= 0 Then
                MsgBox("ゆうプリの設定がありません", MsgBoxStyle.OkOnly, "移行元")
                Return (-1)
            End If
            ' Loads row 1 into the object's fields. s_METHOD_GOODS and s_METHOD_CUST are read from
            ' these fields below.
            cYP_MST_MYCOMP.MST_MYCOMP_Get(dt_YP_MST_MYCOMP, 1)
            '------------------------------------------------------------------------------------------------
            'ユーザーマスタ
            '------------------------------------------------------------------------------------------------
            cYP_MST_USER = New TBL_YP_MST_USER_Class(ccDBTOOL_moto)
            ' Each destination object is created once per step and refilled for every row by the
            ' _set method, so only one instance per table is ever alive.
            cTELMEVEX_USER = New TBL_TELMEVEX_USER_Class(ccDBTOOL_saki)

            mThread_run_msg = "ゆうプリ 出力中[2/4] ユーザー"
            ' Having no user rows is not an error. The step is skipped, no user CSV is written,
            ' and the run moves on to goods.
            i_ret = cYP_MST_USER.MST_USER_Select(dt_YP_MST_USER)
            If i_ret <= DB_NG Then
                Return (-1)
            End If
            If i_ret > 0 Then
                ' The CSV writer reports its own exceptions in a message box and returns -1, which
                ' stops the run here before goods and customers are exported.
                i_ret = Sub_Run_Moto_Yp_MST_USER_CSV_Put(cYP_MST_USER, dt_YP_MST_USER, cTELMEVEX_USER)
                If i_ret < 0 Then
                    Return (-1)
                End If
            End If

            '------------------------------------------------------------------------------------------------
            '商品マスタ
            '------------------------------------------------------------------------------------------------
            cYP_MST_GOODS = New TBL_YP_MST_GOODS_Class(ccDBTOOL_moto)
            cTELMEVEX_T070PdtMst = New TBL_TELMEVEX_T070PdtMst_Class(ccDBTOOL_saki)

            mThread_run_msg = "ゆうプリ 出力中[3/4] 商品"
            ' Setting "1" picks MST_GOODS_Select and "2" picks MST_GOODS_Select_Com. Both fill
            ' dt_YP_MST_GOODS through the ByRef argument.
            If cYP_MST_MYCOMP.s_METHOD_GOODS = "1" Then
                i_ret = cYP_MST_GOODS.MST_GOODS_Select(dt_YP_MST_GOODS)
            ElseIf cYP_MST_MYCOMP.s_METHOD_GOODS = "2" Then
                i_ret = cYP_MST_GOODS.MST_GOODS_Select_Com(dt_YP_MST_GOODS)
            End If
            ' Same row-count convention as the settings step. A count of 0 just skips the goods
            ' CSV.
            If i_ret <= DB_NG Then
                Return (-1)
            End If
            If i_ret > 0 Then
                i_ret = Sub_Run_Moto_Yp_MST_GOODS_CSV_Put(cYP_MST_GOODS, dt_YP_MST_GOODS, cTELMEVEX_T070PdtMst)
                If i_ret < 0 Then
                    ' The goods writer also returns -1 when the run flag drops to 0 during its
                    ' loop, so a cancellation ends the run here as well.
                    Return (-1)
                End If
            End If

            '------------------------------------------------------------------------------------------------
            '顧客マスタ
            '------------------------------------------------------------------------------------------------
            cYP_MST_CUST = New TBL_YP_MST_CUST_Class(ccDBTOOL_moto)
            cTELMEVEX_T070CliMst = New TBL_TELMEVEX_T070CliMst_Class(ccDBTOOL_saki)
            mThread_run_msg = "ゆうプリ 出力中[4/4] 顧客"
            ' The customer select is chosen the same way, from s_METHOD_CUST.
            If cYP_MST_MYCOMP.s_METHOD_CUST = "1" Then
                i_ret = cYP_MST_CUST.MST_CUST_Select(dt_YP_MST_CUST)
            ElseIf cYP_MST_MYCOMP.s_METHOD_CUST = "2" Then
                i_ret = cYP_MST_CUST.MST_CUST_Select_Com(dt_YP_MST_CUST)
            End If
            If i_ret <= DB_NG Then
                Return (-1)
            End If

            If i_ret > 0 Then
                ' Last step. Reaching the Return below means every table that had rows was
                ' written.
                i_ret = Sub_Run_Moto_Yp_MST_CUST_CSV_Put(cYP_MST_CUST, dt_YP_MST_CUST, cTELMEVEX_T070CliMst)
                If i_ret < 0 Then
                    Return (-1)
                End If
            End If

            Return (0)
        Catch ex As Exception
            ' Any exception the helper methods did not catch is shown with its own title and
            ' turned into -1. Finally still closes everything.
            MsgBox(ex.Message, vbOKOnly, "例外発生502")
            Return (-1)
        Finally
            ' Table objects are closed before the two connections they were built on, and
            ' DataTables are disposed. Each test skips objects that were never created because an
            ' earlier Return left them Nothing.
            If cYP_MST_MYCOMP IsNot Nothing Then
                cYP_MST_MYCOMP.close()
            End If
            If dt_YP_MST_MYCOMP IsNot Nothing Then
                dt_YP_MST_MYCOMP.Dispose()
            End If
            If cYP_MST_USER IsNot Nothing Then
                cYP_MST_USER.close()
            End If
            If dt_YP_MST_USER IsNot Nothing Then
                dt_YP_MST_USER.Dispose()
            End If
            If cTELMEVEX_USER IsNot Nothing Then
                cTELMEVEX_USER.close()
            End If
            If cYP_MST_GOODS IsNot Nothing Then
                cYP_MST_GOODS.close()
            End If
            If dt_YP_MST_GOODS IsNot Nothing Then
                dt_YP_MST_GOODS.Dispose()
            End If
            If cTELMEVEX_T070PdtMst IsNot Nothing Then
                cTELMEVEX_T070PdtMst.close()
            End If
            If cYP_MST_CUST IsNot Nothing Then
                cYP_MST_CUST.close()
            End If
            If dt_YP_MST_CUST IsNot Nothing Then
                dt_YP_MST_CUST.Dispose()
            End If
            If cTELMEVEX_T070CliMst IsNot Nothing Then
                cTELMEVEX_T070CliMst.close()
            End If
            If ccDBTOOL_moto IsNot Nothing Then
                ccDBTOOL_moto.close()
            End If
            If ccDBTOOL_saki IsNot Nothing Then
                ccDBTOOL_saki.close()
            End If
        End Try
        Return (0)
    End Function
    '----------------------------------------------------------------------------------------------------------------------------------------
    '　機能：ゆうプリの出力処理 MST_USER CSV
    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Function Sub_Run_Moto_Yp_MST_USER_CSV_Put(ByRef cYP_MST_USER As TBL_YP_MST_USER_Class, _
                                              ByRef dt_P_MST_USER As DataTable, _
                                              ByRef cTELMEVEX_USER As TBL_TELMEVEX_USER_Class) As Integer
        ' Writes one CSV line per user row into YPRUSER.csv in the output folder, replacing any
        ' file of that name. Returns 0 when every row is written and -1 when an exception occurs.
        ' The writer is closed in Finally either way, so a failure leaves a partly written file
        ' behind.
        Dim cwSt As StreamWriter = Nothing
        Dim utf_enc As System.Text.UTF8Encoding
        Dim i As Integer
        Dim s_wrt_data As String = ""
        Try
            ' The function name is set to -1 first, so any exit before the final assignment
            ' reports failure.
            Sub_Run_Moto_Yp_MST_USER_CSV_Put = -1
            ' False turns off the byte order mark, so the file starts directly with the first
            ' record.
            utf_enc = New System.Text.UTF8Encoding(False)
            ' The False given to StreamWriter means overwrite rather than append. Running the
            ' export twice leaves only the second run's rows.
            cwSt = New StreamWriter(s_Run_moto_csv_fold_id & "\" & _
                              "YPRUSER" & ".csv", False, utf_enc)
            ' Row indices run from 1 to Rows.Count, the same 1-based numbering used when the
            ' settings row is loaded with 1. With 3 rows, MST_USER_Get is called with 1, 2 and 3.
            ' This loop does not poll mThread_run_kbn, so a cancellation is seen only after the
            ' user file is complete.
            For i = 1 To dt_P_MST_USER.Rows.Count
                cYP_MST_USER.MST_USER_Get(dt_P_MST_USER, i)
                '----------------------------------------------------------------------------
                '   ユーザーマスタ
                '----------------------------------------------------------------------------
                Sub_Run_Moto_Yp_MST_USER_TELMEVEX_USER_set(cYP_MST_USER, cTELMEVEX_USER)
                ' Cat_Csv builds the line into s_wrt_data from the fields the _set call just
                ' assigned.
                cTELMEVEX_USER.Cat_Csv(s_wrt_data)
                ' Each record ends with CR LF, so the file also ends with a line break after the
                ' last record.
                cwSt.Write(s_wrt_data & vbCrLf)
            Next i
            Sub_Run_Moto_Yp_MST_USER_CSV_Put = 0
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生503")
            Sub_Run_Moto_Yp_MST_USER_CSV_Put = -1
        Finally
            If cwSt IsNot Nothing Then
                cwSt.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Copies one loaded user row into the destination user object field by field, converting the
    ''' mail selectors with the Sub_Mail_ helpers. Exceptions are shown but not passed back. The
    ''' caller therefore still builds and writes a line from whatever fields were set before the
    ''' failure.
    ''' </summary>
    Public Sub Sub_Run_Moto_Yp_MST_USER_TELMEVEX_USER_set(ByRef cYP_MST_USER As TBL_YP_MST_USER_Class, _
                                              ByRef cTELMEVEX_USER As TBL_TELMEVEX_USER_Class)
        Try
            ' Clearing first keeps the previous row's values out of any field this method does not
            ' assign.
            cTELMEVEX_USER.Clear()
            cTELMEVEX_USER.s_moto_kbn = "0"
            cTELMEVEX_USER.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_USER.s_com_pc_id = s_Telmevex_com_pc_id
            ' The login id is the fixed prefix plus the source user code, passed through
            ' Sub_Crt_User_id. The goods and customer exports derive their login ids the same way,
            ' so their rows match the user rows. For example, code "A/01" gives "YA_01".
            cTELMEVEX_USER.s_USER_CODE = Sub_Crt_User_id(s_Yp_Add_login_user_id & cYP_MST_USER.s_USER_CODE)
            cTELMEVEX_USER.s_USER_NAME = cYP_MST_USER.s_USER_NAME
            cTELMEVEX_USER.s_USER_KANA_NAME = cYP_MST_USER.s_USER_KANA_NAME
            cTELMEVEX_USER.s_USER_POST_NO = cYP_MST_USER.s_USER_POST_NO
            cTELMEVEX_USER.s_USER_ADDRESS = cYP_MST_USER.s_USER_ADDRESS
            cTELMEVEX_USER.s_USER_TEL = cYP_MST_USER.s_USER_TEL
            cTELMEVEX_USER.s_USER_EMAIL_ADDRESS = cYP_MST_USER.s_USER_EMAIL_ADDRESS
            cTELMEVEX_USER.s_NOTICE_H_FLG = cYP_MST_USER.s_NOTICE_H_FLG
            cTELMEVEX_USER.s_NOTICE_E_FLG = cYP_MST_USER.s_NOTICE_E_FLG
            cTELMEVEX_USER.s_EXPORT_FILTER_DEF = cYP_MST_USER.s_EXPORT_FILTER_DEF
            cTELMEVEX_USER.s_EXPORT_POST_CHK = cYP_MST_USER.s_EXPORT_POST_CHK
            cTELMEVEX_USER.s_SASI_MODE = cYP_MST_USER.s_SASI_MODE
            cTELMEVEX_USER.s_POST_EN_FLG = cYP_MST_USER.s_POST_EN_FLG
            cTELMEVEX_USER.s_POST_SUB = cYP_MST_USER.s_POST_SUB
            cTELMEVEX_USER.s_POST_NAME = cYP_MST_USER.s_POST_NAME
            cTELMEVEX_USER.s_OTHER_FLG = cYP_MST_USER.s_OTHER_FLG
            cTELMEVEX_USER.s_OTHER_BRC = cYP_MST_USER.s_OTHER_BRC
            cTELMEVEX_USER.s_CALC_FLG = cYP_MST_USER.s_CALC_FLG
            cTELMEVEX_USER.s_CALC_PRT_FLG = cYP_MST_USER.s_CALC_PRT_FLG
            cTELMEVEX_USER.s_PAY_FLG = cYP_MST_USER.s_PAY_FLG
            cTELMEVEX_USER.s_SPECIAL_PRICE = cYP_MST_USER.s_SPECIAL_PRICE
            cTELMEVEX_USER.s_MONEY_MODE = cYP_MST_USER.s_MONEY_MODE
            cTELMEVEX_USER.s_AFTER_ADM_NO = cYP_MST_USER.s_AFTER_ADM_NO
            cTELMEVEX_USER.s_AFTER_ADM_POST = cYP_MST_USER.s_AFTER_ADM_POST
            cTELMEVEX_USER.s_AFTER_ADM_UNIT = cYP_MST_USER.s_AFTER_ADM_UNIT
            cTELMEVEX_USER.s_AFTER_ADM_TEXT = cYP_MST_USER.s_AFTER_ADM_TEXT
            cTELMEVEX_USER.s_EXC_FLG = cYP_MST_USER.s_EXC_FLG
            cTELMEVEX_USER.s_EXC_TAX_ACCT = cYP_MST_USER.s_EXC_TAX_ACCT
            cTELMEVEX_USER.s_EXC_TAX_CALC = cYP_MST_USER.s_EXC_TAX_CALC
            cTELMEVEX_USER.s_EXC_P_FLG = cYP_MST_USER.s_EXC_P_FLG
            cTELMEVEX_USER.s_EXC_RCV = cYP_MST_USER.s_EXC_RCV
            cTELMEVEX_USER.s_EXC_ACCOUNT_NAME = cYP_MST_USER.s_EXC_ACCOUNT_NAME
            cTELMEVEX_USER.s_EXC_ACCOUNT1 = cYP_MST_USER.s_EXC_ACCOUNT1
            cTELMEVEX_USER.s_EXC_ACCOUNT2 = cYP_MST_USER.s_EXC_ACCOUNT2
            cTELMEVEX_USER.s_EXC_ACCOUNT3 = cYP_MST_USER.s_EXC_ACCOUNT3
            cTELMEVEX_USER.s_EXC_PACCOUNT1 = cYP_MST_USER.s_EXC_PACCOUNT1
            cTELMEVEX_USER.s_EXC_PACCOUNT2 = cYP_MST_USER.s_EXC_PACCOUNT2
            cTELMEVEX_USER.s_EXC_PACCOUNT3 = cYP_MST_USER.s_EXC_PACCOUNT3
            cTELMEVEX_USER.s_EXC_DTS_FLG = cYP_MST_USER.s_EXC_DTS_FLG
            cTELMEVEX_USER.s_EXC_CM_DATA = cYP_MST_USER.s_EXC_CM_DATA
            cTELMEVEX_USER.s_EXC_ORDER_FLG = cYP_MST_USER.s_EXC_ORDER_FLG
            cTELMEVEX_USER.s_EXM_FLG = cYP_MST_USER.s_EXM_FLG
            cTELMEVEX_USER.s_EXM_ID = cYP_MST_USER.s_EXM_ID
            cTELMEVEX_USER.s_EXM_USERCODE = cYP_MST_USER.s_EXM_USERCODE
            cTELMEVEX_USER.s_EXM_PASSWORD = cYP_MST_USER.s_EXM_PASSWORD
            cTELMEVEX_USER.s_EXM_KPLACE = cYP_MST_USER.s_EXM_KPLACE
            ' The three selector fields hold a source field reference, which the helper turns into
            ' a code. Anything unrecognised becomes "". The paired _ADR fields are copied as they
            ' are.
            cTELMEVEX_USER.s_EM_SEND_TO_CMB = Sub_Mail_EMAIL_ADDRESS(cYP_MST_USER.s_EM_SEND_TO_CMB)
            cTELMEVEX_USER.s_EM_SEND_TO_ADR = cYP_MST_USER.s_EM_SEND_TO_ADR
            cTELMEVEX_USER.s_EM_SEND_CC_CMB = Sub_Mail_EMAIL_ADDRESS(cYP_MST_USER.s_EM_SEND_CC_CMB)
            cTELMEVEX_USER.s_EM_SEND_CC_ADR = cYP_MST_USER.s_EM_SEND_CC_ADR
            cTELMEVEX_USER.s_EM_SEND_BC_CMB = Sub_Mail_EMAIL_ADDRESS(cYP_MST_USER.s_EM_SEND_BC_CMB)
            cTELMEVEX_USER.s_EM_SEND_BC_ADR = cYP_MST_USER.s_EM_SEND_BC_ADR
            cTELMEVEX_USER.s_EM_SUBJECT_MEMO_1 = cYP_MST_USER.s_EM_SUBJECT_MEMO_1
            ' The subject line's name and honorific selectors are converted by Sub_Mail_NAME and
            ' Sub_Mail_KEISHO. The memo fields around them are copied unchanged.
            cTELMEVEX_USER.s_EM_SUBJECT_CBDV_1 = Sub_Mail_NAME(cYP_MST_USER.s_EM_SUBJECT_CBDV_1)
            cTELMEVEX_USER.s_EM_SUBJECT_CBDV_2 = Sub_Mail_KEISHO(cYP_MST_USER.s_EM_SUBJECT_CBDV_2)
            cTELMEVEX_USER.s_EM_SUBJECT_MEMO_2 = cYP_MST_USER.s_EM_SUBJECT_MEMO_2
            cTELMEVEX_USER.s_EM_LETTER_MEMO_1 = cYP_MST_USER.s_EM_LETTER_MEMO_1
            cTELMEVEX_USER.s_EM_LETTER_CBDV_1 = Sub_Mail_NAME(cYP_MST_USER.s_EM_LETTER_CBDV_1)
            cTELMEVEX_USER.s_EM_LETTER_CBDV_2 = Sub_Mail_KEISHO(cYP_MST_USER.s_EM_LETTER_CBDV_2)
            cTELMEVEX_USER.s_EM_LETTER_MEMO_2 = cYP_MST_USER.s_EM_LETTER_MEMO_2
            cTELMEVEX_USER.s_EM_LETTER_TXT_01 = cYP_MST_USER.s_EM_LETTER_TXT_01
            cTELMEVEX_USER.s_EM_LETTER_TXT_02 = cYP_MST_USER.s_EM_LETTER_TXT_02
            cTELMEVEX_USER.s_EM_LETTER_TXT_03 = cYP_MST_USER.s_EM_LETTER_TXT_03
            cTELMEVEX_USER.s_EM_LETTER_TXT_04 = cYP_MST_USER.s_EM_LETTER_TXT_04
            cTELMEVEX_USER.s_EM_LETTER_TXT_05 = cYP_MST_USER.s_EM_LETTER_TXT_05
            cTELMEVEX_USER.s_EM_LETTER_TXT_06 = cYP_MST_USER.s_EM_LETTER_TXT_06
            cTELMEVEX_USER.s_EM_LETTER_TXT_07 = cYP_MST_USER.s_EM_LETTER_TXT_07
            cTELMEVEX_USER.s_EM_LETTER_TXT_08 = cYP_MST_USER.s_EM_LETTER_TXT_08
            cTELMEVEX_USER.s_EM_LETTER_TXT_09 = cYP_MST_USER.s_EM_LETTER_TXT_09
            cTELMEVEX_USER.s_EM_LETTER_TXT_10 = cYP_MST_USER.s_EM_LETTER_TXT_10
            ' Each of the ten letter body selectors is mapped on its own through Sub_Mail_TEXT,
            ' while the matching _TXT_ fields above are plain copies.
            cTELMEVEX_USER.s_EM_LETTER_CMB_01 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_01)
            cTELMEVEX_USER.s_EM_LETTER_CMB_02 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_02)
            cTELMEVEX_USER.s_EM_LETTER_CMB_03 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_03)
            cTELMEVEX_USER.s_EM_LETTER_CMB_04 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_04)
            cTELMEVEX_USER.s_EM_LETTER_CMB_05 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_05)
            cTELMEVEX_USER.s_EM_LETTER_CMB_06 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_06)
            cTELMEVEX_USER.s_EM_LETTER_CMB_07 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_07)
            cTELMEVEX_USER.s_EM_LETTER_CMB_08 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_08)
            cTELMEVEX_USER.s_EM_LETTER_CMB_09 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_09)
            cTELMEVEX_USER.s_EM_LETTER_CMB_10 = Sub_Mail_TEXT(cYP_MST_USER.s_EM_LETTER_CMB_10)
            cTELMEVEX_USER.s_EM_LETTER_MEMO_3 = cYP_MST_USER.s_EM_LETTER_MEMO_3
            cTELMEVEX_USER.s_DATE_INSERT = cYP_MST_USER.s_DATE_INSERT
            cTELMEVEX_USER.s_DATE_UPDATE = cYP_MST_USER.s_DATE_UPDATE
            cTELMEVEX_USER.s_KB_DV_TIME = cYP_MST_USER.s_KB_DV_TIME
            cTELMEVEX_USER.s_SPECIAL_MAIL = cYP_MST_USER.s_SPECIAL_MAIL
            cTELMEVEX_USER.s_FARE_YOUPACK_FLG = cYP_MST_USER.s_FARE_YOUPACK_FLG
            cTELMEVEX_USER.s_FARE_YOUMAIL_FLG = cYP_MST_USER.s_FARE_YOUMAIL_FLG
            ' Called only after every field has been assigned, so it sees the complete record
            ' before Cat_Csv runs in the caller.
            cTELMEVEX_USER.Check()
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生504")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Maps one of three field reference strings to "0", "1" or "2" after trimming. The comparison
    ''' is exact and case sensitive, so any other text, including "", gives "". For example, "
    ''' MST_USER.USER_EMAIL_ADDRESS " gives "2".
    ''' </summary>
    Private Function Sub_Mail_EMAIL_ADDRESS(ByVal s_P_item As String) As String
        Dim s_ret As String = ""
        Try
            If s_P_item.Trim = "TRN_HISTORY.DV_EMAIL_ADDRESS" Then
                s_ret = "0"
            ElseIf s_P_item.Trim = "TRN_HISTORY.CS_EMAIL_ADDRESS" Then
                s_ret = "1"
            ElseIf s_P_item.Trim = "MST_USER.USER_EMAIL_ADDRESS" Then
                s_ret = "2"
            Else
                s_ret = ""
            End If
            ' Every branch sets s_ret, so the message box in Catch is the only other way out, and
            ' it also yields "".
            Return (s_ret)
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生505")
            Return ("")
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern as Sub_Mail_EMAIL_ADDRESS for the name selector. Two history name
    ''' fields and the user's own name map to "0", "1" and "2", and anything else to "".
    ''' </summary>
    Private Function Sub_Mail_NAME(ByVal s_P_item As String) As String
        Dim s_ret As String = ""
        Try
            If s_P_item.Trim = "TRN_HISTORY.DV_NAME" Then
                s_ret = "0"
            ElseIf s_P_item.Trim = "TRN_HISTORY.CS_NAME" Then
                s_ret = "1"
            ElseIf s_P_item.Trim = "MST_USER.USER_NAME" Then
                s_ret = "2"
            Else
                s_ret = ""
            End If
            Return (s_ret)
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生506")
            Return ("")
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Turns an honorific word into "0" to "5" in the order 様, 殿, 御中, 行, 係, 宛. These are the same
    ''' codes the customer export writes into s_keisho_kbn. Unknown or empty text gives "".
    ''' </summary>
    Private Function Sub_Mail_KEISHO(ByVal s_P_item As String) As String
        Dim s_ret As String = ""
        Try
            If s_P_item.Trim = "様" Then
                s_ret = "0"
            ElseIf s_P_item.Trim = "殿" Then
                s_ret = "1"
            ElseIf s_P_item.Trim = "御中" Then
                s_ret = "2"
            ElseIf s_P_item.Trim = "行" Then
                s_ret = "3"
            ElseIf s_P_item.Trim = "係" Then
                s_ret = "4"
            ElseIf s_P_item.Trim = "宛" Then
                s_ret = "5"
            Else
                s_ret = ""
            End If
            Return (s_ret)
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生507")
            Return ("")
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Maps a source column name to the destination code string for one letter body slot. Names
    ''' with no counterpart, such as DV_KANA or GOODS_CODE, return "" exactly like unknown names, so
    ''' the result cannot tell the two apart. The trailing comment on each branch records its target
    ''' code.
    ''' </summary>
    Private Function Sub_Mail_TEXT(ByVal s_P_item As String) As String
        Dim s_ret As String = ""
        Try
            ' Branches are tested in order and each one trims the input again. The first exact
            ' match wins, and case must match.
            If s_P_item.Trim = "DLV_F_DATE" Then                '"1"
                s_ret = "1"
            ElseIf s_P_item.Trim = "DLV_DATE" Then              '"3"
                s_ret = "3"
            ElseIf s_P_item.Trim = "INQUIRY_NO" Then            '"4"
                s_ret = "4"
            ElseIf s_P_item.Trim = "DV_MEMBER_ID" Then          '"区分"
                s_ret = ""
            ElseIf s_P_item.Trim = "DV_POST_NO" Then            '"6"
                s_ret = "6"
            ElseIf s_P_item.Trim = "DV_ADDRESS" Then            '"7"
                s_ret = "7"
            ElseIf s_P_item.Trim = "DV_NAME" Then               '"8"
                s_ret = "8"
            ElseIf s_P_item.Trim = "DV_KANA" Then               '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "DV_TEL" Then                '"9"
                s_ret = "9"
            ElseIf s_P_item.Trim = "DV_EMAIL_ADDRESS" Then      '"10"
                s_ret = "10"
            ElseIf s_P_item.Trim = "CS_MEMBER_ID" Then          '"区分"
                s_ret = ""
            ElseIf s_P_item.Trim = "CS_POST_NO" Then            '"14"
                s_ret = "14"
            ElseIf s_P_item.Trim = "CS_ADDRESS" Then            '"15"
                s_ret = "15"
            ElseIf s_P_item.Trim = "CS_NAME" Then               '"16"
                s_ret = "16"
            ElseIf s_P_item.Trim = "CS_KANA" Then               '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "CS_TEL" Then                '"17"
                s_ret = "17"
            ElseIf s_P_item.Trim = "EXE_ORDER_NO" Then          '"5"
                s_ret = "5"
            ElseIf s_P_item.Trim = "GOODS_CODE" Then            '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "GOODS_NAME" Then            '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "GOODS_PRICE" Then           '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "REQ_DV_DATE" Then           '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "REQ_DV_TIME_COD" Then       '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "ORDER_SIZE" Then            '"20"
                s_ret = "20"
            ElseIf s_P_item.Trim = "ORDER_WEIGHT" Then          '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "PRICE_BASE" Then            '"24"
                s_ret = "24"
            ElseIf s_P_item.Trim = "PRICE_EXC" Then             '"32"
                s_ret = "32"
            ElseIf s_P_item.Trim = "PRICE_MAIL" Then            '"30"
                s_ret = "30"
            ElseIf s_P_item.Trim = "PRICE_REP" Then             '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "PRICE_CHILLED" Then         '"27"
                s_ret = "27"
            ElseIf s_P_item.Trim = "PRICE_SPEED" Then           '"26"
                s_ret = "26"
            ElseIf s_P_item.Trim = "PRICE_WARI" Then            '"28"
                s_ret = "28"
            ElseIf s_P_item.Trim = "PRICE_POST" Then            '"29"
                s_ret = "29"
            ElseIf s_P_item.Trim = "PRICE_ETC" Then             '"34"
                s_ret = "34"
            ElseIf s_P_item.Trim = "PRICE_RECEIPT" Then         '"36"
                s_ret = "36"
            ElseIf s_P_item.Trim = "PRICE_EXC_FIX" Then         '"37"
                s_ret = "37"
            ElseIf s_P_item.Trim = "PRICE_EXC_OBJECT" Then      '"39"
                s_ret = "39"
            ElseIf s_P_item.Trim = "PRICE_EXC_TAX" Then         '"38"
                s_ret = "38"
            ElseIf s_P_item.Trim = "PRICE_EXC_INSHIZEI" Then    '"40"
                s_ret = "40"
            ElseIf s_P_item.Trim = "PRICE_EXC_SENT" Then        '"42"
                s_ret = "42"
            ElseIf s_P_item.Trim = "PRICE_EXC_P" Then           '"41"
                s_ret = "41"
            ElseIf s_P_item.Trim = "EXM_BARCODE" Then           '"なし"
                s_ret = ""
            ElseIf s_P_item.Trim = "FREE1" Then                 '"46"
                s_ret = "46"
            ElseIf s_P_item.Trim = "FREE2" Then                 '"47"
                s_ret = "47"
            ElseIf s_P_item.Trim = "FREE3" Then                 '"48"
                s_ret = "48"
            ElseIf s_P_item.Trim = "FREE4" Then                 '"49"
                s_ret = "49"
            ElseIf s_P_item.Trim = "FREE5" Then                 '"50"
                s_ret = "50"
            Else
                s_ret = ""
            End If
            Return (s_ret)
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生508")
            Return ("")
        Finally
        End Try
    End Function
    '----------------------------------------------------------------------------------------------------------------------------------------
    '　機能：ゆうプリの出力処理 MST_GOODS CSV
    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Function Sub_Run_Moto_Yp_MST_GOODS_CSV_Put(ByRef cYP_MST_GOODS As TBL_YP_MST_GOODS_Class, _
                                              ByRef dt_YP_MST_GOODS As DataTable, _
                                              ByRef cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class) As Integer
        ' Writes the goods rows to T070PdtMst.csv in the output folder. It uses the same file
        ' handling, BOM-less UTF-8 and CR LF endings as the user writer, and returns -1 on an
        ' exception or a cancellation.
        Dim cwSt As StreamWriter = Nothing
        Dim utf_enc As System.Text.UTF8Encoding
        Dim i As Integer
        Dim s_wrt_data As String = ""
        Try
            ' Preset to -1 so that an exception, or the Return inside the loop, reports failure.
            ' Finally closes the writer on every path.
            Sub_Run_Moto_Yp_MST_GOODS_CSV_Put = -1
            utf_enc = New System.Text.UTF8Encoding(False)
            cwSt = New StreamWriter(s_Run_moto_csv_fold_id & "\" & _
                              "T070PdtMst" & ".csv", False, utf_enc)
            ' Uses the same 1-based row numbering as the user loop.
            For i = 1 To dt_YP_MST_GOODS.Rows.Count
                cYP_MST_GOODS.MST_GOODS_Get(dt_YP_MST_GOODS, i)
                '----------------------------------------------------------------------------
                '   商品マスタ
                '----------------------------------------------------------------------------
                Sub_Run_Moto_Yp_MST_GOODS_T070PdtMst_set(cYP_MST_GOODS, cTELMEVEX_T070PdtMst)
                ' The _set call just before this refilled the shared destination object, so this
                ' line reflects the current row only.
                cTELMEVEX_T070PdtMst.Cat_Csv(s_wrt_data)
                cwSt.Write(s_wrt_data & vbCrLf)
                ' The cancel flag is checked after each row is written. A cancelled run therefore
                ' leaves a file holding the rows finished so far, and the caller sees -1.
                If mThread_run_kbn = 0 Then
                    Return (-1)
                End If
            Next i
            Sub_Run_Moto_Yp_MST_GOODS_CSV_Put = 0
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生509")
            Sub_Run_Moto_Yp_MST_GOODS_CSV_Put = -1
        Finally
            If cwSt IsNot Nothing Then
                cwSt.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills the destination goods record from one source goods row. Fields with no source are
    ''' given fixed values, and the five handling flags are normalised. As with users, exceptions
    ''' are only shown, and the caller still writes the row.
    ''' </summary>
    Public Sub Sub_Run_Moto_Yp_MST_GOODS_T070PdtMst_set(ByRef cYP_MST_GOODS As TBL_YP_MST_GOODS_Class, _
                                              ByRef cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class)
        Try
            ' Clearing first stops the previous row's values from leaking into fields left
            ' unassigned.
            cTELMEVEX_T070PdtMst.Clear()
            cTELMEVEX_T070PdtMst.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_T070PdtMst.s_com_pc_id = s_Telmevex_com_pc_id
            cTELMEVEX_T070PdtMst.s_login_group_id = s_Def_group_id
            ' Uses the same prefix and clean-up as the user export, so each goods row points at
            ' the login id of its owning user.
            cTELMEVEX_T070PdtMst.s_login_user_id = Sub_Crt_User_id(s_Yp_Add_login_user_id & cYP_MST_GOODS.s_USER_CODE)
            cTELMEVEX_T070PdtMst.s_shohin_cd = cYP_MST_GOODS.s_GOODS_CODE
            cTELMEVEX_T070PdtMst.s_shohin_nm = cYP_MST_GOODS.s_GOODS_NAME
            ' The source has no kana name, so it is written empty. The quantity and weight unit
            ' below are fixed at "1" and 1 for every row.
            cTELMEVEX_T070PdtMst.s_shohin_kn = ""
            cTELMEVEX_T070PdtMst.s_size_kbn = cYP_MST_GOODS.s_GOODS_SIZE
            cTELMEVEX_T070PdtMst.s_shohin_suryo = "1"
            cTELMEVEX_T070PdtMst.s_shohin_jyuryo = cYP_MST_GOODS.s_GOODS_WEIGHT
            cTELMEVEX_T070PdtMst.i_shohin_jyuryo_tani = 1
            cTELMEVEX_T070PdtMst.s_shohin_tanka = cYP_MST_GOODS.s_GOODS_PRICE
            cTELMEVEX_T070PdtMst.s_horei_sbt = ""
            cTELMEVEX_T070PdtMst.s_kakitome_security_sbt = ""
            cTELMEVEX_T070PdtMst.s_over_25kg_kbn = ""
            ' Each handling flag becomes "1" only when the source is exactly "1". Any other value,
            ' such as "0", " " or "", becomes "". The four blocks below follow the same rule.
            If cYP_MST_GOODS.s_GOODS_F_FRAGILE = "1" Then
                cTELMEVEX_T070PdtMst.s_waremono_kbn = "1"
            Else
                cTELMEVEX_T070PdtMst.s_waremono_kbn = ""
            End If
            If cYP_MST_GOODS.s_GOODS_F_PERISHABLES = "1" Then
                cTELMEVEX_T070PdtMst.s_namamono_kbn = "1"
            Else
                cTELMEVEX_T070PdtMst.s_namamono_kbn = ""
            End If
            If cYP_MST_GOODS.s_GOODS_F_BOTTLE = "1" Then
                cTELMEVEX_T070PdtMst.s_binrui_kbn = "1"
            Else
                cTELMEVEX_T070PdtMst.s_binrui_kbn = ""
            End If
            If cYP_MST_GOODS.s_GOODS_F_INVERSE = "1" Then
                cTELMEVEX_T070PdtMst.s_sakasama_ng_kbn = "1"
            Else
                cTELMEVEX_T070PdtMst.s_sakasama_ng_kbn = ""
            End If
            If cYP_MST_GOODS.s_GOODS_F_STACKS = "1" Then
                cTELMEVEX_T070PdtMst.s_shitadumi_ng_kbn = "1"
            Else
                cTELMEVEX_T070PdtMst.s_shitadumi_ng_kbn = ""
            End If
            ' The transfer quantities are set to "0", and the transfer-target member, PC and login
            ' ids are left empty for every exported row.
            cTELMEVEX_T070PdtMst.s_trans_shohin_suryo = "0"
            cTELMEVEX_T070PdtMst.s_trans_yuso_kosu = "0"
            cTELMEVEX_T070PdtMst.s_saki_commember_id = ""
            cTELMEVEX_T070PdtMst.s_saki_pc_id = ""
            cTELMEVEX_T070PdtMst.s_saki_login_user_id = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko01 = cYP_MST_GOODS.s_GOODS_INFO01
            cTELMEVEX_T070PdtMst.s_shohin_biko02 = cYP_MST_GOODS.s_GOODS_INFO02
            cTELMEVEX_T070PdtMst.s_shohin_biko03 = cYP_MST_GOODS.s_GOODS_INFO03
            cTELMEVEX_T070PdtMst.s_shohin_biko04 = cYP_MST_GOODS.s_GOODS_INFO04
            cTELMEVEX_T070PdtMst.s_shohin_biko05 = cYP_MST_GOODS.s_GOODS_INFO05
            cTELMEVEX_T070PdtMst.s_shohin_biko06 = cYP_MST_GOODS.s_GOODS_INFO06
            cTELMEVEX_T070PdtMst.s_shohin_biko07 = cYP_MST_GOODS.s_GOODS_INFO07
            cTELMEVEX_T070PdtMst.s_shohin_biko08 = cYP_MST_GOODS.s_GOODS_INFO08
            cTELMEVEX_T070PdtMst.s_shohin_biko09 = cYP_MST_GOODS.s_GOODS_INFO09
            cTELMEVEX_T070PdtMst.s_shohin_biko10 = cYP_MST_GOODS.s_GOODS_INFO10
            ' Every exported row is written as not deleted.
            cTELMEVEX_T070PdtMst.s_del_kbn = "0"
            cTELMEVEX_T070PdtMst.s_toroku_ymd = cYP_MST_GOODS.s_DATE_INSERT
            ' The update group and user copy the values assigned above, so creator and updater are
            ' the same. Only the dates come from the source.
            cTELMEVEX_T070PdtMst.s_koshin_login_group_id = cTELMEVEX_T070PdtMst.s_login_group_id
            cTELMEVEX_T070PdtMst.s_koshin_login_user_id = cTELMEVEX_T070PdtMst.s_login_user_id
            cTELMEVEX_T070PdtMst.s_koshin_ymd = cYP_MST_GOODS.s_DATE_UPDATE
            cTELMEVEX_T070PdtMst.Check()
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生510")
        Finally
        End Try
    End Sub
    '----------------------------------------------------------------------------------------------------------------------------------------
    '　機能：ゆうプリの出力処理 MST_CUST CSV
    '----------------------------------------------------------------------------------------------------------------------------------------
    Public Function Sub_Run_Moto_Yp_MST_CUST_CSV_Put(ByRef cYP_MST_CUST As TBL_YP_MST_CUST_Class, _
                                              ByRef dt_YP_MST_CUST As DataTable, _
                                              ByRef cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class) As Integer
        ' Writes the customer rows to T070CliMst.csv in the output folder. It follows the goods
        ' writer exactly, including the per-row cancel check and the -1 result.
        Dim cwSt As StreamWriter = Nothing
        Dim utf_enc As System.Text.UTF8Encoding
        Dim i As Integer
        Dim s_wrt_data As String = ""
        Try
            Sub_Run_Moto_Yp_MST_CUST_CSV_Put = -1
            utf_enc = New System.Text.UTF8Encoding(False)
            cwSt = New StreamWriter(s_Run_moto_csv_fold_id & "\" & _
                              "T070CliMst" & ".csv", False, utf_enc)
            ' Uses the same 1-based row numbering as the other loops.
            For i = 1 To dt_YP_MST_CUST.Rows.Count
                cYP_MST_CUST.MST_CUST_Get(dt_YP_MST_CUST, i)
                '----------------------------------------------------------------------------
                '   顧客マスタ
                '----------------------------------------------------------------------------
                Sub_Run_Moto_Yp_MST_CUST_T070CliMst_set(cYP_MST_CUST, cTELMEVEX_T070CliMst)
                cTELMEVEX_T070CliMst.Cat_Csv(s_wrt_data)
                cwSt.Write(s_wrt_data & vbCrLf)
                ' A cancellation after any row ends the export with a partial customer file and
                ' -1.
                If mThread_run_kbn = 0 Then
                    Return (-1)
                End If
            Next i
            Sub_Run_Moto_Yp_MST_CUST_CSV_Put = 0
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生511")
            Sub_Run_Moto_Yp_MST_CUST_CSV_Put = -1
        Finally
            If cwSt IsNot Nothing Then
                cwSt.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Builds one destination customer record. It maps the customer type flags, rebuilds the long
    ''' code, refits the name, kana and address lines into fixed slots, and maps the honorific code.
    ''' Lines are measured with the source object's SUB_Unicode_length. When they are too long, they
    ''' are re-split with SUB_Unicode_mult_substring. Exceptions are only shown, so the caller still
    ''' writes the row.
    ''' </summary>
    Public Sub Sub_Run_Moto_Yp_MST_CUST_T070CliMst_set(ByRef cYP_MST_CUST As TBL_YP_MST_CUST_Class, _
                                              ByRef cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class)
        Dim i As Integer = 0
        Dim i_lng() As Integer
        Dim s_mstr As String = ""
        Dim s_sp_str() As String = Nothing
        Dim s_str_dt() As String = Nothing
        Try
            ' Clearing first is needed because the same object is reused for every customer row.
            cTELMEVEX_T070CliMst.Clear()
            cTELMEVEX_T070CliMst.s_com_member_id = s_Telmevex_com_member_id
            cTELMEVEX_T070CliMst.s_com_pc_id = s_Telmevex_com_pc_id
            cTELMEVEX_T070CliMst.s_login_group_id = s_Def_group_id
            ' Same login id rule as the user and goods exports, so each customer is tied to its
            ' user's id.
            cTELMEVEX_T070CliMst.s_login_user_id = Sub_Crt_User_id(s_Yp_Add_login_user_id & cYP_MST_CUST.s_USER_CODE)
            ' "1" sets only the otodoke flag, "2" only the goirai flag, and "3" both. Any other
            ' value leaves all three at "0". The syuka flag is "0" in every case.
            If cYP_MST_CUST.s_CUST_FLG = "1" Then
                cTELMEVEX_T070CliMst.s_kokyaku_goirai_sbt = "0"
                cTELMEVEX_T070CliMst.s_kokyaku_otodoke_sbt = "1"
                cTELMEVEX_T070CliMst.s_kokyaku_syuka_sbt = "0"
            ElseIf cYP_MST_CUST.s_CUST_FLG = "2" Then
                cTELMEVEX_T070CliMst.s_kokyaku_goirai_sbt = "1"
                cTELMEVEX_T070CliMst.s_kokyaku_otodoke_sbt = "0"
                cTELMEVEX_T070CliMst.s_kokyaku_syuka_sbt = "0"
            ElseIf cYP_MST_CUST.s_CUST_FLG = "3" Then
                cTELMEVEX_T070CliMst.s_kokyaku_goirai_sbt = "1"
                cTELMEVEX_T070CliMst.s_kokyaku_otodoke_sbt = "1"
                cTELMEVEX_T070CliMst.s_kokyaku_syuka_sbt = "0"
            Else
                cTELMEVEX_T070CliMst.s_kokyaku_goirai_sbt = "0"
                cTELMEVEX_T070CliMst.s_kokyaku_otodoke_sbt = "0"
                cTELMEVEX_T070CliMst.s_kokyaku_syuka_sbt = "0"
            End If
            ' Spaces are removed only when the code has 20 or more characters, and hyphens only if
            ' it is still 20 or more. Anything left shorter than 20 gets the "Y" prefix. For
            ' example, "1234 5678 9012 3456 7" has 21 characters, becomes "12345678901234567"
            ' (17), and ends as "Y12345678901234567". A 19-character code gets only the prefix.
            s_mstr = cYP_MST_CUST.s_CUST_LONG_CODE
            If s_mstr.Length >= 20 Then
                s_mstr = s_mstr.Replace(" ", "")
            End If
            If s_mstr.Length >= 20 Then
                s_mstr = s_mstr.Replace("-", "")
            End If
            If s_mstr.Length < 20 Then
                s_mstr = s_Yp_Add_CUST_LONG_CODE & s_mstr
            End If
            cTELMEVEX_T070CliMst.s_kokyaku_long_seq = s_mstr                                     '顧客長員コード
            ' Two slots for the name. ReDim gives indices 0 and 1.
            ReDim s_sp_str(1)
            ReDim i_lng(1)
            ' Split_CrLF fills s_str_dt. The loop copies at most its first two elements, treats a
            ' missing second element as "", and ignores any third or later element.
            cYP_MST_CUST.ccDbtool.Split_CrLF(cYP_MST_CUST.s_CUST_NAME, s_str_dt)
            For i = 0 To s_sp_str.Length - 1
                s_sp_str(i) = ""
                If i < s_str_dt.Length Then
                    s_sp_str(i) = s_str_dt(i)
                End If
                i_lng(i) = cYP_MST_CUST.ccDbtool.SUB_Unicode_length(s_sp_str(i).Trim)
            Next i

            ' If both trimmed parts measure 25 or less, they go straight into the two name fields.
            ' Otherwise both parts are joined and split again into two pieces. For example,
            ' measured lengths of 30 and 0 take the else branch.
            If i_lng(0) <= 25 And i_lng(1) <= 25 Then
                cTELMEVEX_T070CliMst.s_kokyaku1_nm = s_sp_str(0).Trim                                '顧客１
                cTELMEVEX_T070CliMst.s_kokyaku2_nm = s_sp_str(1).Trim                                '顧客２
            Else
                ' ReDim gives the two-element target that SUB_Unicode_mult_substring fills.
                ' Elements 0 and 1 become the two name fields.
                ReDim s_str_dt(1)
                cYP_MST_CUST.ccDbtool.SUB_Unicode_mult_substring(s_sp_str(0).Trim & s_sp_str(1).Trim, s_str_dt, 2, 12, 25)
                cTELMEVEX_T070CliMst.s_kokyaku1_nm = s_str_dt(0)                                     '顧客１
                cTELMEVEX_T070CliMst.s_kokyaku2_nm = s_str_dt(1)                                     '顧客２
            End If
            ' The kana name reuses the same arrays and the same split-and-refit steps as the name,
            ' with a limit of 30 instead of 25.
            ReDim s_sp_str(1)
            ReDim i_lng(1)
            cYP_MST_CUST.ccDbtool.Split_CrLF(cYP_MST_CUST.s_CUST_KANA_NAME, s_str_dt)
            For i = 0 To s_sp_str.Length - 1
                s_sp_str(i) = ""
                If i < s_str_dt.Length Then
                    s_sp_str(i) = s_str_dt(i)
                End If
                i_lng(i) = cYP_MST_CUST.ccDbtool.SUB_Unicode_length(s_sp_str(i).Trim)
            Next i
            ' For example, measured lengths of 28 and 5 are copied as they are. Lengths of 31 and
            ' 0 are joined and split again into two pieces.
            If i_lng(0) <= 30 And i_lng(1) <= 30 Then
                cTELMEVEX_T070CliMst.s_kokyakukana1_kn = s_sp_str(0).Trim                            '"Kokyakukana1_kn"　フリガナ１
                cTELMEVEX_T070CliMst.s_kokyakukana2_kn = s_sp_str(1).Trim                            '"Kokyakukana2_kn"　フリガナ２
            Else
                ReDim s_str_dt(1)
                cYP_MST_CUST.ccDbtool.SUB_Unicode_mult_substring(s_sp_str(0).Trim & s_sp_str(1).Trim, s_str_dt, 2, 12, 30)
                cTELMEVEX_T070CliMst.s_kokyakukana1_kn = s_str_dt(0)                                 '"Kokyakukana1_kn"　フリガナ１
                cTELMEVEX_T070CliMst.s_kokyakukana2_kn = s_str_dt(1)                                 '"Kokyakukana2_kn"　フリガナ２
            End If
            ' Source codes "1" to "6" become "0" to "5", in the same order Sub_Mail_KEISHO uses.
            ' "9" stays "9", and any other code becomes "".
            If cYP_MST_CUST.s_CUST_HONORIFIC_CODE = "1" Then                                    '"Sama"
                cTELMEVEX_T070CliMst.s_keisho_kbn = "0"                                              '敬称区分
            ElseIf cYP_MST_CUST.s_CUST_HONORIFIC_CODE = "2" Then                                '"Dono"
                cTELMEVEX_T070CliMst.s_keisho_kbn = "1"                                              '敬称区分
            ElseIf cYP_MST_CUST.s_CUST_HONORIFIC_CODE = "3" Then                                '"Onchu"
                cTELMEVEX_T070CliMst.s_keisho_kbn = "2"                                              '敬称区分
            ElseIf cYP_MST_CUST.s_CUST_HONORIFIC_CODE = "4" Then                                '"Gyo"
                cTELMEVEX_T070CliMst.s_keisho_kbn = "3"                                              '敬称区分
            ElseIf cYP_MST_CUST.s_CUST_HONORIFIC_CODE = "5" Then                                '"Kakari"
                cTELMEVEX_T070CliMst.s_keisho_kbn = "4"                                              '敬称区分
            ElseIf cYP_MST_CUST.s_CUST_HONORIFIC_CODE = "6" Then                                '"Atena"
                cTELMEVEX_T070CliMst.s_keisho_kbn = "5"                                              '敬称区分
            ElseIf cYP_MST_CUST.s_CUST_HONORIFIC_CODE = "9" Then                                '"Sonota"
                cTELMEVEX_T070CliMst.s_keisho_kbn = "9"                                              '敬称区分
            Else                                                                                '"なし"
                cTELMEVEX_T070CliMst.s_keisho_kbn = ""                                               '敬称区分
            End If
            ' The address has three slots, so both arrays are resized to indices 0 to 2 before the
            ' split.
            ReDim s_sp_str(2)
            ReDim i_lng(2)
            cYP_MST_CUST.ccDbtool.Split_CrLF(cYP_MST_CUST.s_CUST_ADDRESS, s_str_dt)
            For i = 0 To s_sp_str.Length - 1
                s_sp_str(i) = ""
                If i < s_str_dt.Length Then
                    s_sp_str(i) = s_str_dt(i)
                End If
                i_lng(i) = cYP_MST_CUST.ccDbtool.SUB_Unicode_length(s_sp_str(i).Trim)
            Next i
            ' If all three trimmed lines measure 25 or less, they are copied directly.
            If i_lng(0) <= 25 And i_lng(1) <= 25 And i_lng(2) <= 25 Then
                cTELMEVEX_T070CliMst.s_kokyaku_adr1 = s_sp_str(0).Trim                               '"Kokyaku_adr1"　住所１
                cTELMEVEX_T070CliMst.s_kokyaku_adr2 = s_sp_str(1).Trim                               '"Kokyaku_adr2"　住所２
                cTELMEVEX_T070CliMst.s_kokyaku_adr3 = s_sp_str(2).Trim                               '"Kokyaku_adr3"　住所３
            Else
                ' The three cases below are tried in order, and the first match wins. A long first
                ' line with a short second and empty third: the first line is split into adr1 and
                ' adr2, and the second line, untrimmed, goes to adr3. For example, lengths 40, 10
                ' and 0 take this path. Lengths 30, 0 and 0 also match here before the next case.
                If i_lng(0) > 25 And i_lng(0) <= 50 And i_lng(1) <= 25 And i_lng(2) = 0 Then        '複数行有
                    ReDim s_str_dt(1)
                    cYP_MST_CUST.ccDbtool.SUB_Unicode_mult_substring(s_sp_str(0).Trim, s_str_dt, 2, 16, 25)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr1 = s_str_dt(0)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr2 = s_str_dt(1)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr3 = s_sp_str(1)
                ElseIf i_lng(0) > 25 And i_lng(0) <= 50 And i_lng(1) = 0 And i_lng(2) <= 25 Then    '複数行有
                    ReDim s_str_dt(1)
                    cYP_MST_CUST.ccDbtool.SUB_Unicode_mult_substring(s_sp_str(0).Trim, s_str_dt, 2, 16, 25)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr1 = s_str_dt(0)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr2 = s_str_dt(1)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr3 = s_sp_str(2)
                ElseIf i_lng(0) <= 25 And i_lng(1) >= 25 And i_lng(1) <= 50 And i_lng(2) = 0 Then  '複数行有
                    ReDim s_str_dt(1)
                    cYP_MST_CUST.ccDbtool.SUB_Unicode_mult_substring(s_sp_str(1).Trim, s_str_dt, 2, 16, 25)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr1 = s_sp_str(0)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr2 = s_str_dt(0)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr3 = s_str_dt(1)
                Else
                    ' Any other combination, such as lengths 30, 30 and 0, joins all three trimmed
                    ' lines and splits them again into three pieces.
                    ReDim s_str_dt(2)
                    cYP_MST_CUST.ccDbtool.SUB_Unicode_mult_substring(s_sp_str(0).Trim & s_sp_str(1).Trim & s_sp_str(2).Trim, s_str_dt, 3, 16, 25)
                    cTELMEVEX_T070CliMst.s_kokyaku_adr1 = s_str_dt(0)                                            '"Kokyaku_adr1"　住所１
                    cTELMEVEX_T070CliMst.s_kokyaku_adr2 = s_str_dt(1)                                            '"Kokyaku_adr2"　住所２
                    cTELMEVEX_T070CliMst.s_kokyaku_adr3 = s_str_dt(2)                                            '"Kokyaku_adr3"　住所３
                End If
            End If
            ' Phone, postcode and mail address are copied as they are. The fields below with no
            ' source are written empty.
            cTELMEVEX_T070CliMst.s_kokyaku_tel = cYP_MST_CUST.s_CUST_TEL                                             '"Kokyaku_tel"　電話番号
            cTELMEVEX_T070CliMst.s_kokyaku_zip = cYP_MST_CUST.s_CUST_POST_CODE                                       '"Kokyaku_zip"　郵便番号
            cTELMEVEX_T070CliMst.s_kokyaku_intel = ""                                                                '"Kokyaku_intel"　内線番号
            cTELMEVEX_T070CliMst.s_kokyaku_fax = ""                                                                  '"Kokyaku_fax"　FAX番号
            cTELMEVEX_T070CliMst.s_kokyaku_jis = ""                                                                  '"Kokyaku_jis"　JISコード
            cTELMEVEX_T070CliMst.s_kiji1 = ""                                                                        '"kiji1"　記事１
            cTELMEVEX_T070CliMst.s_kiji2 = ""                                                                        '"kiji2"　記事２
            cTELMEVEX_T070CliMst.s_yubin_sbt = ""                                                                    '"yubin_sbt"　郵便料区分
            cTELMEVEX_T070CliMst.s_horei_sbt = ""                                                                    '"horei_sbt"　法令集区分
            cTELMEVEX_T070CliMst.s_motochaku_sbt = ""                                                                '"motochaku_sbt"　元着区分表記
            cTELMEVEX_T070CliMst.s_daibiki_sbt = ""                                                                  '"daibiki_sbt"　代引区分
            cTELMEVEX_T070CliMst.s_print_no = ""                                                                     '"print_no"　印字Ｎｏ
            cTELMEVEX_T070CliMst.s_mail1_adr = cYP_MST_CUST.s_CUST_MAIL_ADDRESS                                      '"mail1_adr"　メールアドレス
            cTELMEVEX_T070CliMst.s_mail1_sbt = ""                                                                    '"mail1_sbt"　メールアドレス区分
            cTELMEVEX_T070CliMst.s_mail2_adr = ""                                                                    '"mail2_adr"　メールアドレス
            cTELMEVEX_T070CliMst.s_mail2_sbt = ""                                                                    '"mail2_sbt"　メールアドレス区分
            cTELMEVEX_T070CliMst.s_kokyaku_key_cd = ""                                                               '"kokyaku_key_cd"　顧客コード
            ' Like the goods flags, each notice becomes "1" only for a source "1", and ""
            ' otherwise.
            If cYP_MST_CUST.s_CUST_NOTICE_H_FLG = "1" Then
                cTELMEVEX_T070CliMst.s_todokehagaki_kbn = "1"
            Else
                cTELMEVEX_T070CliMst.s_todokehagaki_kbn = ""
            End If

            If cYP_MST_CUST.s_CUST_NOTICE_E_FLG = "1" Then
                cTELMEVEX_T070CliMst.s_todokemail_kbn = "1"
            Else
                cTELMEVEX_T070CliMst.s_todokemail_kbn = ""
            End If

            cTELMEVEX_T070CliMst.s_haitatsumail_kbn = ""                                                             '"haitatsumail_kbn"　配達完了メール区分
            cTELMEVEX_T070CliMst.s_saihaitatsumail_kbn = ""                                                          '"saihaitatsumail_kbn"　再配達メール区分
            cTELMEVEX_T070CliMst.s_kyokudomemail_kbn = ""                                                            '"kyokudomemail_kbn"　局止めメール区分
            cTELMEVEX_T070CliMst.s_niokurishiji_kbn = ""                                                             '"niokurishiji_kbn"　荷送指示キー区分
            cTELMEVEX_T070CliMst.s_haitatsujikan_kbn = ""                                                            '"haitatsujikan_kbn"　配達時間区分
            cTELMEVEX_T070CliMst.s_syukajikan_kbn = ""                                                               '"syukajikan_kbn"　集荷時間区分
            cTELMEVEX_T070CliMst.s_haitatsudome_kbn = ""                                                             '"haitatsudome_kbn"　配達止め区分
            cTELMEVEX_T070CliMst.s_kyokudome_kbn = ""                                                                '"kyokudome_kbn"　局止め区分
            cTELMEVEX_T070CliMst.s_saki_com_member_id = ""                                                           '"saki_com_member_id"　移動先COMメンバID
            cTELMEVEX_T070CliMst.s_saki_com_pc_id = ""                                                               '"saki_com_pc_id"　移動先COMメンバpc id
            cTELMEVEX_T070CliMst.s_saki_login_user_id = ""                                                           '"saki_login_user_id"　顧客支店CD
            ' Only slots 1 and 4 carry source data, the customer group and the member id. The
            ' other eight slots are always empty.
            cTELMEVEX_T070CliMst.s_kokyaku_biko01 = cYP_MST_CUST.s_CUST_GROUP                                        '顧客情報１　＞　グループ
            cTELMEVEX_T070CliMst.s_kokyaku_biko02 = ""                                                               '顧客情報２
            cTELMEVEX_T070CliMst.s_kokyaku_biko03 = ""                                                               '顧客情報３
            cTELMEVEX_T070CliMst.s_kokyaku_biko04 = cYP_MST_CUST.s_CUST_MEMBER_ID                                    '顧客情報４　＞　会員ID
            cTELMEVEX_T070CliMst.s_kokyaku_biko05 = ""                                                               '顧客情報５
            cTELMEVEX_T070CliMst.s_kokyaku_biko06 = ""                                                               '顧客情報６
            cTELMEVEX_T070CliMst.s_kokyaku_biko07 = ""                                                               '顧客情報７
            cTELMEVEX_T070CliMst.s_kokyaku_biko08 = ""                                                               '顧客情報８
            cTELMEVEX_T070CliMst.s_kokyaku_biko09 = ""                                                               '顧客情報９
            cTELMEVEX_T070CliMst.s_kokyaku_biko10 = ""                                                               '顧客情報１０
            ' Every row is written as not deleted. The update ids copy the login values set above,
            ' and only the dates come from the source.
            cTELMEVEX_T070CliMst.s_del_kbn = "0"                                                                     '"del_kbn"　削除区分
            cTELMEVEX_T070CliMst.s_toroku_ymd = cYP_MST_CUST.s_DATE_INSERT                                           '"toroku_ymd"　登録日
            cTELMEVEX_T070CliMst.s_koshin_login_group_id = cTELMEVEX_T070CliMst.s_login_group_id                          '"koshin_login_group_id"　更新ログイングループ
            cTELMEVEX_T070CliMst.s_koshin_login_user_id = cTELMEVEX_T070CliMst.s_login_user_id                            '"koshin_login_user_id"　更新ログインユーザーID
            cTELMEVEX_T070CliMst.s_koshin_ymd = cYP_MST_CUST.s_DATE_UPDATE                                           '"koshin_ymd"　更新日
            ' Called last so it sees the complete record, including the refitted name, kana and
            ' address slots.
            cTELMEVEX_T070CliMst.Check()
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生512")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' ユーザーIDを作成します
    ''' </summary>
    ''' <param name="s_P_user_id">ユーザーID</param>
    ''' <returns>変更後のユーザーID</returns>
    Private Function Sub_Crt_User_id(ByVal s_P_user_id As String) As String
        ' Replaces each of the eleven characters \ / : , ; * ? " < > | with an underscore, one
        ' pass per character, and keeps everything else. For example, "YA:B*1" gives "YA_B_1". If
        ' an exception occurs, the input is returned unchanged.
        Dim s_ret As String = ""
        Try
            s_ret = s_P_user_id
            s_ret = s_ret.Replace("\", "_")                 '\：2017/02/15 追加
            s_ret = s_ret.Replace("/", "_")                 '/：2017/02/15 追加
            s_ret = s_ret.Replace(":", "_")                 ':：2017/02/15 追加
            s_ret = s_ret.Replace(",", "_")                 ',：2017/02/15 追加
            s_ret = s_ret.Replace(";", "_")                 ';：2017/02/15 追加
            s_ret = s_ret.Replace("*", "_")                 '*：2017/02/15 追加
            s_ret = s_ret.Replace("?", "_")                 '?：2017/02/15 追加
            s_ret = s_ret.Replace("""", "_")                '"：2017/02/15 追加
            s_ret = s_ret.Replace("<", "_")                 '<：2017/02/15 追加
            s_ret = s_ret.Replace(">", "_")                 '>：2017/02/15 追加
            s_ret = s_ret.Replace("|", "_")                 '|：2017/02/15 追加
        Catch ex As Exception
            MsgBox(ex.Message, vbOKOnly, "例外発生513")
            s_ret = s_P_user_id
        Finally
        End Try
        ' The result always has the same length as the input, because each replacement swaps one
        ' character for one.
        Return (s_ret)
    End Function

End Class
