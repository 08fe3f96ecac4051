' Reads a source database, whose connection string is taken from an XML settings file, and writes
' up to four CSV files (YPRUSER.csv, T070PdtMst.csv, T070CliMst.csv and T070GrpDlivryPlcMst.csv)
' into a chosen folder. Sub_Run_Moto_Ep_Put drives the run. It checks the inputs and opens a
' source and a target DBTOOL connection. It stops when the first ledger row is flagged "01" or
' "09", then selects each table in turn and hands its rows to a matching *_CSV_Put writer. Each
' writer loads one row at a time into a source table object, lets a *_set method clear and refill
' one reused target object, and writes the CSV line that object builds. The shared flag
' mThread_run_kbn is read between steps and after every row, and zero ends the run; progress text
' goes to the shared mThread_run_msg.
Imports System.Data
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO
Imports System.Text
Imports DORVETIX.DBTOOL

''' <summary>
''' Holds one export run's settings, taken in the constructor. Sub_Run_Moto_Ep_Put is the entry
''' point; the public writer and setter methods are the steps it calls, and they read the same
''' fields.
''' </summary>
Public Class TELMEVEX_EP_TOOL_Class

    ''' <summary>
    ''' Passed unchanged as the first argument to both DBTOOL connections; nothing else in this
    ''' class reads it.
    ''' </summary>
    Private i_Run_Wr_kbn As Integer = 0
    ''' <summary>
    ''' Copied into s_com_member_id of every target row (user, product, client and group), so all
    ''' exported rows carry the same member and PC ids.
    ''' </summary>
    Private s_Telmevex_com_member_id As String = ""
    Private s_Telmevex_com_pc_id As String = ""

    ''' <summary>
    ''' Path of the XML settings file. Its existence is tested after trimming, and
    ''' Sub_ConnectionString_get pulls the source connection string out of it.
    ''' </summary>
    Private s_Run_moto_file_id As String = ""
    Private s_Run_moto_password As String = ""
    ''' <summary>
    ''' Output folder. Each writer appends a fixed "\name.csv" to it, so the folder must already
    ''' exist; Sub_Run_Moto_Ep_Put checks that before any file is opened.
    ''' </summary>
    Private s_Run_moto_csv_fold_id As String = ""
    ''' <summary>
    ''' SQL type and file for the target DBTOOL connection. The target table objects are built on
    ''' that connection; in this class they are used only to clear, fill, check and format rows.
    ''' </summary>
    Private i_Run_saki_SQLType As Integer = 0
    Private s_Run_saki_file_id As String = ""
    ''' <summary>
    ''' Prefix put in front of "contract code:department code" before Sub_Crt_User_id cleans it. For
    ''' example, codes "123" and "01" give "P123:01", which becomes "P123_01". The same key is built
    ''' for users, products, clients and groups, so their rows line up.
    ''' </summary>
    Private s_Ep_Add_login_user_id As String = "P"
    ''' <summary>
    ''' Long client codes are this prefix plus a kind letter (the next two fields) plus the source
    ''' code. For example, a recipient code "0005" gives "PT0005", and a sender code "0005" gives
    ''' "PN0005", so the two kinds cannot collide.
    ''' </summary>
    Private s_Ep_Add_CUST_LONG_CODE As String = "P"
    Private s_Ep_Add_CUST_LONG_COD_emkniokuri As String = "N"
    Private s_Ep_Add_CUST_LONG_COD_emktodsaki As String = "T"
    ''' <summary>
    ''' A single space, written as both the login group and the updating group of every product,
    ''' client and group row.
    ''' </summary>
    Private s_Def_group_id As String = " "


    ''' <summary>
    ''' Only stores the arguments. No file, folder or connection is touched until
    ''' Sub_Run_Moto_Ep_Put runs, so bad paths show up there, not here.
    ''' </summary>
    Public Sub New(ByVal i_P_Wr_kbn As Integer _
                   , ByVal s_P_com_member_id As String _
                   , ByVal s_P_com_pc_id As String _
                   , ByVal s_P_Run_moto_file_id As String _
                   , ByVal s_P_Run_moto_password As String _
                   , ByVal s_P_Run_moto_csv_fold_id As String _
                   , ByVal i_P_saki_SQLType As Integer _
                   , ByVal s_P_saki_file_id As String _
                   )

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
            ' Any exception while storing is only shown in a message box, and the object is still
            ' created.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生700")
        End Try

    End Sub

    ''' <summary>
    ''' クローズ
    ''' </summary>
    ''' <returns>0:成功  -1:失敗</returns>
    ''' <remarks></remarks>
    Public Function close() As Integer

        ' Holds no resources of its own (each run opens and closes its connections inside
        ' Sub_Run_Moto_Ep_Put), so it always returns 0.
        Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生701")
        Finally
        End Try

        Return 0
    End Function

    ''' <summary>
    '''  E-発行Professional売れるNo1宅配便でDB置き換え
    ''' </summary>
    ''' <returns>0:成功  -1:失敗</returns>
    ''' <remarks></remarks>
    Public Function Sub_Run_Moto_Ep_Put() As Integer

        Dim cDBTOOL_moto As DBTOOL.cDBTOOL = Nothing
        Dim cDBTOOL_saki As DBTOOL.cDBTOOL = Nothing
        Dim cEP_emddaityo As TBL_EP_emddaityo_Class = Nothing
        Dim dt_EP_emddaityo As DataTable = Nothing
        Dim cEP_emddaityo_kk As TBL_EP_emddaityo_kk_Class = Nothing
        Dim dt_EP_emddaityo_kk As DataTable = Nothing
        Dim cTELMEVEX_USER As TBL_TELMEVEX_USER_Class = Nothing

        Dim cEP_emkhinmei As TBL_EP_emkhinmei_Class = Nothing
        Dim dt_EP_emkhinmei As DataTable = Nothing
        Dim cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class = Nothing

        Dim cEP_emkniokuri As TBL_EP_emkniokuri_Class = Nothing
        Dim dt_EP_emkniokuri As DataTable = Nothing
        Dim cEP_emktodsaki As TBL_EP_emktodsaki_Class = Nothing
        Dim dt_EP_emktodsaki As DataTable = Nothing
        Dim cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class = Nothing

        Dim cEP_emktodsakigroup As TBL_EP_emktodsakigroup_Class = Nothing
        Dim dt_EP_emktodsakigroup As DataTable = Nothing
        Dim cTELMEVEX_T070GrpDlivryPlcMst As TBL_TELMEVEX_T070GrpDlivryPlcMst_Class = Nothing

        ' Holds 0 for success or -1 for failure on return. Between steps it briefly holds the row
        ' count from the last select.
        Dim ret As Integer = 0
        ' Keeps the recipient select result apart from ret, because ret still carries the
        ' sender-step value when the combined client file is decided.
        Dim ret_tods As Integer = 0
        Dim s_ConnectionString As String = ""

        Try
            '==========================================================================================
            mThread_run_msg = "E-発行Professional 出力中"

            ' Three input checks run before any connection is opened; each shows its own message,
            ' leaves ret at -1 and jumps to Finally, where nothing is open yet.
            If System.IO.File.Exists(s_Run_moto_file_id.Trim) <> True Then
                MsgBox("移行元のデータベース設定がありません", MsgBoxStyle.OkOnly, "移行処理")
                ret = -1
                Exit Try
            End If

            ' An empty result covers both a settings file with no ConnectionString element and one
            ' that failed to load, since the helper returns "" in both cases.
            s_ConnectionString = Sub_ConnectionString_get(s_Run_moto_file_id)
            If s_ConnectionString = "" Then
                MsgBox("移行元のデータベースがありません", MsgBoxStyle.OkOnly, "移行処理")
                ret = -1
                Exit Try
            End If

            If System.IO.Directory.Exists(s_Run_moto_csv_fold_id) <> True Then
                MsgBox("出力先フォルダがありません", MsgBoxStyle.OkOnly, "移行処理")
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If

            '==========================================================================================
            cDBTOOL_moto = New DBTOOL.cDBTOOL(i_Run_Wr_kbn, 0, 1, s_ConnectionString.Trim, s_Run_moto_password)
            ' Target connection. Every TBL_TELMEVEX_* row builder below is built on it.
            cDBTOOL_saki = New DBTOOL.cDBTOOL(i_Run_Wr_kbn, 1, i_Run_saki_SQLType, s_Run_saki_file_id, "")

            '########################################################################################################
            '####     Ｅ-発行導入台帳　移行元データ取得　Fr作成    　　
            '########################################################################################################
            cEP_emddaityo = New TBL_EP_emddaityo_Class(cDBTOOL_moto)

            ' Step 1 of 6. The step counter in this message must stay in step with the five
            ' messages that follow.
            mThread_run_msg = "E-発行Professional 出力中[1/6] 導入台帳"
            '==========================================================================================
            ret = cEP_emddaityo.emddaityo_Select(dt_EP_emddaityo)
            If ret <= DB_NG Then
                ret = -1
                Exit Try
            ElseIf ret <= 0 Then
                MsgBox("E-発行Professionalの設定がありません", MsgBoxStyle.OkOnly, "移行元")
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If

            '==========================================================================================
            ret = cEP_emddaityo.emddaityo_Get(dt_EP_emddaityo, 1)
            If ret <= DB_NG Then
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            If cEP_emddaityo.s_torihikiteisi_kbn = "01" _
                    OrElse cEP_emddaityo.s_torihikiteisi_kbn = "09" Then
                MsgBox("取引停止です", MsgBoxStyle.OkOnly, "移行元")
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If
            '########################################################################################################
            '####     Ｅ-発行導入台帳　移行元データ取得　To作成    　　
            '########################################################################################################


            '########################################################################################################
            '####     導入顧客　移行元データ取得　Fr作成    　　
            '########################################################################################################
            cEP_emddaityo_kk = New TBL_EP_emddaityo_kk_Class(cDBTOOL_moto)
            ' The user row builder is made once and reused for every row; its setter calls Clear
            ' first, so no values carry over from the row before.
            cTELMEVEX_USER = New TBL_TELMEVEX_USER_Class(cDBTOOL_saki)

            mThread_run_msg = "E-発行Professional 出力中[2/6] 導入顧客"
            '==========================================================================================
            ret = cEP_emddaityo_kk.emddaityo_kk_Select(dt_EP_emddaityo_kk)
            If ret <= DB_NG Then
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            If ret > 0 Then
                ret = Me.Sub_Run_Moto_Ep_emddaityo_kk_CSV_Put(cEP_emddaityo_kk, dt_EP_emddaityo_kk _
                                                    , cTELMEVEX_USER _
                                                    )

                ' Only a negative writer result fails the run. A stop request inside the writer
                ' also comes back as -1 and ends here.
                If ret < 0 Then
                    ret = -1
                    Exit Try
                End If
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If
            '########################################################################################################
            '####     導入顧客　移行元データ取得　To作成    　　
            '########################################################################################################

            '########################################################################################################
            '####     E-発行商品  移行元データ取得　Fr作成    　　
            '########################################################################################################
            cEP_emkhinmei = New TBL_EP_emkhinmei_Class(cDBTOOL_moto)
            ' Product row builder on the target connection, reused for every product row in the
            ' same way as the user builder.
            cTELMEVEX_T070PdtMst = New TBL_TELMEVEX_T070PdtMst_Class(cDBTOOL_saki)

            mThread_run_msg = "E-発行Professional 出力中[3/6] 商品"
            '==========================================================================================
            ret = cEP_emkhinmei.emkhinmei_Select_Com(dt_EP_emkhinmei)
            If ret <= DB_NG Then
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            If ret > 0 Then
                ret = Me.Sub_Run_Moto_Ep_emkhinmei_CSV_Put(cEP_emkhinmei, dt_EP_emkhinmei _
                                                         , cTELMEVEX_T070PdtMst _
            )

                If ret < 0 Then
                    ret = -1
                    Exit Try
                End If
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If
            '########################################################################################################
            '####     E-発行商品  移行元データ取得　To作成    　　
            '########################################################################################################

            '########################################################################################################
            '####     E-発行荷送人  移行元データ取得　Fr作成    　　
            '########################################################################################################
            cEP_emkniokuri = New TBL_EP_emkniokuri_Class(cDBTOOL_moto)
            cTELMEVEX_T070CliMst = New TBL_TELMEVEX_T070CliMst_Class(cDBTOOL_saki)

            mThread_run_msg = "E-発行Professional 出力中[4/6] 荷送人"
            '==========================================================================================
            ret = cEP_emkniokuri.emkniokuri_Select_Com(dt_EP_emkniokuri)
            If ret <= DB_NG Then
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            '荷送人は作らない 20120410
            ret = 0
            dt_EP_emkniokuri = New DataTable
            '########################################################################################################
            '####     E-発行荷送人  移行元データ取得　To作成    　　
            '########################################################################################################

            '########################################################################################################
            '####     E-発行お届け先  移行元データ取得　fr作成    　　
            '########################################################################################################
            If ret >= 0 Then
                cEP_emktodsaki = New TBL_EP_emktodsaki_Class(cDBTOOL_moto)
                cTELMEVEX_T070CliMst = New TBL_TELMEVEX_T070CliMst_Class(cDBTOOL_saki)

                mThread_run_msg = "E-発行Professional 出力中[5/6] お届け先"
                '==========================================================================================
                ret_tods = cEP_emktodsaki.emktodsaki_Select_Com(dt_EP_emktodsaki)

                If ret_tods <= DB_NG Then
                    ret = -1
                    Exit Try
                End If
                '==========================================================================================
                '中止判断
                If mThread_run_kbn = 0 Then
                    ret = -1
                    Exit Try
                End If
                '==========================================================================================
            Else
                ret_tods = -1
            End If

            ' Senders and recipients share one file; the sender rows were dropped above, so it
            ' holds the recipients. With no rows nothing is written, and a T070CliMst.csv left
            ' in the folder by an earlier run stays as it was.
            If ret > 0 OrElse ret_tods > 0 Then
                ' Both pairs are passed because one file takes senders first and then recipients.
                ret = Me.Sub_Run_Moto_Ep_emkniokuri_emktodsaki_CSV_Put( _
                                                    cEP_emkniokuri, dt_EP_emkniokuri _
                                                   , cEP_emktodsaki, dt_EP_emktodsaki _
                                                   , cTELMEVEX_T070CliMst _
            )

                If ret < 0 Then
                    ret = -1
                    Exit Try
                End If
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If
            '########################################################################################################
            '####     E-発行お届け先　移行元データ取得　To作成    　　
            '########################################################################################################

            '########################################################################################################
            '####     E-発行グループ  移行元データ取得　Fr作成    　　
            '########################################################################################################
            cEP_emktodsakigroup = New TBL_EP_emktodsakigroup_Class(cDBTOOL_moto)
            ' Group row builder, reused for every group row.
            cTELMEVEX_T070GrpDlivryPlcMst = New TBL_TELMEVEX_T070GrpDlivryPlcMst_Class(cDBTOOL_saki)

            mThread_run_msg = "E-発行Professional 出力中[6/6] お届けグループ"
            '==========================================================================================
            ret = cEP_emktodsakigroup.emktodsakigroup_Select_Com(dt_EP_emktodsakigroup)
            If ret <= DB_NG Then
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If
            '==========================================================================================
            If ret > 0 Then
                ret = Me.Sub_Run_Moto_Ep_emktodsakigroup_CSV_Put(cEP_emktodsakigroup, dt_EP_emktodsakigroup _
                                                , cTELMEVEX_T070GrpDlivryPlcMst _
                                            )

                If ret < 0 Then
                    ret = -1
                    Exit Try
                End If
            End If
            '==========================================================================================
            '中止判断
            If mThread_run_kbn = 0 Then
                ret = -1
                Exit Try
            End If
            '########################################################################################################
            '####     E-発行グループ  移行元データ取得　To作成    　　
            '########################################################################################################
            ret = 0

        Catch ex As Exception
            ' Any unexpected exception is shown with its message and turns the result into
            ' failure; Finally still closes everything.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生702")
            ret = -1
        Finally

            ' Cleanup runs on every path, including the early Exit Try jumps, so each object is
            ' tested for Nothing first: a run stopped at step 2 never created the step-3 to step-6
            ' objects.
            If cEP_emddaityo IsNot Nothing Then
                cEP_emddaityo.close()
            End If
            If dt_EP_emddaityo IsNot Nothing Then
                dt_EP_emddaityo.Dispose()
            End If

            If cEP_emddaityo_kk IsNot Nothing Then
                cEP_emddaityo_kk.close()
            End If
            If dt_EP_emddaityo_kk IsNot Nothing Then
                dt_EP_emddaityo_kk.Dispose()
            End If
            If cTELMEVEX_USER IsNot Nothing Then
                cTELMEVEX_USER.close()
            End If

            If cEP_emkhinmei IsNot Nothing Then
                cEP_emkhinmei.close()
            End If
            If dt_EP_emkhinmei IsNot Nothing Then
                dt_EP_emkhinmei.Dispose()
            End If
            If cTELMEVEX_T070PdtMst IsNot Nothing Then
                cTELMEVEX_T070PdtMst.close()
            End If

            If cEP_emkniokuri IsNot Nothing Then
                cEP_emkniokuri.close()
            End If
            If dt_EP_emkniokuri IsNot Nothing Then
                dt_EP_emkniokuri.Dispose()
            End If
            If cEP_emktodsaki IsNot Nothing Then
                cEP_emktodsaki.close()
            End If
            If dt_EP_emktodsaki IsNot Nothing Then
                dt_EP_emktodsaki.Dispose()
            End If
            If cTELMEVEX_T070CliMst IsNot Nothing Then
                cTELMEVEX_T070CliMst.close()
            End If

            If cEP_emktodsakigroup IsNot Nothing Then
                cEP_emktodsakigroup.close()
            End If
            If dt_EP_emktodsakigroup IsNot Nothing Then
                dt_EP_emktodsakigroup.Dispose()
            End If
            If cTELMEVEX_T070GrpDlivryPlcMst IsNot Nothing Then
                cTELMEVEX_T070GrpDlivryPlcMst.close()
            End If

            'コネクション開放
            If cDBTOOL_moto IsNot Nothing Then
                cDBTOOL_moto.close()
            End If
            If cDBTOOL_saki IsNot Nothing Then
                cDBTOOL_saki.close()
            End If

        End Try

        ' Returns 0 when all six steps finished, or -1 after a failed check, a database error, a
        ' stop request or an exception.
        Return ret
    End Function

    ''' <summary>
    ''' 　E-発行データベース必要項目取り出し
    ''' </summary>
    ''' <param name="s_P_moto_file_id">モトファイル名称</param>
    ''' <returns>接続文字列</returns>
    ''' <remarks></remarks>
    Private Function Sub_ConnectionString_get(ByVal s_P_moto_file_id As String) As String

        ' Stays "" when the file has no ConnectionString element or fails to load;
        ' Sub_Run_Moto_Ep_Put treats "" as a missing database.
        Dim ret_s_ConnectionString As String = ""

        Try
            Dim r_XmlDocument As New XmlDocument

            'ファイルをロードし、複数読み込みしないXMLファイルからの読み込みを定義するルート・ノードを作成する
            r_XmlDocument.Load(s_P_moto_file_id)

            'XmlDocumentからXPathNavigatorを作成
            Dim xPathNav As XPathNavigator = r_XmlDocument.CreateNavigator()

            'ConnectionStringを選択して反復処理
            Dim iter As XPathNodeIterator = xPathNav.Select("//ConnectionString")
            ' Each match overwrites the last, so the last element in document order wins. For
            ' example, with two such elements the second one's text is returned. Value is the
            ' element's full text content.
            While iter.MoveNext()
                If iter.Current.Name = "ConnectionString" Then
                    ret_s_ConnectionString = iter.Current.Value
                End If
            End While

        Catch ex As Exception
            ' A load or parse error is shown in a message box and not passed on; the empty string
            ' is still returned.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生703")
        End Try

        Return ret_s_ConnectionString
    End Function
    ''' <summary>
    ''' E-発行導入顧客
    ''' </summary>
    ''' <param name="cEP_emddaityo_kk">導入顧客ら取得クラス</param>
    ''' <param name="dt_EP_emddaityo_kk">導入顧客データテーブル</param>
    ''' <param name="cTELMEVEX_USER">YPRユーザークラス</param>
    ''' <returns>0:成功  -1:失敗</returns>
    ''' <remarks></remarks>
    Public Function Sub_Run_Moto_Ep_emddaityo_kk_CSV_Put( _
                                              ByRef cEP_emddaityo_kk As TBL_EP_emddaityo_kk_Class _
                                            , ByRef dt_EP_emddaityo_kk As DataTable _
                                            , ByRef cTELMEVEX_USER As TBL_TELMEVEX_USER_Class _
                                            ) As Integer

        ' The five-step CSV flow below is the same in all four writers; only the file name, the
        ' row reader and the setter change.
        Dim ret As Integer = 0

        Dim i_Edit_ip_point As Integer = 0
        Dim writer_csv As StreamWriter = Nothing
        ' UTF-8 without a byte-order mark, so the first field of the file is not prefixed by BOM
        ' bytes.
        Dim Encoding_UTF8 As New UTF8Encoding(False)
        Dim cat_csv As String = ""

        Try

            ' Starts as failure so that any path out of the Try other than a full loop returns -1.
            ret = -1 '戻り状態　失敗にしておく

            ' The second argument False overwrites any YPRUSER.csv already in the folder. An empty
            ' table would leave an empty file, but the caller only calls this writer when rows
            ' exist.
            writer_csv = New StreamWriter(s_Run_moto_csv_fold_id + "\YPRUSER.csv", False, Encoding_UTF8)

            '------------------------------------------------------------------------------------------
            '取得データ数分　ループ
            For i_Edit_ip_point = 1 To dt_EP_emddaityo_kk.Rows.Count
                'データ1 行取得
                cEP_emddaityo_kk.emddaityo_kk_Get(dt_EP_emddaityo_kk, i_Edit_ip_point)
                'セット
                Call Sub_Run_Moto_Ep_emddaityo_kk_TELMEVEX_USER_set( _
                                                 cEP_emddaityo_kk _
                                               , cTELMEVEX_USER _
                                               )
                ' Per row, with a one-based index from 1 to Rows.Count: the reader loads the row,
                ' the setter clears and fills the reused user object, and Cat_Csv puts that
                ' object's line into cat_csv. Each line ends with CR LF.
                cTELMEVEX_USER.Cat_Csv(cat_csv)

                '----------------------------
                'CSV　出力キーセット
                writer_csv.Write(cat_csv + ControlChars.CrLf)
                'リアル書込み
                '----------------------------
                '中止判断
                If mThread_run_kbn = 0 Then
                    ' The stop check comes after the row is written, so a stopped run leaves a
                    ' partial file holding every row up to and including the current one. The file
                    ' is closed in Finally.
                    ret = -1
                    GoTo Exit_Try
                End If
            Next i_Edit_ip_point

            ' Set only after the last row, so an empty loop also returns 0.
            ret = 0

' Jump target for a stop request; it skips the success assignment so ret stays -1.
Exit_Try:
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生704")
            ret = -1

        Finally
            ' The writer is closed on success, on stop and on exception, which flushes whatever
            ' rows were already written.
            If writer_csv IsNot Nothing Then
                writer_csv.Close()
            End If

        End Try

        Return ret

    End Function

    ''' <summary>
    ''' E-発行導入顧客ユーザーマスタPROセット
    ''' </summary>
    ''' <param name="cEP_emddaityo_kk">導入顧客クラス</param>
    ''' <param name="cTELMEVEX_USER">YPRユーザークラス</param>
    ''' <remarks></remarks>
    Public Sub Sub_Run_Moto_Ep_emddaityo_kk_TELMEVEX_USER_set( _
                                              ByRef cEP_emddaityo_kk As TBL_EP_emddaityo_kk_Class _
                                            , ByRef cTELMEVEX_USER As TBL_TELMEVEX_USER_Class _
                                            )

        ' Exceptions in this setter are shown and not passed on, so the calling loop still writes
        ' a CSV line from whatever fields had been set.
        Try

            ' Clear first, because one user object is reused for every row and any field not set
            ' below must not keep the value from the previous row.
            cTELMEVEX_USER.Clear()

            '----------------------------------------------------------------
            '登録データセット
            '----------------------------------------------------------------
            cTELMEVEX_USER.s_moto_kbn = "2" '導入顧客データ
            ' Fixed kind marker written with every user row from this source.
            cTELMEVEX_USER.s_com_member_id = Me.s_Telmevex_com_member_id
            cTELMEVEX_USER.s_com_pc_id = Me.s_Telmevex_com_pc_id
            ' Contract and department codes are trimmed, joined with ":" and cleaned. For example,
            ' "123 " and "01" become "P123:01" and then "P123_01". Products, clients and groups
            ' build the same value, so it links their rows to this user.
            cTELMEVEX_USER.s_USER_CODE = Sub_Crt_User_id(Me.s_Ep_Add_login_user_id + cEP_emddaityo_kk.s_comkyk_cd.Trim + ":" + cEP_emddaityo_kk.s_combmn_cd.Trim)
            ' Without a department name (blank after trimming), the customer name is used alone.
            ' Otherwise the two are joined with a full-width colon, for example customer "A" and
            ' department "B" give "A：B".
            If String.IsNullOrEmpty(cEP_emddaityo_kk.s_combmnnm_knj.Trim) = True Then
                cTELMEVEX_USER.s_USER_NAME = cEP_emddaityo_kk.s_comkoknm_knj.Trim
            Else
                cTELMEVEX_USER.s_USER_NAME = cEP_emddaityo_kk.s_comkoknm_knj.Trim + "：" + cEP_emddaityo_kk.s_combmnnm_knj.Trim
            End If
            cTELMEVEX_USER.s_USER_KANA_NAME = cEP_emddaityo_kk.s_comkoknm_kna.Trim
            cTELMEVEX_USER.s_USER_POST_NO = cEP_emddaityo_kk.s_combmn_zip.Trim
            ' The seven address parts are trimmed and joined with no separator between them.
            cTELMEVEX_USER.s_USER_ADDRESS = cEP_emddaityo_kk.s_combmnken_jis.Trim _
                                               + cEP_emddaityo_kk.s_combmnshiku_jis.Trim _
                                               + cEP_emddaityo_kk.s_combmnhojo_jis.Trim _
                                               + cEP_emddaityo_kk.s_combmnchome_jis.Trim _
                                               + cEP_emddaityo_kk.s_combmnadrban_num.Trim _
                                               + cEP_emddaityo_kk.s_combmnadrgo_num.Trim _
                                               + cEP_emddaityo_kk.s_combmnbldgnm_knj.Trim
            cTELMEVEX_USER.s_USER_TEL = cEP_emddaityo_kk.s_combmn_tel.Trim
            ' All the remaining user settings are written empty, except the charge flag below.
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
            ' Reverses the source charge flag: "0" gives CALC_FLG "1", and any other value, blank
            ' included, gives "0".
            If cEP_emddaityo_kk.s_combmn_uncin_kbn = "0" Then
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

            ' Check runs on the fully filled object; it is called last so that it sees every
            ' field.
            cTELMEVEX_USER.Check()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生705")
        Finally

        End Try

    End Sub
    ''' <summary>
    ''' E-発行商品
    ''' </summary>
    ''' <param name="cEP_emkhinmei">商品取得クラス</param>
    ''' <param name="dt_EP_emkhinmei">商品データテーブル</param>
    ''' <param name="cTELMEVEX_T070PdtMst">商品マスタクラス</param>
    ''' <returns>0:成功  -1:失敗</returns>
    ''' <remarks></remarks>
    Public Function Sub_Run_Moto_Ep_emkhinmei_CSV_Put( _
                                              ByRef cEP_emkhinmei As TBL_EP_emkhinmei_Class _
                                            , ByRef dt_EP_emkhinmei As DataTable _
                                            , ByRef cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class _
                                            ) As Integer

        ' Same flow as the user writer, with T070PdtMst.csv as the file and one product row per
        ' line.
        Dim ret As Integer = 0

        Dim i_Edit_ip_point As Integer = 0
        Dim writer_csv As StreamWriter = Nothing
        Dim Encoding_UTF8 As New UTF8Encoding(False)
        Dim cat_csv As String = ""

        Try

            ret = -1 '戻り状態　失敗にしておく

            ' The second argument False overwrites any T070PdtMst.csv already in the folder.
            writer_csv = New StreamWriter(s_Run_moto_csv_fold_id + "\T070PdtMst.csv", False, Encoding_UTF8)

            '------------------------------------------------------------------------------------------
            '取得データ数分　ループ
            For i_Edit_ip_point = 1 To dt_EP_emkhinmei.Rows.Count
                'データ1 行取得
                cEP_emkhinmei.emkhinmei_Get(dt_EP_emkhinmei, i_Edit_ip_point)
                'セット
                Call Sub_Run_Moto_Ep_emkhinmei_T070PdtMst_set( _
                                                 cEP_emkhinmei _
                                               , cTELMEVEX_T070PdtMst _
                                            )
                ' Per product row: load row i (one-based), clear and fill the reused product
                ' object, build its CSV line and write it with CR LF.
                cTELMEVEX_T070PdtMst.Cat_Csv(cat_csv)

                '----------------------------
                'CSV　出力キーセット
                writer_csv.Write(cat_csv + ControlChars.CrLf)
                'リアル書込み
                '----------------------------
                '中止判断
                If mThread_run_kbn = 0 Then
                    ' The row just written stays in the file when a stop is requested; ret stays
                    ' -1.
                    ret = -1
                    GoTo Exit_Try
                End If

            Next i_Edit_ip_point


            ' Success only after every product row has been written.
            ret = 0

Exit_Try:
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生706")
            ret = -1

        Finally
            ' Closing in Finally flushes rows already written, even after a stop or an exception.
            If writer_csv IsNot Nothing Then
                writer_csv.Close()
            End If

        End Try

        Return ret
    End Function

    ''' <summary>
    ''' YPR商品マスタセット
    ''' </summary>
    ''' <param name="cEP_emkhinmei">E-発行商品クラス</param>
    ''' <param name="cTELMEVEX_T070PdtMst">YPR商品マスタクラス</param>
    ''' <remarks></remarks>
    Public Sub Sub_Run_Moto_Ep_emkhinmei_T070PdtMst_set( _
                                              ByRef cEP_emkhinmei As TBL_EP_emkhinmei_Class _
                                            , ByRef cTELMEVEX_T070PdtMst As TBL_TELMEVEX_T070PdtMst_Class _
                                            )

        Try

            ' Clear first, because one product object is reused for every product row.
            cTELMEVEX_T070PdtMst.Clear()
            '----------------------------------------------------------------
            '登録データセット
            '----------------------------------------------------------------
            cTELMEVEX_T070PdtMst.s_com_member_id = Me.s_Telmevex_com_member_id
            cTELMEVEX_T070PdtMst.s_com_pc_id = Me.s_Telmevex_com_pc_id
            cTELMEVEX_T070PdtMst.s_login_group_id = s_Def_group_id
            ' Owner key built the same way as the user code, for example "P123_01", so each
            ' product is tied to its user row in YPRUSER.csv.
            cTELMEVEX_T070PdtMst.s_login_user_id = Sub_Crt_User_id(Me.s_Ep_Add_login_user_id + cEP_emkhinmei.s_comkyk_cd.Trim + ":" + cEP_emkhinmei.s_combmn_cd.Trim)
            cTELMEVEX_T070PdtMst.s_shohin_cd = cEP_emkhinmei.s_hinmei_cd
            cTELMEVEX_T070PdtMst.s_shohin_nm = cEP_emkhinmei.s_hinmei_knj
            cTELMEVEX_T070PdtMst.s_shohin_kn = cEP_emkhinmei.s_hinmei_kna
            cTELMEVEX_T070PdtMst.s_size_kbn = ""
            ' Quantity is always "1" and the weight unit is always 1000; the weight itself is
            ' copied from the source as it is.
            cTELMEVEX_T070PdtMst.s_shohin_suryo = "1"
            cTELMEVEX_T070PdtMst.s_shohin_jyuryo = cEP_emkhinmei.s_juryo
            cTELMEVEX_T070PdtMst.i_shohin_jyuryo_tani = 1000
            cTELMEVEX_T070PdtMst.s_shohin_tanka = cEP_emkhinmei.s_tanka
            cTELMEVEX_T070PdtMst.s_horei_sbt = ""
            cTELMEVEX_T070PdtMst.s_kakitome_security_sbt = ""
            cTELMEVEX_T070PdtMst.s_over_25kg_kbn = ""
            cTELMEVEX_T070PdtMst.s_waremono_kbn = ""
            cTELMEVEX_T070PdtMst.s_namamono_kbn = ""
            cTELMEVEX_T070PdtMst.s_binrui_kbn = ""
            cTELMEVEX_T070PdtMst.s_sakasama_ng_kbn = ""
            cTELMEVEX_T070PdtMst.s_shitadumi_ng_kbn = ""
            ' The source counts before and after conversion go into the two transfer fields.
            cTELMEVEX_T070PdtMst.s_trans_shohin_suryo = cEP_emkhinmei.s_kosu_henkanmae
            cTELMEVEX_T070PdtMst.s_trans_yuso_kosu = cEP_emkhinmei.s_kosu_henkango
            cTELMEVEX_T070PdtMst.s_saki_commember_id = ""
            cTELMEVEX_T070PdtMst.s_saki_pc_id = ""
            cTELMEVEX_T070PdtMst.s_saki_login_user_id = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko01 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko02 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko03 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko04 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko05 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko06 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko07 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko08 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko09 = ""
            cTELMEVEX_T070PdtMst.s_shohin_biko10 = ""
            ' Every exported row is marked as not deleted ("0").
            cTELMEVEX_T070PdtMst.s_del_kbn = "0"
            cTELMEVEX_T070PdtMst.s_toroku_ymd = cEP_emkhinmei.s_toroku_ymd
            ' The updating group and user are copied from the login fields set above, so these
            ' lines must stay after those assignments.
            cTELMEVEX_T070PdtMst.s_koshin_login_group_id = cTELMEVEX_T070PdtMst.s_login_group_id
            cTELMEVEX_T070PdtMst.s_koshin_login_user_id = cTELMEVEX_T070PdtMst.s_login_user_id
            cTELMEVEX_T070PdtMst.s_koshin_ymd = cEP_emkhinmei.s_koshin_ymd

            ' Check runs once every field, including the copied update fields, has been set.
            cTELMEVEX_T070PdtMst.Check()

        Catch ex As Exception
            ' Shown only; the calling loop still writes a line from the partly filled object.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生707")
        Finally

        End Try

    End Sub


    ''' <summary>
    ''' E-発行発送人・お届け先
    ''' </summary>
    ''' <param name="cEP_emkniokuri">顧客取得クラス</param>
    ''' <param name="dt_EP_emkniokuri">発送人データテーブル</param>
    ''' <param name="cEP_emktodsaki">届け先取得クラス</param>
    ''' <param name="dt_EP_emktodsaki">届け先データテーブル</param>
    ''' <param name="cTELMEVEX_T070CliMst">顧客マスタ客クラス</param>
    ''' <returns>0:成功  -1:失敗</returns>
    ''' <remarks></remarks>
    Public Function Sub_Run_Moto_Ep_emkniokuri_emktodsaki_CSV_Put( _
                                               ByRef cEP_emkniokuri As TBL_EP_emkniokuri_Class _
                                             , ByRef dt_EP_emkniokuri As DataTable _
                                             , ByRef cEP_emktodsaki As TBL_EP_emktodsaki_Class _
                                             , ByRef dt_EP_emktodsaki As DataTable _
                                             , ByRef cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class _
                                         ) As Integer

        Dim ret As Integer = 0

        Dim i_Edit_ip_point As Integer = 0
        Dim writer_csv As StreamWriter = Nothing
        ' Same flow as the other writers, but two loops write into one file: sender rows first,
        ' then recipient rows.
        Dim Encoding_UTF8 As New UTF8Encoding(False)
        Dim cat_csv As String = ""

        Try

            ret = -1 '戻り状態　失敗にしておく

            ' The second argument False overwrites any T070CliMst.csv already in the folder.
            writer_csv = New StreamWriter(s_Run_moto_csv_fold_id + "\T070CliMst.csv", False, Encoding_UTF8)

            '------------------------------------------------------------------------------------------
            '取得データ数分　ループ  発送人
            For i_Edit_ip_point = 1 To dt_EP_emkniokuri.Rows.Count
                'データ1 行取得
                cEP_emkniokuri.emkniokuri_Get(dt_EP_emkniokuri, i_Edit_ip_point)
                'セット
                Call Sub_Run_Moto_Ep_emkniokuri_T070CliMst_set( _
                                                 cEP_emkniokuri _
                                               , cTELMEVEX_T070CliMst _
                                            )
                ' Per sender row: load, clear and fill the shared client object, then build and
                ' write its line. With the empty table passed by Sub_Run_Moto_Ep_Put this loop
                ' does not run.
                cTELMEVEX_T070CliMst.Cat_Csv(cat_csv)

                '----------------------------
                'CSV　出力キーセット
                writer_csv.Write(cat_csv + ControlChars.CrLf)
                'リアル書込み
                '----------------------------
                '中止判断
                If mThread_run_kbn = 0 Then
                    ' A stop here leaves the sender rows written so far in the file, and the
                    ' recipient loop never runs.
                    ret = -1
                    GoTo Exit_Try
                End If

            Next i_Edit_ip_point

            '------------------------------------------------------------------------------------------
            '取得データ数分　ループ  お届け先
            For i_Edit_ip_point = 1 To dt_EP_emktodsaki.Rows.Count
                'データ1 行取得
                cEP_emktodsaki.emktodsaki_Get(dt_EP_emktodsaki, i_Edit_ip_point)
                'セット
                Call Sub_Run_Moto_Ep_emktodsaki_T070CliMst_set( _
                                                 cEP_emktodsaki _
                                               , cTELMEVEX_T070CliMst _
                                            )
                ' Per recipient row, the same client object is refilled by the recipient setter
                ' and its line is written after any sender lines.
                cTELMEVEX_T070CliMst.Cat_Csv(cat_csv)

                '----------------------------
                'CSV　出力キーセット
                writer_csv.Write(cat_csv + ControlChars.CrLf)
                'リアル書込み
                '----------------------------
                '中止判断
                If mThread_run_kbn = 0 Then
                    ret = -1
                    GoTo Exit_Try
                End If

            Next i_Edit_ip_point

            ' Success only after both loops have finished.
            ret = 0

Exit_Try:
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生708")
            ret = -1

        Finally
            If writer_csv IsNot Nothing Then
                writer_csv.Close()
            End If

        End Try

        Return ret
    End Function

    ''' <summary>
    ''' E-発行発送人顧客マスタPROセット
    ''' </summary>
    ''' <param name="cEP_emkniokuri">発送人クラス</param>
    ''' <param name="cTELMEVEX_T070CliMst">YPR顧客マスタクラス</param>
    ''' <remarks></remarks>
    Public Sub Sub_Run_Moto_Ep_emkniokuri_T070CliMst_set( _
                                              ByRef cEP_emkniokuri As TBL_EP_emkniokuri_Class _
                                            , ByRef cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class _
                                            )

        Try

            ' Clear first, because senders and recipients share one client object.
            cTELMEVEX_T070CliMst.Clear()
            '----------------------------------------------------------------
            '登録データセット
            '----------------------------------------------------------------
            cTELMEVEX_T070CliMst.s_com_member_id = Me.s_Telmevex_com_member_id
            cTELMEVEX_T070CliMst.s_com_pc_id = Me.s_Telmevex_com_pc_id
            cTELMEVEX_T070CliMst.s_login_group_id = s_Def_group_id
            ' Owner key, for example "P123_01", matching the user and product rows.
            cTELMEVEX_T070CliMst.s_login_user_id = Sub_Crt_User_id(Me.s_Ep_Add_login_user_id + cEP_emkniokuri.s_comkyk_cd.Trim + ":" + cEP_emkniokuri.s_combmn_cd.Trim)
            ' Kind flags: 1/0/0 marks the row as a sender; the recipient setter writes 0/1/0.
            cTELMEVEX_T070CliMst.s_kokyaku_goirai_sbt = "1"
            cTELMEVEX_T070CliMst.s_kokyaku_otodoke_sbt = "0"
            cTELMEVEX_T070CliMst.s_kokyaku_syuka_sbt = "0"
            ' Long code "P" + "N" + trimmed sender code, for example "PN0005", kept apart from
            ' recipient codes that use "T".
            cTELMEVEX_T070CliMst.s_kokyaku_long_seq = Me.s_Ep_Add_CUST_LONG_CODE + Me.s_Ep_Add_CUST_LONG_COD_emkniokuri + cEP_emkniokuri.s_niokuri_cd.Trim

            cTELMEVEX_T070CliMst.s_kokyaku1_nm = cEP_emkniokuri.s_niokurinm1_knj
            cTELMEVEX_T070CliMst.s_kokyaku2_nm = cEP_emkniokuri.s_niokurinm2_knj
            cTELMEVEX_T070CliMst.s_kokyakukana1_kn = ""
            cTELMEVEX_T070CliMst.s_kokyakukana2_kn = ""
            cTELMEVEX_T070CliMst.s_keisho_kbn = ""
            cTELMEVEX_T070CliMst.s_kokyaku_adr1 = cEP_emkniokuri.s_niokuriadr1_knj
            cTELMEVEX_T070CliMst.s_kokyaku_adr2 = cEP_emkniokuri.s_niokuriadr2_knj
            cTELMEVEX_T070CliMst.s_kokyaku_adr3 = cEP_emkniokuri.s_niokuriadr3_knj
            cTELMEVEX_T070CliMst.s_kokyaku_tel = cEP_emkniokuri.s_niokuri_tel
            cTELMEVEX_T070CliMst.s_kokyaku_zip = cEP_emkniokuri.s_niokuri_zip
            cTELMEVEX_T070CliMst.s_kokyaku_intel = cEP_emkniokuri.s_niokuri_intel
            cTELMEVEX_T070CliMst.s_kokyaku_fax = cEP_emkniokuri.s_niokuri_fax
            cTELMEVEX_T070CliMst.s_kokyaku_jis = cEP_emkniokuri.s_niokuriadr_jis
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
            ' The key code keeps the sender code untrimmed, while the long code above uses the
            ' trimmed one.
            cTELMEVEX_T070CliMst.s_kokyaku_key_cd = cEP_emkniokuri.s_niokuri_cd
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
            cTELMEVEX_T070CliMst.s_toroku_ymd = cEP_emkniokuri.s_toroku_ymd
            ' The updating group and user are copied from the login fields set above, so these
            ' lines must stay after them.
            cTELMEVEX_T070CliMst.s_koshin_login_group_id = cTELMEVEX_T070CliMst.s_login_group_id
            cTELMEVEX_T070CliMst.s_koshin_login_user_id = cTELMEVEX_T070CliMst.s_login_user_id
            cTELMEVEX_T070CliMst.s_koshin_ymd = cEP_emkniokuri.s_koshin_ymd


            cTELMEVEX_T070CliMst.Check()

        Catch ex As Exception
            ' Shown only; the calling loop still writes the row.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生709")
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' E-発行お届け先顧客マスタPROセット
    ''' </summary>
    ''' <param name="cEP_emktodsaki">届け先クラス</param>
    ''' <param name="cTELMEVEX_T070CliMst">YPR顧客マスタクラス</param>
    ''' <remarks></remarks>
    Public Sub Sub_Run_Moto_Ep_emktodsaki_T070CliMst_set( _
                                              ByRef cEP_emktodsaki As TBL_EP_emktodsaki_Class _
                                            , ByRef cTELMEVEX_T070CliMst As TBL_TELMEVEX_T070CliMst_Class _
                                            )

        Try

            ' Clear first, because the same client object may still hold the previous recipient's
            ' values.
            cTELMEVEX_T070CliMst.Clear()
            '----------------------------------------------------------------
            '登録データセット
            '----------------------------------------------------------------
            cTELMEVEX_T070CliMst.s_com_member_id = Me.s_Telmevex_com_member_id
            cTELMEVEX_T070CliMst.s_com_pc_id = Me.s_Telmevex_com_pc_id
            cTELMEVEX_T070CliMst.s_login_group_id = s_Def_group_id
            cTELMEVEX_T070CliMst.s_login_user_id = Sub_Crt_User_id(Me.s_Ep_Add_login_user_id + cEP_emktodsaki.s_comkyk_cd.Trim + ":" + cEP_emktodsaki.s_combmn_cd.Trim)
            ' Kind flags 0/1/0 mark the row as a recipient.
            cTELMEVEX_T070CliMst.s_kokyaku_goirai_sbt = "0"
            cTELMEVEX_T070CliMst.s_kokyaku_otodoke_sbt = "1"
            cTELMEVEX_T070CliMst.s_kokyaku_syuka_sbt = "0"
            ' Long code "P" + "T" + trimmed recipient code, for example "PT0005". The group setter
            ' builds the same value to point at this row.
            cTELMEVEX_T070CliMst.s_kokyaku_long_seq = Me.s_Ep_Add_CUST_LONG_CODE + Me.s_Ep_Add_CUST_LONG_COD_emktodsaki + cEP_emktodsaki.s_todoke_cd.Trim

            cTELMEVEX_T070CliMst.s_kokyaku1_nm = cEP_emktodsaki.s_todokenm1_knj
            cTELMEVEX_T070CliMst.s_kokyaku2_nm = cEP_emktodsaki.s_todokenm2_knj
            cTELMEVEX_T070CliMst.s_kokyakukana1_kn = ""
            cTELMEVEX_T070CliMst.s_kokyakukana2_kn = ""
            cTELMEVEX_T070CliMst.s_keisho_kbn = ""
            cTELMEVEX_T070CliMst.s_kokyaku_adr1 = cEP_emktodsaki.s_todokeadr1_knj
            cTELMEVEX_T070CliMst.s_kokyaku_adr2 = cEP_emktodsaki.s_todokeadr2_knj
            cTELMEVEX_T070CliMst.s_kokyaku_adr3 = cEP_emktodsaki.s_todokeadr3_knj
            cTELMEVEX_T070CliMst.s_kokyaku_tel = cEP_emktodsaki.s_todoke_tel
            cTELMEVEX_T070CliMst.s_kokyaku_zip = cEP_emktodsaki.s_todoke_zip
            cTELMEVEX_T070CliMst.s_kokyaku_intel = cEP_emktodsaki.s_todoke_intel
            cTELMEVEX_T070CliMst.s_kokyaku_fax = cEP_emktodsaki.s_todoke_fax
            cTELMEVEX_T070CliMst.s_kokyaku_jis = cEP_emktodsaki.s_todokeadr_jis
            ' Only recipients carry the two note fields from the source; the sender setter writes
            ' them empty.
            cTELMEVEX_T070CliMst.s_kiji1 = cEP_emktodsaki.s_kiji1
            cTELMEVEX_T070CliMst.s_kiji2 = cEP_emktodsaki.s_kiji2
            cTELMEVEX_T070CliMst.s_yubin_sbt = ""
            cTELMEVEX_T070CliMst.s_horei_sbt = ""
            cTELMEVEX_T070CliMst.s_motochaku_sbt = ""
            cTELMEVEX_T070CliMst.s_daibiki_sbt = ""
            cTELMEVEX_T070CliMst.s_print_no = ""
            cTELMEVEX_T070CliMst.s_mail1_adr = ""
            cTELMEVEX_T070CliMst.s_mail1_sbt = ""
            cTELMEVEX_T070CliMst.s_mail2_adr = ""
            cTELMEVEX_T070CliMst.s_mail2_sbt = ""
            ' The key code keeps the recipient code untrimmed, while the long code above uses the
            ' trimmed one.
            cTELMEVEX_T070CliMst.s_kokyaku_key_cd = cEP_emktodsaki.s_todoke_cd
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
            cTELMEVEX_T070CliMst.s_toroku_ymd = cEP_emktodsaki.s_toroku_ymd
            cTELMEVEX_T070CliMst.s_koshin_login_group_id = cTELMEVEX_T070CliMst.s_login_group_id
            ' The updating user must stay after s_login_user_id is set.
            cTELMEVEX_T070CliMst.s_koshin_login_user_id = cTELMEVEX_T070CliMst.s_login_user_id
            cTELMEVEX_T070CliMst.s_koshin_ymd = cEP_emktodsaki.s_koshin_ymd


            cTELMEVEX_T070CliMst.Check()

        Catch ex As Exception
            ' Shown only; the calling loop still writes the row.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生710")
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' 　E-発行お届け先グループ
    ''' </summary>
    ''' <param name="cEP_emktodsakigroup">お届け先グループクラス</param>
    ''' <param name="dt_EP_emktodsakigroup">お届け先グループデータテーブル</param>
    ''' <param name="cTELMEVEX_T070GrpDlivryPlcMst">グループ配送先マスタクラス</param>
    ''' <returns>0:成功  -1:失敗</returns>
    ''' <remarks></remarks>
    Public Function Sub_Run_Moto_Ep_emktodsakigroup_CSV_Put( _
                                              ByRef cEP_emktodsakigroup As TBL_EP_emktodsakigroup_Class _
                                            , ByRef dt_EP_emktodsakigroup As DataTable _
                                            , ByRef cTELMEVEX_T070GrpDlivryPlcMst As TBL_TELMEVEX_T070GrpDlivryPlcMst_Class _
                                            ) As Integer

        ' Same flow as the other writers, with one group-to-recipient link per line.
        Dim ret As Integer = 0

        Dim i_Edit_ip_point As Integer = 0
        Dim writer_csv As StreamWriter = Nothing
        Dim Encoding_UTF8 As New UTF8Encoding(False)
        Dim cat_csv As String = ""

        Try

            ret = -1 '戻り状態　失敗にしておく

            ' The second argument False overwrites any T070GrpDlivryPlcMst.csv already in the
            ' folder.
            writer_csv = New StreamWriter(s_Run_moto_csv_fold_id + "\T070GrpDlivryPlcMst.csv", False, Encoding_UTF8)


            '------------------------------------------------------------------------------------------
            '取得データ数分　ループ
            For i_Edit_ip_point = 1 To dt_EP_emktodsakigroup.Rows.Count
                'データ1 行取得
                cEP_emktodsakigroup.emktodsakigroup_Get(dt_EP_emktodsakigroup, i_Edit_ip_point)
                'セット
                Call Sub_Run_Moto_Ep_emktodsakigroup_T070GrpDlivryPlcMst_set( _
                                                 cEP_emktodsakigroup _
                                               , cTELMEVEX_T070GrpDlivryPlcMst _
                                            )
                ' Per group row: load row i (one-based), clear and fill the reused group object,
                ' build its CSV line and write it with CR LF.
                cTELMEVEX_T070GrpDlivryPlcMst.Cat_Csv(cat_csv)

                '----------------------------
                'CSV　出力キーセット
                writer_csv.Write(cat_csv + ControlChars.CrLf)
                'リアル書込み
                '----------------------------
                '中止判断
                If mThread_run_kbn = 0 Then
                    ' The row just written stays in the file when a stop is requested; ret stays
                    ' -1.
                    ret = -1
                    GoTo Exit_Try
                End If


            Next i_Edit_ip_point

            ' Success only after every group row has been written.
            ret = 0

Exit_Try:
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生711")
            ret = -1

        Finally
            If writer_csv IsNot Nothing Then
                writer_csv.Close()
            End If

        End Try

        Return ret
    End Function

    ''' <summary>
    ''' グループ配送先マスタPROセット
    ''' </summary>
    ''' <param name="cEP_emktodsakigroup">お届け先グループクラス</param>
    ''' <param name="cTELMEVEX_T070GrpDlivryPlcMst">グループ配送先マスタクラス</param>
    ''' <remarks></remarks>
    Public Sub Sub_Run_Moto_Ep_emktodsakigroup_T070GrpDlivryPlcMst_set( _
                                              ByRef cEP_emktodsakigroup As TBL_EP_emktodsakigroup_Class _
                                            , ByRef cTELMEVEX_T070GrpDlivryPlcMst As TBL_TELMEVEX_T070GrpDlivryPlcMst_Class _
                                            )

        Try

            ' Clear first, because one group object is reused for every row.
            cTELMEVEX_T070GrpDlivryPlcMst.Clear()
            '----------------------------------------------------------------
            '登録データセット
            '----------------------------------------------------------------
            cTELMEVEX_T070GrpDlivryPlcMst.s_com_member_id = Me.s_Telmevex_com_member_id
            cTELMEVEX_T070GrpDlivryPlcMst.s_com_pc_id = Me.s_Telmevex_com_pc_id
            cTELMEVEX_T070GrpDlivryPlcMst.s_login_group_id = s_Def_group_id
            ' Owner key, for example "P123_01", shared with the user, product and client rows.
            cTELMEVEX_T070GrpDlivryPlcMst.s_login_user_id = Sub_Crt_User_id(Me.s_Ep_Add_login_user_id + cEP_emktodsakigroup.s_comkyk_cd.Trim + ":" + cEP_emktodsakigroup.s_combmn_cd.Trim)
            cTELMEVEX_T070GrpDlivryPlcMst.s_todoke_group_cd = cEP_emktodsakigroup.s_todoke_group_cod
            cTELMEVEX_T070GrpDlivryPlcMst.s_todoke_group_nm = cEP_emktodsakigroup.s_todoke_group_knj
            ' Every member gets sort order "0", so no order is carried over from the source.
            cTELMEVEX_T070GrpDlivryPlcMst.s_sort_seq = "0"
            ' Built exactly like the recipient long code ("P" + "T" + trimmed recipient code, for
            ' example "PT0005"), so each group row points at a recipient row in T070CliMst.csv.
            cTELMEVEX_T070GrpDlivryPlcMst.s_kokyaku_long_cd = Me.s_Ep_Add_CUST_LONG_CODE + Me.s_Ep_Add_CUST_LONG_COD_emktodsaki + cEP_emktodsakigroup.s_todoke_cd.Trim
            cTELMEVEX_T070GrpDlivryPlcMst.s_del_kbn = "0"
            cTELMEVEX_T070GrpDlivryPlcMst.s_toroku_ymd = cEP_emktodsakigroup.s_toroku_ymd
            ' The updating group and user are copied from the login fields set above, so these
            ' lines must stay after them.
            cTELMEVEX_T070GrpDlivryPlcMst.s_koshin_login_group_id = cTELMEVEX_T070GrpDlivryPlcMst.s_login_group_id
            cTELMEVEX_T070GrpDlivryPlcMst.s_koshin_login_user_id = cTELMEVEX_T070GrpDlivryPlcMst.s_login_user_id
            cTELMEVEX_T070GrpDlivryPlcMst.s_koshin_ymd = cEP_emktodsakigroup.s_koshin_ymd

            cTELMEVEX_T070GrpDlivryPlcMst.Check()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生712")
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Replaces each of eleven characters (\ / : , ; * ? " &lt; &gt; |) with "_". For example,
    ''' "P12/3:4" becomes "P12_3_4". The ":" joining contract and department codes always becomes
    ''' "_" in the keys built above.
    ''' </summary>
    Private Function Sub_Crt_User_id(ByVal s_P_user_id As String) As String
        Dim ret_str As String = ""
        Try

            ' Replacements run one after another on the working copy; none of them brings back a
            ' character that an earlier one removed.
            ret_str = s_P_user_id

            'フォルダ名で使用出来ない文字を置き換え
            ret_str = ret_str.Replace("\", "_")
            ret_str = ret_str.Replace("/", "_")
            ret_str = ret_str.Replace(":", "_")
            ret_str = ret_str.Replace(",", "_")
            ret_str = ret_str.Replace(";", "_")
            ret_str = ret_str.Replace("*", "_")
            ret_str = ret_str.Replace("?", "_")
            ret_str = ret_str.Replace("""", "_")
            ret_str = ret_str.Replace("<", "_")
            ret_str = ret_str.Replace(">", "_")
            ret_str = ret_str.Replace("|", "_")


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生715")
            ' On an exception the input is returned unchanged after the message box.
            ret_str = s_P_user_id
        Finally

        End Try

        Return ret_str

    End Function


End Class
