''' <summary>
''' Holds one row of the T070PodStg table in public string fields and moves it to and from the
''' database through a shared DBTOOL.cDBTOOL helper. Callers set the three key fields
''' (com_member_id, com_pc_id, login_user_id), then call insert, update, delete, copy or select
''' methods; each builds a SQL string from the fields and reports a DB_OK, DB_NG or DB_ERROR style
''' code, or a row count for the selects. Reading takes two calls in order: T070PodStg_Select_key
''' fills a DataTable and records its column types in s_Col_type, then T070PodStg_Get copies one row
''' back into the fields by column position. Insert and Update first rewrite the two date fields
''' through Cut_Type_Conv. Exceptions are shown in a message box and turned into a return code
''' instead of being rethrown.
''' </summary>
Public Class TBL_TELMEVEX_T070PodStg_Class
	''' <summary>
	''' Connection helper handed in by the constructor and used by every query method; this class
	''' only stores it and neither creates nor releases it.
	''' </summary>
	Private ccDbtool As DBTOOL.cDBTOOL = Nothing
	''' <summary>
	''' Column type list filled by Cut_Col_type after a select that returns rows, and passed to
	''' ccDbtool.Cut_All_String, so T070PodStg_Get relies on an earlier successful
	''' T070PodStg_Select_key on the same instance.
	''' </summary>
	Private s_Col_type() As String

	''' <summary>
	''' Target group and user for T070PodStg_Insert_copy only; they replace login_group_id and
	''' login_user_id in the copied rows, and Clear does not reset them, so they survive between
	''' calls.
	''' </summary>
	Public s_New_login_group_id As String = Nothing
	Public s_New_login_user_id As String = Nothing

	''' <summary>
	''' Together with s_com_pc_id and s_login_user_id this forms the key used in the WHERE clause of
	''' delete, update, copy and both selects; s_login_group_id is not part of that key.
	''' </summary>
	Public s_com_member_id As String = Nothing
	Public s_com_pc_id As String = Nothing
	Public s_login_group_id As String = Nothing
	Public s_login_user_id As String = Nothing
	Public s_tax_kbn As String = Nothing
	Public s_tax_calc_kbn As String = Nothing
	Public s_daibiki_sokin_kbn As String = Nothing
	Public s_kanyusya_nm As String = Nothing
	Public s_furikae_account1 As String = Nothing
	Public s_furikae_account2 As String = Nothing
	Public s_furikae_account3 As String = Nothing
	Public s_sogo_account1 As String = Nothing
	Public s_sogo_account2 As String = Nothing
	Public s_sogo_account3 As String = Nothing
	Public s_daibiki_matome_id As String = Nothing
	Public s_daibiki_matome_user_cd As String = Nothing
	Public s_daibiki_matome_pass As String = Nothing
	Public s_daibiki_matome_kyoku_cd As String = Nothing
	Public s_dt_use_kbn As String = Nothing
	Public s_dt_cm_data As String = Nothing
	Public s_dt_print_order_no_kbn As String = Nothing
	Public s_del_kbn As String = Nothing
	''' <summary>
	''' Both dates are held as strings; Cut_Type_Conv replaces them with DateTime.ToString text
	''' before an insert or update, so the text read back may differ from what was set.
	''' </summary>
	Public s_toroku_ymd As String = Nothing
	Public s_koshin_ymd As String = Nothing
	Public s_koshin_login_group_id As String = Nothing
	Public s_koshin_login_user_id As String = Nothing
	Public s_matome_use As String = Nothing
	Public s_matome_tax_kbn As String = Nothing
	Public s_matome_tax_calc_kbn As String = Nothing
	Public s_hasso_kbn As String = Nothing
	Public s_cal_zip As String = Nothing
	Public s_shop_nm As String = Nothing
	Public s_unchin_print_kbn As String = Nothing
	Public s_nouhin_kbn As String = Nothing
	Public s_specal_unchin_kbn As String = Nothing
	Public s_customer_no As String = Nothing
	Public s_accept_no As String = Nothing
	Public s_accept_name As String = Nothing
	Public s_another_shop_kbn As String = Nothing
	Public s_another_shop_nm As String = Nothing
#Region "2014.07.16 カンパニー項目追加"
	''' <summary>
	''' These ten fields sit at positions 40 to 49 of the full select list, and Cut_All_String reads
	''' them from Col_val(40) through Col_val(49), so their order must stay aligned with that list.
	''' </summary>
	Public s_kanyusha_kn1 As String = Nothing
	Public s_kanyusha_kn2 As String = Nothing
	Public s_sokin_kbn As String = Nothing
	Public s_kinyukikan_cd As String = Nothing
	Public s_kinyukikan_nm As String = Nothing
	Public s_kinyukikan_sbt As String = Nothing
	Public s_bank_account_sbt As String = Nothing
	Public s_bank_account As String = Nothing
	Public s_shiten_cd As String = Nothing
	Public s_shiten_nm As String = Nothing
#End Region

	''' <summary>
	''' Only stores the helper; no query runs until one of the methods below is called, and an
	''' instance built with Nothing fails at its first query.
	''' </summary>
	Public Sub New(ByVal c_P_cDbtool As DBTOOL.cDBTOOL)
		Try
			Me.ccDbtool = c_P_cDbtool
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5180")
		End Try
	End Sub

	''' <summary>
	''' Does no work and always returns 0; the helper passed to the constructor stays open for its
	''' owner to manage.
	''' </summary>
	Public Function close() As Integer
		Try
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5181")
		Finally
		End Try
		Return (0)
	End Function

	''' <summary>
	''' Sets every row field to an empty string rather than Nothing, which Cut_Type_Conv later
	''' treats as an unparseable date; s_New_login_group_id and s_New_login_user_id are left
	''' unchanged.
	''' </summary>
	Public Sub Clear()
		Try
			s_com_member_id = ""
			s_com_pc_id = ""
			s_login_group_id = ""
			s_login_user_id = ""
			s_tax_kbn = ""
			s_tax_calc_kbn = ""
			s_daibiki_sokin_kbn = ""
			s_kanyusya_nm = ""
			s_furikae_account1 = ""
			s_furikae_account2 = ""
			s_furikae_account3 = ""
			s_sogo_account1 = ""
			s_sogo_account2 = ""
			s_sogo_account3 = ""
			s_daibiki_matome_id = ""
			s_daibiki_matome_user_cd = ""
			s_daibiki_matome_pass = ""
			s_daibiki_matome_kyoku_cd = ""
			s_dt_use_kbn = ""
			s_dt_cm_data = ""
			s_dt_print_order_no_kbn = ""
			s_del_kbn = ""
			s_toroku_ymd = ""
			s_koshin_ymd = ""
			s_koshin_login_group_id = ""
			s_koshin_login_user_id = ""
			s_matome_use = ""
			s_matome_tax_kbn = ""
			s_matome_tax_calc_kbn = ""
			s_hasso_kbn = ""
			s_cal_zip = ""
			s_shop_nm = ""
			s_unchin_print_kbn = ""
			s_nouhin_kbn = ""
			s_specal_unchin_kbn = ""
			s_customer_no = ""
			s_accept_no = ""
			s_accept_name = ""
			s_another_shop_kbn = ""
			s_another_shop_nm = ""
