' Wraps a DbClass connection to run SQL and fill DataTables, and adds helpers for turning table
' cells into strings, splitting CSV lines, normalizing input fields, and cutting text by display
' width. The connection lives in dbc: the constructor creates it, the SQL methods use it, and
' close releases it, so close must come last. Failures are shown in a message box with a numbered
' caption and reported through the return value instead of being rethrown. The width helpers form
' a chain: SUB_Unicode_cut classifies one character, SUB_Unicode_length and SUB_Unicode_Substring
' walk a string with it, and SUB_Unicode_mult_substring splits text into pieces.
Imports DORVETIX.DBTOOL
Imports System.Data

Namespace DBTOOL


    Public Class cDBTOOL
        ''' <summary>
        ''' Connection used by every SQL method; it is Nothing after close or after a failed
        ''' constructor.
        ''' </summary>
        Dim dbc As DbClass = Nothing
        ''' <summary>
        ''' SqlType and AccessFile are copied from the connection once at construction; they keep 0
        ''' and "" if it fails.
        ''' </summary>
        Public SqlType As Integer = 0
        Public AccessFile As String = ""

        '----------------------------
        Public Sub New(ByVal i_Wr_kbn As Integer, ByVal i_Iko_kbn As Integer, ByVal i_Db_type As Integer, ByVal s_Db_file_id As String, ByVal s_Db_password As String)
            Try
                ' If DbClass throws, the object is still created with dbc Nothing. The caller only
                ' learns of this from later SQL calls.
                dbc = New DbClass(i_Wr_kbn, i_Iko_kbn, i_Db_type, s_Db_file_id, s_Db_password)
                SqlType = dbc.SqlType
                AccessFile = dbc.AccessFile
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生100")
            End Try
        End Sub
        '----------------------------
        Public Function close() As Integer
            Try
                ' Repeated calls are harmless because dbc is checked first. If dbc.close throws,
                ' dbc is not cleared and 0 is still returned.
                If dbc IsNot Nothing Then
                    dbc.close()
                    dbc = Nothing
                End If
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生101")
            Finally

            End Try
            Return 0
        End Function
        '----------------------------
        Public Function SqlExecuteNoQuery(ByVal s_P_sql As String) As Integer
            ' On success the inner result is returned unchanged.
            Dim Ret As Integer = 0
            Try
                'SQL実行
                Ret = dbc.SqlExecuteNoQuery(s_P_sql)
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生102")
                ' DB_NG marks an exception. This includes a call after close or after a failed
                ' constructor, when dbc is Nothing.
                Return DB_NG
            Finally

            End Try
            Return Ret
        End Function
        '----------------------------
        Public Function SqlSelect(ByVal s_P_sql As String, ByRef db_P_data As DataTable) As Integer
            Dim Ret As Integer = 0
            ' -1 is returned only if Clear or the inner call fails without raising an exception.
            Ret = -1
            Try
                'データクリア
                If db_P_data IsNot Nothing Then
                    ' Clear removes rows but keeps the columns. The function returns the row count
                    ' on success, a negative inner result as it is, and DB_NG after an exception.
                    db_P_data.Clear()
                End If
                'SQL実行
                Ret = dbc.SqlSelect(s_P_sql, db_P_data)
                If Ret >= 0 Then
                    Ret = db_P_data.Rows.Count
                End If
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生103")
                Return DB_NG
            Finally

            End Try
            Return Ret
        End Function
        '-----------------------------
        Public Function SqlSelect_ne(ByVal s_P_sql As String, ByRef db_P_data As DataTable) As Integer
            ' Same steps as SqlSelect, but silent: no message box is shown, and an exception gives
            ' -1 instead of DB_NG.
            Dim Ret As Integer = 0
            Ret = -1
            Try
                'データクリア
                If db_P_data IsNot Nothing Then
                    db_P_data.Clear()
                End If
                'SQL実行
                Ret = dbc.SqlSelect(s_P_sql, db_P_data)
                If Ret >= 0 Then
                    Ret = db_P_data.Rows.Count
                End If
            Catch ex As Exception
                Ret = -1
            Finally

            End Try
            Return Ret
        End Function

        '-----------------------------
        Public Function SqlSelect_read(ByVal db_P_data As DataTable, ByVal s_P_sql As String, ByRef rows_P_Data As DataRow()) As Integer
            ' Filters a table that was already loaded. s_P_sql is a DataTable filter expression,
            ' not SQL.
            Dim Ret As Integer = 0
            Ret = -1
            Try
                'データ無し
                If db_P_data Is Nothing Then
                    ' With no table or no rows, -1 is returned and rows_P_Data is left as it was.
                    Return -1
                Else
                    If db_P_data.Rows.Count = 0 Then
                        Return -1
                    End If
                End If
                If String.IsNullOrEmpty(s_P_sql) = True Then
                    ' "1=1" is true for every row, so an empty or null filter returns all rows.
                    rows_P_Data = db_P_data.Select("1=1")
                Else
                    rows_P_Data = db_P_data.Select(s_P_sql)
                End If
                ' A filter that matches nothing gives an empty array and a result of 0, unlike the
                ' -1 for an empty table.
                Ret = rows_P_Data.Count
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生105")
                Return DB_NG
            Finally

            End Try
            Return Ret
        End Function
        '-----------------------------
        Public Function Cut_Col_Type(ByRef db_P_data As DataTable, ByRef s_P_type As String()) As Integer
            Dim Ret As Integer = 0
            Dim i As Integer = 0
            Try
                Ret = -1
                ' s_P_type must be sized by the caller to at least the column count; a shorter
                ' array raises, shows a message and returns -1. The names stored here, such as
                ' "String" or "DateTime", are what Cut_String_type compares against.
                For i = 0 To db_P_data.Columns.Count - 1
                    s_P_type(i) = db_P_data.Columns(i).DataType.Name
                Next
                Ret = 0
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生106")
                Ret = -1
            Finally

            End Try
            Return Ret
        End Function
        '-----------------------------
        Public Function Cut_All_String(ByRef db_P_data As DataTable, ByVal s_P_type() As String, ByVal i_P_Rows As Integer, ByRef s_P_Item As String()) As Integer
            Dim Ret As Integer = 0
            Dim i As Integer = 0
            Try
                Ret = -1
                ' i_P_Rows is passed through as a one-based row number. Cut_String_type catches
                ' its own errors and returns "", so a bad cell gives an empty string here, not -1.
                For i = 0 To db_P_data.Columns.Count - 1
                    s_P_Item(i) = Cut_String_type(db_P_data, s_P_type(i), i_P_Rows, i)
                Next
                Ret = 0
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生107")
                Ret = -1
            Finally

            End Try
            Return Ret
        End Function
        '-----------------------------
        Public Function Cut_String_type(ByRef db_P_data As DataTable, ByVal s_P_type As String, ByVal i_P_Rows As Integer, ByVal i_P_Col As Integer) As String
            Try
                Cut_String_type = ""
                ' i_P_Rows is one-based: row 1 reads Rows(0). A DBNull cell gives "".
                If Not IsDBNull(db_P_data.Rows(i_P_Rows - 1).Item(i_P_Col)) Then
                    ' Both sides are upper-cased, so type names match regardless of case.
                    If s_P_type.ToUpper = "String".ToUpper Then
                        'Stringだけ
                        Return db_P_data.Rows(i_P_Rows - 1).Item(i_P_Col)
                    ElseIf s_P_type.ToUpper = "Boolean".ToUpper Then
                        'Booleanだけ
                        Cut_String_type = db_P_data.Rows(i_P_Rows - 1).Item(i_P_Col).ToString
                        ' Boolean.ToString gives "True" or "False", so a true cell becomes "1" and
                        ' anything else becomes "0".
                        If Cut_String_type.ToUpper = "True".ToUpper Then
                            Return "1"
                        Else
                            Return "0"
                        End If
                    ElseIf s_P_type.ToUpper = "datetime".ToUpper Then
                        ' "datetime" matches the DataType name "DateTime" because of the
                        ' upper-casing. This branch, the Int32 and Int16 branches, and the final
                        ' Else all return plain ToString, so only String and Boolean are handled
                        ' differently.
                        Return db_P_data.Rows(i_P_Rows - 1).Item(i_P_Col).ToString
                    ElseIf s_P_type.ToUpper = "Int32".ToUpper Then
                        Return db_P_data.Rows(i_P_Rows - 1).Item(i_P_Col).ToString
                    ElseIf s_P_type.ToUpper = "Int16".ToUpper Then
                        Return db_P_data.Rows(i_P_Rows - 1).Item(i_P_Col).ToString
                    Else
                        Return db_P_data.Rows(i_P_Rows - 1).Item(i_P_Col).ToString
                    End If
                Else
                    Return ""
                End If
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生108")
                Return ""
            Finally

            End Try
            Return Cut_String_type
        End Function
        '-----------------------------
        Public Function Cut_Csv(ByVal s_InRec As String, ByRef s_P_Item As String(), ByVal i_P_max As Integer, ByRef i_P_pot As Integer)
            Dim ss As Integer = 0

            ' Returns 0 on success and -1 after an exception. On an exception, including a Nothing
            ' s_InRec, s_P_Item and i_P_pot are left unchanged.
            Dim Ret As Integer = 0

            Dim i_in_quote = 0
            Dim i_close_cnt = 0
            Dim i_close = 0
            Dim i_field_start = -1
            Dim iwid = 0
            Dim i_len = 0

            Dim kpot = 0
            ' The array has i_P_max+1 slots, but at most i_P_max are filled. It replaces the
            ' caller's array rather than filling it, and any field beyond i_P_max is dropped.
            Dim s_cut_item(i_P_max) As String ' 内部配列項目数

            Try
                Ret = 0

                kpot = 0
                ' An empty line skips the loop, which gives i_P_pot 0 and an array of Nothing
                ' entries.
                i_len = s_InRec.Length

                ss = 0
                i_in_quote = 0
                i_field_start = -1
                iwid = 0
                i_close_cnt = 0

                ' i_field_start is the start and iwid the length of the current field; i_close_cnt
                ' is how many fields the current char closes. Each field is cut with one Substring,
                ' so the quotes around a quoted field are left out, and a doubled quote inside it
                ' becomes one.
                For ss = 0 To i_len - 1    ' 最初を探す
                    If i_in_quote = 0 Then
                        If s_InRec.Substring(ss, 1) = "," Then
                            ' An unquoted comma closes one field. A comma in the last position
                            ' closes two: "a," gives "a" and "".
                            i_close_cnt = 1
                            If ss = i_len - 1 Then
                                i_close_cnt = i_close_cnt + 1
                            End If
                        Else
                            ' The last character outside quotes is always part of the field and
                            ' closes it, even when it is a quote.
                            If ss = i_len - 1 Then
                                If i_field_start < 0 Then
                                    i_field_start = ss
                                End If
                                iwid += 1
                                i_close_cnt = 1
                            Else
                                If s_InRec.Substring(ss, 1) = """" Then
                                    ' The opening quote is not counted in the field, so the
                                    ' Substring in the closing step starts after it.
                                    i_in_quote = 1
                                Else
                                    If i_field_start < 0 Then
                                        i_field_start = ss
                                    End If
                                    iwid = iwid + 1
                                End If
                            End If
                        End If
                    Else
                        If s_InRec.Substring(ss, 1) = """" Then
                            If ss = i_len - 1 Then
                                ' A quote at the end of the line closes the quoted field.
                                i_close_cnt = 1
                                i_in_quote = 0
                            Else
                                ' Inside quotes, a quote ends the quoted part only when a comma
                                ' follows or the line ends; a doubled quote is one quote of the
                                ' text, and any other quote is kept as text. Commas inside "x,y"
                                ' therefore stay in the field.
                                If s_InRec.Substring(ss + 1, 1) = """" Then
                                    If i_field_start < 0 Then
                                        i_field_start = ss
                                    End If
                                    ' Worked example "a""b" in quotes: the quote at position 2
                                    ' sees another quote next, so both are counted (width 3) and
                                    ' the loop skips the second one. The final quote closes the
                                    ' field, and Substring(1,4) is a""b, which the Replace turns
                                    ' into a"b.
                                    iwid = iwid + 2
                                    ss = ss + 1
                                ElseIf s_InRec.Substring(ss + 1, 1) = "," Then
                                    i_in_quote = 0
                                Else
                                    ' Any other stray quote inside quotes is counted as text.
                                    If i_field_start < 0 Then
                                        i_field_start = ss
                                    End If
                                    iwid = iwid + 1
                                End If
                            End If
                        Else
                            ' While quoting, commas and other characters are counted as text. If a
                            ' quoted field never closes before the line ends, it is not stored.
                            If i_field_start < 0 Then
                                i_field_start = ss
                            End If
                            iwid = iwid + 1
                        End If
                    End If
                    ' Start and width are reset after every closing, even when the field is
                    ' dropped for exceeding i_P_max.
                    For i_close = 1 To i_close_cnt
                        If kpot < i_P_max Then
                            If i_field_start < 0 Then
                                s_cut_item(kpot) = ""
                            Else
                                s_cut_item(kpot) = s_InRec.Substring(i_field_start, iwid).Replace("""""", """")
                            End If
                            kpot = kpot + 1
                        End If
                        i_field_start = -1
                        iwid = 0
                    Next
                    i_close_cnt = 0

                Next ss
                s_P_Item = s_cut_item
                i_P_pot = kpot
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生109")
                Ret = -1
            Finally

            End Try

            Return Ret
        End Function

        Public Sub Cut_Csv_Item(ByRef s_P_item As String, ByVal s_P_in_item As String(), ByVal i_P_pot As Integer, ByVal i_P_cnt As Integer)
            If i_P_cnt < i_P_pot Then
                ' Reads field i_P_cnt, counted from zero. Any index at or past the stored count
                ' gives "", so fields missing from a short line read as empty.
                s_P_item = s_P_in_item(i_P_cnt)
            Else
                s_P_item = ""
            End If
        End Sub

        '-----------------------------
        Public Sub Check_key(ByRef s_P_item As String)
            Try
                ' VB's = operator treats Nothing as "", so both Nothing and empty become a single
                ' space.
                If s_P_item = "" Then
                    s_P_item = " "
                End If
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生110")
            End Try
        End Sub
        '-----------------------------
        Public Sub Check_su(ByRef s_P_item As String, ByVal i_P_def_su As Integer, ByVal i_P_min_su As Integer, ByVal i_P_max_su As Integer, ByVal i_P_ksu As Integer)
            Try
                Dim d_su As Decimal = 0

                ' Text that does not parse counts as 0. The range check may then replace it with
                ' the default.
                If Decimal.TryParse(s_P_item, d_su) = False Then
                    d_su = 0
                End If

                ' Scaling applies only when the factor is above 1. Example: "1.5" with factor 10
                ' becomes 15, which becomes "15" if it lies within min and max.
                If i_P_ksu > 1 Then
                    d_su = d_su * i_P_ksu
                End If
                ' The range check runs on the decimal value before truncation, so 100.5 with a max
                ' of 100 becomes the default.
                If d_su > i_P_max_su OrElse d_su < i_P_min_su Then
                    d_su = i_P_def_su
                End If
                ' Decimal.ToInt32 truncates toward zero: "2.7" with factor 1 gives "2". If the
                ' multiply overflows, a message is shown and the item is left unchanged.
                s_P_item = Decimal.ToInt32(d_su).ToString

            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生111")
            End Try
        End Sub


        '-----------------------------
        Public Sub Check_size(ByRef s_P_item As String)
            Try
                Dim i_test As Integer = 0
                ' TryParse accepts surrounding spaces and leading zeros, so "80", " 80" and "080"
                ' all give "080".
                If Integer.TryParse(s_P_item, i_test) = False Then
                    i_test = 0
                End If
                If i_test = 60 Then
                    s_P_item = "060"
                ElseIf i_test = 80 Then
                    s_P_item = "080"
                ElseIf i_test = 100 Then
                    s_P_item = "100"
                ElseIf i_test = 120 Then
                    s_P_item = "120"
                ElseIf i_test = 140 Then
                    s_P_item = "140"
                ElseIf i_test = 160 Then
                    s_P_item = "160"
                ElseIf i_test = 170 Then
                    s_P_item = "170"
                Else
                    ' Any value not in the list, including 0 and text that does not parse, becomes
                    ' "".
                    s_P_item = ""
                End If
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生112")
            End Try
        End Sub
        '-----------------------------
        Public Sub Check_String(ByRef s_P_item As String, ByVal i_P_item_size As Integer)
            Dim i As Integer = 0
            Dim out(0 To 0) As String
            If String.IsNullOrEmpty(s_P_item) Then
                s_P_item = ""
            Else
                ' CR and LF are removed, which joins lines together.
                s_P_item = s_P_item.Replace(vbCr, "").Replace(vbLf, "")
                ' Widths are in full-width units (see SUB_Unicode_length). Example: size 3 with
                ' "abcdefg" has width 4, which is over 3. The text is cut to 3 full-width units,
                ' which is 6 half-width units, giving "abcdef".
                i = SUB_Unicode_length(s_P_item.Trim)
                ' The width check uses the trimmed text, but text within the size keeps its
                ' spaces. Text over the size becomes the first i_P_item_size full-width units of
                ' the trimmed text.
                If i > i_P_item_size Then
                    SUB_Unicode_mult_substring(s_P_item.Trim, out, 1, i_P_item_size, i_P_item_size)
                    s_P_item = out(0)
                End If
            End If
        End Sub
        ''-----------------------------
        '改行にたいする処理抑止 
        Public Sub Check_String_memo(ByRef s_P_item As String, ByVal i_P_item_size As Integer)
            Dim i As Integer = 0
            Dim out(0 To 0) As String
            If String.IsNullOrEmpty(s_P_item) Then
                s_P_item = ""
            Else
                'cr_lf対策
                s_P_item = s_P_item.Replace(vbCrLf, vbTab).Replace(vbCr, vbTab).Replace(vbLf, vbTab)
                i = SUB_Unicode_length(s_P_item.Trim)
                If i > i_P_item_size Then
                    SUB_Unicode_mult_substring(s_P_item.Trim, out, 1, i_P_item_size, i_P_item_size)
                    s_P_item = out(0)
                End If
            End If
        End Sub
        ''-----------------------------
        Public Sub Split_CrLF(ByVal s_P_item As String, ByRef s_P_Split_item As String())
            If s_P_item = "" Then
                s_P_Split_item = New String() {}
            Else
                ' CrLf is replaced first; otherwise "a" CRLF "b" would become "a", "", "b". A
                ' trailing break leaves a trailing empty entry.
                s_P_Split_item = Split(s_P_item.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr), vbCr)
            End If
        End Sub
        '-----------------------------
        Public Function SUB_Unicode_mult_substring(ByVal s_P_string As String, ByRef s_P_text() As String, ByVal i_P_text_max As Integer, ByVal i_P_text_char_min As Integer, ByVal i_P_text_char_max As Integer) As Integer
            Dim Ret As Integer = -1
            Dim i_string_len As Integer = 0
            Dim i_text_char_length As Integer = 0
            Dim i As Integer = 0
            Dim n As Integer = 0
            Try
                Ret = 0
                i_string_len = SUB_Unicode_length(s_P_string)
                ' Piece width is the total width divided by the piece count, rounded up, then kept
                ' within min and max. Example: width 10 in 3 pieces gives (10+2)\3 = 4. A piece
                ' count of 0 divides by zero and returns -1.
                i_text_char_length = (i_string_len + i_P_text_max - 1) \ i_P_text_max
                If i_text_char_length < i_P_text_char_min Then
                    i_text_char_length = i_P_text_char_min
                End If
                If i_text_char_length > i_P_text_char_max Then
                    i_text_char_length = i_P_text_char_max
                End If
                n = 0
                ' n is passed by reference, so each piece starts where the previous one ended.
                ' s_P_text must already hold i_P_text_max entries; a shorter array raises, shows a
                ' message and returns -1.
                For i = 0 To i_P_text_max - 1
                    ' A piece can end a half-width unit short before a wide char, so the last
                    ' piece may run to the max and the text's end is not lost.
                    If i = i_P_text_max - 1 Then i_text_char_length = i_P_text_char_max
                    ' Text beyond what the pieces can hold is not returned, and 0 is still
                    ' returned.
                    s_P_text(i) = SUB_Unicode_Substring(s_P_string, n, i_text_char_length)
                Next
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生113")
                Ret = -1
            Finally

            End Try
            Return Ret
        End Function
        '-----------------------------
        Public Function SUB_Unicode_length(ByVal s_P_item As String) As Integer
            Dim ss As Integer = 0

            Dim iwid = 0
            Dim s_string As String = ""
            Dim i_rec_len As Integer = 0
            Dim i_str_len As Integer = 0

            Try

                iwid = 0
                s_string = ""
                i_rec_len = 0
                i_str_len = 0

                iwid = 0
                ss = 0
                ' Counts half-width units: 1 for a class-1 character, 2 for class 2 or for a
                ' surrogate pair (class 4).
                While ss < s_P_item.Length
                    ' The cut fails only past the end, so a failure stops the count with the total
                    ' so far.
                    If SUB_Unicode_cut(s_P_item, ss, s_string, i_str_len, i_rec_len) < 0 Then
                        GoTo RET0
                    End If
                    ' The position advances by the characters consumed, which is 2 for a surrogate
                    ' pair.
                    ss += i_rec_len
                    If i_str_len = 4 Then
                        iwid += 2
                    ElseIf i_str_len = 2 Then
                        iwid += 2
                    ElseIf i_str_len = 1 Then
                        iwid += 1
                    End If
                End While

            Catch ex As Exception
                ' A Nothing input raises here and ends with a width of 0.
                MsgBox(ex.Message, , "例外発生114")

            Finally

            End Try
