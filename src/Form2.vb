''' <summary>
''' The progress window that Form1 shows during a run. Form1 fills the two labels; the button asks
''' the run to stop at its next step boundary.
''' </summary>
Public Class Form2

    Private Sub Button_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_cancel.Click
        Try
            Call Sub_Run_Cancel()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "例外発生250")
        Finally
        End Try
    End Sub

End Class
