' Drives a single window that collects a moto folder, moto password and CSV folder, picks one of
' three iko modes and one of three moto kinds, and passes them to Sub_Run while Form2 shows
' animated status text. Load allows only one running instance, preselects the first moto kind
' whose default folder exists, and puts off the member-name lookup to a one-shot timer so the
' window can paint first. The iko radio buttons set i_Form1_iko_kbn, which decides the layout and
' which fields can be edited. In mode 2 (RadioButton_iko_r) the moto fields are filled from
' settings that cXMLTOOL reads for the CSV folder, not from the per-kind defaults. The *_dsp_kbn
' fields record what is currently laid out or filled, so repeated change events do nothing, and
' setting one outside 0..2 forces a refresh. Both run buttons disable input, call Sub_Run and
' restore the form in a Finally block.
Imports DORVETIX.XMLTOOL

Imports System.Threading
Public Class Form1
    ''' <summary>
    ''' One-shot timer. Its first tick runs the member-name lookup after Load has returned.
    ''' </summary>
    Dim timer1 As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Animates the saki_fold_id text while the lookup runs. It is only started when
    ''' i_Run_saki_SQLType &gt; 0.
    ''' </summary>
    Dim timer1a As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Dot counter for timer1a. It cycles 0→1→2→0.
    ''' </summary>
    Dim timer1a_cnt As Integer = 0
    ''' <summary>
    ''' Drives the Form2 status animation between Sub_Form2_Run and Sub_Form2_Stop.
    ''' </summary>
    Dim timer2 As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Dot counter for timer2. It cycles 0→1→2→3→0.
    ''' </summary>
    Dim timer2_cnt As Integer = 0
    ''' <summary>
    ''' Current iko mode: 0 when RadioButton_iko_wr is checked, 1 for RadioButton_iko_w, 2 for
    ''' RadioButton_iko_r.
    ''' </summary>
    Dim i_Form1_iko_kbn As Integer = 0
    ''' <summary>
    ''' The iko mode the controls were last laid out for. -1 matches no mode, so the next
    ''' RadioButton_iko_initdsp always relays the form out.
    ''' </summary>
    Dim i_Form1_iko_dsp_kbn As Integer = -1
    ''' <summary>
    ''' Set to 2 once Moto_dsp has filled the moto fields from CSV-folder settings. Leaving mode 2
    ''' then makes Moto_dsp restore the per-kind defaults.
    ''' </summary>
    Dim i_Form1_iko_moto_dsp_kbn As Integer = -1
    ''' <summary>
    ''' Selected moto kind: 0 for RadioButton_yp, 1 for RadioButton_eb, 2 for RadioButton_ep.
    ''' </summary>
    Dim i_Form1_moto_kbn As Integer = 0
    ''' <summary>
    ''' The moto kind whose defaults are now in the moto fields. -1 or -9 matches no kind and forces
    ''' a refill.
    ''' </summary>
    Dim i_Form1_moto_dsp_kbn As Integer = -1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s_processName As String = Nothing

        Try
            ' Any second process with the same name makes this instance close and end at once, so
            ' only one copy runs.
            s_processName = Process.GetCurrentProcess.ProcessName

            If Process.GetProcessesByName(s_processName).Length > 1 Then
                Me.Close()
                End
            End If

            Call Sub_Run_Init()

            Label_saki_name.Text = ""
            saki_fold_id.Text = "ゆうプリＲ 検索中"

            ' -1 forces RadioButton_iko_initdsp to lay out the controls for mode 0, even though
            ' nothing has been displayed yet.
            i_Form1_iko_dsp_kbn = -1
            i_Form1_iko_kbn = 0
            RadioButton_iko_wr.Checked = True
            RadioButton_iko_r.Checked = False
            RadioButton_iko_w.Checked = False

            Call RadioButton_iko_initdsp()


            ' Reset before the radio buttons are set, so the CheckedChanged handlers and the
            ' explicit RadioButton_moto_initdsp call below really fill the moto fields.
            i_Form1_moto_dsp_kbn = -1

            ' The first of the YP, EB, EP default folders that exists picks the kind. If none
            ' exists, the kind falls back to 0.
            If IO.Directory.Exists(s_moto_fold_id_YP) Then
                i_Form1_moto_kbn = 0
            ElseIf IO.Directory.Exists(s_moto_fold_id_EB) Then
                i_Form1_moto_kbn = 1
            ElseIf IO.Directory.Exists(s_moto_fold_id_EP) Then
                i_Form1_moto_kbn = 2
            Else
                i_Form1_moto_kbn = 0
            End If
            If i_Form1_moto_kbn = 0 Then
                RadioButton_yp.Checked = True
                RadioButton_eb.Checked = False
                RadioButton_ep.Checked = False
            ElseIf i_Form1_moto_kbn = 1 Then
                RadioButton_yp.Checked = False
                RadioButton_eb.Checked = True
                RadioButton_ep.Checked = False
            Else
                RadioButton_yp.Checked = False
                RadioButton_eb.Checked = False
                RadioButton_ep.Checked = True
            End If

            ' Called directly as well, because setting Checked to the value it already has raises
            ' no CheckedChanged, so the handlers may not have filled the fields.
            Call RadioButton_moto_initdsp()

            moto_csv_fold_id.Text = s_moto_csv_fold_id

            ' The lookup runs from a timer tick, not inline, so the form is shown before the
            ' possibly blocking call.
            Call timer1_Init_member_nm_Run()

            GroupBox_iko.Focus()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生201")
        Finally
        End Try
    End Sub
    Private Sub Form1_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            Call Sub_Form2_Activate()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生202")
        Finally
        End Try
    End Sub
    Private Sub Timer_date_Run()
        ' Local timer. It keeps ticking once per second and updates Label_date through
        ' Timer_date_Ymd_dsp.
        Dim timer_date As System.Windows.Forms.Timer = Nothing
        Try
            timer_date = New System.Windows.Forms.Timer
            Label_date.Visible = True
            AddHandler timer_date.Tick, AddressOf Timer_date_Ymd_dsp
            timer_date.Interval = 1000
            timer_date.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生203")
        Finally
        End Try
    End Sub
    Public Sub Timer_date_Ymd_dsp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim d As DateTime
            d = DateTime.Now
            ' Packs the time into one 14-digit number, year in the top four digits down to seconds
            ' in the last two, and the format mask inserts the separators. The literal 10000000000
            ' is too large for Integer, so it is a Long and the sum is Long. The other products
            ' fit in Integer: 12 * 100000000 is 1.2e9.
            Label_date.Text = Format(d.Year * 10000000000 + d.Month * 100000000 + d.Day * 1000000 + d.Hour * 10000 + d.Minute * 100 + d.Second, "0000/00/00 00:00:00")
            Label_date.Update()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生204")
        Finally
        End Try
    End Sub

    Private Sub timer1_Init_member_nm_Run()
        Try
            AddHandler timer1.Tick, AddressOf timer1_Init_member_nm
            timer1.Interval = 1
            timer1.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生205")
        Finally
        End Try
    End Sub
    Public Sub timer1_Init_member_nm(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim s_Run_company_nm As String = ""
        Dim s_Run_member_nm As String = ""

        Try
            ' Disabled on the first tick, so the lookup runs only once.
            timer1.Enabled = False

            ' A positive i_Run_saki_SQLType also locks the three group boxes and shows a wait
            ' cursor. Otherwise only the two buttons are disabled.
            If i_Run_saki_SQLType > 0 Then
                Cursor = Cursors.WaitCursor

                Call Sub_Form1_Item_Enabled(False, 1)
            Else
                Call Sub_Form1_Item_Enabled(False, 0)
            End If

            Update()
            ' Lets the disabled state and cursor paint before the lookup call, which can block.
            My.Application.DoEvents()

            If i_Run_saki_SQLType > 0 Then
                Call timer1a_Wait_Run()
            End If

            ' Fills both names through ByRef arguments. An empty company name is treated as "no
            ' saki found".
            Call Sub_Run_Init_com_member_nm(s_Run_company_nm, s_Run_member_nm)

            If i_Run_saki_SQLType > 0 Then
                Call timer1a_Wait_Stop()
            End If

            ' With no company name, saki_fold_id shows fixed fallback text instead of
            ' s_Run_saki_fold_id.
            If s_Run_company_nm = "" Then
                Label_saki_name.Text = ""
                saki_fold_id.Text = "（ゆうプリＲ）"
            Else
                Label_saki_name.Text = s_Run_member_nm
                saki_fold_id.Text = s_Run_saki_fold_id
            End If

            If i_Run_saki_SQLType > 0 Then
                Cursor = Cursors.Default

                Call Sub_Form1_Item_Enabled(True, 1)
            Else
                Call Sub_Form1_Item_Enabled(True, 0)
            End If

            ' The saki result limits the iko modes: with no company name only mode 1
            ' (RadioButton_iko_w) stays selectable, and it is forced on.
            If s_Run_company_nm <> "" Then
                i_Form1_iko_kbn = 0
                RadioButton_iko_wr.Checked = True
                RadioButton_iko_w.Checked = False
                RadioButton_iko_r.Checked = False
                RadioButton_iko_wr.Enabled = True
                RadioButton_iko_w.Enabled = True
                RadioButton_iko_r.Enabled = True
            Else
                i_Form1_iko_kbn = 1
                RadioButton_iko_wr.Checked = False
                RadioButton_iko_w.Checked = True
                RadioButton_iko_r.Checked = False
                RadioButton_iko_wr.Enabled = False
                RadioButton_iko_w.Enabled = True
                RadioButton_iko_r.Enabled = False
            End If

            ' Relays the form out if the forced mode differs from the one shown.
            Call RadioButton_iko_initdsp()

            Update()
            My.Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生206")
        Finally
        End Try
    End Sub
    Private Sub timer1a_Wait_Run()
        Try
            ' The interval starts at 1 so the first dot shows at once. timer1a_Wait then raises it
            ' to 200 ms.
            AddHandler timer1a.Tick, AddressOf timer1a_Wait
            timer1a_cnt = 0
            timer1a.Interval = 1
            timer1a.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生207")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Each tick shows one, two, then three dots and wraps. DoEvents keeps the label repainting
    ''' while the lookup is in progress.
    ''' </summary>
    Public Sub timer1a_Wait(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            timer1a.Interval = 200
            If timer1a_cnt = 0 Then
                saki_fold_id.Text = "ゆうプリＲ 検索中．"
                timer1a_cnt = timer1a_cnt + 1
            ElseIf timer1a_cnt = 1 Then
                saki_fold_id.Text = "ゆうプリＲ 検索中．．"
                timer1a_cnt = timer1a_cnt + 1
            ElseIf timer1a_cnt = 2 Then
                saki_fold_id.Text = "ゆうプリＲ 検索中．．．"
                timer1a_cnt = 0
            End If
            Update()
            My.Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生208")
        Finally
        End Try
    End Sub
    Public Sub timer1a_Wait_Stop()
        Try
            ' Only stops the ticks. saki_fold_id is overwritten right afterwards by
            ' timer1_Init_member_nm.
            timer1a.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生209")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Enter and Down move focus forward and Up moves it back, but only while one of the three moto
    ''' text boxes is active. Every other control gets its normal key handling.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim i_KeyCode As Int16 = 0
        Dim s_ActiveControl_nm As String
        Try
            i_KeyCode = e.KeyCode
            Select Case i_KeyCode
                Case System.Windows.Forms.Keys.Enter
                    s_ActiveControl_nm = Me.ActiveControl.Name
                    If s_ActiveControl_nm = moto_fold_id.Name Then
                        Call Sub_moto_file_id(1)
                    ElseIf s_ActiveControl_nm = moto_password.Name Then
                        Call Sub_moto_password(1)
                    ElseIf s_ActiveControl_nm = moto_csv_fold_id.Name Then
                        Call Sub_moto_csv_id(1)
                    End If

                Case System.Windows.Forms.Keys.Down
                    s_ActiveControl_nm = Me.ActiveControl.Name
                    If s_ActiveControl_nm = moto_fold_id.Name Then
                        Call Sub_moto_file_id(1)
                    ElseIf s_ActiveControl_nm = moto_password.Name Then
                        Call Sub_moto_password(1)
                    ElseIf s_ActiveControl_nm = moto_csv_fold_id.Name Then
                        Call Sub_moto_csv_id(1)
                    End If

                Case System.Windows.Forms.Keys.Up
                    s_ActiveControl_nm = Me.ActiveControl.Name
                    If s_ActiveControl_nm = moto_fold_id.Name Then
                        Call Sub_moto_file_id(-1)
                    ElseIf s_ActiveControl_nm = moto_password.Name Then
                        Call Sub_moto_password(-1)
                    ElseIf s_ActiveControl_nm = moto_csv_fold_id.Name Then
                        Call Sub_moto_csv_id(-1)
                    End If

            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生210")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Redirects focus: saki_fold_id is display-only, so focus jumps to the first enabled moto
    ''' field.
    ''' </summary>
    Private Sub saki_file_id_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles saki_fold_id.GotFocus
        Try
            Call Sub_Focus_Next_s(1)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生211")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Turns the control name into a position 1..3, adds i_P_next and wraps. Example: from
    ''' moto_csv_fold_id (3) with +1, 4 &gt; 3 becomes 1. From moto_fold_id (1) with -1, 0 becomes
    ''' 3. An unknown name gives 0, so +1 starts at position 1.
    ''' </summary>
    Private Sub Sub_Focus(ByVal i_P_next As Int32, ByVal s_P_name As String)
        Dim i_name_pot As Int32 = 0
        Dim i_name_pot_lst As Int32 = 0

        Try
            i_name_pot_lst = 3
            i_name_pot = Sub_Name_pot(s_P_name) + i_P_next
            If i_name_pot > i_name_pot_lst Then
                i_name_pot = 1
            ElseIf i_name_pot <= 0 Then
                i_name_pot = i_name_pot_lst
            End If

            ' Case 0 moves forward like +1. Values other than 0, 1 and -1 leave focus where it is.
            Select Case i_P_next
                Case 0
                    Call Sub_Focus_Next(i_name_pot)
                Case 1
                    Call Sub_Focus_Next(i_name_pot)
                Case -1
                    Call Sub_Focus_Back(i_name_pot)
            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生212")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' If no enabled field is found at or after the position, it wraps round and searches again
    ''' from position 1.
    ''' </summary>
    Private Sub Sub_Focus_Next(ByVal i_P_name_pot As Integer)
        Try
            If Sub_Focus_Next_s(i_P_name_pot) < 0 Then
                Call Sub_Focus_Next_s(1)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生213")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Focuses and selects the first enabled field whose position is at or after i_P_name_pot,
    ''' checking 1, 2 and 3 in order. Returns 0 when a field got focus and -1 when none qualified.
    ''' Setting SelectionLength to MaxLength selects all the text, because MaxLength is never below
    ''' the text length.
    ''' </summary>
    Private Function Sub_Focus_Next_s(ByVal i_P_name_pot As Integer) As Integer
        Dim i_Sub_Focus_Next_s As Integer = -1

        Try
            i_Sub_Focus_Next_s = -1
            If i_P_name_pot <= 1 And moto_fold_id.Enabled Then
                moto_fold_id.SelectionStart = 0
                moto_fold_id.SelectionLength = moto_fold_id.MaxLength
                moto_fold_id.Focus()

                i_Sub_Focus_Next_s = 0
                Exit Try
            End If

            If i_P_name_pot <= 2 And moto_password.Enabled Then
                moto_password.SelectionStart = 0
                moto_password.SelectionLength = moto_password.MaxLength
                moto_password.Focus()

                i_Sub_Focus_Next_s = 0
                Exit Try
            End If

            If i_P_name_pot <= 3 And moto_csv_fold_id.Enabled Then
                moto_csv_fold_id.SelectionStart = 0
                moto_csv_fold_id.SelectionLength = moto_csv_fold_id.MaxLength
                moto_csv_fold_id.Focus()

                i_Sub_Focus_Next_s = 0
                Exit Try
            End If
            i_Sub_Focus_Next_s = -1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生214")
            i_Sub_Focus_Next_s = -1
        Finally
        End Try
        Return i_Sub_Focus_Next_s
    End Function
    ''' <summary>
    ''' Searches again from 5, which is above every position, so the scan starts from the last
    ''' field. Example: Up on moto_password in mode 2 targets 1, but moto_fold_id is disabled there,
    ''' so focus goes to moto_csv_fold_id.
    ''' </summary>
    Private Sub Sub_Focus_Back(ByVal i_P_name_pot As Integer)
        Try
            If Sub_Focus_Back_s(i_P_name_pot) < 0 Then
                Call Sub_Focus_Back_s(5)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生215")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of Sub_Focus_Next_s. It takes the first enabled field whose position is at or below
    ''' i_P_name_pot, checking 3, 2 and 1 in order, and returns 0 or -1 the same way.
    ''' </summary>
    Private Function Sub_Focus_Back_s(ByVal i_P_name_pot As Integer) As Integer
        Dim i_Sub_Focus_Back_s As Integer = -1

        Try
            i_Sub_Focus_Back_s = -1
            If i_P_name_pot >= 3 And moto_csv_fold_id.Enabled Then
                moto_csv_fold_id.SelectionStart = 0
                moto_csv_fold_id.SelectionLength = moto_csv_fold_id.MaxLength
                moto_csv_fold_id.Focus()

                i_Sub_Focus_Back_s = 0
                Exit Try
            End If

            If i_P_name_pot >= 2 And moto_password.Enabled Then
                moto_password.SelectionStart = 0
                moto_password.SelectionLength = moto_password.MaxLength
                moto_password.Focus()

                i_Sub_Focus_Back_s = 0
                Exit Try
            End If

            If i_P_name_pot >= 1 And moto_fold_id.Enabled Then
                moto_fold_id.SelectionStart = 0
                moto_fold_id.SelectionLength = moto_fold_id.MaxLength
                moto_fold_id.Focus()

                i_Sub_Focus_Back_s = 0
                Exit Try
            End If

            i_Sub_Focus_Back_s = -1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生216")
            i_Sub_Focus_Back_s = -1
        Finally
        End Try
        Return i_Sub_Focus_Back_s
    End Function
    ''' <summary>
    ''' Maps the three moto field names to positions 1, 2 and 3 used by the focus routines. Any
    ''' other name gives 0.
    ''' </summary>
    Private Function Sub_Name_pot(ByVal s_P_name As String) As Int32
        Dim i_name_pot As Int32 = 0

        Try
            i_name_pot = 0
            Select Case s_P_name
                Case moto_fold_id.Name
                    i_name_pot = 1
                    Exit Try

                Case moto_password.Name
                    i_name_pot = 2
                    Exit Try

                Case moto_csv_fold_id.Name
                    i_name_pot = 3
                    Exit Try

                Case Else
                    i_name_pot = 0
                    Exit Try
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生217")
            i_name_pot = 0
        Finally
        End Try
        Return i_name_pot
    End Function
    Private Sub Sub_moto_file_id(ByVal i_P_next As Int32)
        Try
            Call Sub_Focus(i_P_next, moto_fold_id.Name)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生218")
        Finally
        End Try
    End Sub
    Private Sub Sub_moto_password(ByVal i_P_next As Int32)
        Try
            Call Sub_Focus(i_P_next, moto_password.Name)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生219")
        Finally
        End Try
    End Sub
    Private Sub Sub_moto_csv_id(ByVal i_P_next As Int32)
        Try
            Call Sub_Focus(i_P_next, moto_csv_fold_id.Name)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生220")
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Shared by all three iko CheckedChanged handlers. It reads which button is now checked, sets
    ''' i_Form1_iko_kbn, and enables or disables the moto inputs before relaying the form out.
    ''' </summary>
    Private Sub RadioButton_iko()
        Try
            If RadioButton_iko_wr.Checked Then
                moto_fold_id.Enabled = True
                Button_moto_file_id.Enabled = True
                moto_password.Enabled = True
                GroupBox_sel.Enabled = True
                Label_moto_csv_fold_id.Text = "入出力"

                i_Form1_iko_kbn = 0
            ElseIf RadioButton_iko_w.Checked Then
                moto_fold_id.Enabled = True
                Button_moto_file_id.Enabled = True
                moto_password.Enabled = True
                GroupBox_sel.Enabled = True
                Label_moto_csv_fold_id.Text = "出力先"

                i_Form1_iko_kbn = 1
            Else
                ' Mode 2 locks the moto folder, password and kind selection, because Moto_dsp
                ' fills them from the CSV folder's settings.
                moto_fold_id.Enabled = False
                Button_moto_file_id.Enabled = False
                moto_password.Enabled = False
                GroupBox_sel.Enabled = False
                Label_moto_csv_fold_id.Text = "入力元"

                i_Form1_iko_kbn = 2

            End If

            Call RadioButton_iko_initdsp()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生221")
        Finally
        End Try

    End Sub
    Private Sub RadioButton_iko_initdsp()
        Try
            ' The guard means the layout, and the Moto_dsp reload, happen only when the mode
            ' really changes, even if the checked and unchecked buttons both raise events.
            If i_Form1_iko_dsp_kbn <> i_Form1_iko_kbn Then
                If i_Form1_iko_kbn = 0 Then '移行元からゆうプリＲへ直接移行  
                    moto_csv_fold_id.Enabled = False
                    Label_moto_csv_fold_id.Visible = False
                    moto_csv_fold_id.Visible = False
                    Button_moto_csv_id.Visible = False
                    ' Mode 0 hides the CSV row, so the password row goes 11 above the hidden CSV
                    ' row and the folder row 21 above that, which closes the gap. The other modes
                    ' use a 21 spacing above the visible CSV row.
                    Label_moto_password.Top = Label_moto_csv_fold_id.Top - 11
                    moto_password.Top = moto_csv_fold_id.Top - 11
                    Label_moto_fold_id.Top = Label_moto_password.Top - 21
                    moto_fold_id.Top = moto_password.Top - 21
                    Button_moto_file_id.Top = moto_password.Top - 21

                Else

                    Label_moto_password.Top = Label_moto_csv_fold_id.Top - 21
                    moto_password.Top = moto_csv_fold_id.Top - 21
                    Label_moto_fold_id.Top = Label_moto_password.Top - 21
                    moto_fold_id.Top = moto_password.Top - 21
                    Button_moto_file_id.Top = moto_password.Top - 21

                    moto_csv_fold_id.Enabled = True
                    Label_moto_csv_fold_id.Visible = True
                    moto_csv_fold_id.Visible = True
                    Button_moto_csv_id.Visible = True
                End If
                ' Runs on every mode change, so entering or leaving mode 2 swaps the moto fields
                ' between loaded settings and per-kind defaults.
                Call Moto_dsp()
            End If
            i_Form1_iko_dsp_kbn = i_Form1_iko_kbn

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生222")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' In mode 2 it returns the result of Sub_Run_moto_Settings_get: negative means no settings
    ''' could be read, and the fields are left unchanged then. In the other modes it returns -1;
    ''' callers only check the result in mode 2.
    ''' </summary>
    Private Function Moto_dsp() As Int32
        Dim cXMLTOOL As XMLTOOL.cXMLTOOL
        Dim i_kbn As Int32
        Dim i_Wr_kbn As Int32 = 0
        Dim s_fold_id As String = ""
        Dim s_password As String = ""
        Dim i_Moto_dsp As Int32 = 0

        cXMLTOOL = Nothing
        Try
            i_Moto_dsp = -1
            If RadioButton_iko_wr.Checked Then
                i_Wr_kbn = 0
            ElseIf RadioButton_iko_w.Checked Then
                i_Wr_kbn = 1
            Else
                i_Wr_kbn = 2
            End If

            If i_Wr_kbn = 2 Then
                cXMLTOOL = New XMLTOOL.cXMLTOOL

                ' Reads the moto kind, folder and password for the folder in moto_csv_fold_id
                ' through ByRef arguments.
                i_Moto_dsp = cXMLTOOL.Sub_Run_moto_Settings_get(i_kbn, s_fold_id, s_password, moto_csv_fold_id.Text)
                If i_Moto_dsp < 0 Then
                    Exit Try
                End If

                ' Setting these buttons raises CheckedChanged, but RadioButton_moto returns at
                ' once in mode 2, so the loaded values below are not overwritten by the defaults.
                If i_kbn = 0 Then
                    RadioButton_yp.Checked = True
                ElseIf i_kbn = 1 Then
                    RadioButton_eb.Checked = True
                ElseIf i_kbn = 2 Then
                    RadioButton_ep.Checked = True
                Else
                    RadioButton_yp.Checked = True
                End If
                ' -1 makes the next RadioButton_moto_initdsp refill the defaults, because the
                ' fields now hold loaded values rather than a kind's defaults.
                i_Form1_moto_dsp_kbn = -1
                moto_fold_id.Text = s_fold_id
                moto_password.Text = s_password

                i_Form1_iko_moto_dsp_kbn = 2
            Else
                ' Coming out of mode 2: -9 never equals a kind (0..2), so RadioButton_moto
                ' replaces the loaded values with the selected kind's defaults.
                If i_Form1_iko_moto_dsp_kbn = 2 Then
                    i_Form1_moto_dsp_kbn = -9
                    Call RadioButton_moto()

                    i_Form1_iko_moto_dsp_kbn = i_Wr_kbn
                End If
                Exit Try
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生223")
            i_Moto_dsp = -1
        Finally
        End Try
        Return i_Moto_dsp
    End Function

    ''' <summary>
    ''' Every edit to the CSV folder while in mode 2 reloads the moto fields from that folder's
    ''' settings. A failed read is ignored here and leaves the fields as they were.
    ''' </summary>
    Private Sub moto_csv_fold_id_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moto_csv_fold_id.TextChanged
        If RadioButton_iko_r.Checked Then
            Call Moto_dsp()
        End If
    End Sub
    Private Sub Button_moto_csv_id_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_moto_csv_id.Click
        Dim fbd As New FolderBrowserDialog()

        Try
            fbd.Description = "書き込むフォルダを選択してください"
            ' If the typed folder does not exist, the dialog starts in an "iko" subfolder of the
            ' application directory, which is created if it is missing.
            If IO.Directory.Exists(moto_csv_fold_id.Text) Then
                fbd.SelectedPath = moto_csv_fold_id.Text
            Else
                If Not IO.Directory.Exists(My.Application.Info.DirectoryPath & "\iko") Then
                    IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\iko")
                End If
                fbd.SelectedPath = My.Application.Info.DirectoryPath & "\iko"
            End If
            fbd.ShowNewFolderButton = False

            If fbd.ShowDialog(Me) = DialogResult.OK Then
                ' Assigning Text raises moto_csv_fold_id_TextChanged, so in mode 2 the moto
                ' settings reload at once.
                moto_csv_fold_id.Text = fbd.SelectedPath
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生224")
        Finally
        End Try
    End Sub
    Private Sub RadioButton_yp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_yp.CheckedChanged
        Try
            Call RadioButton_moto()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生225")
        Finally
        End Try
    End Sub

    Private Sub RadioButton_eb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_eb.CheckedChanged
        Try
            Call RadioButton_moto()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生226")
        Finally
        End Try
    End Sub

    Private Sub RadioButton_ep_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_ep.CheckedChanged
        Try
            Call RadioButton_moto()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生227")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Ignored in mode 2, where the kind buttons only show loaded settings and must not overwrite
    ''' the fields.
    ''' </summary>
    Private Sub RadioButton_moto()
        Try
            If RadioButton_iko_r.Checked Then
                Exit Try
            End If

            If RadioButton_yp.Checked Then
                i_Form1_moto_kbn = 0
            ElseIf RadioButton_eb.Checked Then
                i_Form1_moto_kbn = 1
            Else
                i_Form1_moto_kbn = 2
            End If

            Call RadioButton_moto_initdsp()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生228")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Writes the selected kind's default folder and password into the fields, but only when the
    ''' kind differs from the one last filled. Then it records the kind as filled.
    ''' </summary>
    Private Sub RadioButton_moto_initdsp()
        Try
            If i_Form1_moto_dsp_kbn <> i_Form1_moto_kbn Then
                If i_Form1_moto_kbn = 0 Then
                    moto_fold_id.Text = s_moto_fold_id_YP
                    moto_password.Text = s_moto_password_YP
                ElseIf i_Form1_moto_kbn = 1 Then
                    moto_fold_id.Text = s_moto_fold_id_EB
                    moto_password.Text = s_moto_password_EB
                Else
                    moto_fold_id.Text = s_moto_fold_id_EP
                    moto_password.Text = s_moto_password_EP
                End If

            End If
            i_Form1_moto_dsp_kbn = i_Form1_moto_kbn

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生229")
        Finally
        End Try
    End Sub

    Private Sub Button_moto_file_id_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_moto_file_id.Click
        Dim fbd As New FolderBrowserDialog()

        Try
            fbd.Description = "開くフォルダを選択してください"

            If IO.Directory.Exists(moto_fold_id.Text) Then
                fbd.SelectedPath = moto_fold_id.Text
            Else
                ' A nonexistent or empty path falls back to the root of drive C as the starting
                ' folder.
                fbd.SelectedPath = "C:"
            End If

            fbd.ShowNewFolderButton = False

            If fbd.ShowDialog(Me) = DialogResult.OK Then
                moto_fold_id.Text = fbd.SelectedPath
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生230")
        Finally
        End Try
    End Sub

    Private Sub Button_end_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_end.Click
        Try

            ' When i_Iko_setting_pot is positive, a closing Sub_Run pass runs first. After that,
            ' Close and End always stop the whole process.
            If i_Iko_setting_pot > 0 Then
                Call Sub_Button_end_run()
            End If

            Me.Close()
            End
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生231")
        Finally
        End Try
    End Sub

    Private Sub Button_run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_run.Click
        Try
            Call Sub_Button_run()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生232")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' In mode 2 the settings are reloaded and checked first. The run is refused if they cannot be
    ''' read, and the Finally block still restores the form.
    ''' </summary>
    Private Sub Sub_Button_run()
        Dim m_BackColor As System.Drawing.Color
        Dim i_Wr_kbn As Int32
        Dim i_moto_kbn As Int32
        Dim i_ret As Int32 = 0

        i_Wr_kbn = 0
        i_moto_kbn = 0
        Try
            m_BackColor = BackColor

            If RadioButton_iko_r.Checked Then
                i_ret = Moto_dsp()
                If i_ret < 0 Then
                    MsgBox("移行元が存在しません", MsgBoxStyle.OkOnly, "移行処理229")
                    Exit Try
                End If
            End If

            ' Modes go to Sub_Run as 0, 1 and 2 for wr, w and r. Kinds go as 0, 1 and 2 for yp, eb
            ' and ep.
            If RadioButton_iko_wr.Checked Then
                i_Wr_kbn = 0
            ElseIf RadioButton_iko_w.Checked Then
                i_Wr_kbn = 1
            Else
                i_Wr_kbn = 2
            End If

            If RadioButton_yp.Checked Then
                i_moto_kbn = 0
            ElseIf RadioButton_eb.Checked Then
                i_moto_kbn = 1
            Else
                i_moto_kbn = 2
            End If

            Call Sub_Form1_Item_Enabled(False, 0)

            BackColor = System.Drawing.Color.CornflowerBlue
            ' Cleared so Form2 does not show a message left from an earlier run. Sub_Form2_Dsp
            ' copies it on each tick.
            mThread_run_msg = ""

            ' The status window and its timer start before Sub_Run and are stopped in Finally,
            ' whether the run succeeds, throws or exits early.
            Call Sub_Form2_Run()

            '移行処理
            Call Sub_Run(0, i_Wr_kbn, i_moto_kbn, moto_fold_id.Text.Trim(), moto_password.Text, moto_csv_fold_id.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生233")
        Finally
            ' Finally also runs after the early Exit Try, so the colour, the buttons and Form2 are
            ' always restored.
            BackColor = m_BackColor

            Call Sub_Form2_Stop()

            ' Re-enables only the two buttons, matching the disable with 0 above. The group boxes
            ' are left as they are.
            Call Sub_Form1_Item_Enabled(True, 0)

            GroupBox_iko.Focus()
        End Try
    End Sub
    ''' <summary>
    ''' Same sequence as Sub_Button_run, but Sub_Run gets 1 as its first argument and -1 for both
    ''' mode and kind. No iko mode check is made.
    ''' </summary>
    Private Sub Sub_Button_end_run()
        Dim m_BackColor As System.Drawing.Color
        Dim i_Wr_kbn As Int32
        Dim i_moto_kbn As Int32

        i_Wr_kbn = 0
        i_moto_kbn = 0

        Try
            m_BackColor = BackColor

            i_Wr_kbn = -1
            i_moto_kbn = -1

            Call Sub_Form1_Item_Enabled(False, 0)

            BackColor = System.Drawing.Color.CornflowerBlue
            mThread_run_msg = ""
            Call Sub_Form2_Run()

            Call Sub_Run(1, i_Wr_kbn, i_moto_kbn, moto_fold_id.Text.Trim(), moto_password.Text, moto_csv_fold_id.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生234")
        Finally
            BackColor = m_BackColor

            Call Sub_Form2_Stop()

            Call Sub_Form1_Item_Enabled(True, 0)

            GroupBox_iko.Focus()

        End Try
    End Sub

    Private Sub RadioButton_iko_wr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_iko_wr.CheckedChanged
        Try
            Call RadioButton_iko()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生235")
        Finally
        End Try
    End Sub
    Private Sub RadioButton_iko_w_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_iko_w.CheckedChanged
        Try
            Call RadioButton_iko()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生236")
        Finally
        End Try
    End Sub

    Private Sub RadioButton_iko_r_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton_iko_r.CheckedChanged
        Try
            Call RadioButton_iko()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生237")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' With i_P_inp_kbn &gt; 0 the three group boxes are toggled as well. Run and End are always
    ''' toggled. Callers must disable and re-enable with the same i_P_inp_kbn, or the groups stay
    ''' changed.
    ''' </summary>
    Private Sub Sub_Form1_Item_Enabled(ByVal b_P_Enabled As Boolean, ByVal i_P_inp_kbn As Integer)
        Try
            If i_P_inp_kbn > 0 Then
                GroupBox_iko.Enabled = b_P_Enabled
                GroupBox_inp.Enabled = b_P_Enabled
                GroupBox_sel.Enabled = b_P_Enabled
            End If
            Button_run.Enabled = b_P_Enabled
            Button_end.Enabled = b_P_Enabled
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生238")
        Finally
        End Try

    End Sub

    Private Sub Sub_Form2_Run()
        Try
            timer2_cnt = 0
            Call Sub_Form2_Show()
            ' Each AddHandler here is matched by the RemoveHandler in Sub_Form2_Stop, so only one
            ' handler is attached during a run.
            AddHandler timer2.Tick, AddressOf Sub_Form2_Dsp
            ' The short first interval makes the first tick come almost at once. Sub_Form2_Dsp
            ' then sets 300 ms.
            timer2.Interval = 10
            timer2.Enabled = True
            timer2.Start()
            ' The pause and DoEvents let that first tick fire and Form2 paint before the caller
            ' goes on.
            Thread.Sleep(100)
            My.Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生239")
        Finally
        End Try
    End Sub

    Private Sub Sub_Form2_Show()
        Try
            Form2.Label_dsp.Text = ""
            Form2.Label_run_msg.Text = ""
            Form2.Show()
            If Form2.Height >= Me.Height Then
                Form2.Top = Me.Top
            Else
                ' Form2 is centred across and placed three quarters of the way down the spare
                ' height. Example: heights 400 and 200 give (200 \ 4) * 3 = 150 below Form1's top.
                ' A Form2 as large as Form1 is aligned to its top or left edge.
                Form2.Top = Me.Top + (Me.Height - Form2.Height) \ 4 * 3
            End If
            If Form2.Width >= Me.Width Then
                Form2.Left = Me.Left
            Else
                Form2.Left = Me.Left + (Me.Width - Form2.Width) \ 2
            End If

            Form2.Update()
            My.Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生240")
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Called when Form1 is activated, so Form2 stays in front while it is open.
    ''' </summary>
    Private Sub Sub_Form2_Activate()
        Try
            If Form2.Visible Then
                Form2.Activate()
                Form2.Update()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生241")
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs every 300 ms and cycles the status text through zero to three dots, as 処理中, 処理中．,
    ''' 処理中．．, 処理中．．． and back. It also copies mThread_run_msg into Form2's message label.
    ''' </summary>
    Public Sub Sub_Form2_Dsp(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim s_Dsp_msg As String = ""

        Try
            timer2.Interval = 300
            s_Dsp_msg = "処理中"
            If timer2_cnt = 0 Then
                timer2_cnt = timer2_cnt + 1
            ElseIf timer2_cnt = 1 Then
                s_Dsp_msg = s_Dsp_msg & "．"
                timer2_cnt = timer2_cnt + 1
            ElseIf timer2_cnt = 2 Then
                s_Dsp_msg = s_Dsp_msg & "．．"
                timer2_cnt = timer2_cnt + 1
            ElseIf timer2_cnt = 3 Then
                s_Dsp_msg = s_Dsp_msg & "．．．"
                timer2_cnt = 0
            End If

            Form2.Label_dsp.Text = s_Dsp_msg
            Form2.Label_run_msg.Text = mThread_run_msg
            Form2.Label_dsp.Update()
            My.Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生242")
        Finally
        End Try
    End Sub
    Private Sub Sub_Form2_Stop()

        Try
            If timer2.Enabled Then
                timer2.Enabled = False
            End If
            RemoveHandler timer2.Tick, AddressOf Sub_Form2_Dsp

            ' Form2 is closed only if it is among the open forms, so calling Stop twice, or after
            ' Form2 was closed, does nothing more.
            If (Not System.Windows.Forms.Application.OpenForms("Form2") Is Nothing) Then
                Form2.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生243")
        Finally
        End Try
    End Sub

End Class
