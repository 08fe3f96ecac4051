''' <summary>
''' Holds one row of the T070MstMailText mail-text table in public string fields and runs SQL for it
''' through the DBTOOL object given to the constructor. Each statement is built by string
''' concatenation, with every value passed through SqlHelper.GetSqlCharForString. Delete,
''' Insert_copy, Update and Select_key_check all filter on com_member_id, com_pc_id and
''' login_user_id, so callers must set those three fields first. Insert and Update first run
''' Cut_Type_Conv, which fills private converted copies of five text fields and rewrites the two
''' date fields. Each query method turns the tool's return code into DB_NG, DB_OK or DB_ERROR, and
''' reports exceptions in a message box instead of throwing.
''' </summary>
Public Class TBL_TELMEVEX_T070MstMailText_Class

    ''' <summary>
    ''' Database tool supplied by the caller. Every SQL statement in this class runs through it, and
    ''' nothing here closes it.
    ''' </summary>
    Private ccDbtool As DBTOOL.cDBTOOL

    Private s_Col_type() As String

    ''' <summary>
    ''' Target group and user ids, read only by Insert_copy, where they replace the copied row's own
    ''' values. Clear does not reset these two fields.
    ''' </summary>
    Public s_New_login_group_id As String
    Public s_New_login_user_id As String

    ''' <summary>
    ''' Together with s_login_user_id, this forms the filter of every keyed statement.
    ''' s_login_group_id is not part of the filter, so Update can change a row's group.
    ''' </summary>
    Public s_com_member_id As String
    Public s_com_pc_id As String
    Public s_login_group_id As String
    Public s_login_user_id As String
    ''' <summary>
    ''' One public field per table column. Insert writes all of them, and Update writes all except
    ''' the three filter columns.
    ''' </summary>
    Public s_mail_address_to As String
    Public s_mail_address_to_free As String
    Public s_mail_address_cc As String
    Public s_mail_address_cc_free As String
    Public s_mail_address_bcc As String
    Public s_mail_address_bcc_free As String
    Public s_mail_subject_memo1 As String
    Public s_mail_subject_direct_sbt As String
    Public s_mail_subject_keisho As String
    Public s_mail_subject_memo2 As String
    Public s_mail_body_prefix As String
    Public s_mail_body_direct_sbt As String
    Public s_mail_body_keisho As String
    Public s_mail_body_text As String
    Public s_mail_body_text01 As String
    Public s_mail_body_text02 As String
    Public s_mail_body_text03 As String
    Public s_mail_body_text04 As String
    Public s_mail_body_text05 As String
    Public s_mail_body_text06 As String
    Public s_mail_body_text07 As String
    Public s_mail_body_text08 As String
    Public s_mail_body_text09 As String
    Public s_mail_body_text10 As String
    Public s_mail_body_combo01 As String
    Public s_mail_body_combo02 As String
    Public s_mail_body_combo03 As String
    Public s_mail_body_combo04 As String
    Public s_mail_body_combo05 As String
    Public s_mail_body_combo06 As String
    Public s_mail_body_combo07 As String
    Public s_mail_body_combo08 As String
    Public s_mail_body_combo09 As String
    Public s_mail_body_combo10 As String
    Public s_mail_body_suffix As String
    ''' <summary>
    ''' Registration and update timestamps held as text. Insert and Update reparse them and
    ''' overwrite them with DateTime.ToString output, so after either call they hold formatted dates
    ''' even if they were empty before.
    ''' </summary>
    Public s_toroku_ymd As String
    Public s_koshin_ymd As String
    Public s_koshin_login_group_id As String
    Public s_kosin_login_user_id As String

    ''' <summary>
    ''' Converted copies filled by Cut_Type_Conv. Insert and Update write these, not the matching
    ''' public fields, into the subject memo, body prefix, body text and body suffix columns, so
    ''' they are only current right after Cut_Type_Conv has run.
    ''' </summary>
    Private s_Memo_mail_subject_memo1 As String
    Private s_Memo_mail_subject_memo2 As String
    Private s_Memo_mail_body_prefix As String
    Private s_Memo_mail_body_text As String
    Private s_Memo_mail_body_suffix As String

    ''' <summary>
    ''' Parse targets for the two date strings. TryParse writes them on every call, and they fall
    ''' back to the current time when parsing fails.
    ''' </summary>
    Private dt_toroku_ymd As DateTime
    Private dt_koshin_ymd As DateTime


    ''' <summary>
    ''' Stores a reference to the caller's DBTOOL object rather than creating one. If Nothing is
    ''' passed, each later query throws inside its own Try, shows a message box and returns a
    ''' failure code.
    ''' </summary>
    Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)

        Try
            ccDbtool = c_P_cDbtool

        Catch ex As Exception
            ' Each method tags its message box with its own number from 5120 to 5128, so a shown
            ' message identifies the method that failed.
            MsgBox(ex.Message, , "例外発生5120")
        End Try
    End Sub

    ''' <summary>
    ''' Does no work and always returns 0. It leaves the shared DBTOOL object open for its owner.
    ''' </summary>
    Function close() As Integer

        Try
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5121")
        Finally
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' Resets every public column field to empty text so the object can be reused for another row.
    ''' The two s_New_ fields, the private converted copies and the parsed dates keep their old
    ''' values. Empty date fields later become the current time in Cut_Type_Conv.
    ''' </summary>
    Sub Clear()
        Try
            s_com_member_id = ""
            s_com_pc_id = ""
            s_login_group_id = ""
            s_login_user_id = ""
            s_mail_address_to = ""
            s_mail_address_to_free = ""
            s_mail_address_cc = ""
            s_mail_address_cc_free = ""
            s_mail_address_bcc = ""
            s_mail_address_bcc_free = ""
            s_mail_subject_memo1 = ""
            s_mail_subject_direct_sbt = ""
            s_mail_subject_keisho = ""
            s_mail_subject_memo2 = ""
            s_mail_body_prefix = ""
            s_mail_body_direct_sbt = ""
            s_mail_body_keisho = ""
            s_mail_body_text = ""
            s_mail_body_text01 = ""
            s_mail_body_text02 = ""
            s_mail_body_text03 = ""
            s_mail_body_text04 = ""
            s_mail_body_text05 = ""
            s_mail_body_text06 = ""
            s_mail_body_text07 = ""
            s_mail_body_text08 = ""
            s_mail_body_text09 = ""
            s_mail_body_text10 = ""
            s_mail_body_combo01 = ""
            s_mail_body_combo02 = ""
            s_mail_body_combo03 = ""
            s_mail_body_combo04 = ""
            s_mail_body_combo05 = ""
            s_mail_body_combo06 = ""
            s_mail_body_combo07 = ""
            s_mail_body_combo08 = ""
            s_mail_body_combo09 = ""
            s_mail_body_combo10 = ""
            s_mail_body_suffix = ""
            s_toroku_ymd = ""
            s_koshin_ymd = ""
            s_koshin_login_group_id = ""
            s_kosin_login_user_id = ""
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5122")
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the rows whose three key columns equal the current field values. No other field is
    ''' read, so calling Clear and then setting the three keys is enough.
    ''' </summary>
    Function T070MstMailText_Delete() As Integer

        Dim i_Ret As Integer
        Dim sb_SQL As New System.Text.StringBuilder

        i_Ret = 0

        Try
            ' The function name serves as the result variable and is preset to DB_ERROR. Exit Try
            ' jumps past End Try to the Return, carrying whatever was assigned last.
            T070MstMailText_Delete = DB_ERROR

            sb_SQL.Length = 0

            sb_SQL.Append("Delete ")
            sb_SQL.Append(" From")
            sb_SQL.Append(" [T070MstMailText]")
            sb_SQL.Append(" Where")
            ' The first two conditions end in " AND" and the last one does not, which keeps the
            ' WHERE clause valid. Adding a key column means moving that AND as well.
            sb_SQL.Append(" [T070MstMailText].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sb_SQL.Append(" [T070MstMailText].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sb_SQL.Append(" [T070MstMailText].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            i_Ret = ccDbtool.SqlExecuteNoQuery(sb_SQL.ToString)

            ' A code at or below DB_NG gives DB_NG, and a code at or above DB_OK gives DB_OK.
            If i_Ret <= DB_NG Then
                T070MstMailText_Delete = DB_NG
                Exit Try
            End If

            If i_Ret >= DB_OK Then
                T070MstMailText_Delete = DB_OK
                Exit Try
            End If

            ' Reached only when neither check above matched the tool's code.
            T070MstMailText_Delete = DB_ERROR

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5123")
            ' Exceptions here return DB_NG, while Insert and Update return DB_ERROR from their
            ' handlers. Callers that test for one failure code must allow for both.
            T070MstMailText_Delete = DB_NG
        Finally
        End Try

        Return T070MstMailText_Delete

    End Function

    ''' <summary>
    ''' Duplicates the rows matching the current three key fields inside the database, swapping in
    ''' s_New_login_group_id and s_New_login_user_id. The public mail fields and Cut_Type_Conv play
    ''' no part in this.
    ''' </summary>
    Function T070MstMailText_Insert_copy() As Integer

        Dim i_Ret As Integer
        Dim sb_SQL As New System.Text.StringBuilder

        i_Ret = 0

        Try
            T070MstMailText_Insert_copy = DB_ERROR

            sb_SQL.Length = 0

            ' No column list follows the table name, so the SELECT must return exactly the table's
            ' columns in their defined order. Adding or reordering a table column needs the same
            ' change here.
            sb_SQL.Append("Insert into [T070MstMailText] ")
            sb_SQL.Append(" Select ")
            sb_SQL.Append(" [T070MstMailText].[com_member_id],")
            sb_SQL.Append(" [T070MstMailText].[com_pc_id],")
            ' Literals aliased to the column names replace the source row's ids. For example, with
            ' s_login_user_id "A" and s_New_login_user_id "B", the row keyed by member, pc and "A"
            ' is copied as a row keyed by member, pc and "B".
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_group_id) & " As [login_group_id] ,")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_id) & " As [login_user_id] ,")
            sb_SQL.Append(" [T070MstMailText].[mail_address_to],")
            sb_SQL.Append(" [T070MstMailText].[mail_address_to_free],")
            sb_SQL.Append(" [T070MstMailText].[mail_address_cc],")
            sb_SQL.Append(" [T070MstMailText].[mail_address_cc_free],")
            sb_SQL.Append(" [T070MstMailText].[mail_address_bcc],")
            sb_SQL.Append(" [T070MstMailText].[mail_address_bcc_free],")
            sb_SQL.Append(" [T070MstMailText].[mail_subject_memo1],")
            sb_SQL.Append(" [T070MstMailText].[mail_subject_direct_sbt],")
            sb_SQL.Append(" [T070MstMailText].[mail_subject_keisho],")
            sb_SQL.Append(" [T070MstMailText].[mail_subject_memo2],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_prefix],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_direct_sbt],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_keisho],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text01],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text02],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text03],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text04],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text05],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text06],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text07],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text08],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text09],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_text10],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo01],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo02],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo03],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo04],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo05],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo06],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo07],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo08],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo09],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_combo10],")
            sb_SQL.Append(" [T070MstMailText].[mail_body_suffix],")
            ' The dates and updater ids are copied from the source row rather than set to now, so
            ' the copy carries the source's registration and update values.
            sb_SQL.Append(" [T070MstMailText].[toroku_ymd],")
            sb_SQL.Append(" [T070MstMailText].[koshin_ymd],")
            sb_SQL.Append(" [T070MstMailText].[koshin_login_group_id],")
            sb_SQL.Append(" [T070MstMailText].[kosin_login_user_id]")
            sb_SQL.Append(" From")
            sb_SQL.Append(" [T070MstMailText]")
            sb_SQL.Append(" Where")
            ' The source rows are found through the old key fields. Set s_login_user_id to the
            ' user being copied from, not to the new one.
            sb_SQL.Append(" [T070MstMailText].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sb_SQL.Append(" [T070MstMailText].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sb_SQL.Append(" [T070MstMailText].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            i_Ret = ccDbtool.SqlExecuteNoQuery(sb_SQL.ToString)

            ' The tool's code is mapped the same way as in Delete, and exceptions also give DB_NG.
            If i_Ret <= DB_NG Then
                T070MstMailText_Insert_copy = DB_NG
                Exit Try
            End If

            If i_Ret >= DB_OK Then
                T070MstMailText_Insert_copy = DB_OK
                Exit Try
            End If

            T070MstMailText_Insert_copy = DB_ERROR

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5124")
            T070MstMailText_Insert_copy = DB_NG
        Finally
        End Try

        Return T070MstMailText_Insert_copy

    End Function

    ''' <summary>
    ''' Adds one row built from the current public fields. Five text columns take the converted
    ''' copies, and the two date fields are replaced with formatted dates before they are written.
    ''' </summary>
    Function T070MstMailText_Insert() As Integer

        Dim i_Ret As Integer
        Dim sb_SQL As New System.Text.StringBuilder

        i_Ret = 0

        Try

            T070MstMailText_Insert = DB_ERROR

            ' This must run before the SQL is built. The s_Memo_ fields used below are filled only
            ' here, so skipping it would insert values left over from an earlier call, or Nothing.
            Cut_Type_Conv()

            sb_SQL.Length = 0

            ' The column list and the values list below are matched by position, 43 entries each.
            ' A column added to one list must be added at the same place in the other.
            sb_SQL.Append("Insert into [T070MstMailText] ")
            sb_SQL.Append(" (")
            sb_SQL.Append(" [com_member_id],")
            sb_SQL.Append(" [com_pc_id],")
            sb_SQL.Append(" [login_group_id],")
            sb_SQL.Append(" [login_user_id],")
            sb_SQL.Append(" [mail_address_to],")
            sb_SQL.Append(" [mail_address_to_free],")
            sb_SQL.Append(" [mail_address_cc],")
            sb_SQL.Append(" [mail_address_cc_free],")
            sb_SQL.Append(" [mail_address_bcc],")
            sb_SQL.Append(" [mail_address_bcc_free],")
            sb_SQL.Append(" [mail_subject_memo1],")
            sb_SQL.Append(" [mail_subject_direct_sbt],")
            sb_SQL.Append(" [mail_subject_keisho],")
            sb_SQL.Append(" [mail_subject_memo2],")
            sb_SQL.Append(" [mail_body_prefix],")
            sb_SQL.Append(" [mail_body_direct_sbt],")
            sb_SQL.Append(" [mail_body_keisho],")
            sb_SQL.Append(" [mail_body_text],")
            sb_SQL.Append(" [mail_body_text01],")
            sb_SQL.Append(" [mail_body_text02],")
            sb_SQL.Append(" [mail_body_text03],")
            sb_SQL.Append(" [mail_body_text04],")
            sb_SQL.Append(" [mail_body_text05],")
            sb_SQL.Append(" [mail_body_text06],")
            sb_SQL.Append(" [mail_body_text07],")
            sb_SQL.Append(" [mail_body_text08],")
            sb_SQL.Append(" [mail_body_text09],")
            sb_SQL.Append(" [mail_body_text10],")
            sb_SQL.Append(" [mail_body_combo01],")
            sb_SQL.Append(" [mail_body_combo02],")
            sb_SQL.Append(" [mail_body_combo03],")
            sb_SQL.Append(" [mail_body_combo04],")
            sb_SQL.Append(" [mail_body_combo05],")
            sb_SQL.Append(" [mail_body_combo06],")
            sb_SQL.Append(" [mail_body_combo07],")
            sb_SQL.Append(" [mail_body_combo08],")
            sb_SQL.Append(" [mail_body_combo09],")
            sb_SQL.Append(" [mail_body_combo10],")
            sb_SQL.Append(" [mail_body_suffix],")
            sb_SQL.Append(" [toroku_ymd],")
            sb_SQL.Append(" [koshin_ymd],")
            sb_SQL.Append(" [koshin_login_group_id],")
            sb_SQL.Append(" [kosin_login_user_id]")
            sb_SQL.Append(" )")
            sb_SQL.Append(" values")
            sb_SQL.Append(" (")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_com_member_id) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " ,")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_login_group_id) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_login_user_id) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_address_to) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_address_to_free) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_address_cc) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_address_cc_free) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_address_bcc) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_address_bcc_free) & ",")
            ' Subject memo 1 comes from the converted copy, so a tab in s_mail_subject_memo1
            ' reaches the table as a line break. Memo 2, prefix, text and suffix are handled the
            ' same way.
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_Memo_mail_subject_memo1) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_subject_direct_sbt) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_subject_keisho) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_Memo_mail_subject_memo2) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_Memo_mail_body_prefix) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_direct_sbt) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_keisho) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_Memo_mail_body_text) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text01) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text02) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text03) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text04) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text05) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text06) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text07) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text08) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text09) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_text10) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo01) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo02) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo03) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo04) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo05) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo06) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo07) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo08) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo09) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_mail_body_combo10) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_Memo_mail_body_suffix) & ",")
            ' These strings hold what Cut_Type_Conv produced: either the parsed date or the time
            ' of this call, formatted by DateTime.ToString under the current culture.
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_ymd) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
            sb_SQL.Append(" " & SqlHelper.GetSqlCharForString(s_kosin_login_user_id))
            sb_SQL.Append(" )")

            i_Ret = ccDbtool.SqlExecuteNoQuery(sb_SQL.ToString)

            ' The tool's code is mapped to DB_NG, DB_OK or DB_ERROR in the same way as in Delete.
            If (i_Ret <= DB_NG) Then
                T070MstMailText_Insert = DB_NG
                Exit Try
            End If

            If (i_Ret >= DB_OK) Then
                T070MstMailText_Insert = DB_OK
                Exit Try
            End If

            T070MstMailText_Insert = DB_ERROR

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5125")
            ' Unlike Delete and Insert_copy, an exception here yields DB_ERROR rather than DB_NG.
            T070MstMailText_Insert = DB_ERROR
        Finally
        End Try

        Return T070MstMailText_Insert

    End Function

    ''' <summary>
    ''' Overwrites every non-key column of the rows matching the three key fields. Every column is
    ''' set, so a field left empty by Clear is written too rather than skipped; load the whole row
    ''' before changing part of it.
    ''' </summary>
    Function T070MstMailText_Update() As Integer

        Dim i_Ret As Integer
        Dim sb_SQL As New System.Text.StringBuilder

        i_Ret = 0

        Try

            T070MstMailText_Update = DB_ERROR

            ' Same preparation as Insert. Because toroku_ymd is rewritten here too, an empty
            ' s_toroku_ymd replaces the stored registration date with the current time.
            Cut_Type_Conv()

            sb_SQL.Length = 0

            sb_SQL.Append("Update [T070MstMailText] ")
            sb_SQL.Append(" Set")
            ' login_group_id is set but is not in the WHERE clause, so a row can move to another
            ' group while keeping its key.
            sb_SQL.Append(" [login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " ,")
            sb_SQL.Append(" [mail_address_to] = " & SqlHelper.GetSqlCharForString(s_mail_address_to) & ",")
            sb_SQL.Append(" [mail_address_to_free] = " & SqlHelper.GetSqlCharForString(s_mail_address_to_free) & ",")
            sb_SQL.Append(" [mail_address_cc] = " & SqlHelper.GetSqlCharForString(s_mail_address_cc) & ",")
            sb_SQL.Append(" [mail_address_cc_free] = " & SqlHelper.GetSqlCharForString(s_mail_address_cc_free) & ",")
            sb_SQL.Append(" [mail_address_bcc] = " & SqlHelper.GetSqlCharForString(s_mail_address_bcc) & ",")
            sb_SQL.Append(" [mail_address_bcc_free] = " & SqlHelper.GetSqlCharForString(s_mail_address_bcc_free) & ",")
            sb_SQL.Append(" [mail_subject_memo1] = " & SqlHelper.GetSqlCharForString(s_Memo_mail_subject_memo1) & ",")
            sb_SQL.Append(" [mail_subject_direct_sbt] = " & SqlHelper.GetSqlCharForString(s_mail_subject_direct_sbt) & ",")
            sb_SQL.Append(" [mail_subject_keisho] = " & SqlHelper.GetSqlCharForString(s_mail_subject_keisho) & ",")
            sb_SQL.Append(" [mail_subject_memo2] = " & SqlHelper.GetSqlCharForString(s_Memo_mail_subject_memo2) & ",")
            sb_SQL.Append(" [mail_body_prefix] = " & SqlHelper.GetSqlCharForString(s_Memo_mail_body_prefix) & ",")
            sb_SQL.Append(" [mail_body_direct_sbt] = " & SqlHelper.GetSqlCharForString(s_mail_body_direct_sbt) & ",")
            sb_SQL.Append(" [mail_body_keisho] = " & SqlHelper.GetSqlCharForString(s_mail_body_keisho) & ",")
            sb_SQL.Append(" [mail_body_text] = " & SqlHelper.GetSqlCharForString(s_Memo_mail_body_text) & ",")
            sb_SQL.Append(" [mail_body_text01] = " & SqlHelper.GetSqlCharForString(s_mail_body_text01) & ",")
            sb_SQL.Append(" [mail_body_text02] = " & SqlHelper.GetSqlCharForString(s_mail_body_text02) & ",")
            sb_SQL.Append(" [mail_body_text03] = " & SqlHelper.GetSqlCharForString(s_mail_body_text03) & ",")
            sb_SQL.Append(" [mail_body_text04] = " & SqlHelper.GetSqlCharForString(s_mail_body_text04) & ",")
            sb_SQL.Append(" [mail_body_text05] = " & SqlHelper.GetSqlCharForString(s_mail_body_text05) & ",")
            sb_SQL.Append(" [mail_body_text06] = " & SqlHelper.GetSqlCharForString(s_mail_body_text06) & ",")
            sb_SQL.Append(" [mail_body_text07] = " & SqlHelper.GetSqlCharForString(s_mail_body_text07) & ",")
            sb_SQL.Append(" [mail_body_text08] = " & SqlHelper.GetSqlCharForString(s_mail_body_text08) & ",")
            sb_SQL.Append(" [mail_body_text09] = " & SqlHelper.GetSqlCharForString(s_mail_body_text09) & ",")
            sb_SQL.Append(" [mail_body_text10] = " & SqlHelper.GetSqlCharForString(s_mail_body_text10) & ",")
            sb_SQL.Append(" [mail_body_combo01] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo01) & ",")
            sb_SQL.Append(" [mail_body_combo02] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo02) & ",")
            sb_SQL.Append(" [mail_body_combo03] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo03) & ",")
            sb_SQL.Append(" [mail_body_combo04] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo04) & ",")
            sb_SQL.Append(" [mail_body_combo05] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo05) & ",")
            sb_SQL.Append(" [mail_body_combo06] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo06) & ",")
            sb_SQL.Append(" [mail_body_combo07] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo07) & ",")
            sb_SQL.Append(" [mail_body_combo08] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo08) & ",")
            sb_SQL.Append(" [mail_body_combo09] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo09) & ",")
            sb_SQL.Append(" [mail_body_combo10] = " & SqlHelper.GetSqlCharForString(s_mail_body_combo10) & ",")
            sb_SQL.Append(" [mail_body_suffix] = " & SqlHelper.GetSqlCharForString(s_Memo_mail_body_suffix) & ",")
            sb_SQL.Append(" [toroku_ymd] = " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
            sb_SQL.Append(" [koshin_ymd] = " & SqlHelper.GetSqlCharForString(s_koshin_ymd) & ",")
            sb_SQL.Append(" [koshin_login_group_id] = " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
            sb_SQL.Append(" [kosin_login_user_id] = " & SqlHelper.GetSqlCharForString(s_kosin_login_user_id))
            ' The filter uses the public key fields, which Cut_Type_Conv leaves untouched.
            sb_SQL.Append(" Where")
            sb_SQL.Append(" [T070MstMailText].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sb_SQL.Append(" [T070MstMailText].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sb_SQL.Append(" [T070MstMailText].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            i_Ret = ccDbtool.SqlExecuteNoQuery(sb_SQL.ToString)

            If (i_Ret <= DB_NG) Then
                T070MstMailText_Update = DB_NG
                Exit Try
            End If

            If (i_Ret >= DB_OK) Then
                T070MstMailText_Update = DB_OK
                Exit Try
            End If

            T070MstMailText_Update = DB_ERROR

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5126")
            ' Exceptions yield DB_ERROR, the same as Insert.
            T070MstMailText_Update = DB_ERROR
        Finally
        End Try

        Return T070MstMailText_Update

    End Function

    ''' <summary>
    ''' Prepares the values that Insert and Update share. It fills the private s_Memo_ copies and
    ''' normalizes both date strings in place.
    ''' </summary>
    Sub Cut_Type_Conv()

        Try
            ' Each tab becomes a CR LF pair, so the stored text keeps its line breaks. For
            ' example, "a", tab, "b" (3 characters) is stored as "a", CR, LF, "b" (4 characters).
            ' A source field that is Nothing or empty gives Nothing, which is stored as empty text.
            s_Memo_mail_subject_memo1 = Replace(s_mail_subject_memo1, Chr(9), vbCrLf)          'タブをｃｒｌｆに
            s_Memo_mail_subject_memo2 = Replace(s_mail_subject_memo2, Chr(9), vbCrLf)          'タブをｃｒｌｆに
            s_Memo_mail_body_prefix = Replace(s_mail_body_prefix, Chr(9), vbCrLf)              'タブをｃｒｌｆに
            s_Memo_mail_body_text = Replace(s_mail_body_text, Chr(9), vbCrLf)                  'タブをｃｒｌｆに
            s_Memo_mail_body_suffix = Replace(s_mail_body_suffix, Chr(9), vbCrLf)              'タブをｃｒｌｆに

            ' TryParse accepts text in the current culture's formats. When it fails, including for
            ' Nothing or empty text, the current time is used, so an empty s_toroku_ymd becomes
            ' the moment of this call.
            If (System.DateTime.TryParse(s_toroku_ymd, dt_toroku_ymd) <> True) _
                Then dt_toroku_ymd = DateTime.Now


            ' Writes the date back through DateTime.ToString with no format, so the public field
            ' changes even when it already held a valid date; for example, a value with no time
            ' part gains a midnight time.
            s_toroku_ymd = dt_toroku_ymd.ToString

            ' The update date follows the same rule independently, so one of the two dates can
            ' fall back to now while the other keeps its parsed value.
            If (System.DateTime.TryParse(s_koshin_ymd, dt_koshin_ymd) <> True) _
                Then dt_koshin_ymd = DateTime.Now

            s_koshin_ymd = dt_koshin_ymd.ToString

        Catch ex As Exception
            ' This handler only shows a message, so Insert or Update goes on to build its SQL with
            ' whatever had been set before the failure.
            MsgBox(ex.Message, , "例外発生5127")
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Checks for a row with the current three key values by loading only the key columns into the
    ''' caller's DataTable, which SqlSelect fills through the ByRef argument.
    ''' </summary>
    Function T070MstMailText_Select_key_check(ByRef dt_P_T070MstMailText As System.Data.DataTable) As Integer

        Dim i_Ret As Integer
        Dim sb_SQL As New System.Text.StringBuilder


        i_Ret = 0

        Try

            T070MstMailText_Select_key_check = DB_ERROR

            sb_SQL.Length = 0

            ' Only the three key columns are selected, so the returned table shows whether
            ' matching rows exist, not what they contain.
            sb_SQL.Append("Select ")
            sb_SQL.Append(" [T070MstMailText].[com_member_id],")
            sb_SQL.Append(" [T070MstMailText].[com_pc_id],")
            sb_SQL.Append(" [T070MstMailText].[login_user_id]")
            sb_SQL.Append(" From")
            sb_SQL.Append(" [T070MstMailText]")
            sb_SQL.Append(" Where")
            sb_SQL.Append(" [T070MstMailText].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sb_SQL.Append(" [T070MstMailText].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sb_SQL.Append(" [T070MstMailText].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

            i_Ret = ccDbtool.SqlSelect(sb_SQL.ToString, dt_P_T070MstMailText)

            If (i_Ret <= DB_NG) Then
                T070MstMailText_Select_key_check = DB_NG
                Exit Try
            End If

            ' A code above DB_OK is returned unchanged rather than mapped, so callers get the
            ' tool's own value.
            If (i_Ret > DB_OK) Then
                T070MstMailText_Select_key_check = i_Ret
                Exit Try
            End If

            ' A code exactly equal to DB_OK matches neither check and ends here with DB_ERROR.
            T070MstMailText_Select_key_check = DB_ERROR

        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5128")
            ' Exceptions give DB_NG, the same as Delete.
            T070MstMailText_Select_key_check = DB_NG
        Finally
        End Try

        Return T070MstMailText_Select_key_check

    End Function

End Class