#Region "2014.07.16 カンパニー項目追加"
			s_kanyusha_kn1 = ""
			s_kanyusha_kn2 = ""
			s_sokin_kbn = ""
			s_kinyukikan_cd = ""
			s_kinyukikan_nm = ""
			s_kinyukikan_sbt = ""
			s_bank_account_sbt = ""
			s_bank_account = ""
			s_shiten_cd = ""
			s_shiten_nm = ""
#End Region

		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5182")
		End Try
	End Sub

	''' <summary>
	''' Deletes every row matching the three key fields, without looking at del_kbn. The helper's
	''' result is folded into three codes: a value at or below DB_NG becomes DB_NG, at or above
	''' DB_OK becomes DB_OK, and anything strictly between becomes DB_ERROR.
	''' </summary>
	Public Function T070PodStg_Delete() As Integer
		Dim ret As Integer
		Dim sql As New Text.StringBuilder

		Try
			ret = DB_ERROR
			sql.Length = 0
			sql.Append("Delete ")
			sql.Append(" From")
			sql.Append(" [T070PodStg]")
			sql.Append(" Where")
			sql.Append(" [T070PodStg].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
			sql.Append(" [T070PodStg].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
			sql.Append(" [T070PodStg].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

			ret = Me.ccDbtool.SqlExecuteNoQuery(sql.ToString)
			' The DB_NG test runs first, so a result that meets both tests is reported as DB_NG.
			If ret <= DB_NG Then
				ret = DB_NG
				Exit Try
			End If
			If ret >= DB_OK Then
				ret = DB_OK
				Exit Try
			End If
			' Reached only when the helper's result lies strictly between DB_NG and DB_OK.
			ret = DB_ERROR
			Exit Try
		Catch ex As Exception
			' Here an exception is reported as DB_NG, while Insert and Update report the same case
			' as DB_ERROR; callers that compare codes should allow for both.
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5183")
			ret = DB_NG
		Finally
		End Try
		Return (ret)
	End Function

	''' <summary>
	''' Copies every row matching the current key into new rows that keep all columns except
	''' login_group_id and login_user_id, which take s_New_login_group_id and s_New_login_user_id.
	''' Rows whose del_kbn is '1' are not copied. Cut_Type_Conv is not called, so toroku_ymd and
	''' koshin_ymd are copied exactly as stored. The result codes follow the same folding as Delete,
	''' and an exception gives DB_NG.
	''' </summary>
	Public Function T070PodStg_Insert_copy() As Integer
		Dim ret As Integer
		Dim sql As New Text.StringBuilder

		Try
			ret = DB_ERROR

			sql.Length = 0
			sql.Append("Insert into [T070PodStg] ")
			sql.Append("(                ")
			sql.Append(" [com_member_id],")
			sql.Append(" [com_pc_id],")
			sql.Append(" [login_group_id],")
			sql.Append(" [login_user_id],")
			sql.Append(" [tax_kbn],")
			sql.Append(" [tax_calc_kbn],")
			sql.Append(" [daibiki_sokin_kbn],")
			sql.Append(" [kanyusya_nm],")
			sql.Append(" [furikae_account1],")
			sql.Append(" [furikae_account2],")
			sql.Append(" [furikae_account3],")
			sql.Append(" [sogo_account1],")
			sql.Append(" [sogo_account2],")
			sql.Append(" [sogo_account3],")
			sql.Append(" [daibiki_matome_id],")
			sql.Append(" [daibiki_matome_user_cd],")
			sql.Append(" [daibiki_matome_pass],")
			sql.Append(" [daibiki_matome_kyoku_cd],")
			sql.Append(" [dt_use_kbn],")
			sql.Append(" [dt_cm_data],")
			sql.Append(" [dt_print_order_no_kbn],")
			sql.Append(" [del_kbn],")
			sql.Append(" [toroku_ymd],")
			sql.Append(" [koshin_ymd],")
			sql.Append(" [koshin_login_group_id],")
			sql.Append(" [koshin_login_user_id],")
			sql.Append(" [matome_use],")
			sql.Append(" [matome_tax_kbn],")
			sql.Append(" [matome_tax_calc_kbn],")
			sql.Append(" [hasso_kbn],")
			sql.Append(" [cal_zip],")
			sql.Append(" [shop_nm],")
			sql.Append(" [unchin_print_kbn],")
			sql.Append(" [nouhin_kbn],")
			sql.Append(" [specal_unchin_kbn],")
			sql.Append(" [customer_no],")
			sql.Append(" [accept_no],")
			sql.Append(" [accept_name],")
			sql.Append(" [another_shop_kbn],")
			sql.Append(" [another_shop_nm]")
