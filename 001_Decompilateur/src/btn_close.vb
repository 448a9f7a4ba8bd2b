''' <summary>
''' Close button that swaps its background on hover: both images are loaded once at Load, the
''' highlighted one is shown on mouse enter and the normal one on leave.
''' </summary>
Public Class btn_close
    Dim img As image
    Dim img_h As image

    Private Sub btn_close_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        img = My.Resources.close
        img_h = My.Resources.close_h
        Me.BackgroundImage = img
    End Sub

    Private Sub btn_close_Mouseenter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        Me.BackgroundImage = img_h
        ' DoEvents processes pending messages so the repaint with the new image shows at once.
        Application.DoEvents()
    End Sub

    Private Sub btn_close_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        Me.BackgroundImage = img
        Application.DoEvents()
    End Sub
End Class