RET0:
            ' Rounds half-width units up to full-width units: 3 half-width characters give 2.
            iwid = (iwid + 1) \ 2
            Return iwid
        End Function

        '-----------------------------
        Public Function SUB_Unicode_Substring(ByVal s_P_item As String, ByRef i_P_Next_pot As Integer, ByVal i_P_length As Integer) As String

            Dim Ret As Integer = -1

            Dim iwid = 0
            Dim s_string As String = ""
            Dim i_str_len As Integer = 0
            Dim i_max_len As Integer = 0
            Dim i_rec_len As Integer = 0
            Dim bUni2 As Integer = 0

            Dim sb As New System.Text.StringBuilder
            Dim log_pot As Integer = 0
            Try
                Ret = 0
                bUni2 = 0
                ' i_P_length is in full-width units, so the limit is twice that in half-width
                ' units.
                i_max_len = i_P_length * 2
                iwid = 0

                sb.Length = 0 ' 0による初期化
                sb.Append("")

                log_pot = 0
                iwid = 0
                ' A negative start returns "" and moves i_P_Next_pot to the end of the string, so
                ' later calls also return "".
                If i_P_Next_pot < 0 Then
                    Ret = -1
                    GoTo RET0
                End If
                log_pot = i_P_Next_pot

                ' A start at or past the end returns "" and leaves i_P_Next_pot unchanged.
                While log_pot < s_P_item.Length AndAlso iwid < i_max_len
                    If SUB_Unicode_cut(s_P_item, log_pot, s_string, i_str_len, i_rec_len) < 0 Then
                        GoTo RET0
                    End If
                    ' With only one half-width unit left, a wide character is not taken. Example:
                    ' length 2 (4 units) on "abcあ" returns "abc" and advances i_P_Next_pot by 3.
                    If i_max_len - iwid <= 1 AndAlso i_str_len > 1 Then
                        GoTo RET0
                    End If
                    log_pot += i_rec_len
                    ' bUni2 counts the UTF-16 characters consumed. That count, not the width, is
                    ' what moves i_P_Next_pot.
                    bUni2 += i_rec_len
                    sb.Append(s_string)
                    If i_str_len = 4 Then
                        iwid += 2
                    ElseIf i_str_len = 2 Then
                        iwid += 2
                    ElseIf i_str_len = 1 Then
                        iwid += 1
                    End If
                End While

            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生115")
                Ret = -1
            Finally

            End Try
