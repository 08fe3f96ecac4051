' Holds one record as 90 public string fields and converts it to and from a single quoted CSV
' line. Cut_Csv splits a line through the shared DBTOOL object and copies items 0 to 89 into the
' fields by position. Cat_Csv writes the same fields back out in the same order, so the two
' methods must keep identical field positions. Clear resets every field to an empty string, and
' Check hands selected fields with a length limit to the DBTOOL helper. Every method catches any
' exception itself, shows its message in a titled message box and returns normally, so callers
' receive no error signal.
Option Strict Off
Option Explicit On

Public Class TBL_TELMEVEX_USER_Class
    ''' <summary>
    ''' DBTOOL helper shared with the caller. Check and Cut_Csv depend on it, while Clear and
    ''' Cat_Csv never touch it. It stays Nothing until the constructor sets it.
    ''' </summary>
    Dim ccDbtool As DORVETIX.DBTOOL.cDBTOOL = Nothing

    '========================================================================
    'クラス  : 
    'メソッド: New
    '   機能: クラスの初期化
    '   引数: 
    '   戻値: なし
    '   備考:
    '========================================================================
    Public Sub New(ByVal c_P_cDbtool As DORVETIX.DBTOOL.cDBTOOL)
        ' The reference is stored as given, with no Nothing test. A Nothing here only surfaces
        ' later, when Check or Cut_Csv throw a NullReferenceException that their own Catch blocks
        ' turn into a message box.
        Try
            ' Only the reference is kept. The caller still owns the DBTOOL object, and close does
            ' not release it.
            ccDbtool = c_P_cDbtool
        Catch ex As Exception
            ' A plain assignment is not expected to throw, so this handler follows the same
            ' catch-and-show pattern as the other methods rather than handling a known failure.
            MsgBox(ex.Message, , "例外発生5280")
        End Try
    End Sub
    '========================================================================
    'クラス  : 
    'メソッド: close
    '   機能: DB終了処理(なし)
    '   引数: 
    '   戻値: 終了コード
    '========================================================================
    Public Function close() As Integer

        ' The Try block is empty, so nothing can reach this Catch or the message box below, and
        ' close has no side effects.
        Try
        Catch ex As Exception
            MsgBox(ex.Message, , "例外発生5281")
        Finally
        End Try

        ' The return value is always 0 whatever state the object is in, so callers cannot use it
        ' to detect a failure.
        Return 0
    End Function

    '========================================================================
    'クラス  : 
    'メソッド: Clear
    '   機能: メンバー初期化
    '   引数: 
    '   戻値: なし
    '========================================================================
    Public s_moto_kbn As String = Nothing      '元区分
    ''' <summary>
    ''' CSV position 1. When Cut_Csv reads this as Nothing or empty, it replaces this value and
    ''' s_com_pc_id with the values passed in by the caller.
    ''' </summary>
    Public s_com_member_id As String = Nothing      '会社メンバーID
    ''' <summary>
    ''' CSV position 2. Cut_Csv may overwrite it with the caller's value even when the line held a
    ''' value here, because that replacement is triggered only by s_com_member_id being empty.
    ''' </summary>
    Public s_com_pc_id As String = Nothing      'PCID
    ''' <summary>
    ''' CSV position 3, the first of the fields that carry a numbered item comment, running to
    ''' s_EM_LETTER_MEMO_3 at position 83.
    ''' </summary>
    Public s_USER_CODE As String = Nothing     ''項目名:1001 枝番:0
    Public s_USER_NAME As String = Nothing     ''項目名:1002 枝番:0
    Public s_USER_KANA_NAME As String = Nothing      ''項目名:1003 枝番:0
    Public s_USER_POST_NO As String = Nothing      ''項目名:1004 枝番:0
    Public s_USER_ADDRESS As String = Nothing      ''項目名:1005 枝番:0
    Public s_USER_TEL As String = Nothing      ''項目名:1006 枝番:0
    Public s_USER_EMAIL_ADDRESS As String = Nothing      ''項目名:1007 枝番:0
    Public s_NOTICE_H_FLG As String = Nothing      ''項目名:1008 枝番:0
    Public s_NOTICE_E_FLG As String = Nothing     ''項目名:1009 枝番:0
    Public s_EXPORT_FILTER_DEF As String = Nothing      ''項目名:1010 枝番:0
    Public s_EXPORT_POST_CHK As String = Nothing      ''項目名:1011 枝番:0
    Public s_SASI_MODE As String = Nothing      ''項目名:1012 枝番:0
    Public s_POST_EN_FLG As String = Nothing      ''項目名:1013 枝番:0
    Public s_POST_SUB As String = Nothing      ''項目名:1014 枝番:0
    Public s_POST_NAME As String = Nothing      ''項目名:1015 枝番:0
    Public s_OTHER_FLG As String = Nothing     ''項目名:1016 枝番:0
    Public s_OTHER_BRC As String = Nothing      ''項目名:1017 枝番:0
    Public s_CALC_FLG As String = Nothing      ''項目名:1018 枝番:0
    Public s_CALC_PRT_FLG As String = Nothing      ''項目名:1019 枝番:0
    Public s_PAY_FLG As String = Nothing      ''項目名:1020 枝番:0
    Public s_SPECIAL_PRICE As String = Nothing      ''項目名:1021 枝番:0
    Public s_MONEY_MODE As String = Nothing      ''項目名:1022 枝番:0
    Public s_AFTER_ADM_NO As String = Nothing     ''項目名:1023 枝番:0
    Public s_AFTER_ADM_POST As String = Nothing      ''項目名:1024 枝番:0
    Public s_AFTER_ADM_UNIT As String = Nothing     ''項目名:1025 枝番:0
    Public s_AFTER_ADM_TEXT As String = Nothing     ''項目名:1026 枝番:0
    Public s_EXC_FLG As String = Nothing     ''項目名:1027 枝番:0
    Public s_EXC_TAX_ACCT As String = Nothing     ''項目名:1028 枝番:0
    Public s_EXC_TAX_CALC As String = Nothing      ''項目名:1029 枝番:0
    Public s_EXC_P_FLG As String = Nothing      ''項目名:1030 枝番:0
    Public s_EXC_RCV As String = Nothing      ''項目名:1031 枝番:0
    Public s_EXC_ACCOUNT_NAME As String = Nothing      ''項目名:1032 枝番:0
    Public s_EXC_ACCOUNT1 As String = Nothing      ''項目名:1033 枝番:0
    Public s_EXC_ACCOUNT2 As String = Nothing      ''項目名:1034 枝番:0
    Public s_EXC_ACCOUNT3 As String = Nothing      ''項目名:1035 枝番:0
    Public s_EXC_PACCOUNT1 As String = Nothing      ''項目名:1036 枝番:0
    Public s_EXC_PACCOUNT2 As String = Nothing      ''項目名:1037 枝番:0
    Public s_EXC_PACCOUNT3 As String = Nothing      ''項目名:1038 枝番:0
    Public s_EXC_DTS_FLG As String = Nothing      ''項目名:1039 枝番:0
    Public s_EXC_CM_DATA As String = Nothing      ''項目名:1040 枝番:0
    Public s_EXC_ORDER_FLG As String = Nothing      ''項目名:1041 枝番:0
    Public s_EXM_FLG As String = Nothing      ''項目名:1042 枝番:0
    Public s_EXM_ID As String = Nothing      ''項目名:1043 枝番:0
    Public s_EXM_USERCODE As String = Nothing      ''項目名:1044 枝番:0
    Public s_EXM_PASSWORD As String = Nothing      ''項目名:1045 枝番:0
    Public s_EXM_KPLACE As String = Nothing      ''項目名:1046 枝番:0
    Public s_EM_SEND_TO_CMB As String = Nothing      ''項目名:1047 枝番:0
    Public s_EM_SEND_TO_ADR As String = Nothing      ''項目名:1048 枝番:0
    Public s_EM_SEND_CC_CMB As String = Nothing      ''項目名:1049 枝番:0
    Public s_EM_SEND_CC_ADR As String = Nothing      ''項目名:1050 枝番:0
    Public s_EM_SEND_BC_CMB As String = Nothing      ''項目名:1051 枝番:0
    Public s_EM_SEND_BC_ADR As String = Nothing      ''項目名:1052 枝番:0
    Public s_EM_SUBJECT_MEMO_1 As String = Nothing      ''項目名:1053 枝番:0
    Public s_EM_SUBJECT_CBDV_1 As String = Nothing      ''項目名:1054 枝番:0
    Public s_EM_SUBJECT_CBDV_2 As String = Nothing      ''項目名:1055 枝番:0
    Public s_EM_SUBJECT_MEMO_2 As String = Nothing      ''項目名:1056 枝番:0
    Public s_EM_LETTER_MEMO_1 As String = Nothing      ''項目名:1057 枝番:0
    Public s_EM_LETTER_CBDV_1 As String = Nothing      ''項目名:1058 枝番:0
    Public s_EM_LETTER_CBDV_2 As String = Nothing      ''項目名:1059 枝番:0
    Public s_EM_LETTER_MEMO_2 As String = Nothing      ''項目名:1060 枝番:0
    Public s_EM_LETTER_TXT_01 As String = Nothing      ''項目名:1061 枝番:0
    Public s_EM_LETTER_TXT_02 As String = Nothing      ''項目名:1062 枝番:0
    Public s_EM_LETTER_TXT_03 As String = Nothing      ''項目名:1063 枝番:0
    Public s_EM_LETTER_TXT_04 As String = Nothing      ''項目名:1064 枝番:0
    Public s_EM_LETTER_TXT_05 As String = Nothing      ''項目名:1065 枝番:0
    Public s_EM_LETTER_TXT_06 As String = Nothing      ''項目名:1066 枝番:0
    Public s_EM_LETTER_TXT_07 As String = Nothing      ''項目名:1067 枝番:0
    Public s_EM_LETTER_TXT_08 As String = Nothing      ''項目名:1068 枝番:0
    Public s_EM_LETTER_TXT_09 As String = Nothing      ''項目名:1069 枝番:0
    Public s_EM_LETTER_TXT_10 As String = Nothing      ''項目名:1070 枝番:0
    Public s_EM_LETTER_CMB_01 As String = Nothing      ''項目名:1071 枝番:0
    Public s_EM_LETTER_CMB_02 As String = Nothing      ''項目名:1072 枝番:0
    Public s_EM_LETTER_CMB_03 As String = Nothing      ''項目名:1073 枝番:0
    Public s_EM_LETTER_CMB_04 As String = Nothing      ''項目名:1074 枝番:0
    Public s_EM_LETTER_CMB_05 As String = Nothing      ''項目名:1075 枝番:0
    Public s_EM_LETTER_CMB_06 As String = Nothing      ''項目名:1076 枝番:0
    Public s_EM_LETTER_CMB_07 As String = Nothing      ''項目名:1077 枝番:0
    Public s_EM_LETTER_CMB_08 As String = Nothing      ''項目名:1078 枝番:0
    Public s_EM_LETTER_CMB_09 As String = Nothing      ''項目名:1079 枝番:0
    Public s_EM_LETTER_CMB_10 As String = Nothing      ''項目名:1080 枝番:0
    ''' <summary>
    ''' CSV position 83. It is one of only three fields, with s_EM_LETTER_MEMO_1 and
    ''' s_EM_LETTER_MEMO_2, that Check passes to Check_String_memo instead of Check_String.
    ''' </summary>
    Public s_EM_LETTER_MEMO_3 As String = Nothing      ''項目名:10201 枝番:0
    ''' <summary>
    ''' Dates are held as plain strings. No method in this class parses or formats them, so they go
    ''' into and out of the CSV line exactly as stored.
    ''' </summary>
    Public s_DATE_INSERT As String = Nothing      '登録日
    Public s_DATE_UPDATE As String = Nothing      '更新日
    Public s_KB_DV_TIME As String = Nothing      '区分使用時間
    ''' <summary>
    ''' Positions 87 to 89 are this field and the two below it. They are the last three values
    ''' written by Cat_Csv and the last three indexes read by Cut_Csv.
    ''' </summary>
    Public s_SPECIAL_MAIL As String = Nothing
    Public s_FARE_YOUPACK_FLG As String = Nothing
    Public s_FARE_YOUMAIL_FLG As String = Nothing
    ''' <summary>
    ''' Sets every field to an empty string rather than Nothing. Cat_Csv and the member ID test in
    ''' Cut_Csv treat the two the same, but code elsewhere that compares a field with Nothing
    ''' directly would see a difference after Clear.
    ''' </summary>
    Public Sub Clear()
        Try
            ' The assignments follow the same field order as the CSV layout, so the list can be
            ' checked against Cat_Csv and Cut_Csv when fields change.
            s_moto_kbn = ""
            s_com_member_id = ""
            s_com_pc_id = ""
            s_USER_CODE = ""
            s_USER_NAME = ""
            s_USER_KANA_NAME = ""
            s_USER_POST_NO = ""
            s_USER_ADDRESS = ""
            s_USER_TEL = ""
            s_USER_EMAIL_ADDRESS = ""
            s_NOTICE_H_FLG = ""
            s_NOTICE_E_FLG = ""
            s_EXPORT_FILTER_DEF = ""
            s_EXPORT_POST_CHK = ""
            s_SASI_MODE = ""
            s_POST_EN_FLG = ""
            s_POST_SUB = ""
            s_POST_NAME = ""
            s_OTHER_FLG = ""
            s_OTHER_BRC = ""
            s_CALC_FLG = ""
            s_CALC_PRT_FLG = ""
            s_PAY_FLG = ""
            s_SPECIAL_PRICE = ""
            s_MONEY_MODE = ""
            s_AFTER_ADM_NO = ""
            s_AFTER_ADM_POST = ""
            s_AFTER_ADM_UNIT = ""
            s_AFTER_ADM_TEXT = ""
            s_EXC_FLG = ""
            s_EXC_TAX_ACCT = ""
            s_EXC_TAX_CALC = ""
            s_EXC_P_FLG = ""
            s_EXC_RCV = ""
            s_EXC_ACCOUNT_NAME = ""
            s_EXC_ACCOUNT1 = ""
            s_EXC_ACCOUNT2 = ""
            s_EXC_ACCOUNT3 = ""
            s_EXC_PACCOUNT1 = ""
            s_EXC_PACCOUNT2 = ""
            s_EXC_PACCOUNT3 = ""
            s_EXC_DTS_FLG = ""
            s_EXC_CM_DATA = ""
            s_EXC_ORDER_FLG = ""
            s_EXM_FLG = ""
            s_EXM_ID = ""
            s_EXM_USERCODE = ""
            s_EXM_PASSWORD = ""
            s_EXM_KPLACE = ""
            s_EM_SEND_TO_CMB = ""
            s_EM_SEND_TO_ADR = ""
            s_EM_SEND_CC_CMB = ""
            s_EM_SEND_CC_ADR = ""
            s_EM_SEND_BC_CMB = ""
            s_EM_SEND_BC_ADR = ""
            s_EM_SUBJECT_MEMO_1 = ""
            s_EM_SUBJECT_CBDV_1 = ""
            s_EM_SUBJECT_CBDV_2 = ""
            s_EM_SUBJECT_MEMO_2 = ""
            s_EM_LETTER_MEMO_1 = ""
            s_EM_LETTER_CBDV_1 = ""
            s_EM_LETTER_CBDV_2 = ""
            s_EM_LETTER_MEMO_2 = ""
            s_EM_LETTER_TXT_01 = ""
            s_EM_LETTER_TXT_02 = ""
            s_EM_LETTER_TXT_03 = ""
            s_EM_LETTER_TXT_04 = ""
            s_EM_LETTER_TXT_05 = ""
            s_EM_LETTER_TXT_06 = ""
            s_EM_LETTER_TXT_07 = ""
            s_EM_LETTER_TXT_08 = ""
            s_EM_LETTER_TXT_09 = ""
            s_EM_LETTER_TXT_10 = ""
            s_EM_LETTER_CMB_01 = ""
            s_EM_LETTER_CMB_02 = ""
            s_EM_LETTER_CMB_03 = ""
            s_EM_LETTER_CMB_04 = ""
            s_EM_LETTER_CMB_05 = ""
            s_EM_LETTER_CMB_06 = ""
            s_EM_LETTER_CMB_07 = ""
            s_EM_LETTER_CMB_08 = ""
            s_EM_LETTER_CMB_09 = ""
            s_EM_LETTER_CMB_10 = ""
            s_EM_LETTER_MEMO_3 = ""
            s_DATE_INSERT = ""
            s_DATE_UPDATE = ""
            s_KB_DV_TIME = ""
            s_SPECIAL_MAIL = ""
            s_FARE_YOUPACK_FLG = ""
            ' Last field of the record, position 89. A field added after it must also be reset
            ' here, or it keeps its previous value across Clear.
            s_FARE_YOUMAIL_FLG = ""
        Catch ex As Exception
            ' An exception partway through would leave the earlier fields empty and the later ones
            ' unchanged. The message box is the only report of that.
            MsgBox(ex.Message, , "例外発生5282")
        End Try
    End Sub

    '========================================================================
    'クラス  : 
    'メソッド: Check
    '   機能: 文字数チェック
    '   引数: 
    '   戻値: なし
    '========================================================================
    Public Sub Check()
        ' Passes 44 of the 90 fields to the DBTOOL checks, each with its own limit. All other
        ' fields, including codes, flags, dates and the three position 0 to 2 fields, get no
        ' length check here. What happens to a value over its limit is decided by Check_String and
        ' Check_String_memo, not by this method.
        Try
            ' Limits in this method are 50, 60, 75, 25, 256 and 512. For example, s_USER_NAME is
            ' checked against 50 and s_USER_KANA_NAME against 60.
            ccDbtool.Check_String(s_USER_NAME, 50)
            ccDbtool.Check_String(s_USER_KANA_NAME, 60)
            ' The address gets the largest Check_String limit among the user fields, 75, compared
            ' with 50 for name and email.
            ccDbtool.Check_String(s_USER_ADDRESS, 75)
            ccDbtool.Check_String(s_USER_EMAIL_ADDRESS, 50)
            ccDbtool.Check_String(s_EXPORT_FILTER_DEF, 25)
            ccDbtool.Check_String(s_POST_NAME, 25)
            ccDbtool.Check_String(s_OTHER_BRC, 25)
            ccDbtool.Check_String(s_AFTER_ADM_POST, 25)
            ccDbtool.Check_String(s_EXC_ACCOUNT_NAME, 50)
            ccDbtool.Check_String(s_EM_SEND_TO_CMB, 25)
            ccDbtool.Check_String(s_EM_SEND_TO_ADR, 25)
            ccDbtool.Check_String(s_EM_SEND_CC_CMB, 25)
            ccDbtool.Check_String(s_EM_SEND_CC_ADR, 25)
            ccDbtool.Check_String(s_EM_SEND_BC_CMB, 25)
            ccDbtool.Check_String(s_EM_SEND_BC_ADR, 25)
            ' The two subject memo fields are checked against 256, while the two subject selection
            ' fields around them use 25.
            ccDbtool.Check_String(s_EM_SUBJECT_MEMO_1, 256)
            ccDbtool.Check_String(s_EM_SUBJECT_CBDV_1, 25)
            ccDbtool.Check_String(s_EM_SUBJECT_CBDV_2, 25)
            ccDbtool.Check_String(s_EM_SUBJECT_MEMO_2, 256)
            ' The three letter memo fields use the separate memo check with a limit of 512, the
            ' largest limit in Check.
            ccDbtool.Check_String_memo(s_EM_LETTER_MEMO_1, 512)
            ccDbtool.Check_String(s_EM_LETTER_CBDV_1, 25)
            ccDbtool.Check_String(s_EM_LETTER_CBDV_2, 25)
            ccDbtool.Check_String_memo(s_EM_LETTER_MEMO_2, 512)
            ' The ten letter text fields and the ten letter selection fields below all use the
            ' same limit of 25.
            ccDbtool.Check_String(s_EM_LETTER_TXT_01, 25)
            ccDbtool.Check_String(s_EM_LETTER_TXT_02, 25)
            ccDbtool.Check_String(s_EM_LETTER_TXT_03, 25)
            ccDbtool.Check_String(s_EM_LETTER_TXT_04, 25)
            ccDbtool.Check_String(s_EM_LETTER_TXT_05, 25)
            ccDbtool.Check_String(s_EM_LETTER_TXT_06, 25)
            ccDbtool.Check_String(s_EM_LETTER_TXT_07, 25)
            ccDbtool.Check_String(s_EM_LETTER_TXT_08, 25)
            ccDbtool.Check_String(s_EM_LETTER_TXT_09, 25)
            ccDbtool.Check_String(s_EM_LETTER_TXT_10, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_01, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_02, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_03, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_04, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_05, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_06, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_07, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_08, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_09, 25)
            ccDbtool.Check_String(s_EM_LETTER_CMB_10, 25)
            ' Final check, on the third memo field at CSV position 83. The last six fields,
            ' positions 84 to 89, are not checked.
            ccDbtool.Check_String_memo(s_EM_LETTER_MEMO_3, 512)
        Catch ex As Exception
            ' Check returns nothing, so a failure inside a helper call, such as ccDbtool being
            ' Nothing, is seen only through this message box. The remaining checks after the
            ' failing one are skipped.
            MsgBox(ex.Message, , "例外発生5283")
        End Try
    End Sub
    '========================================================================
    'クラス  : 
    'メソッド: Cat_Csv
    '   機能: CSV作成
    '   引数: s_P_Csvout_rec:CSVレコード
    '   戻値: なし
    '========================================================================
    Public Sub Cat_Csv(ByRef s_P_Csvout_rec As String)
        ' Builds the line in a StringBuilder so the 90 values and 89 separators are joined without
        ' creating a new string for each step.
        Dim strb_out_rec As New System.Text.StringBuilder '出力レコード

        Try
            ' Clearing the output first means a caller gets an empty string, rather than its old
            ' contents, if an exception stops the build below.
            s_P_Csvout_rec = ""
            strb_out_rec.Length = 0
            ' The layout is an opening quote, then each field followed by "," except the last,
            ' which is followed by a closing quote. Two fields A and B would give "A","B". Each
            ' value is copied between the quotes, with any quote in it doubled.
            strb_out_rec.Append("""")
            ' Replace doubles each embedded quote, so a value of a"b is written as "a""b". A field
            ' that is Nothing or empty contributes nothing between its quotes, which gives "" in
            ' the line.
            strb_out_rec.Append(Replace(s_moto_kbn, """", """"""))
            ' Each separator closes the current value's quote, adds the comma and opens the next
            ' quote. For fields A and B this gives "A","B".
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_com_member_id, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_com_pc_id, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_USER_CODE, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_USER_NAME, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_USER_KANA_NAME, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_USER_POST_NO, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_USER_ADDRESS, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_USER_TEL, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_USER_EMAIL_ADDRESS, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_NOTICE_H_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_NOTICE_E_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXPORT_FILTER_DEF, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXPORT_POST_CHK, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_SASI_MODE, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_POST_EN_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_POST_SUB, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_POST_NAME, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_OTHER_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_OTHER_BRC, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_CALC_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_CALC_PRT_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_PAY_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_SPECIAL_PRICE, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_MONEY_MODE, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_AFTER_ADM_NO, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_AFTER_ADM_POST, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_AFTER_ADM_UNIT, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_AFTER_ADM_TEXT, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_TAX_ACCT, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_TAX_CALC, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_P_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_RCV, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_ACCOUNT_NAME, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_ACCOUNT1, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_ACCOUNT2, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_ACCOUNT3, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_PACCOUNT1, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_PACCOUNT2, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_PACCOUNT3, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_DTS_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_CM_DATA, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXC_ORDER_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXM_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXM_ID, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXM_USERCODE, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXM_PASSWORD, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EXM_KPLACE, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SEND_TO_CMB, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SEND_TO_ADR, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SEND_CC_CMB, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SEND_CC_ADR, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SEND_BC_CMB, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SEND_BC_ADR, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SUBJECT_MEMO_1, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SUBJECT_CBDV_1, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SUBJECT_CBDV_2, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_SUBJECT_MEMO_2, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_MEMO_1, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CBDV_1, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CBDV_2, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_MEMO_2, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_01, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_02, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_03, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_04, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_05, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_06, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_07, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_08, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_09, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_TXT_10, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_01, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_02, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_03, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_04, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_05, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_06, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_07, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_08, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_09, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_EM_LETTER_CMB_10, """", """"""))
            strb_out_rec.Append(""",""")
            ' Position 83. Memo text is copied as is apart from quote doubling, so any line breaks
            ' it holds end up inside the quoted value in the line.
            strb_out_rec.Append(Replace(s_EM_LETTER_MEMO_3, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_DATE_INSERT, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_DATE_UPDATE, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_KB_DV_TIME, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_SPECIAL_MAIL, """", """"""))
            strb_out_rec.Append(""",""")
            strb_out_rec.Append(Replace(s_FARE_YOUPACK_FLG, """", """"""))
            strb_out_rec.Append(""",""")
            ' Last field, position 89. It is followed only by the closing quote, never a
            ' separator, so the line holds exactly 90 quoted values.
            strb_out_rec.Append(Replace(s_FARE_YOUMAIL_FLG, """", """"""))
            ' Without this closing quote the last value would stay open and the line would not
            ' match the layout that Cut_Csv reads.
            strb_out_rec.Append("""")
            ' The result is handed back through the ByRef parameter only here, after every field
            ' has been appended.
            s_P_Csvout_rec = strb_out_rec.ToString
            ' Leaves before the Catch, so a successful build never shows a message box.
            Exit Sub

        Catch ex As Exception
            ' On failure s_P_Csvout_rec stays the empty string set at the start. A caller that
            ' writes it out unchecked would write an empty line.
            MsgBox(ex.Message, , "例外発生5284")
        Finally
        End Try
    End Sub
    '========================================================================
    'クラス  : 
    'メソッド: Cut_Csv
    '   機能: CSVを読込レコードに分割
    '   引数: s_P_Csvin_rec:CSVレコード
    '         s_P_com_member_id    :会社メンバーID
    '         s_P_com_pc_id        :PCID
    '   戻値: なし
    '========================================================================
    Public Sub Cut_Csv(ByVal s_P_Csvin_rec As String, ByVal s_P_com_member_id As String, ByVal s_P_com_pc_id As String)
        ' The buffer has 257 slots (indexes 0 to 256) and 256 is passed as the limit, while only
        ' indexes 0 to 89 are read back into fields.
        Dim v_Csv_Buf(256) As String
        Dim v_Csv_Cnt As Integer

        ' The count starts at 0 so that Cut_Csv_Item sees zero items if the split call below fails
        ' before setting it.
        v_Csv_Cnt = 0

        Try
            ' Splits the incoming line into v_Csv_Buf and reports the item count in v_Csv_Cnt.
            ' Both are then passed to every Cut_Csv_Item call along with the field index.
            ccDbtool.Cut_Csv(s_P_Csvin_rec, v_Csv_Buf, 256, v_Csv_Cnt)
            ' Fields are filled in CSV position order starting at 0. Each index must match the
            ' position at which Cat_Csv writes that field.
            ccDbtool.Cut_Csv_Item(s_moto_kbn, v_Csv_Buf, v_Csv_Cnt, 0)
            ccDbtool.Cut_Csv_Item(s_com_member_id, v_Csv_Buf, v_Csv_Cnt, 1)
            ccDbtool.Cut_Csv_Item(s_com_pc_id, v_Csv_Buf, v_Csv_Cnt, 2)

            ' Only the first three items are read before this test, so the fallback decision is
            ' based on the line's own member ID. For example, if a line gives "" for position 1
            ' and "X" for position 2, and the caller passes "M" and "P", the result is member ID
            ' "M" and PC ID "P", and "X" is discarded.
            If String.IsNullOrEmpty(s_com_member_id) Then
                s_com_member_id = s_P_com_member_id
                ' The PC ID is replaced together with the member ID, so the pair always comes
                ' either both from the line or both from the caller.
                s_com_pc_id = s_P_com_pc_id

            End If

            ' Reading resumes at index 3 after the fallback. The remaining fields are taken from
            ' the line as given, without further substitution.
            ccDbtool.Cut_Csv_Item(s_USER_CODE, v_Csv_Buf, v_Csv_Cnt, 3)
            ccDbtool.Cut_Csv_Item(s_USER_NAME, v_Csv_Buf, v_Csv_Cnt, 4)
            ccDbtool.Cut_Csv_Item(s_USER_KANA_NAME, v_Csv_Buf, v_Csv_Cnt, 5)
            ccDbtool.Cut_Csv_Item(s_USER_POST_NO, v_Csv_Buf, v_Csv_Cnt, 6)
            ccDbtool.Cut_Csv_Item(s_USER_ADDRESS, v_Csv_Buf, v_Csv_Cnt, 7)
            ccDbtool.Cut_Csv_Item(s_USER_TEL, v_Csv_Buf, v_Csv_Cnt, 8)
            ccDbtool.Cut_Csv_Item(s_USER_EMAIL_ADDRESS, v_Csv_Buf, v_Csv_Cnt, 9)
            ccDbtool.Cut_Csv_Item(s_NOTICE_H_FLG, v_Csv_Buf, v_Csv_Cnt, 10)
            ccDbtool.Cut_Csv_Item(s_NOTICE_E_FLG, v_Csv_Buf, v_Csv_Cnt, 11)
            ccDbtool.Cut_Csv_Item(s_EXPORT_FILTER_DEF, v_Csv_Buf, v_Csv_Cnt, 12)
            ccDbtool.Cut_Csv_Item(s_EXPORT_POST_CHK, v_Csv_Buf, v_Csv_Cnt, 13)
            ccDbtool.Cut_Csv_Item(s_SASI_MODE, v_Csv_Buf, v_Csv_Cnt, 14)
            ccDbtool.Cut_Csv_Item(s_POST_EN_FLG, v_Csv_Buf, v_Csv_Cnt, 15)
            ccDbtool.Cut_Csv_Item(s_POST_SUB, v_Csv_Buf, v_Csv_Cnt, 16)
            ccDbtool.Cut_Csv_Item(s_POST_NAME, v_Csv_Buf, v_Csv_Cnt, 17)
            ccDbtool.Cut_Csv_Item(s_OTHER_FLG, v_Csv_Buf, v_Csv_Cnt, 18)
            ccDbtool.Cut_Csv_Item(s_OTHER_BRC, v_Csv_Buf, v_Csv_Cnt, 19)
            ccDbtool.Cut_Csv_Item(s_CALC_FLG, v_Csv_Buf, v_Csv_Cnt, 20)
            ccDbtool.Cut_Csv_Item(s_CALC_PRT_FLG, v_Csv_Buf, v_Csv_Cnt, 21)
            ccDbtool.Cut_Csv_Item(s_PAY_FLG, v_Csv_Buf, v_Csv_Cnt, 22)
            ccDbtool.Cut_Csv_Item(s_SPECIAL_PRICE, v_Csv_Buf, v_Csv_Cnt, 23)
            ccDbtool.Cut_Csv_Item(s_MONEY_MODE, v_Csv_Buf, v_Csv_Cnt, 24)
            ccDbtool.Cut_Csv_Item(s_AFTER_ADM_NO, v_Csv_Buf, v_Csv_Cnt, 25)
            ccDbtool.Cut_Csv_Item(s_AFTER_ADM_POST, v_Csv_Buf, v_Csv_Cnt, 26)
            ccDbtool.Cut_Csv_Item(s_AFTER_ADM_UNIT, v_Csv_Buf, v_Csv_Cnt, 27)
            ccDbtool.Cut_Csv_Item(s_AFTER_ADM_TEXT, v_Csv_Buf, v_Csv_Cnt, 28)
            ccDbtool.Cut_Csv_Item(s_EXC_FLG, v_Csv_Buf, v_Csv_Cnt, 29)
            ccDbtool.Cut_Csv_Item(s_EXC_TAX_ACCT, v_Csv_Buf, v_Csv_Cnt, 30)
            ccDbtool.Cut_Csv_Item(s_EXC_TAX_CALC, v_Csv_Buf, v_Csv_Cnt, 31)
            ccDbtool.Cut_Csv_Item(s_EXC_P_FLG, v_Csv_Buf, v_Csv_Cnt, 32)
            ccDbtool.Cut_Csv_Item(s_EXC_RCV, v_Csv_Buf, v_Csv_Cnt, 33)
            ' Position 34, one of the fields that Check limits, here to 50. Cut_Csv itself applies
            ' no length limits, so Check must be called separately if limits matter after loading.
            ccDbtool.Cut_Csv_Item(s_EXC_ACCOUNT_NAME, v_Csv_Buf, v_Csv_Cnt, 34)
            ccDbtool.Cut_Csv_Item(s_EXC_ACCOUNT1, v_Csv_Buf, v_Csv_Cnt, 35)
            ccDbtool.Cut_Csv_Item(s_EXC_ACCOUNT2, v_Csv_Buf, v_Csv_Cnt, 36)
            ccDbtool.Cut_Csv_Item(s_EXC_ACCOUNT3, v_Csv_Buf, v_Csv_Cnt, 37)
            ccDbtool.Cut_Csv_Item(s_EXC_PACCOUNT1, v_Csv_Buf, v_Csv_Cnt, 38)
            ccDbtool.Cut_Csv_Item(s_EXC_PACCOUNT2, v_Csv_Buf, v_Csv_Cnt, 39)
            ccDbtool.Cut_Csv_Item(s_EXC_PACCOUNT3, v_Csv_Buf, v_Csv_Cnt, 40)
            ccDbtool.Cut_Csv_Item(s_EXC_DTS_FLG, v_Csv_Buf, v_Csv_Cnt, 41)
            ccDbtool.Cut_Csv_Item(s_EXC_CM_DATA, v_Csv_Buf, v_Csv_Cnt, 42)
            ccDbtool.Cut_Csv_Item(s_EXC_ORDER_FLG, v_Csv_Buf, v_Csv_Cnt, 43)
            ccDbtool.Cut_Csv_Item(s_EXM_FLG, v_Csv_Buf, v_Csv_Cnt, 44)
            ccDbtool.Cut_Csv_Item(s_EXM_ID, v_Csv_Buf, v_Csv_Cnt, 45)
            ccDbtool.Cut_Csv_Item(s_EXM_USERCODE, v_Csv_Buf, v_Csv_Cnt, 46)
            ccDbtool.Cut_Csv_Item(s_EXM_PASSWORD, v_Csv_Buf, v_Csv_Cnt, 47)
            ccDbtool.Cut_Csv_Item(s_EXM_KPLACE, v_Csv_Buf, v_Csv_Cnt, 48)
            ccDbtool.Cut_Csv_Item(s_EM_SEND_TO_CMB, v_Csv_Buf, v_Csv_Cnt, 49)
            ccDbtool.Cut_Csv_Item(s_EM_SEND_TO_ADR, v_Csv_Buf, v_Csv_Cnt, 50)
            ccDbtool.Cut_Csv_Item(s_EM_SEND_CC_CMB, v_Csv_Buf, v_Csv_Cnt, 51)
            ccDbtool.Cut_Csv_Item(s_EM_SEND_CC_ADR, v_Csv_Buf, v_Csv_Cnt, 52)
            ccDbtool.Cut_Csv_Item(s_EM_SEND_BC_CMB, v_Csv_Buf, v_Csv_Cnt, 53)
            ccDbtool.Cut_Csv_Item(s_EM_SEND_BC_ADR, v_Csv_Buf, v_Csv_Cnt, 54)
            ccDbtool.Cut_Csv_Item(s_EM_SUBJECT_MEMO_1, v_Csv_Buf, v_Csv_Cnt, 55)
            ccDbtool.Cut_Csv_Item(s_EM_SUBJECT_CBDV_1, v_Csv_Buf, v_Csv_Cnt, 56)
            ccDbtool.Cut_Csv_Item(s_EM_SUBJECT_CBDV_2, v_Csv_Buf, v_Csv_Cnt, 57)
            ccDbtool.Cut_Csv_Item(s_EM_SUBJECT_MEMO_2, v_Csv_Buf, v_Csv_Cnt, 58)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_MEMO_1, v_Csv_Buf, v_Csv_Cnt, 59)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CBDV_1, v_Csv_Buf, v_Csv_Cnt, 60)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CBDV_2, v_Csv_Buf, v_Csv_Cnt, 61)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_MEMO_2, v_Csv_Buf, v_Csv_Cnt, 62)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_01, v_Csv_Buf, v_Csv_Cnt, 63)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_02, v_Csv_Buf, v_Csv_Cnt, 64)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_03, v_Csv_Buf, v_Csv_Cnt, 65)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_04, v_Csv_Buf, v_Csv_Cnt, 66)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_05, v_Csv_Buf, v_Csv_Cnt, 67)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_06, v_Csv_Buf, v_Csv_Cnt, 68)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_07, v_Csv_Buf, v_Csv_Cnt, 69)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_08, v_Csv_Buf, v_Csv_Cnt, 70)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_09, v_Csv_Buf, v_Csv_Cnt, 71)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_TXT_10, v_Csv_Buf, v_Csv_Cnt, 72)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_01, v_Csv_Buf, v_Csv_Cnt, 73)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_02, v_Csv_Buf, v_Csv_Cnt, 74)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_03, v_Csv_Buf, v_Csv_Cnt, 75)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_04, v_Csv_Buf, v_Csv_Cnt, 76)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_05, v_Csv_Buf, v_Csv_Cnt, 77)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_06, v_Csv_Buf, v_Csv_Cnt, 78)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_07, v_Csv_Buf, v_Csv_Cnt, 79)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_08, v_Csv_Buf, v_Csv_Cnt, 80)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_09, v_Csv_Buf, v_Csv_Cnt, 81)
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_CMB_10, v_Csv_Buf, v_Csv_Cnt, 82)
            ' Position 83 holds the third letter memo, placed after the ten selection fields
            ' rather than next to the other two memos at 59 and 62.
            ccDbtool.Cut_Csv_Item(s_EM_LETTER_MEMO_3, v_Csv_Buf, v_Csv_Cnt, 83)
            ccDbtool.Cut_Csv_Item(s_DATE_INSERT, v_Csv_Buf, v_Csv_Cnt, 84)
            ccDbtool.Cut_Csv_Item(s_DATE_UPDATE, v_Csv_Buf, v_Csv_Cnt, 85)
            ccDbtool.Cut_Csv_Item(s_KB_DV_TIME, v_Csv_Buf, v_Csv_Cnt, 86)
            ccDbtool.Cut_Csv_Item(s_SPECIAL_MAIL, v_Csv_Buf, v_Csv_Cnt, 87)
            ccDbtool.Cut_Csv_Item(s_FARE_YOUPACK_FLG, v_Csv_Buf, v_Csv_Cnt, 88)
            ' Highest index read, 89, matching the last field Cat_Csv writes. Any further items in
            ' the line are split into the buffer but ignored.
            ccDbtool.Cut_Csv_Item(s_FARE_YOUMAIL_FLG, v_Csv_Buf, v_Csv_Cnt, 89)
            ' Leaves before the Catch, so a full load never shows a message box.
            Exit Sub

        Catch ex As Exception
            ' If a call fails partway, the fields already assigned keep their new values and the
            ' rest keep their earlier ones, so the object can hold a mix of two records. Calling
            ' Clear first limits the rest to empty strings.
            MsgBox(ex.Message, , "例外発生5285")
        Finally
        End Try
    End Sub
End Class
