''' <summary>
''' Asks how a CSV file is written. SaveWaveData and SaveLMWaveData read rbFast after ShowDialog:
''' Fast writes the samples (CTrace.SaveCSVFile), Detail a time and value per sample
''' (CTrace.SaveDetailCSVFile).
''' </summary>
Public Class ModeDialog
    Inherits System.Windows.Forms.Form

    Friend WithEvents rbFast As System.Windows.Forms.RadioButton
    Friend WithEvents rbDetail As System.Windows.Forms.RadioButton
    Friend WithEvents pbOK As System.Windows.Forms.Button

    Public Sub New()
        rbFast = New RadioButton With {.Text = "Fast", .Checked = True, .AutoSize = True, .Location = New Point(16, 12)}
        rbDetail = New RadioButton With {.Text = "Detail", .AutoSize = True, .Location = New Point(16, 40)}
        pbOK = New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(16, 72)}
        Controls.AddRange(New Control() {rbFast, rbDetail, pbOK})
        AcceptButton = pbOK
        Text = "CSV"
        ClientSize = New Size(180, 110)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