RET0:
            If Ret >= 0 Then
                i_P_Next_pot = i_P_Next_pot + bUni2
            Else
                ' After an exception the position jumps to the end, so a chained caller gets no
                ' more text.
                i_P_Next_pot = s_P_item.Length
            End If
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Outputs go by position: the fourth argument receives the width class (1, 2 or 4) and the
        ''' fifth the characters consumed (1 or 2). The callers pass these as i_str_len and
        ''' i_rec_len.
        ''' </summary>
        Private Function SUB_Unicode_cut(ByVal s_P_item As String, ByVal i_P_Next_pot As Integer, ByRef s_Out_string As String, ByRef i_P_Byte_Length As Integer, ByRef i_P_String_Length As Integer) As Integer
            Dim Ret As Integer = -1
            Dim i_work As Integer = 0
            Dim s_work As String = Nothing
            Try
                Ret = 0
                i_P_Byte_Length = 0
                i_P_String_Length = 0
                s_Out_string = ""
                ' A position at or past the end returns -1, with an empty string and both counts
                ' 0.
                If i_P_Next_pot < s_P_item.Length Then
                    s_Out_string = s_P_item.Substring(i_P_Next_pot, 1)
                    i_P_String_Length = 1
                    i_work = SUB_Unicode_Integer(s_Out_string, 0)
                    If i_work < 0 Then
                        Ret = -1
                        GoTo RET1
                    End If
                    ' A high surrogate (D800–DBFF) followed by a low surrogate is one pair: class
                    ' 4, two chars. If the next char is not a low surrogate, only the high one is
                    ' consumed, with class 2. A high surrogate in the last position skips this
                    ' block and is classed 2 below.
                    If i_P_Next_pot + 1 < s_P_item.Length AndAlso
                        (i_work >= &HD800 AndAlso i_work <= &HDBFF) Then
                        ' 上位サロゲートペア
                        i_P_Byte_Length = 2
                        s_work = s_P_item.Substring(i_P_Next_pot + 1, 1)
                        i_work = SUB_Unicode_Integer(s_work, 0)
                        If i_work < &HDC00 OrElse i_work > &HDFFF Then
                            ' Jumping to RET0 skips the width classification below, so the lone
                            ' high surrogate keeps the class 2 set above and one character
                            ' consumed.
                            GoTo RET0
                        End If
                        s_Out_string = s_Out_string & s_work
                        i_P_String_Length += 1
                        i_P_Byte_Length += 2
                        ' A full pair leaves the routine at once with class 4 and two characters
                        ' consumed.
                        GoTo RET1
                    End If
                    ' 0–7E and the half-width range FF61–FF9F are class 1. Everything else,
                    ' including 7F, is class 2.
                    If i_work >= &H0 AndAlso i_work <= &H7E Then
                        ' 半角
                        i_P_Byte_Length = 1
                    ElseIf i_work >= &HFF61 AndAlso i_work <= &HFF9F Then
                        ' 半角
                        i_P_Byte_Length = 1
                    Else
                        ' 一般文字
                        i_P_Byte_Length = 2
                    End If
RET0:
                Else
                    Ret = -1
                End If
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生116")
                Ret = -1
            Finally

            End Try
RET1:
            Return Ret
        End Function
        ''' <summary>
        ''' Returns the UTF-16 code of the character at i_P_pot (0 to FFFF through AscW), or -1 when
        ''' the position is out of range.
        ''' </summary>
        Private Function SUB_Unicode_Integer(ByVal s_P_item As String, ByVal i_P_pot As Integer) As Integer
            Dim chr() As Char = Nothing
            Dim Ret As Integer = 0
            Try
                Ret = 0
                If i_P_pot < s_P_item.Length Then
                    chr = s_P_item.Substring(i_P_pot, 1).ToCharArray()
                    Ret = AscW(chr(0))
                Else
                    Ret = -1
                End If
            Catch ex As Exception
                MsgBox(ex.Message, , "例外発生117")
                Ret = -1
            Finally

            End Try
            Return Ret
        End Function
    End Class
End Namespace
