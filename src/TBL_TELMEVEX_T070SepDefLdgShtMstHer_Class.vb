' Manages the rows of the T070SepDefLdgShtMstHer table that belong to one member, PC, login group
' and login user. The caller first sets the four public key fields, and the s_New_ fields too when
' copying, then calls one of the query methods. Each query method reads those fields when it is
' called, builds its SQL as text and runs it through the shared database helper. Each method turns
' the helper's result into a status code. Every exception is shown in a message box and returned
' as DB_NG, never rethrown.
Option Strict Off
Option Explicit On
Imports DORVETIX.DBTOOL

Public Class TBL_TELMEVEX_T070SepDefLdgShtMstHer_Class

	''' <summary>
	''' Database helper passed to the constructor; every query method runs its SQL through it, so it
	''' must be set before any of them is called.
	''' </summary>
	Private ccDbtool As DBTOOL.cDBTOOL
	Private s_Col_type() As String

	''' <summary>
	''' Replacement login IDs that T070SepDefLdgShtMstHer_Insert_copy writes into each copied row in
	''' place of the source group and user.
	''' </summary>
	Public s_New_login_group_id As String = Nothing
	Public s_New_login_user_id As String = Nothing

    ''' <summary>
    ''' The four key values are joined with AND in every WHERE clause, so a call touches only rows
    ''' that match all four.
    ''' </summary>
    Public s_com_member_id As String = Nothing
    Public s_com_pc_id As String = Nothing
    Public s_login_group_id As String = Nothing
    Public s_login_user_id As String = Nothing

	''' <summary>
	''' Only stores the helper; no database work happens until a query method is called.
	''' </summary>
	Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)
		Try
			ccDbtool = c_P_cDbtool
		Catch ex As System.Exception
			MsgBox(ex.Message, , "例外発生5240")
		End Try
	End Sub
    Public Function close() As Integer
        Try
        Catch ex As System.Exception
            MsgBox(ex.Message, , "例外発生5241")
        Finally
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Deletes every row that matches the four key fields and returns DB_NG, DB_OK or DB_ERROR.
    ''' </summary>
    Public Function T070SepDefLdgShtMstHer_Delete() As Integer
        Dim int_Result As Integer = 0
        Dim sql As New System.Text.StringBuilder
        Try
            int_Result = DB_ERROR
            sql.Length = 0
            sql.Append("Delete ")
            sql.Append(" From")
            sql.Append(" [T070SepDefLdgShtMstHer]")
            sql.Append(" Where")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sql.Append(" [T070SepDefLdgShtMstHer].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sql.Append(" [T070SepDefLdgShtMstHer].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
            ' The helper's raw result is folded into three codes: at or below DB_NG gives DB_NG,
            ' at or above DB_OK gives DB_OK, and anything in between gives DB_ERROR. Callers can
            ' compare against constants instead of raw values.
            int_Result = ccDbtool.SqlExecuteNoQuery(sql.ToString)
            If int_Result <= DB_NG Then  ''// エラーの場合
                int_Result = DB_NG
            ElseIf int_Result >= DB_OK Then
                int_Result = DB_OK
            Else
                int_Result = DB_ERROR
            End If
        Catch ex As System.Exception
            ' Reporting DB_NG here means a failure is seen by the caller only through the return
            ' value.
            MsgBox(ex.Message, , "例外発生5242")
            int_Result = DB_NG
        Finally
        End Try
        Return int_Result
    End Function
    ''' <summary>
    ''' Copies each row that matches the four key fields back into the same table under the new
    ''' login IDs. It keeps member, PC and all the other columns unchanged, and folds the result the
    ''' same way as the delete.
    ''' </summary>
    Public Function T070SepDefLdgShtMstHer_Insert_copy() As Integer
        Dim int_Result As Integer = 0
        Dim sql As New System.Text.StringBuilder
        Try
            int_Result = DB_ERROR
            sql.Length = 0
            ' There is no column list, so the selected values are inserted by position, and the
            ' SELECT order must match the table's column order.
            sql.Append("Insert into [T070SepDefLdgShtMstHer] ")
            sql.Append(" Select ")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_member_id],")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_pc_id],")
            ' The new IDs are embedded as literals aliased to the key column names, so every
            ' copied row gets the same new group and user.
            sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_group_id) & " As [login_group_id] ,")
            sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_id) & " As [login_user_id],")
            sql.Append(" [T070SepDefLdgShtMstHer].[comprint_no],")
            sql.Append(" [T070SepDefLdgShtMstHer].[comprint_eda_no],")
            sql.Append(" [T070SepDefLdgShtMstHer].[copy_no],")
            sql.Append(" [T070SepDefLdgShtMstHer].[report_nm],")
            sql.Append(" [T070SepDefLdgShtMstHer].[report_file_nm],")
            sql.Append(" [T070SepDefLdgShtMstHer].[edit_kbn],")
            sql.Append(" [T070SepDefLdgShtMstHer].[item_cnt],")
            sql.Append(" [T070SepDefLdgShtMstHer].[ins_ymd],")
            sql.Append(" [T070SepDefLdgShtMstHer].[upd_ymd]")
            sql.Append(" From")
            sql.Append(" [T070SepDefLdgShtMstHer]")
            sql.Append(" Where")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sql.Append(" [T070SepDefLdgShtMstHer].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sql.Append(" [T070SepDefLdgShtMstHer].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
            int_Result = ccDbtool.SqlExecuteNoQuery(sql.ToString)
            If int_Result <= DB_NG Then  ''// エラーの場合
                int_Result = DB_NG
            ElseIf int_Result >= DB_OK Then
                int_Result = DB_OK
            Else
                int_Result = DB_ERROR
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, , "例外発生5243")
            int_Result = DB_NG
        Finally
        End Try
        Return int_Result
    End Function
    Public Sub Cut_Type_Conv()
        Try
        Catch ex As System.Exception
            MsgBox(ex.Message, , "例外発生5244")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the four key columns of the matching rows into the caller's DataTable, so the
    ''' result shows which key rows exist.
    ''' </summary>
    Public Function T070SepDefLdgShtMstHer_Select_key_check(ByRef dt_P_T070SepDefLdgShtMstHer As DataTable) As Integer
        Dim int_Result As Integer = 0
        Dim sql As New System.Text.StringBuilder
        Try
            int_Result = DB_ERROR
            sql.Length = 0
            sql.Append("Select ")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_member_id],")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_pc_id],")
            sql.Append(" [T070SepDefLdgShtMstHer].[login_group_id],")
            sql.Append(" [T070SepDefLdgShtMstHer].[login_user_id]")
            sql.Append(" From")
            sql.Append(" [T070SepDefLdgShtMstHer]")
            sql.Append(" Where")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
            sql.Append(" [T070SepDefLdgShtMstHer].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
            sql.Append(" [T070SepDefLdgShtMstHer].[login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " AND")
            sql.Append(" [T070SepDefLdgShtMstHer].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
            ' The table is passed ByRef, so the helper can fill it or replace it.
            int_Result = ccDbtool.SqlSelect(sql.ToString, dt_P_T070SepDefLdgShtMstHer)
            ' Unlike the delete and the copy, a positive result is returned unchanged, so a helper
            ' result of 2 comes back as 2. A result above DB_NG that is not positive becomes
            ' DB_ERROR.
            If int_Result <= DB_NG Then  ''// エラーの場合
                int_Result = DB_NG
            ElseIf int_Result > 0 Then
                int_Result = int_Result
            Else
                int_Result = DB_ERROR
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, , "例外発生5245")
            int_Result = DB_NG
        Finally
        End Try
        Return int_Result
    End Function
End Class
