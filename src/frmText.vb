Public Class frmText

    Private Sub frmText_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' OK hands the typed text to the board; Cancel or closing the box hands "".
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            frmBoard.DrawingBox1.strInput = txtInput.Text
        Else
            frmBoard.DrawingBox1.strInput = ""
        End If
        txtInput.Clear()
    End Sub

End Class
