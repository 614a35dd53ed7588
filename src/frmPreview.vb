''' <summary>
''' Shows an image file in picPreview. LoadPreview disposes any current image before loading a new
''' one and converts backslashes in the path to the platform separator. Closing the form disposes
''' both the image and the form.
''' </summary>
Public Class frmPreview
    Dim bPreview As Bitmap
   
    Private Sub frmPreview_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If picPreview.Image IsNot Nothing Then picPreview.Image.Dispose()
        Me.Dispose()
        Application.DoEvents()
    End Sub

    Public Sub LoadPreview(ByVal strPath As String)
        If picPreview.Image IsNot Nothing Then
            picPreview.Image.Dispose()
            picPreview.Image = Nothing
        End If
        ' A file that is no image shows an empty preview.
        Try
            bPreview = CType(Bitmap.FromFile(strPath.Replace("\", IO.Path.DirectorySeparatorChar)), Bitmap)
            picPreview.Image = bPreview
        Catch ex As Exception
        End Try
    End Sub
End Class
