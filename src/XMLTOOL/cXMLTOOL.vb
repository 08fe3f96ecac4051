' Reads and rewrites small XML settings files, using XmlDocument with XPath iteration over the
' direct children of a fixed root element. One group of methods handles the SysSettings file under
' a Configuration subfolder. It copies that file into the application directory, resets its
' instance-status elements to "new", sets the SQL type, and turns it into either an Access file
' path or a SQL Server connection string. A second group writes, reads and stamps an
' InportSystemSettings file in a CSV folder; Sub_Run_moto_Settings_put must create that file
' before Sub_Run_moto_Settings_get or Sub_Run_Saki_Settings_put can use it. Every function returns
' 0 on success and -1 on failure, and shows any exception in a message box instead of rethrowing
' it.
Imports System.Xml
Namespace XMLTOOL

''' <summary>
''' Holds no fields: each call opens, edits and saves its own file, so calls share state only
''' through the files on disk and through s_Run_saki_fold_id.
''' </summary>
Public Class cXMLTOOL

    Public Sub New()
        Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生160")
        End Try
    End Sub

    ''' <summary>
    ''' Does no work and always returns 0.
    ''' </summary>
    Public Function close() As Integer
        Try
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生161")
        Finally
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Copies SysSettings from under s_Run_saki_fold_id into the executable's folder and marks both
    ''' instance statuses as "new" in the copy; the source file is only read.
    ''' </summary>
    Public Function Sub_Settings_Copy() As Integer
        Try
            Dim iRet As Integer
            Dim s_Kotei_file_id As String

            Dim s_Reg_file_id As String

            iRet = 0
            s_Kotei_file_id = s_Run_saki_fold_id + "\Configuration\Settings.xml"
            s_Reg_file_id = My.Application.Info.DirectoryPath + "\Configuration\Settings.xml"

            'ローカル作成設定ファイルがない場合（通常ここに飛ぶことはない）
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(s_Kotei_file_id)) = False Then
                iRet = -1
                GoTo s_Kotei_Copy_put_exit
            End If
            'ローカル作成設定ファイルがない場合（通常ここに飛ぶことはない）
            If System.IO.File.Exists(s_Kotei_file_id) = False Then
                iRet = -1
                GoTo s_Kotei_Copy_put_exit
            End If


            ' Creates the destination Configuration folder on first use, so File.Copy does not
            ' fail on a missing directory.
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(s_Reg_file_id)) = False Then
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(s_Reg_file_id))
            End If
            ' Overwrite is True, so any edits already made in the application-folder copy are
            ' replaced on every call.
            System.IO.File.Copy(s_Kotei_file_id, s_Reg_file_id, True)

            Dim xdoc As New XmlDocument
            ' With XmlResolver set to Nothing, Load does not fetch external DTDs or entities
            ' referenced by the file.
            xdoc.XmlResolver = Nothing
            xdoc.Load(s_Reg_file_id)

            Dim nav As XPath.XPathNavigator = xdoc.CreateNavigator
            Dim nodes As XPath.XPathNodeIterator

            ' Only direct children of SysSettings are visited, and names are compared exactly and
            ' case-sensitively; a status element nested deeper is left unchanged.
            nodes = nav.Select("/SysSettings/*")
            While nodes.MoveNext
                If nodes.Current.Name = "AccessInstanceStatus" Then
                    ' The navigator edits the underlying XmlDocument in place, so the Save below
                    ' persists the reset.
                    nodes.Current.SetValue("new")
                End If
                If nodes.Current.Name = "SqlServerInstanceStatus" Then
                    nodes.Current.SetValue("new")
                End If

            End While
            xdoc.Save(s_Reg_file_id)
' Both missing-source checks jump here with -1 before the destination is touched.
s_Kotei_Copy_put_exit:
            Return iRet
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生162")
            Return -1
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Outputs are cleared first, so on a -1 return the caller sees type 0 and an empty string.
    ''' </summary>
    Public Function Sub_Settings_get(ByRef i_P_saki_SQLTYPE As Integer, s_P_saki_fold_id As String, ByRef s_P_saki_file_id As String) As Integer
        Try
            Dim iRet As Integer
            Dim s_Kotei_file_id As String
            Dim xdoc As XmlDocument
            Dim nav As XPath.XPathNavigator
            Dim nodes As XPath.XPathNodeIterator


            Dim s_saki_AccessFile As String
            Dim s_saki_SqlUserID As String
            Dim s_saki_SqlPass As String
            Dim s_saki_SqlDataSource As String
            Dim s_saki_SqlCatalog As String
            Dim s_saki_SQLType As String

            iRet = 0

            i_P_saki_SQLTYPE = 0
            s_P_saki_file_id = ""
            ' Reads the source file under s_Run_saki_fold_id, not the application-folder copy that
            ' Sub_Settings_SqlType edits.
            s_Kotei_file_id = s_Run_saki_fold_id + "\Configuration\Settings.xml"

            'ローカル作成設定ファイルがない場合（通常ここに飛ぶことはない）
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(s_Kotei_file_id)) = False Then
                iRet = -1
                GoTo s_Kotei_get_exit
            End If
            'ローカル作成設定ファイルがない場合（通常ここに飛ぶことはない）
            If System.IO.File.Exists(s_Kotei_file_id) = False Then
                iRet = -1
                GoTo s_Kotei_get_exit
            End If

            xdoc = New XmlDocument
            xdoc.XmlResolver = Nothing
            xdoc.Load(s_Kotei_file_id)

            nav = xdoc.CreateNavigator
            nodes = nav.Select("/SysSettings/*")
            ' These "" defaults mean a missing element contributes an empty value to the result
            ' rather than Nothing.
            s_saki_SQLType = ""
            s_saki_AccessFile = ""
            s_saki_SqlUserID = ""
            s_saki_SqlPass = ""
            s_saki_SqlDataSource = ""
            s_saki_SqlCatalog = ""

            ' If an element name appears more than once, the last occurrence wins.
            While nodes.MoveNext
                If nodes.Current.Name = "SQLType" Then
                    s_saki_SQLType = nodes.Current.Value
                End If
                If nodes.Current.Name = "AccessFile" Then
                    s_saki_AccessFile = nodes.Current.Value
                End If
                If nodes.Current.Name = "SqlServerUserID" Then
                    s_saki_SqlUserID = nodes.Current.Value
                End If
                If nodes.Current.Name = "SqlServerPass" Then
                    s_saki_SqlPass = nodes.Current.Value
                End If
                If nodes.Current.Name = "SqlServerDataSource" Then
                    s_saki_SqlDataSource = nodes.Current.Value
                End If
                If nodes.Current.Name = "SqlServerCatalog" Then
                    s_saki_SqlCatalog = nodes.Current.Value
                End If
            End While

            ' A missing or non-numeric SQLType, such as "" or "abc", falls back to 0, the Access
            ' branch.
            If Integer.TryParse(s_saki_SQLType, i_P_saki_SQLTYPE) = False Then
                i_P_saki_SQLTYPE = 0
            End If

            ' Type 0 yields a file path: folder "D:\data" with AccessFile "db.mdb" gives
            ' "D:\data\db.mdb"; an empty AccessFile leaves a trailing backslash.
            If i_P_saki_SQLTYPE = 0 Then
                s_P_saki_file_id = s_P_saki_fold_id + "\" + s_saki_AccessFile
                GoTo s_Kotei_get_exit
            End If

            ' Any other number, negative included, yields a connection string: DataSource "srv",
            ' catalog "cat", user "u" and password "p" give "Data Source =srv;persist security
            ' info=False;initial catalog=cat;User ID=u;Password=p".
            s_P_saki_file_id = String.Format("Data Source ={0};persist security info=False;initial catalog={1};User ID={2};Password={3}", s_saki_SqlDataSource, s_saki_SqlCatalog, s_saki_SqlUserID, s_saki_SqlPass)

