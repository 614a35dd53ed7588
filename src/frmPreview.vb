Public Class frmPreview
    Dim bPreview As Bitmap
   
    Private Sub frmPreview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        picPreview.Image.Dispose()
        Me.Dispose()
        Application.DoEvents()
    End Sub

    Public Sub LoadPreview(ByVal strPath As String)
        If picPreview.Image IsNot Nothing Then
            picPreview.Image.Dispose()
        End If
        bPreview = CType(Bitmap.FromFile(strPath.Replace("\", IO.Path.DirectorySeparatorChar)), Bitmap)
        picPreview.Image = bPreview
    End Sub
End Class