#Region "2014.07.16 カンパニー項目追加"
			sql.Append(" ,[kanyusha_kn1]")
			sql.Append(" ,[kanyusha_kn2]")
			sql.Append(" ,[sokin_kbn]")
			sql.Append(" ,[kinyukikan_cd]")
			sql.Append(" ,[kinyukikan_nm]")
			sql.Append(" ,[kinyukikan_sbt]")
			sql.Append(" ,[bank_account_sbt]")
			sql.Append(" ,[bank_account]")
			sql.Append(" ,[shiten_cd]")
			sql.Append(" ,[shiten_nm]")
#End Region
			sql.Append(")                ")

			' INSERT ... SELECT matches values by position, so this select list must keep the same
			' count and order as the column list above; adding a column means adding it to both
			' lists at the same place.
			sql.Append(" Select ")
			sql.Append(" [T070PodStg].[com_member_id],")
			sql.Append(" [T070PodStg].[com_pc_id],")
			' The new ids are written as literals in the select list, so every copied row receives
			' the same group and user pair.
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_group_id) & " As [login_group_id] ,")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_New_login_user_id) & " As [login_user_id] ,")
			sql.Append(" [T070PodStg].[tax_kbn],")
			sql.Append(" [T070PodStg].[tax_calc_kbn],")
			sql.Append(" [T070PodStg].[daibiki_sokin_kbn],")
			sql.Append(" [T070PodStg].[kanyusya_nm],")
			sql.Append(" [T070PodStg].[furikae_account1],")
			sql.Append(" [T070PodStg].[furikae_account2],")
			sql.Append(" [T070PodStg].[furikae_account3],")
			sql.Append(" [T070PodStg].[sogo_account1],")
			sql.Append(" [T070PodStg].[sogo_account2],")
			sql.Append(" [T070PodStg].[sogo_account3],")
			sql.Append(" [T070PodStg].[daibiki_matome_id],")
			sql.Append(" [T070PodStg].[daibiki_matome_user_cd],")
			sql.Append(" [T070PodStg].[daibiki_matome_pass],")
			sql.Append(" [T070PodStg].[daibiki_matome_kyoku_cd],")
			sql.Append(" [T070PodStg].[dt_use_kbn],")
			sql.Append(" [T070PodStg].[dt_cm_data],")
			sql.Append(" [T070PodStg].[dt_print_order_no_kbn],")
			sql.Append(" [T070PodStg].[del_kbn],")
			sql.Append(" [T070PodStg].[toroku_ymd],")
			sql.Append(" [T070PodStg].[koshin_ymd],")
			sql.Append(" [T070PodStg].[koshin_login_group_id],")
			sql.Append(" [T070PodStg].[koshin_login_user_id],")
			sql.Append(" [T070PodStg].[matome_use],")
			sql.Append(" [T070PodStg].[matome_tax_kbn],")
			sql.Append(" [T070PodStg].[matome_tax_calc_kbn],")
			sql.Append(" [T070PodStg].[hasso_kbn],")
			sql.Append(" [T070PodStg].[cal_zip],")
			sql.Append(" [T070PodStg].[shop_nm],")
			sql.Append(" [T070PodStg].[unchin_print_kbn],")
			sql.Append(" [T070PodStg].[nouhin_kbn],")
			sql.Append(" [T070PodStg].[specal_unchin_kbn],")
			sql.Append(" [T070PodStg].[customer_no],")
			sql.Append(" [T070PodStg].[accept_no],")
			sql.Append(" [T070PodStg].[accept_name],")
			sql.Append(" [T070PodStg].[another_shop_kbn],")
			sql.Append(" [T070PodStg].[another_shop_nm]")
#Region "2014.07.16 カンパニー項目追加"
			sql.Append(" ,[T070PodStg].[kanyusha_kn1]")
			sql.Append(" ,[T070PodStg].[kanyusha_kn2]")
			sql.Append(" ,[T070PodStg].[sokin_kbn]")
			sql.Append(" ,[T070PodStg].[kinyukikan_cd]")
			sql.Append(" ,[T070PodStg].[kinyukikan_nm]")
			sql.Append(" ,[T070PodStg].[kinyukikan_sbt]")
			sql.Append(" ,[T070PodStg].[bank_account_sbt]")
			sql.Append(" ,[T070PodStg].[bank_account]")
			sql.Append(" ,[T070PodStg].[shiten_cd]")
			sql.Append(" ,[T070PodStg].[shiten_nm]")
