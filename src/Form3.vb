''' <summary>
''' Picks which scan Form2 runs: opt1 sets MessageResult to Abort (Sonic 1), opt2 to Retry (Sonic 2)
''' and opt3 to Ignore (S3K). It then closes and shows Form2 modally, whose Load reads that value.
''' With no option checked, OK does nothing.
''' </summary>
Public Class Form3

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Select Case True
            Case opt1.Checked
                MessageResult = MsgBoxResult.Abort
                Me.Close()
                Form2.ShowDialog()
            Case opt2.Checked
                MessageResult = MsgBoxResult.Retry
                Me.Close()
                Form2.ShowDialog()
            Case opt3.Checked
                MessageResult = MsgBoxResult.Ignore
                Me.Close()
                Form2.ShowDialog()
        End Select
    End Sub
End Class
