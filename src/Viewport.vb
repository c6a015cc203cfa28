''' <summary>
''' Form that hosts windowed rendering; closing it stops Core's loop, and loading sets its client
''' area to its outer size.
''' </summary>
Public Class Viewport

    Private Sub Viewport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Core.StopLoop = True
    End Sub

    Private Sub Viewport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.ClientSize = Me.Size
    End Sub

End Class
