Imports Manina.Windows.Forms

''' <summary>
''' The rules that the jobs rest on: the database layer's answers and CicleRender's measures.
''' </summary>
Public Class RegrasTests

    ''' <summary>
    ''' Every call that fails must answer with False or Nothing after a message box, and a value
    ''' handed over as a parameter must reach the table unchanged.
    ''' </summary>
    <Fact>
    Public Sub O_banco_responde_False_ou_Nothing_as_falhas_e_passa_os_parametros()
        NaTela(
            Sub()
                Dim catalogo = NovoCatalogo({})
                Assert.Equal("2525", Chamar(catalogo, "LerConfig", "port"))
                Assert.Null(Chamar(catalogo, "LerConfig", "nao_existe"))

                Dim banco As New Database
                Dim fechada = banco.OpenDB()
                fechada.Close()
                ' Each Responder queues an answer for exactly one message box: if no box opens,
                ' NaTela fails because the queue is not empty, and a box with no answer queued is
                ' never closed.
                Responder("OK")
                ' The connection was opened and then closed, so both calls on it must fail.
                Assert.False(banco.ExecuteCmd(fechada, "SELECT 1"))
                Responder("OK")
                Assert.Null(banco.OpenTable(fechada, "SELECT 1", 0))
                Dim conn = banco.OpenDB()
                Responder("OK")
                Assert.Null(banco.OpenTable(conn, "SELECT * FROM tabela_inexistente", 0))
                Responder("OK")
                Assert.False(banco.ExecuteCmd2("UPDATE tabela_inexistente SET a = 1"))

                ' The quote, double quote, semicolon, comment marker and backslash come back
                ' unchanged only if the value travels as a parameter rather than as SQL text.
                Dim nome = "O'Brien"");-- \"
                ' Deleting first lets the test run again without leaving an earlier row behind.
                Sql("DELETE FROM usuarios WHERE email = 'banco@teste.example'")
                Assert.True(banco.ExecuteCmd2("INSERT INTO usuarios (usuario, email, tipo) VALUES (@USER, 'banco@teste.example', 'T')",
                                              New Object()() {New String() {"@USER", nome}}))
                Dim dr = banco.OpenTable(conn, "SELECT usuario FROM usuarios WHERE email = @EMAIL", New Object()() {New String() {"@EMAIL", "banco@teste.example"}})
                Assert.True(dr.Read())
                Assert.Equal(nome, dr.GetString("usuario"))
                dr.Close()

                Dim senha = Globais.passWord
                Globais.passWord = "errada"
                Responder("OK")
                Assert.Null(banco.OpenDB())
                ' Restoring the password lets later calls connect again.
                Globais.passWord = senha
                ' Five boxes were answered, and exactly two of them must carry the
                ' closed-connection text.
                Assert.Equal(2, Mensagens.Where(Function(m) m = "Conexão esta fechada!").Count())
            End Sub)
    End Sub

    <Fact>
    Public Sub A_miniatura_mede_a_imagem_com_margens_e_duas_linhas_de_legenda()
        NaTela(
            Sub()
                Using lista As New ImageListView With {.ThumbnailSize = New Size(96, 96)}
                    Dim render As New CicleRender
                    lista.SetRenderer(render)
                    Dim legenda = lista.Font.Height * 2
                    ' The width is 96 plus a 4-pixel margin on each side, giving 104. With a font
                    ' height of 13, the caption is 26, the gap is max(4, 8.67) and the extra 4 is
                    ' added, so CInt(38.67) = 39 and the height is 143.
                    Assert.Equal(New Size(104, 104 + CInt(legenda + Math.Max(4, legenda / 3) + 4)), render.MeasureItem(View.Thumbnails))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub A_imagem_so_diminui_fica_centrada_e_so_as_grandes_tem_moldura()
        NaTela(
            Sub()
                Using lista As New ImageListView With {.View = View.Thumbnails}, tela As New Bitmap(108, 108), g = Graphics.FromImage(tela)
                    Dim render As New CicleRender
                    lista.SetRenderer(render)
                    Dim vermelha = Function(largura As Integer, altura As Integer)
                                       Dim imagem As New Bitmap(largura, altura)
                                       Graphics.FromImage(imagem).Clear(Color.Red)
                                       Return imagem
                                   End Function

                    ' 400x200 into the 100x100 inside the margins: 100x50, from y = 4 + 25, framed.
                    g.Clear(Color.White)
                    render.DrawGalleryImage(g, Nothing, vermelha(400, 200), New Rectangle(0, 0, 108, 108))
                    Assert.Equal(Color.White.ToArgb(), tela.GetPixel(54, 26).ToArgb())
                    Assert.Equal(Color.Black.ToArgb(), tela.GetPixel(54, 29).ToArgb())
                    Assert.Equal(Color.Red.ToArgb(), tela.GetPixel(54, 54).ToArgb())

                    ' 20x10 keeps its size, centred at (44, 49), without a frame.
                    g.Clear(Color.White)
                    ' The 20x10 image starts at ((108-20)/2, (108-10)/2) = (44, 49). It covers x
                    ' 44..63 and y 49..58, so (43, 48) and (64, 54) lie just outside it, with no
                    ' frame drawn there.
                    render.DrawGalleryImage(g, Nothing, vermelha(20, 10), New Rectangle(0, 0, 108, 108))
                    Assert.Equal(Color.Red.ToArgb(), tela.GetPixel(44, 49).ToArgb())
                    Assert.Equal(Color.White.ToArgb(), tela.GetPixel(43, 48).ToArgb())
                    Assert.Equal(Color.White.ToArgb(), tela.GetPixel(64, 54).ToArgb())
                End Using
            End Sub)
    End Sub

End Class
