Imports System.Windows.Forms
Imports Mono.Data.Sqlite

''' <summary>
''' Lays out the stand-in target and sources in a temporary folder, runs SQL on them, and closes
''' (and records) the message boxes that the program shows on the way.
''' </summary>
Public Class TestSupport
    Implements IDisposable

    ''' <summary>
    ''' A GUID in N format keeps each instance's folder apart from other tests and earlier runs.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "dorvetix-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Filled by the dismisser thread under a lock on the list; each entry is title|text.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly dismisser As System.Threading.Thread
    ''' <summary>
    ''' Set only by Dispose, and checked by the dismisser between passes.
    ''' </summary>
    Private stopping As Boolean

    ''' <summary>
    ''' Computed once for all tests.
    ''' </summary>
    Public Shared ReadOnly RepoRoot As String = FindRoot()

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' The thread starts before any test code runs, so boxes the program shows close on their
        ' own instead of blocking the run.
        dismisser = New System.Threading.Thread(AddressOf DismissMessageBoxes)
        dismisser.IsBackground = True
        dismisser.Start()
        ' The module's shared fields persist from test to test, so each test starts with the run
        ' flag at 1 and the template count at 0; ImportTests sets the flag to 0 to mean a
        ' cancelled run.
        DORVETIX.DORVETIX_Module.mThread_run_kbn = 1
        DORVETIX.DORVETIX_Module.i_Iko_setting_pot = 0
    End Sub

    Private Shared Function FindRoot() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries until a folder holds stubs/target.
        While Not Directory.Exists(Path.Combine(dir, "stubs", "target"))
            ' The trailing separator is trimmed first, since GetDirectoryName of a path ending in
            ' one returns the same folder.
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c, "\"c))
        End While
        Return dir
    End Function

    ''' <summary>The stand-in target: Configuration\Settings.xml and target.mdb, as the start script lays them out.</summary>
    Public Function MakeTarget() As String
        Dim target As String = Path.Combine(Folder, "target")
        Directory.CreateDirectory(Path.Combine(target, "Configuration"))
        ' File.Copy without overwrite throws if the file exists, so MakeTarget runs once per
        ' instance.
        File.Copy(Path.Combine(RepoRoot, "stubs", "target", "Configuration", "Settings.xml"), Path.Combine(target, "Configuration", "Settings.xml"))
        ' The schema script runs before the rows script.
        MakeDatabase(Path.Combine(target, "target.mdb"), "target/schema.sql", "target/rows.sql")
        Return target
    End Function

    ''' <summary>A SQLite file made from the given files under stubs/.</summary>
    Public Shared Sub MakeDatabase(ByVal file As String, ByVal ParamArray scripts As String())
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        For Each script As String In scripts
            ' A missing file is created by the SQLite open inside Sql, unlike the stub DataAccess,
            ' which refuses a missing file.
            Sql(file, System.IO.File.ReadAllText(Path.Combine(RepoRoot, "stubs", script)))
        Next
    End Sub

    ''' <summary>
    ''' A YP source folder: its database with one settings row, one user with mail and payment
    ''' settings, one product and one customer.
    ''' </summary>
    Public Function MakeYpSource(Optional ByVal methods As String = "'1', '1'") As String
        Dim source As String = Path.Combine(Folder, "yp")
        Dim db As String = Path.Combine(source, "V4.1", "Database", "userdata.mdb")
        MakeDatabase(db, "sources/yp.sql")
        ' methods is pasted as the last two values of the MST_MYCOMP row after Y1, so it must be
        ' two quoted SQL values.
        Sql(db, "Insert Into MST_MYCOMP Values ('Y1', " & methods & ");" &
            "Insert Into MST_USER (USER_CODE, USER_NAME, USER_EMAIL_ADDRESS, EM_SEND_TO_ADR, EXC_ACCOUNT_NAME) Values ('U01', 'Taro', 'taro@example.jp', 'to@example.jp', 'Kanyu');" &
            "Insert Into MST_GOODS (USER_CODE, GOODS_CODE, GOODS_NAME, GOODS_PRICE, GOODS_SIZE, GOODS_WEIGHT) Values ('U01', 'G01', 'Apple', 100, 60, 1.5);" &
            "Insert Into MST_CUST (USER_CODE, CUST_LONG_CODE, CUST_CODE, CUST_FLG, CUST_NAME, CUST_ADDRESS) Values ('U01', 'C0001', 'C1', '1', 'Hanako', 'Tokyo');")
        Return source
    End Function

    ''' <summary>
    ''' An EB source folder: its setup row with the given trading-stop value, one installed customer
    ''' with a department, a product with its note, a sender, a recipient, and two groups, one
    ''' without detail rows.
    ''' </summary>
    Public Function MakeEbSource(Optional ByVal torihikiteisi_kbn As String = "00") As String
        Dim source As String = Path.Combine(Folder, "eb")
        Dim db As String = Path.Combine(source, "db", "rdbehs1.mdb")
        MakeDatabase(db, "sources/eb.sql")
        ' The trading-stop value goes inside quotes as gb_donyu's only column.
        Sql(db, "Insert Into gb_donyu Values ('" & torihikiteisi_kbn & "');" &
            "Insert Into gb_donyukokyaku Values ('12', '34', 'Shop', 'ショップ', 'Sales', '1000001', '13', '東京都', '01', '02', '3', '4', 'Bldg', '03-1111', '0');" &
            "Insert Into mbKiji Values ('K1', 'Fragile', '0', '20200101', '20200102');" &
            "Insert Into mbHinmei Values ('H1', 'Tea', 'K1', '60', 'tea', '0', 2, '20200101', '20200102');" &
            "Insert Into mbTantou Values ('T1', 'Sato', '03-2222');" &
            "Insert Into mbNiokuri (clnt_seq, clnt_cod, clnt_nm, clnt_tel, clnt_pos, clntken_name, clntsiku_name, clnthojo_name, clntbumonnm_knj, tantou_cod) Values ('0007', 'N7', 'Sender', '03-3333', '1000002', '東京都', '千代田区', '丸の内', 'Dept', 'T1');" &
            "Insert Into mbOtodoke (ship_seq, ship_cod, ship_nm, ship_tel, ship_pos, shipken_name, shipsiku_name, shiphojo_name) Values ('0042', 'S42', 'Receiver', '03-4444', '1000003', '大阪府', '大阪市', '北区');" &
            "Insert Into mbGroup Values ('GR1', 'Friends', '20200101', '20200102'), ('GR2', 'Empty', '20200101', '20200102');" &
            "Insert Into mbGroupMeisai Values ('GR1', '1', '1', '0042', '');")
        Return source
    End Function

    ''' <summary>The text of one element of a folder's Settings.xml.</summary>
    Public Shared Function Stamp(ByVal folder As String, ByVal name As String) As String
        Dim xdoc As New System.Xml.XmlDocument
        xdoc.Load(Path.Combine(folder, "Settings.xml"))
        ' A missing element makes SelectSingleNode return Nothing and InnerText throw, so a test
        ' that expects "" needs the element to exist, only empty.
        Return xdoc.SelectSingleNode("/InportSystemSettings/" & name).InnerText
    End Function

    ''' <summary>
    ''' All statements separated by semicolons run in one command, and the open creates the file if
    ''' it is missing.
    ''' </summary>
    Public Shared Sub Sql(ByVal file As String, ByVal statements As String)
        Using connection As New SqliteConnection("Data Source=" & file)
            connection.Open()
            Using command As New SqliteCommand(statements, connection)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Shared Function Scalar(ByVal file As String, ByVal query As String) As String
        Using connection As New SqliteConnection("Data Source=" & file)
            connection.Open()
            Using command As New SqliteCommand(query, connection)
                ' Convert.ToString turns both null (no row) and DBNull into "", so an absent value
                ' reads as an empty string.
                Return Convert.ToString(command.ExecuteScalar())
            End Using
        End Using
    End Function

    Private Sub DismissMessageBoxes()
        ' The internal message box type and its private text field are looked up once by name,
        ' before the loop.
        Dim textField = GetType(Form).Assembly.GetTypes().First(Function(t) t.Name = "MessageBoxForm").GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        While Not stopping
            Try
                ' ToList takes a snapshot, because closing a form changes OpenForms while it is
                ' being enumerated.
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    ' Only visible message boxes are closed; the program's other forms stay open.
                    If f.GetType() Is textField.DeclaringType AndAlso f.Visible Then
                        SyncLock Messages
                            Messages.Add(f.Text & "|" & CStr(textField.GetValue(f)))
                        End SyncLock
                        ' Invoke closes the box on the thread that owns it, since a form may be
                        ' touched only from its own UI thread.
                        f.Invoke(New MethodInvoker(AddressOf f.Close))
                    End If
                Next
            Catch
            End Try
            ' Polls every 50 ms; any exception in a pass is swallowed, and the loop tries again.
            System.Threading.Thread.Sleep(50)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Join waits until the current pass ends, so no box is closed or recorded after Dispose
        ' returns.
        stopping = True
        dismisser.Join()
        Try
            ' Deletion errors are ignored, so a file still held open leaves its folder behind
            ' without failing the test.
            Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub
End Class
