' Runs a migration into a destination database on a background thread while the calling UI thread
' keeps pumping messages. Sub_Run_Init reads destination settings through XMLTOOL and finds source
' install folders on fixed drives. Sub_Run_Init_com_member_nm then loads the destination member
' fields through Sub_Member_nm_Get. Sub_Run starts either Sub_Run_Run (import from one of three
' source kinds into a CSV folder, then write to the destination) or Sub_Run_Delete. The module
' fields link these steps, and mThread_run_kbn is the shared run flag: it is set to 1 before a
' worker starts and set to 0 by Sub_Run_Cancel or by any failed worker.
Option Explicit On

Imports System.IO
Imports System.IO.File
Imports System.Text


Module DORVETIX_Module

    ''' <summary>
    ''' スレット実行区分        【 0.止まってループなし / 1.実行中】
    ''' </summary>
    ''' <remarks></remarks>
    Public mThread_run_kbn As Integer
    ''' <summary>
    ''' スレット実行区分
    ''' </summary>
    ''' <remarks></remarks>
    Private mThread As System.Threading.Thread

    ''' <summary>
    ''' スレット実行区分
    ''' </summary>
    ''' <remarks></remarks>
    Public mThread_run_msg As String


    ''' <summary>
    ''' Passed as the login user name argument whenever TELMEVEX_TELMEVEX_TOOL_Class is built, in
    ''' both Sub_Run_Run and Sub_Run_Delete.
    ''' </summary>
    Private Const s_Const_Iko_setting_login_user_name As String = "移行用初期設定"


    ''' <summary>
    ''' Stays empty until Sub_Run_Init fills it with the result of Sub_Fold_shr. After a successful
    ''' import of kind 0, Sub_Run_Run overwrites it with the folder that was used.
    ''' </summary>
    Public s_moto_fold_id_YP As String = ""
    ''' <summary>
    ''' The candidates have no drive letter and no leading backslash, because Sub_Fold_shr prefixes
    ''' each drive root name such as "C:\". Their order in the array passed by Sub_Run_Init is the
    ''' search priority.
    ''' </summary>
    Public s_moto_fold_id_YP_ver4r1_0 As String = "ゆうパックプリント"
    Public s_moto_fold_id_YP_ver4r1_1 As String = "Program Files\ゆうパックプリント"
    Public s_moto_fold_id_YP_ver4r1_2 As String = "Program Files (x86)\ゆうパックプリント"
    ''' <summary>
    ''' Sub_Run_Init searches these six candidates with every ver2 entry ahead of every ver1 entry,
    ''' so a ver2 folder on any fixed drive beats a ver1 folder.
    ''' </summary>
    Public s_moto_fold_id_EB As String = ""
    Public s_moto_fold_id_EB_ver2_0 As String = "Program Files\ＪＰ販売支援システム「e－発行Business」Ver2"
    Public s_moto_fold_id_EB_ver2_1 As String = "Program Files (x86)\ＪＰ販売支援システム「e－発行Business」Ver2"
    Public s_moto_fold_id_EB_ver2_2 As String = "ＪＰ販売支援システム「e－発行Business」Ver2"
    Public s_moto_fold_id_EB_ver1_0 As String = "Program Files\e－発行Business"
    Public s_moto_fold_id_EB_ver1_1 As String = "Program Files (x86)\e－発行Business"
    Public s_moto_fold_id_EB_ver1_2 As String = "e－発行Business"

    ''' <summary>
    ''' Searched in the same way as the kind 1 list, ver2 entries first. It is updated by
    ''' Sub_Run_Run after a successful import of kind 2.
    ''' </summary>
    Public s_moto_fold_id_EP As String = ""
    Public s_moto_fold_id_EP_ver2_0 As String = "eHakko_Ver2"
    Public s_moto_fold_id_EP_ver2_1 As String = "Program Files\eHakko_Ver2"
    Public s_moto_fold_id_EP_ver2_2 As String = "Program Files (x86)\eHakko_Ver2"
    Public s_moto_fold_id_EP_ver1_0 As String = "Program Files\eHakko"
    Public s_moto_fold_id_EP_ver1_1 As String = "Program Files (x86)\eHakko"
    Public s_moto_fold_id_EP_ver1_2 As String = "eHakko"


    ''' <summary>
    ''' Appended to the chosen folder by Sub_Run according to the source kind, so each starts with a
    ''' backslash. For example, kind 2 with folder "C:\eHakko" gives
    ''' "C:\eHakko\bin\EHASSO_PRO_DB.xml".
    ''' </summary>
    Public s_moto_file_id_bin_YP As String = "\V4.1\Database\userdata.mdb"
    Public s_moto_file_id_bin_EB As String = "\db\rdbehs1.mdb"
    Public s_moto_file_id_bin_EP As String = "\bin\EHASSO_PRO_DB.xml"

    ''' <summary>
    ''' After a successful import, Sub_Run_Run replaces the field of the matching kind with the
    ''' password passed to Sub_Run.
    ''' </summary>
    Public s_moto_password_YP As String = "YOUR_YP_DB_PASSWORD"
    Public s_moto_password_EB As String = "YOUR_EB_DB_PASSWORD"
    Public s_moto_password_EP As String = "YOUR_EP_DB_PASSWORD"

    ''' <summary>
    ''' A default under the application folder. Sub_Run_Run creates whichever CSV folder Sub_Run
    ''' receives and deletes every .xml and .csv file in it before an import.
    ''' </summary>
    Public s_moto_csv_fold_id As String = My.Application.Info.DirectoryPath & "\iko"
    ''' <summary>
    ''' Passed to Sub_Settings_get in Sub_Run_Init and to every tool constructor. When it is 0,
    ''' Sub_Member_nm_Get requires the destination file to exist, and Sub_Run_Run and Sub_Run_Delete
    ''' skip Sub_Settings_wr.
    ''' </summary>
    Public i_Run_saki_SQLType As Integer = 0
    ''' <summary>
    ''' The default is the parent of the application folder.
    ''' </summary>
    Public s_Run_saki_fold_id As String = System.IO.Path.GetDirectoryName(My.Application.Info.DirectoryPath)

    ''' <summary>
    ''' Selects the phases of Sub_Run_Run: values 0 and 1 run the source import, and values 0 and 2
    ''' run the destination write. Sub_Run sets it to -1 for the delete path.
    ''' </summary>
    Private i_Run_Wr_kbn As Integer = 0
    ''' <summary>
    ''' Chooses the source tool in Sub_Run_Run (0, 1 or 2). Sub_Run maps any value other than 0 and
    ''' 1 to the kind 2 file path.
    ''' </summary>
    Private i_Run_Moto_kbn As Integer = 0
    Private s_Run_saki_file_id As String = ""

    ''' <summary>
    ''' Filled only by Sub_Member_nm_Get and read by the later workers. An empty member id, or a
    ''' stop flag of "1", makes Sub_Run_Delete, and Sub_Run_Run with write kind 0 or 2, stop with a
    ''' message.
    ''' </summary>
    Private s_com_member_id As String = ""
    Private s_com_pc_id As String = ""
    Private s_com_member_nm As String = ""
    Private s_trd_stop_kbn As String = ""


    ''' <summary>
    ''' Set by Sub_Run just before a worker starts, and cleared to empty strings for the delete
    ''' path.
    ''' </summary>
    Private s_Run_moto_fold_id As String = ""
    Private s_Run_moto_file_id As String = ""
    Private s_Run_moto_password As String = ""
    Private s_Run_moto_csv_fold_id As String = ""


    ''' <summary>
    ''' Four parallel arrays that start with 16 slots each. Sub_Run_Run_get_pot grows and fills
    ''' them, and every later TELMEVEX_TELMEVEX_TOOL_Class receives them, so their contents persist
    ''' between runs in one session.
    ''' </summary>
    Private s_Iko_setting_com_member_id() As String = New String(16 - 1) {}
    Private s_Iko_setting_com_pc_id() As String = New String(16 - 1) {}
    Private s_Iko_setting_login_group_id() As String = New String(16 - 1) {}
    Private s_Iko_setting_login_user_id() As String = New String(16 - 1) {}
    ''' <summary>
    ''' The count filled by Get_pot. Sub_Run_Run_get_pot compares it with the capacity of the
    ''' arrays.
    ''' </summary>
    Public i_Iko_setting_pot = 0
    ''' <summary>
    ''' Filled by Get_iko together with the four arrays.
    ''' </summary>
    Private s_Iko_setting_Bkup_fold_id As String = ""

    ''' <summary>
    ''' Windows Forms under Mono is not safe across threads, so a message from the worker thread
    ''' is shown on the thread of the first open form; this module member hides Interaction.MsgBox.
    ''' </summary>
    Public Function MsgBox(ByVal Prompt As Object, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing) As MsgBoxResult
        ' Only the first open form is checked. With no open form, or when the call is already on
        ' that form's thread, the box is shown directly.
        If Application.OpenForms.Count > 0 AndAlso Application.OpenForms(0).InvokeRequired Then
            ' Invoke runs this same function on the form's thread, where InvokeRequired is false,
            ' so that call reaches Interaction.MsgBox. The worker blocks until the user closes the
            ' box, then receives the result.
            Return Application.OpenForms(0).Invoke(New Func(Of Object, MsgBoxStyle, Object, MsgBoxResult)(AddressOf MsgBox), Prompt, Buttons, Title)
        End If
        Return Interaction.MsgBox(Prompt, Buttons, Title)
    End Function

    ''' <summary>
    ''' Loads the destination settings, then resolves the three default source folders. On any
    ''' exception it shows a message and leaves the folders that were not reached at their earlier
    ''' values, and the XMLTOOL instance is closed in every case.
    ''' </summary>
    Public Sub Sub_Run_Init()

        Dim cXMLTOOL As XMLTOOL.cXMLTOOL = Nothing

        Try
            cXMLTOOL = New XMLTOOL.cXMLTOOL
            ' Sub_Settings_Copy is called before Sub_Settings_get, which reads the destination
            ' type, folder and file into the module fields.
            cXMLTOOL.Sub_Settings_Copy()
            Call cXMLTOOL.Sub_Settings_get(i_Run_saki_SQLType, s_Run_saki_fold_id, s_Run_saki_file_id)

            ' Only Sub_Member_nm_Get sets this field again.
            s_com_member_nm = ""

            ' Each call returns the first candidate, in array order, that exists on a ready fixed
            ' drive, or a C: fallback.
            s_moto_fold_id_YP = Sub_Fold_shr(New String() {s_moto_fold_id_YP_ver4r1_0 _
                                                           , s_moto_fold_id_YP_ver4r1_1 _
                                                           , s_moto_fold_id_YP_ver4r1_2 _
                                                           })

            s_moto_fold_id_EB = Sub_Fold_shr(New String() {s_moto_fold_id_EB_ver2_0 _
                                                           , s_moto_fold_id_EB_ver2_1 _
                                                           , s_moto_fold_id_EB_ver2_2 _
                                                           , s_moto_fold_id_EB_ver1_0 _
                                                           , s_moto_fold_id_EB_ver1_1 _
                                                           , s_moto_fold_id_EB_ver1_2 _
                                                           })
            s_moto_fold_id_EP = Sub_Fold_shr(New String() {s_moto_fold_id_EP_ver2_0 _
                                                           , s_moto_fold_id_EP_ver2_1 _
                                                           , s_moto_fold_id_EP_ver2_2 _
                                                           , s_moto_fold_id_EP_ver1_0 _
                                                           , s_moto_fold_id_EP_ver1_1 _
                                                           , s_moto_fold_id_EP_ver1_2 _
                                                           })

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生300")
        Finally
            If cXMLTOOL IsNot Nothing Then
                cXMLTOOL.close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' The outer loop walks the candidates and the inner loop walks the drives, so candidate order
    ''' outranks drive order. For example, if "eHakko_Ver2" exists on no drive but "Program
    ''' Files\eHakko_Ver2" exists on D:, the result is "D:\Program Files\eHakko_Ver2".
    ''' </summary>
    Private Function Sub_Fold_shr(ByVal s_P_fold() As String) As String
        Dim i_cnt_on As Integer

        Sub_Fold_shr = ""
        Try
            Sub_Fold_shr = ""

            For i_cnt_on = 0 To s_P_fold.Length - 1
                ' Null entries are turned into empty strings in the caller's array and are then
                ' skipped.
                If String.IsNullOrEmpty(s_P_fold(i_cnt_on)) = True Then
                    s_P_fold(i_cnt_on) = ""
                End If

                If Sub_Fold_shr = "" Then
                    If s_P_fold(i_cnt_on) <> "" Then
                        For Each d As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
                            '準備ができているか調べる
                            If d.IsReady AndAlso d.DriveType.ToString = "Fixed" _
                            AndAlso Directory.Exists(d.Name & s_P_fold(i_cnt_on)) Then
                                Sub_Fold_shr = d.Name & s_P_fold(i_cnt_on)
                                Exit For
                            End If
                        Next
                    End If
                End If
                If Sub_Fold_shr <> "" Then
                    Exit For
                End If
            Next

            ' When nothing is found, the result is "C:\" plus the first candidate, even though
            ' that folder was not found.
            If Sub_Fold_shr = "" Then
                Sub_Fold_shr = "C:\" & s_P_fold(0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生301")
            ' An exception gives the same C: fallback as the not-found case.
            Sub_Fold_shr = "C:\" & s_P_fold(0)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' メンバー情報の取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Sub_Run_Init_com_member_nm(ByRef s_P_com_member_id As String, ByRef s_P_com_member_nm As String)

        ' The mutex is local to this call.
        Dim mThread_member_nm_mutex As New System.Threading.Mutex
        '再生中ですか,

        Try
            ' The outputs are cleared first, so a caller whose load fails gets empty strings.
            mThread_run_kbn = 0
            mThread_run_msg = ""
            s_P_com_member_id = ""
            s_P_com_member_nm = ""

            '詳細
            mThread_run_kbn = 1
            ' The worker reports only through the module fields, which are copied out after it
            ' ends.
            mThread = New System.Threading.Thread(AddressOf Sub_Member_nm_Get)
            ' A background thread does not keep the process alive if the application exits.
            mThread.IsBackground = True
            mThread.Start()

            ' The loop polls every 100 ms and calls DoEvents, so the UI thread keeps processing
            ' messages. A MsgBox that the worker marshals through Invoke needs this pumping to be
            ' shown.
            While True
                mThread_member_nm_mutex.WaitOne()
                mThread_member_nm_mutex.ReleaseMutex()

                If Not mThread.IsAlive Then
                    Exit While
                End If
                System.Threading.Thread.Sleep(100)
                My.Application.DoEvents()
            End While
            mThread.Join()
            mThread.Abort()
            ' This runs after Join, so the worker has finished writing the fields.
            s_P_com_member_id = s_com_member_id
            s_P_com_member_nm = s_com_member_nm

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生302")
        Finally
            mThread_member_nm_mutex.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' メンバー情報の取得
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Sub_Member_nm_Get()
        Dim cDBTOOL_saki As DBTOOL.cDBTOOL = Nothing
        Dim i_ret As Integer
        Dim cT070MemberDic As TBL_TELMEVEX_T070MemberDic_Class = Nothing
        Dim dt_T070MemberDic As DataTable = Nothing
        Dim sb As New System.Text.StringBuilder()
        Dim cXMLTOOL As XMLTOOL.cXMLTOOL = Nothing

        Try

            ' The fields are reset before the read, so any early exit leaves an empty member id
            ' and a stop flag of "0".
            s_com_member_id = ""
            s_com_pc_id = ""
            s_com_member_nm = ""
            s_trd_stop_kbn = "0"
            '再キャッシュ情報の設定

            cXMLTOOL = New XMLTOOL.cXMLTOOL
            ' Sub_Settings_wr is called with -1, the same write kind that Sub_Run sets for the
            ' delete path.
            Call cXMLTOOL.Sub_Settings_wr(-1)


            cDBTOOL_saki = New DBTOOL.cDBTOOL(-1, 1, i_Run_saki_SQLType, s_Run_saki_file_id, "")
            ' With type 0 and no destination file, the method returns with the member fields
            ' empty.
            If cDBTOOL_saki.SqlType = 0 AndAlso Not System.IO.File.Exists(s_Run_saki_file_id) Then
                i_ret = -1
                Exit Sub
            End If

            cT070MemberDic = New TBL_TELMEVEX_T070MemberDic_Class(cDBTOOL_saki)
            ' Only when the select returns a positive value is a row read, using index argument 1
            ' of T070MemberDic_Get.
            i_ret = cT070MemberDic.T070MemberDic_Select(dt_T070MemberDic, cDBTOOL_saki.SqlType)

            If i_ret > 0 Then
                cT070MemberDic.T070MemberDic_Get(dt_T070MemberDic, 1)
                s_com_member_id = cT070MemberDic.s_com_member_id
                s_com_pc_id = cT070MemberDic.s_com_pc_id
                ' The display name is the member name, two spaces, then the PC name. For example,
                ' "A" and "B" give "A  B".
                sb.Length = 0
                sb.Append(cT070MemberDic.s_com_member_nm)
                sb.Append("  ")
                sb.Append(cT070MemberDic.s_com_pc_nm)
                s_com_member_nm = sb.ToString

                s_trd_stop_kbn = cT070MemberDic.s_trd_stop_kbn
            Else
                i_ret = -1
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生303")
            i_ret = -1
        Finally
            ' The Finally block also runs on the Exit Sub paths, so every object that was created
            ' is closed.
            sb.Length = 0
            If cT070MemberDic IsNot Nothing Then
                cT070MemberDic.close()
            End If
            If dt_T070MemberDic IsNot Nothing Then
                dt_T070MemberDic.Dispose()
            End If

            If cDBTOOL_saki IsNot Nothing Then
                cDBTOOL_saki.close()
            End If
            If cXMLTOOL IsNot Nothing Then
                cXMLTOOL.close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 移行
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Sub_Run(ByVal i_P_syori_kbn As Integer _
                       , ByVal i_P_Wr_kbn As Integer _
                       , ByVal i_P_Moto_kbn As Integer _
                       , ByVal s_P_moto_fold_id As String _
                       , ByVal s_P_moto_password As String _
                       , ByVal s_P_moto_csv_fold_id As String _
                       )
        Dim mThread_mutex As New System.Threading.Mutex
        Dim s_moto_file_id_bin As String = ""
        '再生中ですか,

        Try

            ' The flag starts at 0, so an exception before the worker starts suppresses the
            ' success message.
            mThread_run_kbn = 0
            mThread_run_msg = ""
            ' A processing kind of 0 means migrate, and any other value means delete.
            If i_P_syori_kbn = 0 Then
                i_Run_Wr_kbn = i_P_Wr_kbn
                i_Run_Moto_kbn = i_P_Moto_kbn

                ' For example, kind 1 with folder "C:\e－発行Business" gives
                ' "C:\e－発行Business\db\rdbehs1.mdb".
                If i_Run_Moto_kbn = 0 Then
                    s_moto_file_id_bin = s_moto_file_id_bin_YP
                ElseIf i_Run_Moto_kbn = 1 Then
                    s_moto_file_id_bin = s_moto_file_id_bin_EB
                Else
                    s_moto_file_id_bin = s_moto_file_id_bin_EP
                End If
                s_Run_moto_fold_id = s_P_moto_fold_id
                s_Run_moto_file_id = s_P_moto_fold_id & s_moto_file_id_bin

                s_Run_moto_password = s_P_moto_password
                s_Run_moto_csv_fold_id = s_P_moto_csv_fold_id
            Else
                ' Sub_Run_Delete passes these cleared values and write kind -1 to Sub_Settings_wr
                ' and to the tool constructor.
                i_Run_Wr_kbn = -1
                i_Run_Moto_kbn = -1
                s_Run_moto_fold_id = ""
                s_Run_moto_file_id = ""
                s_Run_moto_password = ""
                s_Run_moto_csv_fold_id = ""

            End If

            '詳細
            '移行作業
            mThread_run_kbn = 1
            If i_P_syori_kbn = 0 Then
                mThread = New System.Threading.Thread(AddressOf Sub_Run_Run)
            Else
                mThread = New System.Threading.Thread(AddressOf Sub_Run_Delete)
            End If
            mThread.IsBackground = True
            mThread.Start()

            ' This is the same polling and pumping loop as in Sub_Run_Init_com_member_nm.
            While True
                mThread_mutex.WaitOne()
                mThread_mutex.ReleaseMutex()

                If Not mThread.IsAlive Then
                    Exit While
                End If
                System.Threading.Thread.Sleep(100)
                My.Application.DoEvents()
            End While
            mThread.Join()
            mThread.Abort()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生304")
        Finally
            mThread_mutex.Dispose()
        End Try

        ' This check sits outside the Try block. The success message appears only for a migration
        ' whose flag is still 1, so a worker failure or a Sub_Run_Cancel call suppresses it.
        If i_P_syori_kbn = 0 Then
            If mThread_run_kbn = 1 Then
                MsgBox("処理が正常に完了しました", MsgBoxStyle.OkOnly, "移行処理")
            End If
        End If
    End Sub

    ''' <summary>
    ''' 移行
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Sub_Run_Cancel()
        ' Only the flag is cleared. The workers test it at fixed checkpoints between phases, so a
        ' tool call that is already running finishes first.
        mThread_run_kbn = 0
    End Sub


    ''' <summary>
    ''' 移行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Sub_Run_Run()

        Dim cYP_TOOL As TELMEVEX_YP_TOOL_Class = Nothing
        Dim cEB_TOOL As TELMEVEX_EB_TOOL_Class = Nothing
        Dim cEP_TOOL As TELMEVEX_EP_TOOL_Class = Nothing
        Dim cTELMEVEX_TELMEVEX_TOOL As TELMEVEX_TELMEVEX_TOOL_Class = Nothing
        Dim cXMLTOOL As XMLTOOL.cXMLTOOL = Nothing
        Dim i_ret As Integer

        'データ取り込み
        Try
            ' i_ret stays negative on every early exit and exception, so Finally clears the run
            ' flag.
            i_ret = -1

            If Not Directory.Exists(s_Run_moto_csv_fold_id) Then
                Directory.CreateDirectory(s_Run_moto_csv_fold_id)
            End If

            ' The member checks apply only when the destination write will run.
            If i_Run_Wr_kbn = 0 OrElse i_Run_Wr_kbn = 2 Then

                If s_com_member_id = "" Then
                    MsgBox("移行先[ゆうプリＲ]の会員がありません", MsgBoxStyle.OkOnly, "移行処理")
                    i_ret = -1
                    Exit Sub
                End If

                If s_trd_stop_kbn = "1" Then
                    MsgBox("移行先[ゆうプリＲ]の会員が取引停止中です", MsgBoxStyle.OkOnly, "移行処理")
                    i_ret = -1
                    Exit Sub
                End If
            End If
            ' This is a cancel checkpoint before any file or setting is touched.
            If mThread_run_kbn = 0 Then

                i_ret = -1
                Exit Sub
            End If

            '再キャッシュ情報の設定
            cXMLTOOL = New XMLTOOL.cXMLTOOL
            ' Sub_Settings_wr runs only for a destination type other than 0.
            If i_Run_saki_SQLType <> 0 Then
                'ゆうパックプリントR以外であれば
                Call cXMLTOOL.Sub_Settings_wr(i_Run_Wr_kbn)
            End If

            ' The import phase, for write kinds 0 and 1.
            If i_Run_Wr_kbn = 0 OrElse i_Run_Wr_kbn = 1 Then
                '全てであるか、
                '移行元マスタ運用であれば

                Dim s_file_name As String
                ' CSVの作成
                i_ret = 0
                ' Every .xml and .csv file in the CSV folder is deleted, whatever its origin,
                ' before the source tool runs.
                For Each s_file_name In Directory.GetFiles(s_Run_moto_csv_fold_id, "*.xml")
                    File.Delete(s_file_name)
                Next
                For Each s_file_name In Directory.GetFiles(s_Run_moto_csv_fold_id, "*.csv")
                    File.Delete(s_file_name)
                Next
                '１－２．tblmemberをゆうパックプリントRのmemberに書き込み
                If i_Run_Moto_kbn = 0 Then
                    If cYP_TOOL Is Nothing Then
                        cYP_TOOL = New TELMEVEX_YP_TOOL_Class(i_Run_Wr_kbn, s_com_member_id, s_com_pc_id, s_Run_moto_file_id, s_Run_moto_password, s_Run_moto_csv_fold_id, i_Run_saki_SQLType, s_Run_saki_file_id)
                    End If
                    ' A non-negative result also updates this kind's default folder and password
                    ' in memory.
                    i_ret = cYP_TOOL.Sub_Run_Moto_Yp_Put()
                    If i_ret >= 0 Then
                        s_moto_fold_id_YP = s_Run_moto_fold_id
                        s_moto_password_YP = s_Run_moto_password
                    End If
                ElseIf i_Run_Moto_kbn = 1 Then
                    If cEB_TOOL Is Nothing Then
                        cEB_TOOL = New TELMEVEX_EB_TOOL_Class(i_Run_Wr_kbn, s_com_member_id, s_com_pc_id, s_Run_moto_file_id, s_Run_moto_password, s_Run_moto_csv_fold_id, i_Run_saki_SQLType, s_Run_saki_file_id)
                    End If
                    i_ret = cEB_TOOL.Sub_Run_Moto_Eb_Put()
                    If i_ret >= 0 Then
                        s_moto_fold_id_EB = s_Run_moto_fold_id
                        s_moto_password_EB = s_Run_moto_password
                    End If
                ElseIf i_Run_Moto_kbn = 2 Then
                    If cEP_TOOL Is Nothing Then
                        cEP_TOOL = New TELMEVEX_EP_TOOL_Class(i_Run_Wr_kbn, s_com_member_id, s_com_pc_id, s_Run_moto_file_id, s_Run_moto_password, s_Run_moto_csv_fold_id, i_Run_saki_SQLType, s_Run_saki_file_id)
                    End If

                    i_ret = cEP_TOOL.Sub_Run_Moto_Ep_Put()
                    If i_ret >= 0 Then
                        s_moto_fold_id_EP = s_Run_moto_fold_id
                        s_moto_password_EP = s_Run_moto_password
                    End If
                End If
                ' A result from -1 to -99 shows the generic "master could not be obtained"
                ' message. A result of -100 or lower shows nothing here. For example, -1 shows the
                ' message and -100 does not.
                If i_ret < 0 Then
                    If i_ret > -100 Then
                        MsgBox("コピー元のマスタが取得出来ませんでした", MsgBoxStyle.OkOnly, "移行処理")
                    End If
                    i_ret = -1
                    Exit Sub
                End If

                '再キャッシュ情報の設定
                i_ret = cXMLTOOL.Sub_Run_moto_Settings_put(i_Run_Moto_kbn, s_Run_moto_fold_id, s_Run_moto_password, s_Run_moto_csv_fold_id)
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Sub
                End If
            End If

            ' This is a cancel checkpoint between the import and the write.
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Sub
            End If

            '移行先書き込み
            If i_Run_Wr_kbn = 0 OrElse i_Run_Wr_kbn = 2 Then
                If cTELMEVEX_TELMEVEX_TOOL Is Nothing Then
                    ' The constructor receives the setting arrays and count as they stand, which
                    ' is the result of any earlier Sub_Run_Run_get_pot call in this session.
                    cTELMEVEX_TELMEVEX_TOOL = New TELMEVEX_TELMEVEX_TOOL_Class(i_Run_Wr_kbn, s_com_member_id, s_com_pc_id, s_Run_moto_csv_fold_id, i_Run_saki_SQLType, s_Run_saki_file_id, s_Const_Iko_setting_login_user_name, i_Iko_setting_pot, s_Iko_setting_com_member_id, s_Iko_setting_com_pc_id, s_Iko_setting_login_group_id, s_Iko_setting_login_user_id, s_Iko_setting_Bkup_fold_id)
                End If

                ' Sub_Run_Saki_Get must succeed before the count and arrays are refreshed.
                i_ret = cTELMEVEX_TELMEVEX_TOOL.Sub_Run_Saki_Get()
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Sub
                End If

                i_ret = Sub_Run_Run_get_pot(cTELMEVEX_TELMEVEX_TOOL)
                If i_ret < 0 Then
                    i_ret = -1
                    Exit Sub
                End If

            End If
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Sub
            End If
            ' Only this path leaves i_ret at 0, so the flag keeps its value of 1 for Sub_Run.
            i_ret = 0
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生305")
            i_ret = -1
        Finally
            If cYP_TOOL IsNot Nothing Then
                cYP_TOOL.close()
            End If
            If cEB_TOOL IsNot Nothing Then
                cEB_TOOL.close()
            End If
            If cEP_TOOL IsNot Nothing Then
                cEP_TOOL.close()
            End If
            If cTELMEVEX_TELMEVEX_TOOL IsNot Nothing Then
                cTELMEVEX_TELMEVEX_TOOL.close()
            End If
            If cXMLTOOL IsNot Nothing Then
                cXMLTOOL.close()
            End If
            ' Clearing the flag on failure is what makes Sub_Run skip the success message.
            If i_ret < 0 Then
                mThread_run_kbn = 0
            End If
        End Try
    End Sub

    ''' <summary>
    ''' pot取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Sub_Run_Run_get_pot(ByRef cTELMEVEX_TOOL As TELMEVEX_TELMEVEX_TOOL_Class)
        Dim i_ret As Integer
        Dim cnt_iko As Integer
        i_ret = 0
        Try

            ' The result stays -1 unless both Get_pot and Get_iko return without an exception.
            i_ret = -1

            '１－２．tblmemberをゆうパックプリントRのmemberに書き込み

            cTELMEVEX_TOOL.Get_pot(i_Iko_setting_pot)

            ' The capacity is taken from the first array alone, since all four have the same
            ' length. The arrays never shrink when the count falls.
            cnt_iko = s_Iko_setting_com_member_id.Length

            ' The four setting arrays are kept the same length. While the count exceeds the
            ' capacity, the capacity doubles; for example, 16 slots and a count of 40 give 64
            ' slots.
            While i_Iko_setting_pot > cnt_iko
                cnt_iko = cnt_iko * 2
                ReDim Preserve s_Iko_setting_com_member_id(cnt_iko - 1)
                ReDim Preserve s_Iko_setting_com_pc_id(cnt_iko - 1)
                ReDim Preserve s_Iko_setting_login_group_id(cnt_iko - 1)
                ReDim Preserve s_Iko_setting_login_user_id(cnt_iko - 1)
            End While
            ' Get_iko fills the resized arrays and the backup folder, which are then passed to
            ' the next TELMEVEX_TELMEVEX_TOOL_Class that is built.
            cTELMEVEX_TOOL.Get_iko(i_Iko_setting_pot, s_Iko_setting_com_member_id, s_Iko_setting_com_pc_id, s_Iko_setting_login_group_id, s_Iko_setting_login_user_id, s_Iko_setting_Bkup_fold_id)

            i_ret = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生306")
            i_ret = -1
        Finally

        End Try
        ' Returns 0 on success and -1 on failure. Sub_Run_Run treats any negative value as a
        ' failed run.
        Return i_ret
    End Function


    ''' <summary>
    ''' 削除
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Sub_Run_Delete()
        Dim cTELMEVEX_TELMEVEX_TOOL As TELMEVEX_TELMEVEX_TOOL_Class = Nothing
        Dim cXMLTOOL As XMLTOOL.cXMLTOOL = Nothing

        Dim i_ret As Integer
        Try
            ' Starts negative, so every early exit clears the run flag in Finally.
            i_ret = -1

            ' Unlike Sub_Run_Run, these member checks always apply, because the delete path always
            ' works on the destination.
            If s_com_member_id = "" Then
                MsgBox("移行先[ゆうプリＲ]の会員がありません", MsgBoxStyle.OkOnly, "移行処理")
                i_ret = -1
                Exit Sub
            End If
            If s_trd_stop_kbn = "1" Then
                MsgBox("移行先[ゆうプリＲ]の会員が取引停止中です", MsgBoxStyle.OkOnly, "移行処理")
                i_ret = -1
                Exit Sub
            End If

            ' This is a cancel checkpoint before any setting is written.
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Sub
            End If

            '再キャッシュ情報の設定
            cXMLTOOL = New XMLTOOL.cXMLTOOL
            ' Here i_Run_Wr_kbn is -1, as set by Sub_Run for the delete path.
            If i_Run_saki_SQLType <> 0 Then
                'ゆうパックプリントR以外であれば
                Call cXMLTOOL.Sub_Settings_wr(i_Run_Wr_kbn)
            End If


            If cTELMEVEX_TELMEVEX_TOOL Is Nothing Then
                ' The setting arrays passed here come from the last Sub_Run_Run_get_pot call in
                ' this session, or hold the initial 16 empty slots if none has run.
                cTELMEVEX_TELMEVEX_TOOL = New TELMEVEX_TELMEVEX_TOOL_Class(i_Run_Wr_kbn, s_com_member_id, s_com_pc_id, s_Run_moto_csv_fold_id, i_Run_saki_SQLType, s_Run_saki_file_id, s_Const_Iko_setting_login_user_name, i_Iko_setting_pot, s_Iko_setting_com_member_id, s_Iko_setting_com_pc_id, s_Iko_setting_login_group_id, s_Iko_setting_login_user_id, s_Iko_setting_Bkup_fold_id)
            End If

            ' Any negative result ends the delete as a failure.
            i_ret = cTELMEVEX_TELMEVEX_TOOL.Sub_Run_Saki_delete()
            If i_ret < 0 Then
                i_ret = -1
                Exit Sub
            End If

            ' This is the last cancel checkpoint. A cancel after the delete still clears the flag.
            If mThread_run_kbn = 0 Then
                i_ret = -1
                Exit Sub
            End If
            i_ret = 0
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生307")
            i_ret = -1
        Finally
            If cTELMEVEX_TELMEVEX_TOOL IsNot Nothing Then
                cTELMEVEX_TELMEVEX_TOOL.close()
            End If
            If cXMLTOOL IsNot Nothing Then
                cXMLTOOL.close()
            End If
            ' Failure or cancel leaves the flag at 0, which is what Sub_Run reads after the worker
            ' ends.
            If i_ret < 0 Then
                mThread_run_kbn = 0
            End If
        End Try
    End Sub

End Module
