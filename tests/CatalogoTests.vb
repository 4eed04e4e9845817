''' <summary>
''' One test a job of the catalogue window, from its start as Sub Main joins it.
''' </summary>
Public Class CatalogoTests

    ''' <summary>
    ''' These are compared with the pixel that Centro reads from a product photo: the tests below
    ''' expect photo 1 red, photo 2 green and photo 5 purple.
    ''' </summary>
    Private Shared ReadOnly Vermelho As Color = Color.FromArgb(200, 40, 40)
    Private Shared ReadOnly Verde As Color = Color.FromArgb(40, 160, 60)
    Private Shared ReadOnly Roxo As Color = Color.FromArgb(140, 60, 170)

    <Fact>
    Public Sub Inicio_le_os_parametros_conta_a_cesta_e_lista_os_produtos()
        ' Two open lines plus a closed order; the counter must still read 002, so the closed
        ' order's line is not counted.
        Cesta("inicio@teste.example", {"1001", 12, 0}, {"2001", 10, 0})
        PedidoFechado("inicio@teste.example")
        Cesta("vazia@teste.example")
        NaTela(
            Sub()
                Dim catalogo = Abrir("inicio@teste.example", "Ana Inicio")
                Assert.Equal("127.0.0.1", Globais.host)
                Assert.Equal(2525, Globais.port)
                Assert.Equal("Total Itens: 002", catalogo.btCestinha.Text)
                Assert.True(catalogo.btnEmail.Enabled)
                Assert.True(catalogo.btnApagarPedido.Enabled)
                Assert.Equal("Ana Inicio", catalogo.cliNome.Text)
                Assert.True(catalogo.cliNome.ReadOnly AndAlso catalogo.cliEmail.ReadOnly)
                Assert.Equal("inicio@teste.example", catalogo.cliEmail.Text)
                ' The name and e-mail fields have fixed widths, the e-mail box must end before the
                ' send button begins, and the basket button must fit inside its panel.
                Assert.Equal({250, 300}, {catalogo.cliNome.TextBox.Width, catalogo.cliEmail.TextBox.Width})
                Assert.True(catalogo.cliEmail.TextBox.Right <= catalogo.btnEmail.Bounds.Left)
                Assert.True(catalogo.btCestinha.Right <= catalogo.Panel4.ClientSize.Width)
                ' The expected order is by group, then by description within the group: 2001 and
                ' 2002 (ELETRICA), then 1003 DOBRADICA, 1001 PARAFUSO and 1002 PREGO (FERRAGENS),
                ' then 3001 (PINTURA).
                Assert.Equal({"2001 - FITA ISOLANTE 20M", "2002 - TOMADA 2P+T 10A", "1003 - DOBRADICA 3 POL ZINCADA",
                              "1001 - PARAFUSO SEXTAVADO 1/4 ZINCADO", "1002 - PREGO 17X21 ZINCADO COM CABECA", "3001 - TINTA ACRILICA BRANCA 18L"},
                             catalogo.ImageListView1.Items.Select(Function(i) i.Text))
                Assert.Equal({"Todos", "ELETRICA", "FERRAGENS", "PINTURA"}, catalogo.ToolStripComboBoxGrupo.Items.Cast(Of String))

                Dim vazio = Abrir("vazia@teste.example")
                Assert.Equal("Total Itens: 000", vazio.btCestinha.Text)
                ' With nothing in the basket, neither sending nor deleting the order is offered.
                Assert.False(vazio.btnEmail.Enabled OrElse vazio.btnApagarPedido.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub Selecionar_mostra_o_produto_e_marca_o_que_ja_esta_na_cesta()
        Cesta("selecao@teste.example", {"1002", 10, 0})
        NaTela(
            Sub()
                Dim catalogo = Abrir("selecao@teste.example")
                Selecionar(catalogo, "1001")
                Assert.Equal("1001", catalogo.CodigoProduto.Text)
                Assert.Equal("1001 - PARAFUSO SEXTAVADO 1/4 ZINCADO", catalogo.DescricaoProduto.Text)
                Assert.True(catalogo.DescricaoProduto.Width > 200)
                Assert.Equal("ROSCA INTEIRA, AÇO CARBONO", catalogo.ObsProduto.Text)
                ' For 1001 the button shows 12/144; 12 is the multiple that the basket test later
                ' enforces for the same product.
                Assert.Equal("12/144", catalogo.BotaoProduto.Text)
                Assert.Equal(Vermelho, Centro(catalogo.FotoProduto.Image))
                Assert.Equal(Color.White, catalogo.CodigoProduto.BackColor)
                Assert.True(catalogo.QtdeProduto.Enabled)

                ' 1002 is already in this customer's basket, so its code turns red and no further
                ' quantity can be typed for it.
                Selecionar(catalogo, "1002")
                Assert.Equal(Color.Red, catalogo.CodigoProduto.BackColor)
                Assert.False(catalogo.QtdeProduto.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub As_setas_da_foto_vao_da_foto_1_a_5_e_param_nas_pontas()
        Cesta("fotos@teste.example")
        NaTela(
            Sub()
                Dim catalogo = Abrir("fotos@teste.example")
                Selecionar(catalogo, "1001")
                Selecionar(catalogo, "1003")
                Dim seta = Function(nome As String) catalogo.FotoProduto.Controls.Cast(Of Control).Single(Function(c) c.Name = nome)
                ' Five clicks from photo 1 would pass photo 5, so reading 5/5 shows that the
                ' forward arrow stops at the last photo.
                For i = 1 To 5
                    Chamar(seta("btForward"), "OnClick", EventArgs.Empty)
                Next
                Assert.Equal("5/5", seta("lbFoto").Text)
                Assert.Equal(Roxo, Centro(catalogo.FotoProduto.Image))
                ' Three steps back from photo 5 land on photo 2; the two further clicks below
                ' reach photo 1 and then stay there.
                For i = 1 To 3
                    Chamar(seta("btBack"), "OnClick", EventArgs.Empty)
                Next
                Assert.Equal("2/5", seta("lbFoto").Text)
                Assert.Equal(Verde, Centro(catalogo.FotoProduto.Image))
                Chamar(seta("btBack"), "OnClick", EventArgs.Empty)
                Chamar(seta("btBack"), "OnClick", EventArgs.Empty)
                Assert.Equal("1/5", seta("lbFoto").Text)
                Assert.Equal(Vermelho, Centro(catalogo.FotoProduto.Image))

                ' Moving onto an arrow raises the photo's MouseLeave; only leaving the photo hides them.
                Chamar(catalogo, "FotoProduto_MouseEnter", catalogo.FotoProduto, EventArgs.Empty)
                ' The pointer is moved before each MouseLeave because only its position differs
                ' between the two calls: at 68,17 the arrows stay, while at -10,17, left of the
                ' photo, they are hidden and disabled.
                Cursor.Position = catalogo.FotoProduto.PointToScreen(New Point(68, 17))
                Chamar(catalogo, "FotoProduto_MouseLeave", catalogo.FotoProduto, EventArgs.Empty)
                Assert.True(seta("btForward").Visible AndAlso seta("btForward").Enabled)
                Cursor.Position = catalogo.FotoProduto.PointToScreen(New Point(-10, 17))
                Chamar(catalogo, "FotoProduto_MouseLeave", catalogo.FotoProduto, EventArgs.Empty)
                Assert.False(seta("btForward").Visible OrElse seta("btForward").Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub Busca_seleciona_o_primeiro_e_F3_F4_andam_pelos_achados()
        Cesta("busca@teste.example")
        NaTela(
            Sub()
                Dim catalogo = Abrir("busca@teste.example")
                ' With the trailing space, the text still matches the three ZINCAD products: 1003,
                ' 1001 and 1002, in list order, and the first of them is selected.
                catalogo.Busca.Text = "zincad "
                Tecla(catalogo, "Busca_KeyUp", Keys.Enter)
                Assert.Equal("1003", Selecionado(catalogo))
                Assert.Equal("1003", catalogo.CodigoProduto.Text)
                Dim passos As New List(Of String)
                ' F3 steps forward, 1001 then 1002, and stays on the last match; F4 steps back,
                ' 1001 then 1003, and stays on the first.
                For Each atalho In {Keys.F3, Keys.F3, Keys.F3, Keys.F4, Keys.F4, Keys.F4}
                    Tecla(catalogo, "nCatalogo_KeyUp", atalho)
                    passos.Add(Selecionado(catalogo))
                Next
                Assert.Equal({"1001", "1002", "1002", "1001", "1003", "1003"}, passos)
            End Sub)
    End Sub

    <Fact>
    Public Sub O_grupo_leva_ao_seu_primeiro_produto()
        Cesta("grupo@teste.example")
        NaTela(
            Sub()
                Dim catalogo = Abrir("grupo@teste.example")
                ' In list order, 1003 is the first FERRAGENS product.
                catalogo.ToolStripComboBoxGrupo.SelectedItem = "FERRAGENS"
                Tecla(catalogo, "ToolStripComboBoxGrupo_KeyUp", Keys.Enter)
                Assert.Equal("1003", Selecionado(catalogo))
                Assert.Equal("1003", catalogo.CodigoProduto.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Lancar_um_item_grava_a_linha_e_sem_email_recusa()
        Cesta("lancar@teste.example")
        ' Prepares the basket under an empty e-mail, so the anonymous window below starts with
        ' nothing in it.
        Cesta("")
        NaTela(
            Sub()
                Dim catalogo = Abrir("lancar@teste.example")
                Selecionar(catalogo, "2001")
                Dim caixa = catalogo.QtdeProduto.Controls.OfType(Of TextBox).Single()
                caixa.Text = "30"
                Chamar(caixa, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.Equal("Total Itens: 001", catalogo.btCestinha.Text)
                Assert.True(catalogo.btnEmail.Enabled)
                ' An open line is stored with the unit RL, quantity 30, blister 1, eleven zeros as
                ' its invoice number and a price of 0.00.
                Assert.Equal("2001|RL|30|1|00000000000|0.00", Sql(
                    "SELECT concat_ws('|', codprod, umedida, qtde, blister, notafisc, vrunit) FROM cadvendas WHERE cliente = @p0", "lancar@teste.example"))
                ' As in the selection test, a product that is now in the basket can no longer take
                ' a quantity.
                Assert.False(catalogo.QtdeProduto.Enabled)

                Dim anonimo = Abrir("")
                Selecionar(anonimo, "2001")
                ' The answer is queued before the Enter that raises the message box.
                Responder("OK")
                Chamar(anonimo.QtdeProduto.Controls.OfType(Of TextBox).Single(), "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.Equal("Você precisa se identificar primeiro.", Mensagens.Single())
                ' The refusal writes nothing under the empty customer.
                Assert.Equal(0L, Sql("SELECT count(*) FROM cadvendas WHERE cliente = ''"))
            End Sub)
    End Sub

    <Fact>
    Public Sub A_cestinha_altera_respeitando_o_multiplo_e_exclui()
        ' An out-of-line product without complement and with a box text without digits.
        Sql("REPLACE INTO cadprod (p_cod, p_desc, p_caixa) VALUES ('9001', 'VV LIXA FOLHA 100', 'CX')")
        ' 9001 takes no multiple: its box text CX has no digits.
        Cesta("cesta@teste.example", {"1001", 12, 3}, {"1002", 100, 4}, {"9001", 5, 3})
        NaTela(
            Sub()
                Dim catalogo = Abrir("cesta@teste.example")
                ' The handler is set up before the click that opens the basket window, so it runs
                ' on that window and ends by closing it.
                Quando(Of Cestinha)(
                    Sub(cesta)
                        Dim grade = cesta.DataGridViewProdutos
                        Assert.Equal({"1001", "1002", "9001"}, grade.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                        Dim digitar = Function(linha As Integer, qtde As String) As Boolean
                                          grade.CurrentCell = grade.Rows(linha).Cells(3)
                                          grade.BeginEdit(True)
                                          grade.EditingControl.Text = qtde
                                          Return grade.EndEdit()
                                      End Function
                        Responder("OK")
                        ' 30 is not a multiple of 12, so the edit is refused with a message; 24,
                        ' which is 2 × 12, is then accepted.
                        Assert.False(digitar(0, "30"))
                        ' Esc gives the refused quantity up; the grid keeps the focus for Delete.
                        Chamar(grade, "ProcessDialogKey", Keys.Escape)
                        Assert.True(grade.Focused)
                        Assert.True(digitar(0, "24"))
                        Responder("OK")
                        ' 150 is not a multiple of 100; the edit is cancelled, and then 200 is
                        ' accepted.
                        Assert.False(digitar(1, "150"))
                        grade.CancelEdit()
                        Assert.True(digitar(1, "200"))
                        ' 7 is accepted with no message, because 9001 has no multiple.
                        Assert.True(digitar(2, "7"))

                        grade.CurrentCell = grade.Rows(0).Cells(0)
                        Responder("Yes")
                        Tecla(cesta, "DataGridViewProdutos_KeyUp", Keys.Delete)
                        Assert.Equal({"1002", "9001"}, grade.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                        cesta.Close()
                    End Sub)
                Chamar(catalogo, "btCestinha_Click", catalogo.btCestinha, EventArgs.Empty)
                ' The refusals for 1001 and 1002 each give one message, 9001 gives none, and the
                ' delete question comes last.
                Assert.Equal({"Quantidade deve ser multiplo de  12", "Quantidade deve ser multiplo de  100", "Deseja excluir o produto selecionado?"}, Mensagens)
                Assert.Equal("Total Itens: 002", catalogo.btCestinha.Text)
                ' 1001 was deleted; 200 units give 300.00 and 7 give 10.50, so both totals work
                ' out to 1.50 a unit.
                Assert.Equal("1002|200|300.00,9001|7|10.50", Sql("SELECT group_concat(concat_ws('|', codprod, qtde, total) ORDER BY codprod) FROM cadvendas WHERE cliente = @p0", "cesta@teste.example"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Apagar_pedido_so_apaga_com_sim()
        Cesta("apagar@teste.example", {"1001", 12, 0})
        PedidoFechado("apagar@teste.example")
        NaTela(
            Sub()
                Dim catalogo = Abrir("apagar@teste.example")
                ' Answering No keeps both the open line and the closed order's line.
                Responder("No")
                catalogo.btnApagarPedido.PerformClick()
                Assert.Equal(2L, Sql("SELECT count(*) FROM cadvendas WHERE cliente = @p0", "apagar@teste.example"))
                Responder("Yes")
                catalogo.btnApagarPedido.PerformClick()
                ' Answering Yes removes only the open line; the closed order, invoice 12345678901,
                ' remains.
                Assert.Equal("12345678901", Sql("SELECT group_concat(notafisc) FROM cadvendas WHERE cliente = @p0", "apagar@teste.example"))
                Assert.Equal("Total Itens: 000", catalogo.btCestinha.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub O_tamanho_da_miniatura_recarrega_a_lista()
        Cesta("miniatura@teste.example")
        NaTela(
            Sub()
                Dim catalogo = Abrir("miniatura@teste.example")
                Carregar(catalogo, AddressOf catalogo.X150ToolStripMenuItem.PerformClick)
                Assert.Equal(6, catalogo.ImageListView1.Items.Count())
                ' A single column after the reload matters because Columns.Add appends even a type
                ' that is already there.
                Assert.Single(catalogo.ImageListView1.Columns.GetDisplayedColumns())
                Assert.Equal(New Size(150, 150), catalogo.ImageListView1.ThumbnailSize)
                ' The thumbnail itself is made at the new 150 × 150 size, not only the cell.
                Assert.Equal(New Size(150, 150), catalogo.ImageListView1.Items.First(Function(i) i.Text.StartsWith("2002")).ThumbnailImage.Size)
            End Sub)
    End Sub

    <Fact>
    Public Sub A_lupa_amplia_diminui_e_fecha()
        Cesta("lupa@teste.example")
        NaTela(
            Sub()
                Dim catalogo = Abrir("lupa@teste.example")
                Quando(Of Lupa)(
                    Sub(lupa)
                        Esperar(Function() lupa.Imagem.Image IsNot Nothing)
                        ' The magnifier starts at zoom 2, so the copied area is half the size of
                        ' Imagem.
                        Assert.Equal(New Size(lupa.Imagem.Width \ 2, lupa.Imagem.Height \ 2), lupa.Imagem.Image.Size)
                        Tecla(lupa, "Lupa_KeyUp", Keys.A)
                        Assert.Equal(3, Campo(lupa, "_zoom"))
                        Esperar(Function() lupa.Imagem.Image.Width = lupa.Imagem.Width \ 3)
                        ' Three reductions from 3 go to 2, then to 1, then stay at 1, the lower
                        ' limit.
                        For i = 1 To 3
                            Tecla(lupa, "Lupa_KeyUp", Keys.D)
                        Next
                        Assert.Equal(1, Campo(lupa, "_zoom"))
                        Tecla(lupa, "Lupa_KeyUp", Keys.Escape)
                    End Sub)
                ' Ctrl+L opens the magnifier that the handler above waits for; Esc closed only the
                ' magnifier, and the main window stays visible.
                Tecla(catalogo, "nCatalogo_KeyUp", Keys.L Or Keys.Control)
                Assert.True(catalogo.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Os_links_abrem_cada_um_o_seu_endereco()
        Dim pasta = IO.Path.Combine(IO.Path.GetTempPath(), "netcatalogo-links")
        IO.Directory.CreateDirectory(pasta)
        Dim abertos = IO.Path.Combine(pasta, "abertos.txt")
        Dim navegador = IO.Path.Combine(pasta, "navegador.sh")
        IO.File.WriteAllText(navegador, "#!/bin/sh" & vbLf & "echo ""$1"" >> " & abertos & vbLf)
        IO.File.Delete(abertos)
        Shell("chmod +x " & navegador, AppWinStyle.Hide, True)
        ' BROWSER points the link handlers at the script above instead of a real browser.
        Environment.SetEnvironmentVariable("BROWSER", navegador)
        Cesta("links@teste.example")
        NaTela(
            Sub()
                Dim catalogo = Abrir("links@teste.example")
                Dim enderecos As New List(Of String)
                For Each link In {catalogo.site, catalogo.face, catalogo.insta}
                    Chamar(link, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(link.Links(0)))
                    enderecos.Add(link.Text)
                    ' The browser runs in its own process, so the file is polled until it has one
                    ' line for each link clicked so far.
                    Esperar(Function() IO.File.Exists(abertos) AndAlso IO.File.ReadAllLines(abertos).Length = enderecos.Count)
                Next
                ' Each link opens the address shown as its own text, in the order clicked.
                Assert.Equal(enderecos, IO.File.ReadAllLines(abertos))
                Assert.True(catalogo.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Enviar_manda_o_pedido_grava_o_cliente_e_recusa_sem_nome_ou_email()
        Dim email = "envio@teste.example", copia = "copia.envio@teste.example"
        Cesta(email, {"1001", 24, 0}, {"2001", 10, 0})
        PedidoFechado(email)
        Sql("DELETE FROM usuarios WHERE email IN (@p0, @p1)", email, copia)
        Dim pedidos = IO.Path.Combine(If(Environment.GetEnvironmentVariable("NETCATALOGO_PEDIDOS"), "/var/tmp/netcatalogo-pedidos"), "new")
        Dim antes = IO.Directory.GetFiles(pedidos)
        NaTela(
            Sub()
                Environment.CurrentDirectory = IO.Path.GetTempPath()
                Dim catalogo = Abrir(email, "Joana Envio", copia)
                ' The first answer gives the note for the order; Yes then empties the basket.
                Responder("OK", "Entregar pela manhã")
                Responder("Yes")
                catalogo.btnEmail.PerformClick()
                ' After sending, only the closed order's line remains, and the counter drops to
                ' zero.
                Assert.Equal("12345678901", Sql("SELECT group_concat(notafisc) FROM cadvendas WHERE cliente = @p0", email))
                Assert.Equal("Total Itens: 000", catalogo.btCestinha.Text)

                Responder("OK", "")
                Responder("OK")
                ' A name made of one space counts as no name.
                Chamar(Abrir(email, " "), "btnEmail_Click", Nothing, EventArgs.Empty)
                Responder("OK", "")
                Responder("OK")
                Chamar(Abrir(""), "btnEmail_Click", Nothing, EventArgs.Empty)
                ' Messages starting with Digite are the prompts and are filtered out; the three
                ' left are checked in the order they were raised.
                Assert.Equal({"E-mail enviado com sucesso" & vbNewLine & "Deseja zerar a cestinha?",
                              "É preciso digitar seu nome!" & vbNewLine & "Campo Obrigatório",
                              "É preciso digitar seu endereço de e-mail!" & vbNewLine & "Campo Obrigatório"},
                             Mensagens.Where(Function(m) Not m.StartsWith("Digite")))
            End Sub)

        ' With the WMI stub, the serial is the first four bytes of an MD5 hash written as eight
        ' uppercase hex digits, so the pattern checks that form.
        Dim serial = New Funcoes().SerialDoDisco()
        Assert.Matches("^[0-9A-F]{8}$", serial)
        Assert.Equal("Joana Envio|U|" & serial, Sql("SELECT concat_ws('|', usuario, tipo, macid) FROM usuarios WHERE email = @p0", email))
        ' The copy address is recorded as type V, with the same machine serial and no user name.
        Assert.Equal("V|" & serial, Sql("SELECT concat_ws('|', usuario, tipo, macid) FROM usuarios WHERE email = @p0", copia))
        Dim pedido = MimeKit.MimeMessage.Load(IO.Directory.GetFiles(pedidos).Except(antes).Single())
        Assert.StartsWith("Joana Envio / icatalogo_", pedido.Subject)
        ' "Joana Envio / " is 14 characters long, so the rest of the subject, starting at
        ' icatalogo_, names the file left in the start-up folder.
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, pedido.Subject.Substring(14)))
        Assert.Equal({"pedidos@loja.example", copia}, pedido.To.Mailboxes.Select(Function(m) m.Address))
        ' Each order line is shown as the code, the description padded to 62 characters and the
        ' quantity, separated by bars.
        Assert.Contains("1001 | " & "PARAFUSO SEXTAVADO 1/4 ZINCADO".PadRight(62) & " | 24", pedido.TextBody)
        Assert.Contains("Entregar pela manhã", pedido.TextBody)
        ' The single attachment is XML with one Produto element per line of the order and the
        ' customer under Dados_Cliente.
        Dim xml = XDocument.Load(pedido.Attachments.OfType(Of MimeKit.MimePart).Single().Content.Open())
        Assert.Equal({"1001", "2001"}, xml.Descendants("Produto").Select(Function(p) p.Element("Codigo").Value))
        Assert.Equal("Joana Envio", xml.Root.Element("Dados_Cliente").Element("Cliente").Value)
    End Sub

End Class
