''' <summary>
''' Magnifying glass: shows the part of the screen around the mouse pointer, enlarged, and follows
''' the pointer. A enlarges, D reduces, Esc closes it.
''' </summary>
Public Class Lupa

    Private _zoom As Integer = 2

    Private Sub Lupa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Relogio.Start()
    End Sub

    Private Sub Lupa_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Relogio.Stop()
    End Sub

    ''' <summary>
    ''' Copies the area around the pointer, Imagem's size divided by the enlargement, and lets
    ''' Imagem stretch it. The area stays on the screen, and the window beside it, so that it never
    ''' shows itself.
    ''' </summary>
    Private Sub Relogio_Tick(sender As Object, e As EventArgs) Handles Relogio.Tick
        Dim ponteiro As Point = Cursor.Position
        Dim tela As Rectangle = Screen.FromPoint(ponteiro).Bounds
        Dim area As New Size(Imagem.Width \ _zoom, Imagem.Height \ _zoom)
        Dim origem As New Point(Math.Max(tela.Left, Math.Min(ponteiro.X - area.Width \ 2, tela.Right - area.Width)),
                                Math.Max(tela.Top, Math.Min(ponteiro.Y - area.Height \ 2, tela.Bottom - area.Height)))
        Location = New Point(origem.X + area.Width + 16, origem.Y + area.Height + 16)

        Dim copia As New Bitmap(area.Width, area.Height)
        Using g As Graphics = Graphics.FromImage(copia)
            g.CopyFromScreen(origem, Point.Empty, area)
        End Using
        Dim anterior As Image = Imagem.Image
        Imagem.Image = copia
        If anterior IsNot Nothing Then anterior.Dispose()
    End Sub

    Private Sub Lupa_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        Select Case e.KeyCode
            Case Keys.A
                _zoom = Math.Min(_zoom + 1, 8)
            Case Keys.D
                _zoom = Math.Max(_zoom - 1, 1)
            Case Keys.Escape
                Close()
        End Select
    End Sub

End Class