#End Region
			sql.Append(" From")
			sql.Append(" [T070PodStg]")
			sql.Append(" Where")
			sql.Append(" [T070PodStg].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
			sql.Append(" [T070PodStg].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
			sql.Append(" [T070PodStg].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id) & " AND")
			' The IS NULL branch is needed because in SQL a comparison of NULL with '1' is not
			' true, so rows with no del_kbn would otherwise be left out of the copy.
			sql.Append(" ([T070PodStg].[del_kbn] IS NULL OR ")
			sql.Append("  [T070PodStg].[del_kbn] <> '1')")


			ret = Me.ccDbtool.SqlExecuteNoQuery(sql.ToString)
			If ret <= DB_NG Then
				ret = DB_NG
				Exit Try
			End If
			If ret >= DB_OK Then
				ret = DB_OK
				Exit Try
			End If
			ret = DB_ERROR
			Exit Try
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5184")
			ret = DB_NG
		Finally
		End Try
		Return (ret)
	End Function

	''' <summary>
	''' Inserts one row built from the current field values. Cut_Type_Conv runs first so both dates
	''' hold text DateTime could parse, which also overwrites s_toroku_ymd and s_koshin_ymd on this
	''' object. Success and failure codes are folded as in Delete, but an exception gives DB_ERROR.
	''' </summary>
	Public Function T070PodStg_Insert() As Integer
		Dim ret As Integer
		Dim sql As New Text.StringBuilder

		Try
			ret = DB_ERROR
			Call Cut_Type_Conv()
			sql.Length = 0
			sql.Append("Insert into [T070PodStg] ")
			sql.Append(" (")
			sql.Append(" [com_member_id],")
			sql.Append(" [com_pc_id],")
			sql.Append(" [login_group_id],")
			sql.Append(" [login_user_id],")
			sql.Append(" [tax_kbn],")
			sql.Append(" [tax_calc_kbn],")
			sql.Append(" [daibiki_sokin_kbn],")
			sql.Append(" [kanyusya_nm],")
			sql.Append(" [furikae_account1],")
			sql.Append(" [furikae_account2],")
			sql.Append(" [furikae_account3],")
			sql.Append(" [sogo_account1],")
			sql.Append(" [sogo_account2],")
			sql.Append(" [sogo_account3],")
			sql.Append(" [daibiki_matome_id],")
			sql.Append(" [daibiki_matome_user_cd],")
			sql.Append(" [daibiki_matome_pass],")
			sql.Append(" [daibiki_matome_kyoku_cd],")
			sql.Append(" [dt_use_kbn],")
			sql.Append(" [dt_cm_data],")
			sql.Append(" [dt_print_order_no_kbn],")
			sql.Append(" [del_kbn],")
			sql.Append(" [toroku_ymd],")
			sql.Append(" [koshin_ymd],")
			sql.Append(" [koshin_login_group_id],")
			sql.Append(" [koshin_login_user_id],")
			sql.Append(" [matome_use],")
			sql.Append(" [matome_tax_kbn],")
			sql.Append(" [matome_tax_calc_kbn],")
			sql.Append(" [hasso_kbn],")
			sql.Append(" [cal_zip],")
			sql.Append(" [shop_nm],")
			sql.Append(" [unchin_print_kbn],")
			sql.Append(" [nouhin_kbn],")
			sql.Append(" [specal_unchin_kbn],")
			sql.Append(" [customer_no],")
			sql.Append(" [accept_no],")
			sql.Append(" [accept_name],")
			sql.Append(" [another_shop_kbn],")
			sql.Append(" [another_shop_nm]")
#Region "2014.07.16 カンパニー項目追加"
			sql.Append(" ,[kanyusha_kn1]")
			sql.Append(" ,[kanyusha_kn2]")
			sql.Append(" ,[sokin_kbn]")
			sql.Append(" ,[kinyukikan_cd]")
			sql.Append(" ,[kinyukikan_nm]")
			sql.Append(" ,[kinyukikan_sbt]")
			sql.Append(" ,[bank_account_sbt]")
			sql.Append(" ,[bank_account]")
			sql.Append(" ,[shiten_cd]")
			sql.Append(" ,[shiten_nm]")
#End Region
			sql.Append(" )")

			sql.Append(" values")
			sql.Append(" (")
			' Values are listed in the same order as the column list above; a column added there
			' needs its value added at the matching position here.
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_com_member_id) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " ,")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_login_group_id) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_login_user_id) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_tax_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_tax_calc_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_daibiki_sokin_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_kanyusya_nm) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_furikae_account1) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_furikae_account2) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_furikae_account3) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_sogo_account1) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_sogo_account2) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_sogo_account3) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_daibiki_matome_id) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_daibiki_matome_user_cd) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_daibiki_matome_pass) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_daibiki_matome_kyoku_cd) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_dt_use_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_dt_cm_data) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_dt_print_order_no_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_del_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_ymd) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_koshin_login_user_id) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_matome_use) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_matome_tax_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_matome_tax_calc_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_hasso_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_cal_zip) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_shop_nm) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_unchin_print_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_nouhin_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_specal_unchin_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_customer_no) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_accept_no) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_accept_name) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_another_shop_kbn) & ",")
			sql.Append(" " & SqlHelper.GetSqlCharForString(s_another_shop_nm))
#Region "2014.07.16 カンパニー項目追加"
			' Each value starts with its own comma because s_another_shop_nm above is appended
			' without a trailing one.
			sql.Append("," & SqlHelper.GetSqlCharForString(s_kanyusha_kn1) & " ")
			sql.Append("," & SqlHelper.GetSqlCharForString(s_kanyusha_kn2) & " ")
			sql.Append("," & SqlHelper.GetSqlCharForString(s_sokin_kbn) & " ")
			sql.Append("," & SqlHelper.GetSqlCharForString(s_kinyukikan_cd) & " ")
			sql.Append("," & SqlHelper.GetSqlCharForString(s_kinyukikan_nm) & " ")
			sql.Append("," & SqlHelper.GetSqlCharForString(s_kinyukikan_sbt) & " ")
			sql.Append("," & SqlHelper.GetSqlCharForString(s_bank_account_sbt) & " ")
			sql.Append("," & SqlHelper.GetSqlCharForString(s_bank_account) & " ")
			sql.Append("," & SqlHelper.GetSqlCharForString(s_shiten_cd) & " ")
			sql.Append("," & SqlHelper.GetSqlCharForString(s_shiten_nm) & " ")
#End Region

			sql.Append(" )")

			ret = Me.ccDbtool.SqlExecuteNoQuery(sql.ToString)
			If ret <= DB_NG Then
				ret = DB_NG
				Exit Try
			End If
			If ret >= DB_OK Then
				ret = DB_OK
				Exit Try
			End If
			ret = DB_ERROR
			Exit Try
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5185")
			ret = DB_ERROR
		Finally
		End Try
		Return (ret)
	End Function

	''' <summary>
	''' Overwrites every non-key column of the rows matching the three key fields, including
	''' toroku_ymd and del_kbn. To change a few columns safely, load the row first with
	''' T070PodStg_Select_key and T070PodStg_Get, change the fields, then call this; otherwise the
	''' other columns receive whatever the fields hold. Exceptions give DB_ERROR.
	''' </summary>
	Public Function T070PodStg_Update() As Integer
		Dim ret As Integer
		Dim sql As New Text.StringBuilder

		Try
			ret = DB_ERROR
			Call Cut_Type_Conv()
			sql.Length = 0
			sql.Append("Update [T070PodStg] ")

			sql.Append(" Set")
			' login_group_id is outside the key, so it is the one id column that an update can
			' change; com_member_id, com_pc_id and login_user_id only appear in the WHERE clause.
			sql.Append(" [login_group_id] = " & SqlHelper.GetSqlCharForString(s_login_group_id) & " ,")
			sql.Append(" [tax_kbn] = " & SqlHelper.GetSqlCharForString(s_tax_kbn) & ",")
			sql.Append(" [tax_calc_kbn] = " & SqlHelper.GetSqlCharForString(s_tax_calc_kbn) & ",")
			sql.Append(" [daibiki_sokin_kbn] = " & SqlHelper.GetSqlCharForString(s_daibiki_sokin_kbn) & ",")
			sql.Append(" [kanyusya_nm] = " & SqlHelper.GetSqlCharForString(s_kanyusya_nm) & ",")
			sql.Append(" [furikae_account1] = " & SqlHelper.GetSqlCharForString(s_furikae_account1) & ",")
			sql.Append(" [furikae_account2] = " & SqlHelper.GetSqlCharForString(s_furikae_account2) & ",")
			sql.Append(" [furikae_account3] = " & SqlHelper.GetSqlCharForString(s_furikae_account3) & ",")
			sql.Append(" [sogo_account1] = " & SqlHelper.GetSqlCharForString(s_sogo_account1) & ",")
			sql.Append(" [sogo_account2] = " & SqlHelper.GetSqlCharForString(s_sogo_account2) & ",")
			sql.Append(" [sogo_account3] = " & SqlHelper.GetSqlCharForString(s_sogo_account3) & ",")
			sql.Append(" [daibiki_matome_id] = " & SqlHelper.GetSqlCharForString(s_daibiki_matome_id) & ",")
			sql.Append(" [daibiki_matome_user_cd] = " & SqlHelper.GetSqlCharForString(s_daibiki_matome_user_cd) & ",")
			sql.Append(" [daibiki_matome_pass] = " & SqlHelper.GetSqlCharForString(s_daibiki_matome_pass) & ",")
			sql.Append(" [daibiki_matome_kyoku_cd] = " & SqlHelper.GetSqlCharForString(s_daibiki_matome_kyoku_cd) & ",")
			sql.Append(" [dt_use_kbn] = " & SqlHelper.GetSqlCharForString(s_dt_use_kbn) & ",")
			sql.Append(" [dt_cm_data] = " & SqlHelper.GetSqlCharForString(s_dt_cm_data) & ",")
			sql.Append(" [dt_print_order_no_kbn] = " & SqlHelper.GetSqlCharForString(s_dt_print_order_no_kbn) & ",")
			sql.Append(" [del_kbn] = " & SqlHelper.GetSqlCharForString(s_del_kbn) & ",")
			sql.Append(" [toroku_ymd] = " & SqlHelper.GetSqlCharForString(s_toroku_ymd) & ",")
			sql.Append(" [koshin_ymd] = " & SqlHelper.GetSqlCharForString(s_koshin_ymd) & ",")
			sql.Append(" [koshin_login_group_id] = " & SqlHelper.GetSqlCharForString(s_koshin_login_group_id) & ",")
			sql.Append(" [koshin_login_user_id] = " & SqlHelper.GetSqlCharForString(s_koshin_login_user_id) & ",")
			sql.Append(" [matome_use] = " & SqlHelper.GetSqlCharForString(s_matome_use) & ",")
			sql.Append(" [matome_tax_kbn] = " & SqlHelper.GetSqlCharForString(s_matome_tax_kbn) & ",")
			sql.Append(" [matome_tax_calc_kbn] = " & SqlHelper.GetSqlCharForString(s_matome_tax_calc_kbn) & ",")
			sql.Append(" [hasso_kbn] = " & SqlHelper.GetSqlCharForString(s_hasso_kbn) & ",")
			sql.Append(" [cal_zip] = " & SqlHelper.GetSqlCharForString(s_cal_zip) & ",")
			sql.Append(" [shop_nm] = " & SqlHelper.GetSqlCharForString(s_shop_nm) & ",")
			sql.Append(" [unchin_print_kbn] = " & SqlHelper.GetSqlCharForString(s_unchin_print_kbn) & ",")
			sql.Append(" [nouhin_kbn] = " & SqlHelper.GetSqlCharForString(s_nouhin_kbn) & ",")
			sql.Append(" [specal_unchin_kbn] = " & SqlHelper.GetSqlCharForString(s_specal_unchin_kbn) & ",")
			sql.Append(" [customer_no] = " & SqlHelper.GetSqlCharForString(s_customer_no) & ",")
			sql.Append(" [accept_no] = " & SqlHelper.GetSqlCharForString(s_accept_no) & ",")
			sql.Append(" [accept_name] = " & SqlHelper.GetSqlCharForString(s_accept_name) & ",")
			sql.Append(" [another_shop_kbn] = " & SqlHelper.GetSqlCharForString(s_another_shop_kbn) & ",")
			sql.Append(" [another_shop_nm] = " & SqlHelper.GetSqlCharForString(s_another_shop_nm))
#Region "2014.07.16 カンパニー項目追加"
			sql.Append(" ,[kanyusha_kn1] = " & SqlHelper.GetSqlCharForString(s_kanyusha_kn1))
			sql.Append(" ,[kanyusha_kn2] = " & SqlHelper.GetSqlCharForString(s_kanyusha_kn2))
			sql.Append(" ,[sokin_kbn] = " & SqlHelper.GetSqlCharForString(s_sokin_kbn))
			sql.Append(" ,[kinyukikan_cd] = " & SqlHelper.GetSqlCharForString(s_kinyukikan_cd))
			sql.Append(" ,[kinyukikan_nm] = " & SqlHelper.GetSqlCharForString(s_kinyukikan_nm))
			sql.Append(" ,[kinyukikan_sbt] = " & SqlHelper.GetSqlCharForString(s_kinyukikan_sbt))
			sql.Append(" ,[bank_account_sbt] = " & SqlHelper.GetSqlCharForString(s_bank_account_sbt))
			sql.Append(" ,[bank_account] = " & SqlHelper.GetSqlCharForString(s_bank_account))
			sql.Append(" ,[shiten_cd] = " & SqlHelper.GetSqlCharForString(s_shiten_cd))
			sql.Append(" ,[shiten_nm] = " & SqlHelper.GetSqlCharForString(s_shiten_nm))
#End Region
			sql.Append(" Where")
			sql.Append(" [T070PodStg].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
			sql.Append(" [T070PodStg].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
			sql.Append(" [T070PodStg].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))

			ret = Me.ccDbtool.SqlExecuteNoQuery(sql.ToString)
			If ret <= DB_NG Then
				ret = DB_NG
				Exit Try
			End If
			If ret >= DB_OK Then
				ret = DB_OK
				Exit Try
			End If
			ret = DB_ERROR
			Exit Try
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5186")
			ret = DB_ERROR
		Finally
		End Try
		Return (ret)
	End Function

	''' <summary>
	''' Working values for Cut_Type_Conv; they are kept as fields but only read inside that method.
	''' </summary>
	Private dt_toroku_ymd As New DateTime
	Private dt_koshin_ymd As New DateTime

	''' <summary>
	''' Each date string goes through DateTime.TryParse with the current culture; when parsing fails
	''' the current time is used instead, and the field is rewritten with DateTime.ToString.
	''' Example: after Clear, s_toroku_ymd is "", TryParse fails, and the field becomes
	''' DateTime.Now.ToString(), so an insert straight after Clear stamps both dates with the
	''' current time. A parseable date keeps its value but is reformatted in the machine's current
	''' culture.
	''' </summary>
	Public Sub Cut_Type_Conv()
		Try
			If DateTime.TryParse(Me.s_toroku_ymd, dt_toroku_ymd) = False Then
				dt_toroku_ymd = DateTime.Now
			End If
			' Writing back into the public field means callers see the rewritten text after Insert
			' or Update returns, not the text they set.
			Me.s_toroku_ymd = dt_toroku_ymd.ToString
			If DateTime.TryParse(Me.s_koshin_ymd, dt_koshin_ymd) = False Then
				dt_koshin_ymd = DateTime.Now
			End If
			Me.s_koshin_ymd = dt_koshin_ymd.ToString
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5187")
		Finally
		End Try
	End Sub

	''' <summary>
	''' Existence check by key that fetches only the three key columns. A positive count is returned
	''' as is; an empty result falls through to DB_ERROR, the same code used for other unexpected
	''' results, and a helper failure gives DB_NG. s_Col_type is not refreshed here, and the
	''' three-column table it fills does not suit T070PodStg_Get.
	''' </summary>
	Public Function T070PodStg_Select_key_check(ByRef dt_P_T070PodStg As DataTable) As Integer
		Dim ret As Integer
		Dim sql As New Text.StringBuilder
		Dim record_cnt As Integer

		record_cnt = 0
		Try
			ret = DB_ERROR
			sql.Length = 0
			sql.Append("Select ")
			sql.Append(" [T070PodStg].[com_member_id],")
			sql.Append(" [T070PodStg].[com_pc_id],")
			sql.Append(" [T070PodStg].[login_user_id]")
			sql.Append(" From")
			sql.Append(" [T070PodStg]")
			sql.Append(" Where")
			sql.Append(" [T070PodStg].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
			sql.Append(" [T070PodStg].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
			sql.Append(" [T070PodStg].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
			record_cnt = ccDbtool.SqlSelect(sql.ToString, dt_P_T070PodStg)
			If record_cnt <= DB_NG Then
				ret = DB_NG
				Exit Try
			End If
			' A count of zero, or any other non-positive value above DB_NG, is not treated as
			' success.
			If record_cnt > 0 Then
				ret = record_cnt
				Exit Try
			End If
			ret = DB_ERROR
			Exit Try
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5188")
			ret = DB_NG
		Finally
		End Try
		Return (ret)
	End Function

	''' <summary>
	''' Full-row select by key into the caller's DataTable; returns the row count on success, DB_NG
	''' when the helper reports failure, and DB_ERROR when no row matches or an exception occurs. On
	''' success it also records column types for T070PodStg_Get.
	''' </summary>
	Public Function T070PodStg_Select_key(ByRef dt_P_T070PodStg As DataTable) As Integer
		Dim ret As Integer
		Dim sql As New Text.StringBuilder
		Dim record_cnt As Integer

		record_cnt = 0
		Try
			ret = DB_ERROR
			sql.Length = 0
			' The order of this list is the index mapping used by Cut_All_String: com_member_id is
			' column 0, another_shop_nm is column 39 and shiten_nm is column 49.
			sql.Append("Select ")
			sql.Append(" [T070PodStg].[com_member_id],")
			sql.Append(" [T070PodStg].[com_pc_id],")
			sql.Append(" [T070PodStg].[login_group_id],")
			sql.Append(" [T070PodStg].[login_user_id],")
			sql.Append(" [T070PodStg].[tax_kbn],")
			sql.Append(" [T070PodStg].[tax_calc_kbn],")
			sql.Append(" [T070PodStg].[daibiki_sokin_kbn],")
			sql.Append(" [T070PodStg].[kanyusya_nm],")
			sql.Append(" [T070PodStg].[furikae_account1],")
			sql.Append(" [T070PodStg].[furikae_account2],")
			sql.Append(" [T070PodStg].[furikae_account3],")
			sql.Append(" [T070PodStg].[sogo_account1],")
			sql.Append(" [T070PodStg].[sogo_account2],")
			sql.Append(" [T070PodStg].[sogo_account3],")
			sql.Append(" [T070PodStg].[daibiki_matome_id],")
			sql.Append(" [T070PodStg].[daibiki_matome_user_cd],")
			sql.Append(" [T070PodStg].[daibiki_matome_pass],")
			sql.Append(" [T070PodStg].[daibiki_matome_kyoku_cd],")
			sql.Append(" [T070PodStg].[dt_use_kbn],")
			sql.Append(" [T070PodStg].[dt_cm_data],")
			sql.Append(" [T070PodStg].[dt_print_order_no_kbn],")
			sql.Append(" [T070PodStg].[del_kbn],")
			sql.Append(" [T070PodStg].[toroku_ymd],")
			sql.Append(" [T070PodStg].[koshin_ymd],")
			sql.Append(" [T070PodStg].[koshin_login_group_id],")
			sql.Append(" [T070PodStg].[koshin_login_user_id],")
			sql.Append(" [T070PodStg].[matome_use],")
			sql.Append(" [T070PodStg].[matome_tax_kbn],")
			sql.Append(" [T070PodStg].[matome_tax_calc_kbn],")
			sql.Append(" [T070PodStg].[hasso_kbn],")
			sql.Append(" [T070PodStg].[cal_zip],")
			sql.Append(" [T070PodStg].[shop_nm],")
			sql.Append(" [T070PodStg].[unchin_print_kbn],")
			sql.Append(" [T070PodStg].[nouhin_kbn],")
			sql.Append(" [T070PodStg].[specal_unchin_kbn],")
			sql.Append(" [T070PodStg].[customer_no],")
			sql.Append(" [T070PodStg].[accept_no],")
			sql.Append(" [T070PodStg].[accept_name],")
			sql.Append(" [T070PodStg].[another_shop_kbn],")
			sql.Append(" [T070PodStg].[another_shop_nm]")
#Region "2014.07.16 カンパニー項目追加"
			sql.Append(" ,[T070PodStg].[kanyusha_kn1]")
			sql.Append(" ,[T070PodStg].[kanyusha_kn2]")
			sql.Append(" ,[T070PodStg].[sokin_kbn]")
			sql.Append(" ,[T070PodStg].[kinyukikan_cd]")
			sql.Append(" ,[T070PodStg].[kinyukikan_nm]")
			sql.Append(" ,[T070PodStg].[kinyukikan_sbt]")
			sql.Append(" ,[T070PodStg].[bank_account_sbt]")
			sql.Append(" ,[T070PodStg].[bank_account]")
			sql.Append(" ,[T070PodStg].[shiten_cd]")
			sql.Append(" ,[T070PodStg].[shiten_nm]")
#End Region
			sql.Append(" From")
			sql.Append(" [T070PodStg]")
			sql.Append(" Where")
			sql.Append(" [T070PodStg].[com_member_id] = " & SqlHelper.GetSqlCharForString(s_com_member_id) & " AND")
			sql.Append(" [T070PodStg].[com_pc_id] = " & SqlHelper.GetSqlCharForString(s_com_pc_id) & " AND")
			sql.Append(" [T070PodStg].[login_user_id] = " & SqlHelper.GetSqlCharForString(s_login_user_id))
			record_cnt = ccDbtool.SqlSelect(sql.ToString, dt_P_T070PodStg)
			If record_cnt <= DB_NG Then
				ret = DB_NG
				Exit Try
			End If
			If record_cnt > 0 Then
				' Column types are captured only when rows came back, so an empty result leaves
				' s_Col_type as the previous successful call set it.
				Call Cut_Col_type(dt_P_T070PodStg)
				ret = record_cnt
				Exit Try
			End If
			ret = DB_ERROR
			Exit Try
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5189")
			ret = DB_ERROR
		Finally
		End Try
		Return (ret)
	End Function

	''' <summary>
	''' VB ReDim takes an upper bound, so the array gets Columns.Count + 1 slots; with the 50
	''' columns of T070PodStg_Select_key that is indices 0 to 50. A table with no columns still gets
	''' a one-slot array so s_Col_type is never left as Nothing after this runs.
	''' </summary>
	Private Sub Cut_Col_type(ByRef dt_P_T070PodStg As DataTable)
		Try
			If dt_P_T070PodStg.Columns.Count <= 0 Then
				'取得列がない場合
				ReDim s_Col_type(0)
			Else
				ReDim s_Col_type(dt_P_T070PodStg.Columns.Count)
				Call ccDbtool.Cut_Col_Type(dt_P_T070PodStg, Me.s_Col_type)
			End If
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5190")
		End Try
	End Sub

	''' <summary>
	''' Copies row i_P_row of a table filled by T070PodStg_Select_key into the fields, returning 0
	''' on success and -1 on failure; the table and s_Col_type must come from the same select so
	''' columns and types line up.
	''' </summary>
	Public Function T070PodStg_Get(ByRef dt_P_T070PodStg As DataTable, ByVal i_P_row As Integer) As Integer
		Dim ret As Integer = 0
		Try
			ret = Cut_All_String(dt_P_T070PodStg, i_P_row)
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5191")
			ret = -1
		Finally
		End Try
		Return (ret)
	End Function

	''' <summary>
	''' ccDbtool.Cut_All_String turns the chosen row into strings in Col_val using the recorded
	''' column types, and each string is then assigned to its field by fixed position.
	''' </summary>
	Private Function Cut_All_String(ByRef dt_P_T070PodStg As DataTable, ByVal i_P_row As Integer) As Integer
		Dim ret As Integer = 0
		Dim Col_val() As String
		Try
			' A table without columns, or a row index above Rows.Count, returns -1 before any
			' field is touched.
			If dt_P_T070PodStg.Columns.Count <= 0 OrElse _
			   dt_P_T070PodStg.Rows.Count < i_P_row Then
				ret = -1
				Exit Try
			Else
				' Sized like s_Col_type, Columns.Count + 1 slots; for the 50 selected columns only
				' indices 0 to 49 are read below.
				ReDim Col_val(dt_P_T070PodStg.Columns.Count)
				Call ccDbtool.Cut_All_String(dt_P_T070PodStg, Me.s_Col_type, i_P_row, Col_val)

				' These indexes assume the 50-column list of T070PodStg_Select_key; with a
				' narrower table an index past the end raises an exception, which ends in the
				' catch below after the earlier fields were already overwritten.
				s_com_member_id = Col_val(0)
				s_com_pc_id = Col_val(1)
				s_login_group_id = Col_val(2)
				s_login_user_id = Col_val(3)
				s_tax_kbn = Col_val(4)
				s_tax_calc_kbn = Col_val(5)
				s_daibiki_sokin_kbn = Col_val(6)
				s_kanyusya_nm = Col_val(7)
				s_furikae_account1 = Col_val(8)
				s_furikae_account2 = Col_val(9)
				s_furikae_account3 = Col_val(10)
				s_sogo_account1 = Col_val(11)
				s_sogo_account2 = Col_val(12)
				s_sogo_account3 = Col_val(13)
				s_daibiki_matome_id = Col_val(14)
				s_daibiki_matome_user_cd = Col_val(15)
				s_daibiki_matome_pass = Col_val(16)
				s_daibiki_matome_kyoku_cd = Col_val(17)
				s_dt_use_kbn = Col_val(18)
				s_dt_cm_data = Col_val(19)
				s_dt_print_order_no_kbn = Col_val(20)
				s_del_kbn = Col_val(21)
				s_toroku_ymd = Col_val(22)
				s_koshin_ymd = Col_val(23)
				s_koshin_login_group_id = Col_val(24)
				s_koshin_login_user_id = Col_val(25)
				s_matome_use = Col_val(26)
				s_matome_tax_kbn = Col_val(27)
				s_matome_tax_calc_kbn = Col_val(28)
				s_hasso_kbn = Col_val(29)
				s_cal_zip = Col_val(30)
				s_shop_nm = Col_val(31)
				s_unchin_print_kbn = Col_val(32)
				s_nouhin_kbn = Col_val(33)
				s_specal_unchin_kbn = Col_val(34)
				s_customer_no = Col_val(35)
				s_accept_no = Col_val(36)
				s_accept_name = Col_val(37)
				s_another_shop_kbn = Col_val(38)
				s_another_shop_nm = Col_val(39)
#Region "2014.07.16 カンパニー項目追加"
				s_kanyusha_kn1 = Col_val(40)
				s_kanyusha_kn2 = Col_val(41)
				s_sokin_kbn = Col_val(42)
				s_kinyukikan_cd = Col_val(43)
				s_kinyukikan_nm = Col_val(44)
				s_kinyukikan_sbt = Col_val(45)
				s_bank_account_sbt = Col_val(46)
				s_bank_account = Col_val(47)
				s_shiten_cd = Col_val(48)
				s_shiten_nm = Col_val(49)
#End Region
				ret = 0
				Exit Try
			End If
		Catch ex As Exception
			' On this path the function returns -1, but any fields assigned before the failure
			' keep their new values, so the object may hold a partly copied row.
			MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生5192")
			ret = -1
		Finally
		End Try
		Return (ret)
	End Function
End Class
