''' <summary>
''' The modal wait that ReadLongData shows after :SING. It closes itself once WaitInput has written
''' "~tmp" in the current directory (the scope triggered), or when the user cancels.
''' </summary>
Public Class dlgMsg
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblWait As System.Windows.Forms.Label
    Friend WithEvents pbCancel As System.Windows.Forms.Button
    Friend WithEvents tmWait As System.Windows.Forms.Timer

    Public Sub New()
        lblWait = New Label With {.Text = "Waiting for the trigger...", .AutoSize = True, .Location = New Point(16, 16)}
        pbCancel = New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(16, 48)}
        tmWait = New Timer With {.Interval = 200}
        Controls.AddRange(New Control() {lblWait, pbCancel})
        CancelButton = pbCancel
        Text = "Long memory"
        ClientSize = New Size(220, 88)
        FormBorderStyle = FormBorderStyle.FixedDialog
        ControlBox = False
        StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub dlgMsg_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        tmWait.Start()
    End Sub

    Private Sub tmWait_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmWait.Tick
        If IO.File.Exists("~tmp") Then
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub dlgMsg_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        tmWait.Stop()
    End Sub
End Class
