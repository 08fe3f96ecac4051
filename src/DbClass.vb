' Opens one database connection per DbClass instance and runs SQL text against it, while DbHelper
' turns values into SQL literals for building that text. The constructor initialises
' SystemContext, picks Access or SQL Server settings from its arguments and SystemContext.SysInfo,
' pushes them into DataAccess and then takes an accessor from DataAccess.GetInstance.
' SqlExecuteNoQuery and SqlSelect each wrap one statement in a PreparedQuery on that accessor,
' show failures in a message box and return a status code instead of throwing. close releases the
' accessor. DbHelper's shared formatters check each value with IsValue, escape quotes and choose a
' date expression by SysInfo.SQLType rather than by any DbClass instance.
Imports System.IO
Imports Byd.Connection
Imports Byd.Utility
Imports jp.jp_post.LabelPrintClient.Z01I01V01.Connection
Imports jp.jp_post.LabelPrintClient.Z01I01V01.Configuration

Public Class DbClass

    ''' <summary>
    ''' Assigned only at the end of a successful constructor and stays Nothing if setup throws;
    ''' close allows for that, but the two query methods use it directly.
    ''' </summary>
    Private accessor As DataAccess = Nothing    'Dataaccess

    ''' <summary>
    ''' Copy of i_Db_type: 0 means Access and any other value means SQL Server.
    ''' </summary>
    Public SqlType As Integer = 0
    ''' <summary>
    ''' For Access with i_Iko_kbn = 0 it holds only the file name from the given path, e.g. a path
    ''' ending in data.mdb gives data.mdb. Otherwise it holds the file from SysInfo, or the literal
    ''' SqlServer.
    ''' </summary>
    Public AccessFile As String = ""

    ''' <summary>
    ''' DB情報
    ''' </summary>
    Public Sub New(ByVal i_Wr_kbn As Integer, ByVal i_Iko_kbn As Integer, ByVal i_Db_type As Integer, ByVal s_Db_file_id As String, ByVal s_Db_password As String)
        ' Initialisation errors are only shown, not rethrown, so construction carries on into the
        ' settings block, which reads SystemContext.SysInfo.
        Try
            ' システムコンテキスト初期化(システムエラー発生時は、エラーダイアログを表示してアプリケーションを強制終了するため、ここで初期化を行う)
            SystemContext.Initialize()
        Catch ex As Exception
            'エラーメッセージ
            MsgBox(ex.Message, , "例外発生000")
        Finally
        End Try
        ' The two i_Iko_kbn branches differ only for Access. With 0 the password comes from
        ' s_Db_password; otherwise it comes from SysInfo.AccessPassword and s_Db_password is not
        ' read. For SQL Server, both branches pass s_Db_file_id through as the whole connection
        ' string.
        Try

            'システムプロパティ設定
            If i_Iko_kbn = 0 Then        'トランザクション

                SqlType = i_Db_type

                'DBアクセスコントロール
                If i_Db_type = 0 Then        'ACCESS

                    AccessFile = System.IO.Path.GetFileName(s_Db_file_id)
                    ' Provider, connection string and instance status are all set before
                    ' GetInstance is called below. The Access connection string joins the SysInfo
                    ' engine, the file path and the password into one OLE DB string.
                    ConnectionUtility.SetAccessProperty()
                    DataAccess.SetProperty("aloneprovider", SystemContext.SysInfo.AccessProvider)
                    DataAccess.SetProperty("ConnectionString", "Provider=" & SystemContext.SysInfo.AccessEngine & ";Data Source=" & s_Db_file_id & ";Persist Security Info=False;Jet OLEDB:Database Password=" & s_Db_password)
                    DataAccess.SetProperty("aloneInstanceStatus", SystemContext.SysInfo.AccessInstanceStatus)

                Else

                    AccessFile = "SqlServer"
                    ConnectionUtility.SetSqlServerProperty()
                    DataAccess.SetProperty("aloneprovider", SystemContext.SysInfo.SqlServerProvider)
                    DataAccess.SetProperty("ConnectionString", s_Db_file_id)
                    DataAccess.SetProperty("aloneInstanceStatus", SystemContext.SysInfo.SqlServerInstanceStatus)

                End If

            Else

                SqlType = i_Db_type

                'DBアクセスコントロール
                If i_Db_type = 0 Then        'ACCESS

                    AccessFile = SystemContext.SysInfo.AccessFile
                    ConnectionUtility.SetAccessProperty()
                    DataAccess.SetProperty("aloneprovider", SystemContext.SysInfo.AccessProvider)
                    DataAccess.SetProperty("ConnectionString", "Provider=" & SystemContext.SysInfo.AccessEngine & ";Data Source=" & s_Db_file_id & ";Persist Security Info=False;Jet OLEDB:Database Password=" & SystemContext.SysInfo.AccessPassword)
                    DataAccess.SetProperty("aloneInstanceStatus", SystemContext.SysInfo.AccessInstanceStatus)

                Else

                    AccessFile = "SqlServer"
                    ConnectionUtility.SetSqlServerProperty()
                    DataAccess.SetProperty("aloneprovider", SystemContext.SysInfo.SqlServerProvider)
                    DataAccess.SetProperty("ConnectionString", s_Db_file_id)
                    DataAccess.SetProperty("aloneInstanceStatus", SystemContext.SysInfo.SqlServerInstanceStatus)

                End If

            End If

            'コアーアクセスコントロール取得
            accessor = DataAccess.GetInstance()

        Catch ex As Exception

            'エラーメッセージ
            MsgBox(ex.Message, , "例外発生001")

        End Try
    End Sub


    ''' <summary>
    ''' DBクローズ
    ''' </summary>
    Public Function close() As Integer

        ' Close runs only while the accessor reports it is open, but Dispose runs whenever the
        ' accessor exists. Any error goes to a message box.
        Try

            If accessor IsNot Nothing Then

                If accessor.IsOpening Then accessor.Close()
                accessor.Dispose()

            End If

        Catch ex As Exception

            'エラーメッセージ
            MsgBox(ex.Message, , "例外発生002")

        Finally


        End Try

        ' Returns 0 whether or not closing succeeded, so a failed close cannot be seen from the
        ' result.
        Return 0

    End Function

    ''' <summary>
    ''' SQL文実行
    ''' <para>INSERT,DELETE,UPDATE文実行</para>
    ''' </summary>
    ''' <param name="s_P_SQL">SQL文</param>
    ''' <returns>実行結果(0=成功/0以外=エラー)</returns>
    Public Function SqlExecuteNoQuery(ByVal s_P_SQL As String) As Integer
        Dim ret As Integer = -1
        ret = -1

        ' CreatePreparedQuery sits outside the Try, so an error while building the query reaches
        ' the caller as an exception, not as a message box and -1.
        Using stm As PreparedQuery = accessor.CreatePreparedQuery(s_P_SQL)

            Try
                ' Result is 0 on success and -1 (the DB_ERROR value) on any exception; the
                ' affected row count is not returned.
                stm.ExecuteNoQuery()
                ret = 0
            Catch ex As Exception

                'エラーメッセージ
                MsgBox(ex.Message, , "例外発生003")
                ret = -1

            Finally

                If stm IsNot Nothing Then stm.Close()

            End Try

        End Using

        Return ret
    End Function

    ''' <summary>
    ''' SQL文実行
    ''' <para>SELECT文実行</para>
    ''' </summary>
    ''' <param name="s_P_SQL">SQL文</param>
    ''' <param name="db_P_data">処理結果(DataTable)</param>
    ''' <returns>実行結果(0=成功/0以外=エラー)</returns>

    Public Function SqlSelect(ByVal s_P_SQL As String, ByRef db_P_data As System.Data.DataTable) As Integer
        Dim ret As Integer = -1
        ret = -1

        ' SELECT文の実行    
        Using stm As PreparedQuery = accessor.CreatePreparedQuery(s_P_SQL)

            Try
                Dim dt As System.Data.DataTable = New System.Data.DataTable()

                ' A table passed in is cleared before Fill, so if Fill then fails the caller keeps
                ' an emptied table rather than its old rows. On success the reference is replaced
                ' by the new table, not refilled.
                If db_P_data IsNot Nothing Then db_P_data.Clear()
                ret = stm.Fill(dt)
                db_P_data = dt
                ' This overwrites the row count from Fill, so a query that finds no rows still
                ' returns 0 and the caller must check Rows.Count.
                ret = 0

            Catch ex As Exception

                'エラーメッセージ
                MsgBox(ex.Message, , "例外発生004")
                ' DB_NG, as cDBTOOL gives for an exception, so callers tell a failed query from no rows.
                ret = DB_NG

            Finally

                stm.Close()

            End Try

        End Using
        Return ret
    End Function

End Class


'''-----------------------------------------------------------------------
''' <summary>
''' データベースへの登録・更新・検索・削除用クラス
''' </summary>
Public Class DbHelper

    ''' <summary>
    ''' Tells IsValue how strictly to test a value beyond the shared presence check. Only the
    ''' string, date and number states add rules.
    ''' </summary>
    Private Enum VALUE_STATE
        '値のチェック状況
        STS_OBJECT                = 0     'オブジェクト
        STS_STRING                = 1     '文字列
        STS_DATE                  = 2     '日付型
        STS_NUMBER                = 3     '数値型
    End Enum

    ''' <summary>
    ''' SQlサーバー用のフォーマットを返す
    ''' </summary>
    ''' <param name="objData">データ</param>
    ''' <param name="withoutQuot">True:シングルクォート無し,False:シングルクォート有り</param>
    ''' <param name="isNullSet">NULL設定の可否</param>
    ''' <returns>フォーマット変換後の値</returns>
    Private Shared Function GetSqlCharForString(ByVal objData As Object, ByVal withoutQuot As Boolean, ByVal isNullSet As Boolean) As String
        Dim retValue As String = String.Empty

        Try
            ' A value counts as missing when it is Nothing, DBNull, empty or blank-only text.
            ' isNullSet then wins over withoutQuot. With both False, Nothing gives two quotes and
            ' a blank-only string keeps its blanks inside quotes.
            If IsValue(objData, VALUE_STATE.STS_STRING) = False Then
                If isNullSet = True Then
                    retValue = "NULL"
                Else
                    If withoutQuot = True Then
                        retValue = ""
                    Else
                        If objData Is Nothing Then
                            retValue = "''"
                        Else
                            retValue = "'" & objData.ToString() & "'"
                        End If
                    End If
                End If
            Else
                If withoutQuot = True Then
                    ' Present values have each quote doubled, e.g. O'Neil becomes 'O''Neil' when
                    ' quoted, or O''Neil when bare.
                    retValue = ConvertSingleQuot(Core.ReplaceNullValueAsString(objData, String.Empty))
                Else
                    retValue = "'" & ConvertSingleQuot(Core.ReplaceNullValueAsString(objData, String.Empty)) & "'"
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' SQlサーバー用の文字列フォーマットを返す
    ''' </summary>
    ''' <param name="objData">データ</param>
    ''' <returns>フォーマット変換後の文字列</returns>
    Public Shared Function GetSqlCharForString(ByVal objData As Object) As String
        ' Always quoted and never NULL: a missing value yields two quotes, an empty SQL string.
        Return DbHelper.GetSqlCharForString(objData, False, False)
    End Function
    ''' <summary>
    ''' SQlサーバー用の数値フォーマットを返す
    ''' </summary>
    ''' <param name="objData">データ</param>
    ''' <returns>フォーマット変換後の数値</returns>
    Public Shared Function GetSqlCharForNumber(ByVal objData As Object) As String
        Dim retValue As String = String.Empty

        Try
            ' Empty or null input gives NULL, and non-numeric input such as "abc" throws. The
            ' value goes in unquoted as a plain number, e.g. 12.5 gives 12.5 and "1,000" 1000.
            If IsValue(objData, VALUE_STATE.STS_NUMBER) = False Then
                retValue = "NULL"
            Else
                retValue = CDec(objData).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return retValue

    End Function

    ''' <summary>
    ''' SQlサーバー用の日付フォーマットを返す
    ''' </summary>
    ''' <param name="objData">データ</param>
    ''' <returns>フォーマット変換後の日付</returns>
    Public Shared Function GetSqlCharForDate(ByVal objData As Object) As String
        ' Date only, with no time part.
        Return DbHelper.GetSqlCharForDate(objData, False)
    End Function

    ''' <summary>
    ''' SQlサーバー用の日付フォーマットを返す
    ''' </summary>
    ''' <param name="objData">データ</param>
    ''' <param name="withTime">時間有無</param>
    ''' <returns>フォーマット変換後の日付</returns>
    Public Shared Function GetSqlCharForDate(ByVal objData As Object, ByVal withTime As Boolean) As String
        Dim retValue As String = String.Empty

        Try
            ' Missing values give NULL. Present input that is not a date, or that converts to zero
            ' ticks, throws from IsValue instead.
            If IsValue(objData, VALUE_STATE.STS_DATE) = False Then
                retValue = "NULL"
            Else
                Dim strDate As String = String.Empty

                ' With time the text has the form yyyy/MM/dd HH:mm:ss in 24-hour time; without it,
                ' yyyy/MM/dd.
                If withTime = True Then
                    ' The invariant culture keeps "/" and ":" whatever the machine's settings.
                    strDate = CDate(objData).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                Else
                    strDate = CDate(objData).ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture)
                End If

                ' Chosen by the global SysInfo.SQLType. 0 wraps the quoted text in cdate(...), 1
                ' wraps it in convert(datetime2, ..., 120), and any other value falls through, so
                ' an empty string is returned.
                Select Case SystemContext.SysInfo.SQLType
                    Case 0      'ACCESS
                        '変換文字列
                        retValue = String.Format("cdate({0})", GetSqlCharForString(strDate))
                    Case 1      'SQL Server
                        '変換文字列
                        retValue = String.Format("convert(datetime2, {0}, 120)", GetSqlCharForString(strDate))
                End Select
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return retValue
    End Function

    ''' <summary>
    ''' 値の状況をチェックする
    ''' </summary>
    ''' <param name="objData">データ</param>
    ''' <returns>True:値あり,False:値なし</returns>
    Private Shared Function IsValue(ByVal objData As Object) As Boolean
        ' Presence test only: no type rules apply.
        Return DbHelper.IsValue(objData, VALUE_STATE.STS_OBJECT)
    End Function

    ''' <summary>
    ''' 値の状況をチェックする
    ''' </summary>
    ''' <param name="objData">データ</param>
    ''' <param name="enmState">値の状況</param>
    ''' <returns>True:値あり,False:値なし</returns>
    Private Shared Function IsValue(ByVal objData As Object, ByVal enmState As VALUE_STATE) As Boolean
        Dim retValue As Boolean = False

        Try
            ' Every state first needs a value that is not Nothing, not DBNull and has a non-empty
            ' ToString. Failing that, the result is False without any type check.
            If IsNothing(objData) = False AndAlso System.DBNull.Value.Equals(objData) = False AndAlso objData.ToString().Equals(String.Empty) = False Then
                Select Case enmState
                    Case VALUE_STATE.STS_STRING
                        ' CType converts non-string values first, so a number such as 5 passes;
                        ' only text that is blank after TrimEnd is rejected here.
                        If CType(objData, String).TrimEnd().Equals(String.Empty) = False Then
                            retValue = True
                        Else
                            retValue = False
                        End If
                    Case VALUE_STATE.STS_DATE
                        ' A present value of the wrong type throws rather than returning False, so
                        ' callers produce NULL only for truly missing input.
                        If IsDate(objData) = True AndAlso CDate(objData).Ticks > 0 Then
                            retValue = True
                        Else
                            Throw New Exception("値が日付型ではありません。")
                        End If
                    Case VALUE_STATE.STS_NUMBER
                        If IsNumeric(objData) = True Then
                            retValue = True
                        Else
                            Throw New Exception("値が数値型ではありません。")
                        End If
                    Case Else
                        retValue = True
                End Select
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return retValue
    End Function

    'シングルクォートをダブルシングルクォートに置換える
    ''' <summary>
    ''' シングルクォートをダブルシングルクォートに置換える
    ''' </summary>
    Private Shared Function ConvertSingleQuot(ByVal value As String) As String
        ' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. it's
        ' becomes it''s; callers add the outer quotes.
        Return value.Replace("'", "''")
    End Function
End Class