s_Kotei_get_exit:
            Return iRet
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生163")
            Return -1
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Dispatches on i_Wr_kbn: any negative value or 1 resets the application-folder file to SQL
    ''' type 0 through Sub_Settings_SqlType, while 0 and every value above 1 copy the source through
    ''' Sub_Settings_Copy; for example 2 copies and -3 resets.
    ''' </summary>
    Public Function Sub_Settings_wr(ByVal i_Wr_kbn As Integer) As Integer
        Try
            Dim iRet As Integer
            ' This -1 is always overwritten by whichever branch runs, so the result is that
            ' callee's return value.
            iRet = -1
            '終了'または見読み込みのとき
            If i_Wr_kbn < 0 OrElse i_Wr_kbn = 1 Then
                'SQLの種類設定
                iRet = Sub_Settings_SqlType(0)
            Else
                'ローカルコピー
                iRet = Sub_Settings_Copy()
            End If

            Return iRet
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生164")
            Return -1
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Edits the application-folder copy in place, so that file must already exist, for example
    ''' from Sub_Settings_Copy; otherwise it returns -1 without writing anything.
    ''' </summary>
    Public Function Sub_Settings_SqlType(ByVal i_Db_kbn As Integer) As Integer
        Try
            Dim iRet As Integer
            Dim s_Kotei_file_id As String

            iRet = 0
            s_Kotei_file_id = My.Application.Info.DirectoryPath + "\Configuration\Settings.xml"

            'ローカル作成設定ファイルがない場合（通常ここに飛ぶことはない）
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(s_Kotei_file_id)) = False Then
                iRet = -1
                GoTo s_Sys_Kotei_Wr_exit
            End If
            'ローカル作成設定ファイルがない場合（通常ここに飛ぶことはない）
            If System.IO.File.Exists(s_Kotei_file_id) = False Then
                iRet = -1
                GoTo s_Sys_Kotei_Wr_exit
            End If

            Dim xdoc As New XmlDocument
            xdoc.XmlResolver = Nothing
            xdoc.Load(s_Kotei_file_id)

            Dim nav As XPath.XPathNavigator = xdoc.CreateNavigator
            Dim nodes As XPath.XPathNodeIterator

            nodes = nav.Select("/SysSettings/*")
            While nodes.MoveNext
                If nodes.Current.Name = "SQLType" Then
                    ' i_Db_kbn is stored as decimal text, so 1 becomes "1".
                    nodes.Current.SetValue(i_Db_kbn.ToString())
                End If
                If nodes.Current.Name = "AccessInstanceStatus" Then
                    nodes.Current.SetValue("new")
                End If
                If nodes.Current.Name = "SqlServerInstanceStatus" Then
                    nodes.Current.SetValue("new")
                End If

            End While
            ' Saved only after the whole loop, so a failure during Load or iteration leaves the
            ' file unchanged.
            xdoc.Save(s_Kotei_file_id)
s_Sys_Kotei_Wr_exit:
            Return iRet
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生165")
            Return -1
        Finally
        End Try
    End Function


    ''' <summary>
    ''' Creates Settings.xml directly in s_Run_moto_csv_fold_id, replacing any existing file; the
    ''' folder itself must already exist, or the writer throws and -1 is returned.
    ''' </summary>
    Public Function Sub_Run_moto_Settings_put(ByVal i_Run_Moto_kbn As Integer, ByVal s_Run_moto_fold_id As String, ByVal s_Run_moto_password As String, ByVal s_Run_moto_csv_fold_id As String) As Integer
        Try
            Dim iRet As Integer
            Dim s_Settings_file_id As String
            Dim m_Run_Wr As XmlTextWriter
            Dim s_get_datetime As String
            Dim s_password_hyouji As String

            iRet = 0
            m_Run_Wr = Nothing
            s_Settings_file_id = ""
            s_get_datetime = ""

            s_password_hyouji = ""
            ' Only a mask is stored: PadLeft on an empty string yields one asterisk per password
            ' character, so "abcdef" is written as "******" and an empty password gives an empty
            ' element.
            s_password_hyouji = s_password_hyouji.PadLeft(s_Run_moto_password.Length, "*"c)

            s_Settings_file_id = s_Run_moto_csv_fold_id + "\Settings.xml"

            ' Constructing XmlTextWriter with a path creates or truncates the file and encodes it
            ' as UTF-8.
            m_Run_Wr = New XmlTextWriter(s_Settings_file_id, System.Text.Encoding.UTF8)

            m_Run_Wr.WriteStartDocument()

            ' Explicit CRLF whitespace puts each element on its own line, since the writer's
            ' Formatting is left at its default of no indentation.
            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("InportSystemSettings")

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("version")
            m_Run_Wr.WriteString("1.0.0")
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("System")
            m_Run_Wr.WriteString(i_Run_Moto_kbn.ToString())
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("System_nm")
            ' Codes 0, 1 and 2 get fixed display names; any other code, negative included, gets
            ' the catch-all label, while the raw number stays in the System element.
            If i_Run_Moto_kbn = 0 Then
                m_Run_Wr.WriteString("ゆうプリ")
            ElseIf i_Run_Moto_kbn = 1 Then
                m_Run_Wr.WriteString("E-発行business")
            ElseIf i_Run_Moto_kbn = 2 Then
                m_Run_Wr.WriteString("E-発行Professional")
            Else
                m_Run_Wr.WriteString("その他")
            End If
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("Fold")
            m_Run_Wr.WriteString(s_Run_moto_fold_id)
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("password")
            m_Run_Wr.WriteString(s_password_hyouji)
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("CsvFold")
            m_Run_Wr.WriteString(s_Run_moto_csv_fold_id)
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            Dim dt As DateTime = DateTime.Now
            ' Packs the date and time into one 14-digit Long as YYYYMMDDhhmmss, and the numeric
            ' format then inserts the separators. For example, hour 9, minute 5 and second 7 add
            ' 90507, which is shown as "09:05:07". The L suffix keeps the sum in Long, since the
            ' year term alone exceeds Integer.
            s_get_datetime = Format(dt.Year * 10000000000L + dt.Month * 100000000 + dt.Day * 1000000 + dt.Hour * 10000 + dt.Minute * 100 + dt.Second, "0000/00/00 00:00:00")

            m_Run_Wr.WriteStartElement("Create_DateTime")
            m_Run_Wr.WriteString(s_get_datetime)
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            ' The Insert_* elements start empty and are filled later by Sub_Run_Saki_Settings_put,
            ' which can only update elements that exist in this file.
            m_Run_Wr.WriteStartElement("Insert_Start_DateTime")
            m_Run_Wr.WriteString("")
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("Insert_User_DateTime")
            m_Run_Wr.WriteString("")
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("Insert_T070PdtMst_DateTime")
            m_Run_Wr.WriteString("")
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("Insert_T070CliMst_DateTime")
            m_Run_Wr.WriteString("")
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("Insert_T070GrpDlivryPlcMst_DateTime")
            m_Run_Wr.WriteString("")
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("Insert_T070AtcMst_DateTime")
            m_Run_Wr.WriteString("")
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            m_Run_Wr.WriteStartElement("Insert_User_Delete_DateTime")
            m_Run_Wr.WriteString("")
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.WriteWhitespace(vbCrLf)
            ' Closes the root element; the Flush and Close that follow commit the file and are
            ' reached only when no earlier write throws.
            m_Run_Wr.WriteEndElement()

            m_Run_Wr.Flush()
            m_Run_Wr.Close()

            iRet = 0
            Return iRet
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生166")
            Return -1
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Reads back the file written by Sub_Run_moto_Settings_put from the given CSV folder, trimming
    ''' the folder name before use.
    ''' </summary>
    Public Function Sub_Run_moto_Settings_get(ByRef i_P_moto_kbn As Integer, ByRef s_P_moto_fold_id As String, ByRef s_P_moto_password As String, ByVal s_P_moto_csv_fold_id As String) As Integer
        Try
            Dim iRet As Integer
            Dim xdoc As XmlDocument = Nothing
            Dim nav As XPath.XPathNavigator = Nothing
            Dim nodes As XPath.XPathNodeIterator = Nothing

            iRet = 0
            Dim s_Settings_file_id As String
            ' -1 acts as a not-found marker: if no System element exists it survives the loop, and
            ' the check below returns -1.
            i_P_moto_kbn = -1
            s_P_moto_fold_id = ""
            s_P_moto_password = ""

            'ローカル作成設定ファイルがない場合
            If System.IO.Directory.Exists(s_P_moto_csv_fold_id.Trim()) = False Then
                iRet = -1
                GoTo s_Setti_get_Exit
            End If

            s_Settings_file_id = s_P_moto_csv_fold_id.Trim() + "\Settings.xml"
            If System.IO.File.Exists(s_Settings_file_id) = False Then
                iRet = -1
                GoTo s_Setti_get_Exit
            End If

            xdoc = New XmlDocument
            xdoc.XmlResolver = Nothing
            xdoc.Load(s_Settings_file_id)

            nav = xdoc.CreateNavigator
            nodes = nav.Select("/InportSystemSettings/*")

            While nodes.MoveNext
                If nodes.Current.Name = "System" Then
                    ' A System element with non-numeric text becomes 0 rather than -1, so it
                    ' passes the later check.
                    If Integer.TryParse(nodes.Current.Value, i_P_moto_kbn) = False Then
                        i_P_moto_kbn = 0
                    End If
                End If
                If nodes.Current.Name = "Fold" Then
                    s_P_moto_fold_id = nodes.Current.Value
                End If
                If nodes.Current.Name = "password" Then
                    ' Returns whatever the password element holds; files written by
                    ' Sub_Run_moto_Settings_put contain only the asterisk mask.
                    s_P_moto_password = nodes.Current.Value
                End If
            End While
            ' All three outputs must be present for success; values already read before a failed
            ' check stay set even though -1 is returned.
            If i_P_moto_kbn < 0 Then
                iRet = -1
                GoTo s_Setti_get_Exit
            End If
            If String.IsNullOrEmpty(s_P_moto_fold_id) Then
                iRet = -1
                GoTo s_Setti_get_Exit
            End If

            If String.IsNullOrEmpty(s_P_moto_password) Then
                iRet = -1
                GoTo s_Setti_get_Exit
            End If

            iRet = 0
s_Setti_get_Exit:
            Return iRet
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生167")
            Return -1
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Stamps one Insert_*_DateTime element in the Settings.xml under s_P_Bkup_moto_csv_fold_id
    ''' with the current time; s_P_Mast_id selects the element, and i_P_iko_cnt is only read even
    ''' though it is ByRef.
    ''' </summary>
    Public Function Sub_Run_Saki_Settings_put(ByVal s_P_Bkup_moto_csv_fold_id As String, ByVal s_P_Mast_id As String, ByRef i_P_iko_cnt As Integer) As Integer
        Try
            Dim iRet As Integer
            Dim s_Settings_file_id As String

            Dim s_Bkup_param_id As String
            Dim s_get_datetime As String

            iRet = 0

            s_Settings_file_id = ""
            s_Bkup_param_id = ""
            s_get_datetime = ""

            s_Settings_file_id = s_P_Bkup_moto_csv_fold_id + "\Settings.xml"

            ' XMLデータファイルの存在チェック
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(s_Settings_file_id)) = False Then
                ' Unlike the other methods, a missing folder or file is reported to the user in a
                ' message box before returning -1.
                MsgBox("ゆうプリＲの移行用設定フォルダがありません", MsgBoxStyle.OkOnly, "移行処理")
                iRet = -1
                GoTo Sub_Run_Saki_Settings_put_Exit
            End If

            ' XMLデータファイルの存在チェック
            If System.IO.File.Exists(s_Settings_file_id) = False Then
                MsgBox("ゆうプリＲの移行用設定ファイルがありません", MsgBoxStyle.OkOnly, "移行処理")
                iRet = -1
                GoTo Sub_Run_Saki_Settings_put_Exit
            End If

            Dim xdoc As New XmlDocument
            xdoc.XmlResolver = Nothing
            xdoc.Load(s_Settings_file_id)

            Dim nav As XPath.XPathNavigator = xdoc.CreateNavigator
            Dim nodes As XPath.XPathNodeIterator
            nodes = nav.Select("/InportSystemSettings/*")
            ' Mast id "T070CliMst" targets Insert_T070CliMst_DateTime; the comparison below
            ' ignores case, so "start" matches Insert_Start_DateTime.
            s_Bkup_param_id = "Insert_" + s_P_Mast_id + "_DateTime"

            While nodes.MoveNext
                If nodes.Current.Name.ToUpper() = s_Bkup_param_id.ToUpper Then
                    Dim dt As DateTime = DateTime.Now

                    ' The start stamp holds only the time; other stamps append a space, the count
                    ' and the 件 suffix, so a count of 250 gives "... 250件".
                    If s_P_Mast_id.ToUpper() = "START".ToUpper() Then
                        s_get_datetime = Format(dt.Year * 10000000000L + dt.Month * 100000000 + dt.Day * 1000000 + dt.Hour * 10000 + dt.Minute * 100 + dt.Second, "0000/00/00 00:00:00")
                    Else
                        s_get_datetime = Format(dt.Year * 10000000000L + dt.Month * 100000000 + dt.Day * 1000000 + dt.Hour * 10000 + dt.Minute * 100 + dt.Second, "0000/00/00 00:00:00") + " " + i_P_iko_cnt.ToString() + "件"
                    End If

                    nodes.Current.SetValue(s_get_datetime)
                    ' Only the first matching element is updated.
                    Exit While
                End If
            End While
            ' The file is saved even when no element matched, in which case its values are
            ' unchanged.
            xdoc.Save(s_Settings_file_id)
            iRet = 0
Sub_Run_Saki_Settings_put_Exit:
            Return iRet
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生168")
            Return -1
        Finally
        End Try
    End Function
End Class

End Namespace
