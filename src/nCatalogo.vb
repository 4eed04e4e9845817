' Runs a product catalog window where a customer browses product photos, puts products in a basket
' and e-mails the order. On load the form reads mail settings from the parametros table, counts
' the customer's pending basket lines and starts a BackgroundWorker whose DoWork hands the product
' load back to the UI thread, filling the image list and the group combo box. Selecting an item by
' click, key, text search or group calls ShowProduto, which loads the photo, rebuilds the photo
' navigation labels and colours the fields red when the product is already in the basket. The
' basket is the set of cadvendas rows whose cliente is the customer's e-mail and whose notafisc is
' the pending marker in _npedido; LancarItem adds rows, the delete and e-mail buttons remove them,
' and _totitens mirrors their count. The setUsuario and setEmail properties must be set before the
' form loads, since the load handler and the basket queries read them.
Imports System.Xml
Imports System.Net.Mail
Imports System.IO
Imports System.ComponentModel

Public Class nCatalogo

    ''' <summary>
    ''' Each query method opens its own connection from this object with OpenDB and closes it before
    ''' returning, so no connection stays open between events.
    ''' </summary>
    Private dbMain As New Database
    ''' <summary>
    ''' Items found by the last text search; pos indexes into it for F3 and F4 stepping. It stays
    ''' Nothing until the first search, which the stepping methods check for.
    ''' </summary>
    Private match As Manina.Windows.Forms.ImageListViewItem()
    Private aGrupo As New ArrayList
    Private pos As Integer

    ''' <summary>
    ''' Set only by the closing handler; the product load loop checks it on each row and stops
    ''' reading once it is True.
    ''' </summary>
    Private CancelLoad As Boolean = False
    ''' <summary>
    ''' Pending-order marker written to cadvendas.notafisc for basket lines. It is never changed
    ''' while the form is open, so every insert, lookup and delete for the basket uses this same
    ''' value.
    ''' </summary>
    Private _npedido As String = "00000000000"
    ''' <summary>
    ''' Count of basket lines, not of units: it is read from count(*) on load, goes up by one per
    ''' inserted line and is set back to zero when the basket is cleared. It drives the basket
    ''' button text and whether the e-mail and delete buttons are enabled.
    ''' </summary>
    Private _totitens As Double = 0
    ''' <summary>
    ''' Written into the XML as the customer code and handed to the basket dialog.
    ''' </summary>
    Private _codclie As String = "000000"
    Private _novo As Boolean = False

    ''' <summary>
    ''' Thumbnail size in pixels used by the next product load, and the size of the blank bitmap
    ''' given to products without a photo; the size menu items change width and height together.
    ''' </summary>
    Private _IconSizeWidth As Integer = 200
    Private _IconSizeHeight As Integer = 200
    Private _user As String = Nothing
    Private _email As String = Nothing
    Private _ccopia As String = Nothing

    Private X As Integer
    Private Y As Integer
    Private X1 As Integer
    Private Y1 As Integer


    Private Sub nCatalogo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Turns off the WinForms check that raises an exception when a control is touched from a
        ' thread other than the one that created it.
        Control.CheckForIllegalCrossThreadCalls = False
        ' Each setting is its own query through LerConfig; a missing parametros row leaves Nothing
        ' in the variable. These settings feed the SMTP client in btnEmail_Click.
        tcpPath = LerConfig("tcpPath")
        tcpName = LerConfig("tcpName")
        userName = LerConfig("userName")
        passWord = LerConfig("passWord")
        host = LerConfig("host")
        port = LerConfig("port")
        EnableSsl = LerConfig("EnableSsl")
        email_pedido = LerConfig("email_pedido")
        pwd_pedido = LerConfig("pwd_pedido")

        'Adicionando os links para as Redes
        site.Links.Add(0, site.Text.Length, site.Text)
        face.Links.Add(0, face.Text.Length, face.Text)
        insta.Links.Add(0, insta.Text.Length, insta.Text)

        Dim conn As MySql.Data.MySqlClient.MySqlConnection
        conn = dbMain.OpenDB(100)
        Dim sQuery As String
        Dim drProd As MySql.Data.MySqlClient.MySqlDataReader
        sQuery = "SELECT count(*) AS totitens FROM cadvendas WHERE cliente = @CLIENTE and cadvendas.notafisc = '00000000000'"
        ' The cliente column holds the customer's e-mail, not a customer code. A notafisc of
        ' '00000000000' marks basket lines not yet turned into an order. LancarItem inserts
        ' exactly this value, _npedido.
        drProd = dbMain.OpenTable(conn, sQuery, New Object()() {New String() {"@CLIENTE", _email}}, 900)
        ' count(*) always returns one row, so this reads the number of pending lines; _totitens
        ' keeps 0 only if no row comes back.
        If drProd.HasRows Then
            drProd.Read()
            _totitens = CDbl(drProd("totitens"))
        End If
        drProd.Close()
        conn.Close()

        ' With no pending lines there is nothing to send or delete, so both buttons start
        ' disabled.
        btnEmail.Enabled = _totitens > 0
        btnApagarPedido.Enabled = _totitens > 0

        ' Mono sizes the text boxes of the tool strips by their text alone; each keeps the width that
        ' the designer gives it.
        cliNome.TextBox.MinimumSize = New Size(250, 0)
        cliNome.TextBox.MaximumSize = cliNome.TextBox.MinimumSize
        cliEmail.TextBox.MinimumSize = New Size(300, 0)
        cliEmail.TextBox.MaximumSize = cliEmail.TextBox.MinimumSize
        Busca.TextBox.MinimumSize = New Size(270, 0)
        Busca.TextBox.MaximumSize = Busca.TextBox.MinimumSize
        ' The name and e-mail come from the setters and are shown read-only, so the basket always
        ' belongs to the e-mail fixed when the form was opened.
        cliNome.Text = _user
        cliNome.ReadOnly = True
        cliEmail.Text = _email
        cliEmail.ReadOnly = True

        ' This is the first product load; the icon size items start the same worker later. The
        ' IsBusy test avoids RunWorkerAsync's exception when a run is still going.
        If Not bWorker.IsBusy = True Then
            bWorker.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Returns the conteudo text of the parametros row with the lowest id whose campo matches, or
    ''' Nothing when there is none. Because of LIMIT 1 the loop reads at most one row. A failure
    ''' while reading is swallowed and also yields Nothing; the reader and connection are closed in
    ''' both cases.
    ''' </summary>
    Private Function LerConfig(variable As String) As Object
        Dim retorno As Object = Nothing
        Dim conn As MySql.Data.MySqlClient.MySqlConnection
        conn = dbMain.OpenDB(100)
        Dim sQuery As String
        Dim dr As MySql.Data.MySqlClient.MySqlDataReader
        sQuery = "SELECT conteudo FROM parametros WHERE campo = @CAMPO ORDER BY id LIMIT 1"

        dr = dbMain.OpenTable(conn, sQuery, New Object()() {New String() {"@CAMPO", variable}}, 900)
        Try
            If dr.HasRows Then
                While dr.Read()
                    retorno = dr.GetString("conteudo")
                End While
            End If
        Catch ex As Exception

        End Try
        dr.Close()
        conn.Close()
        Return retorno
    End Function

    ''' <summary>
    ''' Any key released in the list, arrow keys included, reloads the details of the current
    ''' selection.
    ''' </summary>
    Private Sub ImageListView1_KeyUp(sender As Object, e As KeyEventArgs) Handles ImageListView1.KeyUp
        ShowProduto()
    End Sub

    Private Sub ImageListView1_ItemClick(sender As Object, e As Manina.Windows.Forms.ItemClickEventArgs) Handles ImageListView1.ItemClick
        ShowProduto()
    End Sub

    ''' <summary>
    ''' Shows the selected item's photo, code, description and product fields, and marks it as
    ''' already in the basket when BuscaNoPedido finds it. Without a selection it changes nothing.
    ''' It is also the refresh step after the basket changes, called from the basket dialog, delete
    ''' and e-mail handlers.
    ''' </summary>
    Private Sub ShowProduto()
        If Me.ImageListView1.SelectedItems.Count > 0 Then
            Me.FotoProduto.BackColor = Color.FromArgb(255, 128, 128)
            Me.FotoProduto.BackgroundImageLayout = ImageLayout.Stretch
            Me.FotoProduto.BorderStyle = BorderStyle.FixedSingle
            Me.FotoProduto.TabIndex = 0
            Me.FotoProduto.TabStop = False
            Me.FotoProduto.WaitOnLoad = True
            ' Photo 1 is loaded first and FotoProdutoControles resets the counter label to "1/5",
            ' so counter and shown photo agree after each selection.
            Call Me.lerPhoto(1)
            FotoProdutoControles()

            ' The old font is disposed once replaced, so repeated selections do not leave one font
            ' object behind per call.
            Dim fonteAnterior As Font = Me.CodigoProduto.Font
            Me.CodigoProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            fonteAnterior.Dispose()
            Me.CodigoProduto.TabIndex = 4
            Me.CodigoProduto.Text = Me.ImageListView1.SelectedItems.Item(0).VirtualItemKey
            Me.CodigoProduto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.DescricaoProduto.TabIndex = 3
            Me.DescricaoProduto.Text = Me.ImageListView1.SelectedItems.Item(0).Text

            Dim conn As MySql.Data.MySqlClient.MySqlConnection
            conn = dbMain.OpenDB(100)
            Dim sQuery As String
            ' The CASE expressions turn NULL columns into empty strings. BotaoProduto shows
            ' complemento and caixa joined by a slash: values 12 and 144 give "12/144"; an unknown
            ' code leaves both text fields empty.
            sQuery = "select case when p_obs is null then '' else p_obs end as p_obs, case when p_complemento is null then '' else p_complemento end as p_complemento, case when p_caixa is null then '' else p_caixa end as p_caixa from cadprod where p_cod = @PCODIGO"
            Dim dr As MySql.Data.MySqlClient.MySqlDataReader
            dr = dbMain.OpenTable(conn, sQuery, New Object()() {New String() {"@PCODIGO", CStr(Me.ImageListView1.SelectedItems.Item(0).VirtualItemKey)}}, 900)
            If dr.HasRows Then
                dr.Read()
                Try
                    Me.ObsProduto.Text = dr("p_obs").ToString.Trim.ToUpper
                Catch ex As Exception
                    Me.ObsProduto.Text = ""
                End Try

                Try
                    Me.BotaoProduto.Text = dr("p_complemento").ToString.Trim & "/" & dr("p_caixa").ToString.Trim
                Catch ex As Exception
                    Me.BotaoProduto.Text = ""
                End Try
            Else
                Me.ObsProduto.Text = ""
                Me.BotaoProduto.Text = ""
            End If
            dr.Close()
            conn.Close()

            ' A product already in the basket gets red fields and a disabled quantity box, so
            ' Enter in that box cannot add a second line for it; other products get white fields
            ' and an enabled box reset to 1.
            If BuscaNoPedido(Me.ImageListView1.SelectedItems.Item(0).VirtualItemKey) Then
                Me.CodigoProduto.BackColor = Color.Red
                Me.DescricaoProduto.BackColor = Color.Red
                Me.ObsProduto.BackColor = Color.Red
                Me.QtdeProduto.BackColor = Color.Red
                Me.BotaoProduto.Enabled = False
                Me.QtdeProduto.Enabled = False
                Me.QtdeProduto.Value = 1
                Me.QtdeProduto.ReadOnly = False
            Else
                Me.CodigoProduto.BackColor = Color.White
                Me.DescricaoProduto.BackColor = Color.White
                Me.ObsProduto.BackColor = Color.White
                Me.QtdeProduto.BackColor = Color.White
                Me.BotaoProduto.Enabled = True
                Me.QtdeProduto.Enabled = True
                Me.QtdeProduto.Value = 1
                Me.QtdeProduto.ReadOnly = False

            End If

            ' The buttons are recomputed here because callers change _totitens before calling this
            ' method.
            btnApagarPedido.Enabled = _totitens > 0
            btnEmail.Enabled = _totitens > 0
            CType(Me.ImageListView1, Control).Refresh()

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the three labels laid over the photo box: a back label, a counter label named
    ''' lbFoto and a forward label. The counter's text, such as "3/5", is the only record of which
    ''' photo is shown; both click handlers find lbFoto by name, read its first digit and step it.
    ''' All start hidden and appear when the mouse enters the photo box.
    ''' </summary>
    Private Sub FotoProdutoControles()
        Dim btBack As Label
        Dim btForward As Label
        Dim lbFoto As Label
        ' Cleans all the labels of the previous product.
        For Each c As Control In FotoProduto.Controls.Cast(Of Control).ToArray()
            If TypeOf (c) Is Label Or TypeOf (c) Is Button Then
                ' Each label's font is created for it below, so it is disposed together with the
                ' label.
                c.Font.Dispose()
                c.Dispose()
            End If
        Next
        btBack = New Label
        With btBack
            .Size = New Size(22, 30)
            .Location = New Point(5, 2)
            .FlatStyle = FlatStyle.Flat
            .ForeColor = Color.Black
            .BackColor = Color.Transparent
            .Font = New Font("Webdings", 18.25!, FontStyle.Regular)
            .Text = "3" ' chr 51
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            .Name = "btBack"
            .Enabled = True
            .BringToFront()
            .TabIndex = 0
        End With
        AddHandler btBack.Click, Sub(sender As Object, e As EventArgs)
                                     Dim ckBack As New Label
                                     Dim ControlFound As Boolean = False
                                     For Each c As Control In FotoProduto.Controls
                                         If TypeOf (c) Is Label Then
                                             If c.Name.Equals("lbFoto") Then
                                                 ckBack = c
                                                 ControlFound = True
                                                 Exit For
                                             End If
                                         End If
                                     Next

                                     If ControlFound Then
                                         ' Only the first character is read, which covers counters
                                         ' 1 to 9; "2/5" becomes "1/5", and "1/5" stays "1/5"
                                         ' because the value is held at 1 before lerPhoto loads
                                         ' that photo again.
                                         Dim intFotoSelection = CInt(Strings.Left(ckBack.Text, 1))
                                         intFotoSelection = intFotoSelection - 1
                                         If intFotoSelection < 1 Then
                                             intFotoSelection = 1
                                         End If
                                         ckBack.Text = Format(intFotoSelection, "0") & "/5"
                                         Call lerPhoto(intFotoSelection)
                                     End If
                                 End Sub
        ' Entering the back label shows every label and button on the photo in red.
        AddHandler btBack.Enter, Sub(sender As Object, e As EventArgs)
                                     For Each c As Control In FotoProduto.Controls
                                         If TypeOf (c) Is Label Or TypeOf (c) Is Button Then
                                             c.Visible = True
                                             c.ForeColor = Color.Red
                                         End If
                                     Next
                                 End Sub
        ' Its name is what both click handlers search for; they find no counter under any other
        ' name.
        lbFoto = New Label
        With lbFoto
            .Size = New Size(47, 30)
            .Location = New Point(16, 2)
            .FlatStyle = FlatStyle.Flat
            .ForeColor = Color.Black
            .BackColor = Color.Transparent
            .Font = New Font("Microsoft Sans Serif", 9.75!, FontStyle.Bold)
            .Text = "1/5"
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            .Name = "lbFoto"
            .SendToBack()
        End With
        btForward = New Label
        With btForward
            .Size = New Size(22, 30)
            .Location = New Point(57, 2)
            .FlatStyle = FlatStyle.Flat
            .ForeColor = Color.Black
            .BackColor = Color.Transparent
            .Font = New Font("Webdings", 18.25!, FontStyle.Regular)
            .Text = "4" ' chr 52
            .TextAlign = ContentAlignment.MiddleCenter
            .Visible = False
            .Name = "btForward"
            .Enabled = True
            .BringToFront()
            .TabIndex = 1
        End With
        AddHandler btForward.Click, Sub(sender As Object, e As EventArgs)
                                     Dim ckForward As New Label
                                     Dim ControlFound As Boolean = False
                                     For Each c As Control In FotoProduto.Controls
                                         If TypeOf (c) Is Label Then
                                             If c.Name.Equals("lbFoto") Then
                                                 ckForward = c
                                                 ControlFound = True
                                                 Exit For
                                             End If
                                         End If
                                     Next

                                     If ControlFound Then
                                         ' Mirrors the back handler: "4/5" becomes "5/5", and
                                         ' "5/5" stays at 5, since the photo columns go up to
                                         ' foto5.
                                         Dim intFotoSelection = CInt(Strings.Left(ckForward.Text, 1))
                                         intFotoSelection = intFotoSelection + 1
                                         If intFotoSelection > 5 Then
                                             intFotoSelection = 5
                                         End If
                                         ckForward.Text = Format(intFotoSelection, "0") & "/5"
                                         Call lerPhoto(intFotoSelection)
                                     End If
                                 End Sub
        AddHandler btForward.MouseEnter, Sub(sender As Object, e As EventArgs)
                                          For Each c As Control In FotoProduto.Controls
                                              If TypeOf (c) Is Label Or TypeOf (c) Is Button Then
                                                  c.Visible = True
                                                  c.ForeColor = Color.Red
                                              End If
                                          Next
                                      End Sub
        ' The three labels join the photo box only here, after their handlers are attached;
        ' FotoProduto_MouseEnter then shows and enables them.
        FotoProduto.Controls.AddRange(New Control() {btBack, lbFoto, btForward})
    End Sub

    ''' <summary>
    ''' Enter with non-empty text searches the item texts ("code - description") for the trimmed,
    ''' upper-cased input with a case-sensitive Contains. The first match is selected and shown, pos
    ''' restarts at 0, and F3 and F4 then walk the stored matches. No match stores an empty list, so
    ''' F3 and F4 then do nothing, and the current selection stays. Any exception is swallowed.
    ''' </summary>
    Private Sub Busca_KeyUp(sender As Object, e As KeyEventArgs) Handles Busca.KeyUp
        If e.KeyCode = Keys.Enter And Not Busca.Text.Trim = "" Then
            Try
                Me.match = Me.ImageListView1.Items.Where(Function(row) row.Text.Contains(Me.Busca.Text.ToUpper.Trim)).ToArray

                If Me.match.Length > 0 Then
                    Me.pos = 0
                    Me.ImageListView1.ClearSelection()
                    Me.ImageListView1.Items.Item(Me.match(0).Index).Selected = True
                    Me.ImageListView1.EnsureVisible(Me.match(0).Index)
                    Me.ImageListView1.Focus()
                    ShowProduto()

                End If
            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub ToolStripComboBoxGrupo_KeyUp(sender As Object, e As KeyEventArgs) Handles ToolStripComboBoxGrupo.KeyUp
        If e.KeyCode = Keys.Enter And Me.ToolStripComboBoxGrupo.SelectedIndex > -1 Then
            Dim ccod As Object
            ccod = aGrupo.Item(Me.ToolStripComboBoxGrupo.SelectedIndex).ProductCode
            If ccod <> "Todos" Then
                ' Selects the list item whose text, "code - description", starts with the group's
                ' first product code.
                Dim rowsB As Manina.Windows.Forms.ImageListViewItem() = Me.ImageListView1.Items.Where(Function(row) row.Text.StartsWith(ccod & " - ")).ToArray

                If rowsB.Length > 0 Then
                    Dim columna As Manina.Windows.Forms.ImageListViewItem = rowsB(0)
                    Me.ImageListView1.ClearSelection()
                    Me.ImageListView1.Items.Item(columna.Index).Selected = True
                    Me.ImageListView1.EnsureVisible(columna.Index)
                    Me.ImageListView1.Focus()
                    ShowProduto()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Ctrl+L opens the Lupa form modally; F4 and F3 step backward and forward through the last
    ''' search's matches.
    ''' </summary>
    Private Sub nCatalogo_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp

        If e.KeyCode = Keys.L And e.Control = True Then
            Dim form As Lupa = New Lupa
            form.ShowDialog()
        End If
        If e.KeyCode = Keys.F4 Then
            previousBusca()
        End If
        If e.KeyCode = Keys.F3 Then
            nextBusca()
        End If
    End Sub

    ''' <summary>
    ''' The navigation labels are shown only while the pointer is over the photo. Leaving hides and
    ''' disables them again; moving onto one of them, which also raises MouseLeave, does not.
    ''' </summary>
    Private Sub FotoProduto_MouseLeave(sender As Object, e As EventArgs) Handles FotoProduto.MouseLeave
        If FotoProduto.ClientRectangle.Contains(FotoProduto.PointToClient(Cursor.Position)) Then Return
        For Each c As Control In FotoProduto.Controls
            If TypeOf (c) Is Label Then
                c.Visible = False
                c.Enabled = False
                c.ForeColor = Color.Black
            ElseIf TypeOf (c) Is Button Then
                c.Visible = False
                c.Enabled = False
            End If
        Next
        infoStatus.Text = ""
    End Sub

    ''' <summary>
    ''' Shows, enables and raises every label and button in the photo box above the image.
    ''' </summary>
    Private Sub FotoProduto_MouseEnter(sender As Object, e As EventArgs) Handles FotoProduto.MouseEnter
        For Each c As Control In FotoProduto.Controls
            If TypeOf (c) Is Label Then
                c.Visible = True
                c.Enabled = True
                c.BringToFront()
            ElseIf TypeOf (c) Is Button Then
                c.Visible = True
                c.Enabled = True
                c.BringToFront()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Steps one match back and clamps at the first: from pos 0 it goes to -1 and back to 0, so the
    ''' first match is shown again.
    ''' </summary>
    Private Sub previousBusca()
        pos = pos - 1
        If pos <= 0 Then
            pos = 0
        End If
        If Not Me.match Is Nothing AndAlso Me.match.Length > 0 Then
            Me.ImageListView1.ClearSelection()
            Me.ImageListView1.Items.Item(Me.match(pos).Index).Selected = True
            Me.ImageListView1.EnsureVisible(Me.match(pos).Index)
            Me.ImageListView1.Focus()
            ShowProduto()
        End If
    End Sub

    ''' <summary>
    ''' Hands the basket's identity and line count to the Cestinha dialog and, once it closes, takes
    ''' its line count back, since the dialog can change the basket. ShowProduto then updates the
    ''' selected item's basket colours.
    ''' </summary>
    Private Sub btCestinha_Click(sender As Object, e As EventArgs) Handles btCestinha.Click
        Dim fCestinha As Cestinha = New Cestinha
        fCestinha.nPedido = _npedido
        fCestinha.cdCliente = _codclie
        fCestinha.totItens = _totitens
        fCestinha.setUsuario = _user
        fCestinha.setEmail = _email
        fCestinha.ShowDialog()
        _totitens = fCestinha.totItens
        btCestinha.Text = "Total Itens: " & Strings.Format(_totitens, "000")
        ShowProduto()
    End Sub

    ''' <summary>
    ''' Steps one match forward and clamps at the last index: with three matches, pos 2 goes to 3
    ''' and is set back to 2. Without a prior search nothing is selected.
    ''' </summary>
    Private Sub nextBusca()
        pos = pos + 1
        If Not Me.match Is Nothing AndAlso Me.match.Length > 0 Then
            If pos >= Me.match.Length - 1 Then
                pos = Me.match.Length - 1
            End If
            Me.ImageListView1.ClearSelection()
            Me.ImageListView1.Items.Item(Me.match(pos).Index).Selected = True
            Me.ImageListView1.EnsureVisible(Me.match(pos).Index)
            Me.ImageListView1.Focus()
            ShowProduto()
        End If
    End Sub

    ''' <summary>
    ''' Loads photo nPhoto of the selected product and needs a selected item. Number 1 reads column
    ''' foto and 2 to 5 read foto2 to foto5: IIf gives "" or the number, so 3 yields "foto3". Any
    ''' failure, such as a NULL column that DirectCast cannot turn into bytes or data that is not an
    ''' image, shows the picture box's InitialImage instead.
    ''' </summary>
    Private Sub lerPhoto(nPhoto As Integer)
        Dim conn As MySql.Data.MySqlClient.MySqlConnection
        conn = dbMain.OpenDB(100)
        Dim sQuery As String
        sQuery = "select * from cadprod where p_cod = @PCODIGO order by p_cod"
        Dim dr As MySql.Data.MySqlClient.MySqlDataReader
        dr = dbMain.OpenTable(conn, sQuery, New Object()() {New String() {"@PCODIGO", CStr(Me.ImageListView1.SelectedItems.Item(0).VirtualItemKey)}}, 900)

        If dr.HasRows Then
            dr.Read()
            Try

                Dim imageData As Byte() = DirectCast(dr("foto" & IIf(nPhoto = 1, "", nPhoto)), Byte())
                Dim ms As New MemoryStream(imageData, True)
                ms.Write(imageData, 0, imageData.Length)
                Dim bitmap As New Bitmap(ms)
                ' A true p_blister stamps "BLISTER" in red at 10,10 on the loaded bitmap itself,
                ' before it is shown.
                If dr("p_blister") Then
                    Dim g As Graphics = Graphics.FromImage(bitmap)
                    Dim font As New Font("Arial", 10)
                    Dim brush As SolidBrush = New SolidBrush(Color.Red)
                    g.DrawString("BLISTER", font, brush, 10, 10)
                    ' libgdiplus does not survive a font finalized beside the UI thread's drawing.
                    g.Dispose()
                    font.Dispose()
                    brush.Dispose()
                End If
                With Me.FotoProduto
                    .Image = bitmap
                    .SizeMode = PictureBoxSizeMode.StretchImage
                End With
                ms.Close()

            Catch ex As Exception
                With Me.FotoProduto
                    .Image = .InitialImage
                    .SizeMode = PictureBoxSizeMode.StretchImage

                End With
            End Try
        End If
        dr.Close()
        conn.Close()
    End Sub

    ''' <summary>
    ''' True when the customer's pending basket holds at least one line for the product code; the
    ''' query reads at most one row.
    ''' </summary>
    Private Function BuscaNoPedido(pcod As String) As Boolean
        Dim conn As MySql.Data.MySqlClient.MySqlConnection
        conn = dbMain.OpenDB(100)
        Dim drPedido As MySql.Data.MySqlClient.MySqlDataReader

        Dim query As String
        Dim _isCarrinho As Boolean = False

        query = "SELECT v.codprod, v.qtde FROM cadvendas v WHERE v.cliente = @CLIENTE and v.notafisc = @NOTAFISC AND v.codprod = @CODPROD limit 1;"
        drPedido = dbMain.OpenTable(conn, query, New Object()() {New String() {"@CLIENTE", _email},
                                                                  New String() {"@NOTAFISC", _npedido},
                                                                  New String() {"@CODPROD", pcod}}, 900)
        If drPedido.HasRows Then
            _isCarrinho = True
        End If
        drPedido.Close()
        conn.Close()

        Return _isCarrinho
    End Function

    ''' <summary>
    ''' Turns a number written with comma decimals into one with a period, testing the positions
    ''' InStr returns (0 when absent). Traced: "1.234,56" has comma 6 and period 2, so case 0
    ''' removes the periods and makes the comma a period, giving "1234.56"; "12,5" has comma 3 and
    ''' period 0, so case 1 gives "12.5"; cases 2 and 3 return the text unchanged.
    ''' </summary>
    Private Function toSqlNumber(value As String) As String
        Dim nperiod As Integer
        Dim Comma As Integer
        Dim Period As Integer
        nperiod = -1
        Comma = InStr(value, ",")
        Period = InStr(value, ".")
        If Comma And Period Then
            nperiod = 0
        ElseIf Comma And Not Period Then
            nperiod = 1
        ElseIf Not Comma And Period Then
            nperiod = 2
            'EL NUMERO NO TENGA NI , NI .
        ElseIf Not Comma And Not Period Then
            nperiod = 3
        End If
        Select Case nperiod
            Case 0
                value = Replace(value, ".", "")
                value = Replace(value, ",", ".")
                Exit Select
            Case 1
                value = Replace(value, ",", ".")
                Exit Select
            Case 2
                value = value
                Exit Select
            Case 3
                value = value
                Exit Select
        End Select
        Return value
    End Function

    ''' <summary>
    ''' Enter adds the shown quantity of the selected product as a basket line. An empty e-mail box
    ''' stops it first, since every basket row is keyed by the e-mail.
    ''' </summary>
    Private Sub QtdeProduto_KeyDown(sender As Object, e As KeyEventArgs) Handles QtdeProduto.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(cliEmail.Text).Length = 0 Then
                MsgBox("Você precisa se identificar primeiro.")
                cliEmail.Focus()
            Else
                If Me.QtdeProduto.Value > 0 And Me.ImageListView1.SelectedItems.Count > 0 Then
                    LancarItem()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts one pending cadvendas row for the selected product and quantity, taking the blister
    ''' flag and unit from cadprod. On success the line count rises by one and the fields turn red
    ''' as in ShowProduto, which keeps a second Enter from adding the same product. On failure it
    ''' shows a message and leaves counter and fields unchanged.
    ''' </summary>
    Private Sub LancarItem()
        Dim pCOD As String = Me.ImageListView1.SelectedItems.Item(0).VirtualItemKey
        Dim pQTDE As String = Me.QtdeProduto.Value.ToString

        ' Repeats the caller's check, so a call with a quantity of 0 or less inserts nothing.
        If Val(pQTDE) <= 0 Then
            MsgBox("Quantidade Não pode ser 0(Zero) nem menor que 0(Zero)!", MsgBoxStyle.Critical, "Atenção")
            Exit Sub
        End If

        Dim conn As MySql.Data.MySqlClient.MySqlConnection
        conn = dbMain.OpenDB(100)
        Dim sQuery As String
        sQuery = "SELECT p_blister, CASE WHEN p_complemento IS NULL THEN '' ELSE p_complemento END AS p_complemento, CASE WHEN p_caixa IS NULL THEN '' ELSE p_caixa END as p_caixa, p_unidade FROM cadprod WHERE p_cod = @PCODIGO"
        Dim dr As MySql.Data.MySqlClient.MySqlDataReader
        dr = dbMain.OpenTable(conn, sQuery, New Object()() {New String() {"@PCODIGO", pCOD}}, 900)

        Dim _blister As Boolean = False
        Dim _umed As String = ""

        ' An unknown product code leaves blister False and the unit empty, and the row is still
        ' inserted.
        If dr.HasRows Then
            dr.Read()
            ' A p_blister of 0 gives False and any other value True; it is sent below as 1 or 0.
            _blister = IIf(dr.Item("p_blister") = 0, False, True)
            _umed = "" & dr.Item("p_unidade")
        End If
        dr.Close()
        conn.Close()

        Dim sQuery2 As String
        sQuery2 = "INSERT INTO cadvendas (`codvend`,`data`,`notafisc`,`cliente`,`codprod`,`umedida`,`qtde`,`tpunit`,`logado`,`blister`, `motivo`) values (@CODVEND, @DATA, @NOTAFISC, @CLIENTE, @CODPROD, @UMEDIDA, @QTDE, @TPUNIT, @LOGADO, @BLISTER, @MOTIVO);"
        ' Salesman "000000", type "0" and logado "CLIENTE" are fixed; the date goes as
        ' year/month/day and notafisc as _npedido, so these rows are what BuscaNoPedido, the
        ' counts and the deletes find.
        If dbMain.ExecuteCmd2(sQuery2, New Object()() {New String() {"@CODVEND", "000000"},
                                                       New String() {"@DATA", Format(Now, "yyyy/MM/dd")},
                                                       New String() {"@NOTAFISC", _npedido},
                                                       New String() {"@CLIENTE", _email},
                                                       New String() {"@CODPROD", pCOD},
                                                       New String() {"@UMEDIDA", _umed},
                                                       New String() {"@QTDE", pQTDE},
                                                       New String() {"@TPUNIT", "0"},
                                                       New String() {"@LOGADO", "CLIENTE"},
                                                       New Object() {"@BLISTER", IIf(_blister, 1, 0)},
                                                       New String() {"@MOTIVO", ""}
                                                       }, 900) Then
            ' The count grows by lines: a quantity of 10 still adds 1.
            _totitens += 1
            btCestinha.Text = "Total Itens: " & Strings.Format(_totitens, "000")
        Else
            MsgBox("Erro ao lançar item na cesta!", MsgBoxStyle.Critical, "Erro")
            Exit Sub
        End If
        Me.CodigoProduto.BackColor = Color.Red
        Me.DescricaoProduto.BackColor = Color.Red
        Me.ObsProduto.BackColor = Color.Red
        Me.QtdeProduto.BackColor = Color.Red
        Me.QtdeProduto.ReadOnly = False
        Me.BotaoProduto.Enabled = False
        Me.QtdeProduto.Enabled = False
        btnEmail.Enabled = _totitens > 0
        btnApagarPedido.Enabled = _totitens > 0

        Me.ImageListView1.Focus()

    End Sub

    ''' <summary>
    ''' Each size item stores the new square size and reloads the whole catalog. If a load is
    ''' already running, the list's thumbnail size changes only at the next load.
    ''' </summary>
    Private Sub X150ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles X150ToolStripMenuItem.Click
        _IconSizeWidth = 150
        _IconSizeHeight = 150
        If Not bWorker.IsBusy = True Then
            bWorker.RunWorkerAsync()
        End If
    End Sub

    Private Sub X200ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles X200ToolStripMenuItem.Click
        _IconSizeWidth = 200
        _IconSizeHeight = 200
        If Not bWorker.IsBusy = True Then
            bWorker.RunWorkerAsync()
        End If
    End Sub

    Private Sub X250ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles X250ToolStripMenuItem.Click
        _IconSizeWidth = 250
        _IconSizeHeight = 250
        If Not bWorker.IsBusy = True Then
            bWorker.RunWorkerAsync()
        End If
    End Sub

    Private Sub X300ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles X300ToolStripMenuItem.Click
        _IconSizeWidth = 300
        _IconSizeHeight = 300
        If Not bWorker.IsBusy = True Then
            bWorker.RunWorkerAsync()
        End If
    End Sub

    Private Sub X400ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles X400ToolStripMenuItem.Click
        _IconSizeWidth = 400
        _IconSizeHeight = 400
        If Not bWorker.IsBusy = True Then
            bWorker.RunWorkerAsync()
        End If
    End Sub

    ''' <summary>
    ''' Each link's data is its label's own text, set in the load handler, so a label opens the
    ''' address it shows.
    ''' </summary>
    Private Sub site_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles site.LinkClicked
        AbrirLink(e.Link.LinkData.ToString)
    End Sub
    Private Sub face_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles face.LinkClicked
        AbrirLink(e.Link.LinkData.ToString)
    End Sub
    Private Sub insta_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles insta.LinkClicked
        AbrirLink(e.Link.LinkData.ToString)
    End Sub

    ''' <summary>
    ''' Opens the address with the shell's default handler, normally the browser. Where the shell
    ''' opens no addresses (Mono), the desktop's handler, xdg-open, opens it.
    ''' </summary>
    Private Sub AbrirLink(endereco As String)
        Try
            System.Diagnostics.Process.Start(endereco)
        Catch ex As Win32Exception
            System.Diagnostics.Process.Start("xdg-open", endereco)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form's state and sets CancelLoad so the product loop stops at its next row, then
    ''' End stops the whole application, not only this form. It also runs when a failed e-mail send
    ''' calls Close.
    ''' </summary>
    Private Sub nCatalogo_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        dbMain = Nothing
        match = Nothing
        aGrupo = Nothing
        pos = -1
        _npedido = Nothing
        _totitens = Nothing
        _codclie = Nothing
        _novo = Nothing
        Me.ImageListView1.ClearSelection()
        Me.ImageListView1.Items.Clear()
        CancelLoad = True
        bWorker.CancelAsync()
        End
    End Sub


    ''' <summary>
    ''' The loading sets controls and calls DoEvents. From the worker's thread that has Mono's X11
    ''' driver read X events there while the UI thread makes its windows, which libX11 does not
    ''' survive: it runs on the UI thread, where its DoEvents keeps the window answering.
    ''' </summary>
    Private Sub bWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bWorker.DoWork
        ' Invoke blocks this worker thread until CarregarProdutos finishes on the UI thread, so
        ' RunWorkerCompleted, which clears the status text, comes after the load ends.
        Invoke(New MethodInvoker(AddressOf CarregarProdutos))
    End Sub

    ' Apénsas Carrega os dados de Fotos
    Private Sub CarregarProdutos()
        ' Rebuilds the whole list and the group combo from cadprod, leaving out descriptions that
        ' start with "vv" in any case. The count query uses the same filter, so the progress bar's
        ' maximum equals the number of rows read. ToolStripDropDownButton1 stays disabled until
        ' the load ends.
        Me.infoStatus.Text = "AGUARDE UM MOMENTO. ACESSANDO INFORMAÇÕES..."
        Me.infoStatus.ForeColor = Color.Red
        btCestinha.Text = "Total Itens: " & Strings.Format(_totitens, "000")
        Me.ToolStripDropDownButton1.Enabled = False
        Dim conn As MySql.Data.MySqlClient.MySqlConnection
        conn = dbMain.OpenDB(100)
        Dim sQuery As String
        Dim drProd As MySql.Data.MySqlClient.MySqlDataReader
        sQuery = "SELECT count(*) as registros FROM cadprod WHERE Lower(p_desc) Not Like 'vv%' ORDER BY Lower(p_tipo), Lower(p_desc);"
        drProd = dbMain.OpenTable(conn, sQuery, 0)
        Dim nRegistros As Int16
        If drProd.HasRows Then
            drProd.Read()
            nRegistros = CShort(drProd("registros"))
        End If
        drProd.Close()
        conn.Close()

        ' ReportProgress below is given row numbers, not percentages, and ProgressChanged writes
        ' them straight into Value, so the bar fills as rows 1 to nRegistros arrive.
        Me.ToolStripProgressBar1.Maximum = nRegistros
        conn = dbMain.OpenDB(100)

        sQuery = "SELECT p_tipo, p_cod, p_desc, foto, p_complemento, p_blister FROM cadprod WHERE Lower(p_desc) Not Like 'vv%' ORDER BY Lower(p_tipo), Lower(p_desc)"

        Dim dr As MySql.Data.MySqlClient.MySqlDataReader
        dr = dbMain.OpenTable(conn, sQuery, 0)

        ' Items, columns and groups are cleared before refilling, so each load starts from an
        ' empty list.
        Me.ImageListView1.Items.Clear()
        Me.ImageListView1.AllowDuplicateFileNames = False
        Me.ImageListView1.View = Manina.Windows.Forms.View.Details
        Me.ImageListView1.ThumbnailSize = New Size(_IconSizeWidth, _IconSizeHeight)
        Me.ImageListView1.SetRenderer(New CicleRender)
        Me.ImageListView1.SortColumn = 0
        Me.ImageListView1.SortOrder = Manina.Windows.Forms.SortOrder.None
        Me.ImageListView1.CacheMode = Manina.Windows.Forms.CacheMode.OnDemand
        Me.ImageListView1.MultiSelect = False
        Me.ImageListView1.CacheLimit = "15MB"
        Me.ImageListView1.Columns.Clear()
        Me.ImageListView1.Columns.Add(Manina.Windows.Forms.ColumnType.Name)
        Me.ImageListView1.SuspendLayout()

        Dim rowIndex As Int32 = 0

        aGrupo.Clear()
        aGrupo.Add(New Grupo("Todos", "Todos"))
        Me.ToolStripComboBoxGrupo.Items.Clear()
        Me.ToolStripComboBoxGrupo.Items.Add("Todos")

        Me.ToolStripProgressBar1.Visible = True

        Dim cpType As String = ""


        While dr.Read
            ' DoEvents lets the window repaint and handle input, a close included, between rows,
            ' since this loop runs on the UI thread.
            Application.DoEvents()
            If CancelLoad Then
                Exit While
            End If
            rowIndex = rowIndex + 1
            bWorker.ReportProgress(rowIndex)
            Try
                Dim bmp As Bitmap
                ' A product without a photo gets a blank bitmap of the current icon size.
                If dr!foto.Equals(System.DBNull.Value) Then
                    bmp = New Bitmap(_IconSizeWidth, _IconSizeHeight)
                Else
                    Dim imageData As Byte() = DirectCast(dr("foto"), Byte())
                    Dim ms As New MemoryStream(imageData, True)
                    ms.Write(imageData, 0, imageData.Length)
                    bmp = New Bitmap(ms)
                    ms.Close()
                End If
                If dr("p_blister") Then
                    Dim g As Graphics = Graphics.FromImage(bmp)
                    Dim font As New Font("Arial", 10)
                    Dim brush As SolidBrush = New SolidBrush(Color.Red)
                    g.DrawString("BLISTER", font, brush, 10, 10)
                    ' libgdiplus does not survive a font finalized beside the UI thread's drawing.
                    g.Dispose()
                    font.Dispose()
                    brush.Dispose()
                End If

                ' The key is the product code and the text is "code - description"; the text
                ' search, the group selection and the detail queries depend on this format.
                Me.ImageListView1.Items.Add(dr!p_cod.ToString, dr!p_cod.ToString & " - " & dr!p_desc.ToString, bmp)

                ' Grupo
                If Not cpType = dr!p_tipo.ToString.Trim.ToUpper Then
                    aGrupo.Add(New Grupo(dr!p_tipo.ToString.Trim.ToUpper, dr!p_cod.ToString.Trim.ToUpper))
                    Me.ToolStripComboBoxGrupo.Items.Add("" & dr!p_tipo.ToString.Trim.ToUpper)
                    cpType = dr!p_tipo.ToString.Trim.ToUpper
                End If

            Catch ex As Exception
                ' A failing row shows its message and the loop goes on with the next one.
                MsgBox(ex.Message)
            End Try
        End While
        dr.Close()
        conn.Close()

        ' Once every row is read or the load is cancelled, the progress bar is reset and hidden
        ' and the dropdown is enabled again.
        Me.ImageListView1.ResumeLayout()
        Me.ToolStripProgressBar1.Value = 0
        Me.ToolStripProgressBar1.Visible = False
        Me.ToolStripDropDownButton1.Enabled = True
    End Sub

    ''' <summary>
    ''' Adds the name to the box's autocomplete list only when it is not there yet, so leaving
    ''' repeatedly adds no duplicates.
    ''' </summary>
    Private Sub cliNome_Leave(sender As Object, e As EventArgs) Handles cliNome.Leave
        If Me.cliNome.AutoCompleteCustomSource.IndexOf(cliNome.Text) < 0 Then
            Me.cliNome.AutoCompleteCustomSource.Add(cliNome.Text)
        End If

    End Sub

    Private Sub cliEmail_Leave(sender As Object, e As EventArgs) Handles cliEmail.Leave
        If cliEmail.AutoCompleteCustomSource.IndexOf(Me.cliEmail.Text) < 0 Then
            cliEmail.AutoCompleteCustomSource.Add(Me.cliEmail.Text)
        End If
    End Sub

    Private Sub btnApagarPedido_Click(sender As Object, e As EventArgs) Handles btnApagarPedido.Click
        Dim btnSelected As MsgBoxResult
        btnSelected = MsgBox("Tem certeza que quer apagar o pedido?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Atenção")
        ' Only an explicit Yes deletes, and No is the default button. The delete removes only the
        ' pending cadvendas rows for this e-mail; finalized orders stay.
        If btnSelected <> MsgBoxResult.No Then
            Dim query As String = "DELETE FROM cadvendas WHERE cliente = @CLIENTE AND notafisc = @NOTAFISC"
            dbMain.ExecuteCmd2(query, New Object()() {New String() {"@CLIENTE", _email}, New String() {"@NOTAFISC", _npedido}}, 900)
            ' The counter is set to 0 without a recount, since every pending line for this e-mail
            ' was just deleted; ShowProduto then recolours the selected item and, with a count of
            ' 0, disables both buttons.
            _totitens = 0
            btCestinha.Text = "Total Itens: " & Strings.Format(_totitens, "000")
            ShowProduto()
        End If
    End Sub

    Private Sub QtdeProduto_ValueChanged(sender As Object, e As EventArgs) Handles QtdeProduto.ValueChanged

    End Sub

    ''' <summary>
    ''' Sends the pending basket as an order e-mail. It asks for free-text notes, checks name and
    ''' e-mail, builds a fixed-width text table and an XML file from the same basket query, mails
    ''' both to the order address from the settings, records unknown addresses in usuarios, and
    ''' finally offers to clear the basket.
    ''' </summary>
    Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click

        Dim ibox As String = InputBox("Digite aqui uma mensagem com observações ou deixe em branco", "Observações", "")
        If cliNome.Text.Trim = "" Then
            MsgBox("É preciso digitar seu nome!" & vbNewLine & "Campo Obrigatório", MsgBoxStyle.OkOnly, "Atenção")
            cliNome.Focus()
            Exit Sub
        End If
        If cliEmail.Text.Trim = "" Then
            MsgBox("É preciso digitar seu endereço de e-mail!" & vbNewLine & "Campo Obrigatório", MsgBoxStyle.OkOnly, "Atenção")
            cliEmail.Focus()
            Exit Sub
        End If
        Dim email As String = cliEmail.Text.Trim
        Dim Produtos As String = ""

        ' Rows here are 80 characters wide; each product line pads the description to 62
        ' characters between the code and the quantity.
        Produtos &= "================================================================================" & vbNewLine
        Produtos &= "iCatalogoNet         Catalogo de Produtos Eletrônico                            " & vbNewLine
        Produtos &= "                                                                                " & vbNewLine
        Produtos &= " DtPedido: " & Strings.Format(Now(), "dd/MM/yyyy HH:mm") & vbNewLine
        Produtos &= " Cliente: " & cliNome.Text.Trim.PadRight(50) & vbNewLine
        Produtos &= " E-MAIL: " & email.Trim.PadRight(50) & vbNewLine
        Produtos &= "================================================================================" & vbNewLine
        Produtos &= "" & vbNewLine
        Produtos &= "CODIGO | DESCRICAO                                                      | QTDE  " & vbNewLine
        Produtos &= "=======+================================================================+=======" & vbNewLine


        ' The name carries day, month, year and the time down to seconds, so orders sent in
        ' different seconds get different files.
        Dim XMLFILENAME As String = "icatalogo_" & Strings.Format(Now(), "ddMMyyyyHHmmss") & ".xml"
        ' Written and attached from the output folder.
        Dim XMLPATH As String = Application.StartupPath & "\" & XMLFILENAME

        ' The document is Pedido holding Identificacao, Dados_Vendedor, Dados_Cliente, Produtos
        ' and Totais in that order; each WriteStartElement is matched by a WriteEndElement, and
        ' the order of these calls is the nesting. Prices, totals and last-purchase dates are
        ' written as fixed zero values.
        Dim writer As XmlTextWriter = New XmlTextWriter(XMLPATH, System.Text.Encoding.UTF8)
        writer.WriteStartDocument(True)
        writer.Formatting = Formatting.Indented
        writer.Indentation = 2

        ' Cabeçalho
        writer.WriteStartElement("Pedido")
        writer.WriteStartElement("Identificacao")
        writer.WriteStartElement("Numero")
        writer.WriteString(_npedido)
        writer.WriteEndElement()
        writer.WriteStartElement("dtImpressao")
        writer.WriteString(Strings.Format(Now(), "dd/MM/yyyy"))
        writer.WriteEndElement()
        writer.WriteStartElement("dtPedido")
        writer.WriteString(Strings.Format(Now(), "dd/MM/yyyy"))
        writer.WriteEndElement()
        writer.WriteStartElement("dtUltCpra")
        writer.WriteString("00/00/0000")
        writer.WriteEndElement()
        writer.WriteStartElement("dtUltPgto")
        writer.WriteString("00/00/0000")
        writer.WriteEndElement()
        writer.WriteEndElement()

        ' Dados DO VENDEDOR
        writer.WriteStartElement("Dados_Vendedor")
        writer.WriteStartElement("Codigo")
        writer.WriteString("000000")
        writer.WriteEndElement()
        writer.WriteStartElement("Vendedor")
        writer.WriteString("iCatalogoNet")
        writer.WriteEndElement()
        writer.WriteEndElement()

        ' Dados do Cliente
        writer.WriteStartElement("Dados_Cliente")
        writer.WriteStartElement("Codigo")
        writer.WriteString(_codclie)
        writer.WriteEndElement()
        writer.WriteStartElement("Cliente")
        writer.WriteString(Me.cliNome.Text.Trim)
        writer.WriteEndElement()
        writer.WriteEndElement()

        ' Produtos
        Dim conn As MySql.Data.MySqlClient.MySqlConnection
        conn = dbMain.OpenDB(100)
        Dim sQuery As String
        ' Same pending-line filter as the count in the load handler; NULL complemento and caixa
        ' come back as '0'.
        sQuery = "select cadvendas.codprod, cadprod.p_desc, umedida, cadvendas.qtde, cadvendas.vrunit, cast(cadvendas.qtde * cadvendas.vrunit as decimal(10,2)) as total, cadvendas.tpunit, case when cadprod.p_complemento is null then '0' else cadprod.p_complemento end as p_complemento, case when cadprod.p_caixa is null then '0' else cadprod.p_caixa end as p_caixa from cadvendas inner join cadprod on cadvendas.codprod = cadprod.p_cod where cadvendas.cliente = @CLIENTE and (cadvendas.notafisc = '00000000000')"
        Dim dr As MySql.Data.MySqlClient.MySqlDataReader
        dr = dbMain.OpenTable(conn, sQuery, New Object()() {New String() {"@CLIENTE", _email}}, 900)

        writer.WriteStartElement("Produtos")
        Try
            While dr.Read
                ' The text line and the XML Produto come from the same row, so body and attachment
                ' list the same products in the same order.
                Produtos &= dr!codprod.ToString & " | " & dr!p_desc.ToString.PadRight(62) & " | " & dr!qtde.ToString & vbNewLine

                writer.WriteStartElement("Produto")

                writer.WriteStartElement("IdCodigo")
                writer.WriteString("1")
                writer.WriteEndElement()

                writer.WriteStartElement("Codigo")
                writer.WriteString(dr!codprod)
                writer.WriteEndElement()
                writer.WriteStartElement("Descricao")
                writer.WriteString(dr!p_desc)
                writer.WriteEndElement()
                writer.WriteStartElement("Unidade")
                writer.WriteString("" & dr!umedida)
                writer.WriteEndElement()

                writer.WriteStartElement("Quantidade")
                writer.WriteString(dr!qtde)
                writer.WriteEndElement()
                writer.WriteStartElement("Unitario")
                writer.WriteString("0,00")
                writer.WriteEndElement()
                writer.WriteStartElement("Total")
                writer.WriteString("0,00")
                writer.WriteEndElement()
                writer.WriteEndElement()

            End While

        Catch ex As Exception
            ' If a row fails while its Produto is open, this call closes it, so the
            ' WriteEndElement after the loop still closes Produtos.
            writer.WriteEndElement()
        End Try

        dr.Close()
        conn.Close()

        writer.WriteEndElement()

        'Totais
        writer.WriteStartElement("Totais")
        writer.WriteStartElement("Estatistica")
        writer.WriteString("00/00")
        writer.WriteEndElement()
        writer.WriteStartElement("Total_Pedido")
        writer.WriteString("0,00")
        writer.WriteEndElement()
        writer.WriteStartElement("Prazos")
        writer.WriteString("A COMBINAR")
        writer.WriteEndElement()
        writer.WriteEndElement()

        writer.WriteEndElement()
        writer.WriteEndDocument()
        writer.Close()

        Produtos &= "=======+================================================================+=======" & vbNewLine

        ' The mail goes from the order account to itself, with the copy address as a second
        ' recipient when set; host, port and EnableSsl come from the settings read on load.
        ' _ccopia must have been set, even to an empty string, before this runs.
        Dim SmtpMail As New SmtpClient
        Dim Message As New MailMessage
        SmtpMail.Credentials = New System.Net.NetworkCredential(email_pedido, pwd_pedido)
        SmtpMail.Host = host
        SmtpMail.Port = port
        SmtpMail.EnableSsl = EnableSsl
        Message.From = New MailAddress(email_pedido)
        Message.To.Add(email_pedido)
        If _ccopia.Length > 0 Then
            Message.To.Add(_ccopia)
        End If
        Dim xmlAttachd As Net.Mail.Attachment = New Attachment(XMLPATH, "application/octet-stream")
        Message.Attachments.Add(xmlAttachd)
        ' The subject is the customer name, a slash and the XML file name, so the mail can be
        ' matched to its attached file.
        Message.Subject = cliNome.Text.Trim & " / " & XMLFILENAME
        Message.Body = "iCatalogoNet - Pedido do Cliente em ANEXO." & vbNewLine & "Cliente: " & cliNome.Text & vbNewLine & "E-Mail: " & email & vbNewLine & Produtos & vbNewLine & vbNewLine & ibox
        Try
            SmtpMail.Send(Message)
        Catch ex As Exception
            ' A failed send shows a message and closes the form, whose closing handler ends the
            ' application; the basket rows stay in the database. The Finally block still disposes
            ' message and client.
            MsgBox("E-mail comproblemas no envio", MsgBoxStyle.Information, ":(")
            Close()
            Exit Sub
        Finally
            ' Releases the attachment's XML file.
            Message.Dispose()
            SmtpMail.Dispose()
        End Try

        ' Registers the customer's address in usuarios as type "U" when PesquisaEmail does not
        ' find it, with the name and the value from SerialDoDisco; the copy address is registered
        ' the same way as type "V", without a name.
        If Not PesquisaEmail(_email) Then
            ' grava cliente 
            Dim sqlCliente As String
            sqlCliente = "INSERT INTO usuarios (usuario, email, tipo, macid) VALUES (@USER, @EMAIL, @TIPO, @MACID);"
            dbMain.ExecuteCmd2(sqlCliente, New Object()() {
                                                        New String() {"@USER", _user},
                                                        New String() {"@EMAIL", _email},
                                                        New String() {"@TIPO", "U"},
                                                        New String() {"@MACID", New Funcoes().SerialDoDisco().Trim()}
                                                    }, 100)
        End If

        If _ccopia.Length > 0 Then
            If Not PesquisaEmail(_ccopia) Then
                ' grava cliente 
                Dim sqlCliente As String
                sqlCliente = "INSERT INTO usuarios (email, tipo, macid) VALUES (@EMAIL, @TIPO, @MACID);"
                dbMain.ExecuteCmd2(sqlCliente, New Object()() {
                                                        New String() {"@EMAIL", _ccopia},
                                                        New String() {"@TIPO", "V"},
                                                        New String() {"@MACID", New Funcoes().SerialDoDisco().Trim()}
                                                        }, 100)
            End If
        End If

        ' After a successful send the customer may keep the basket or clear its pending rows.
        If MsgBox("E-mail enviado com sucesso" & vbNewLine & "Deseja zerar a cestinha?", vbQuestion + vbYesNo, "Atenção") = vbYes Then
            ' The delete and the counter reset match the delete button's handler; here both
            ' buttons are also disabled directly.
            dbMain.ExecuteCmd2("DELETE FROM cadvendas WHERE cliente = @CLIENTE AND notafisc = @NOTAFISC;", New Object()() {New String() {"@CLIENTE", _email}, New String() {"@NOTAFISC", _npedido}}, 900)
            _totitens = 0
            btCestinha.Text = "Total Itens: " & Strings.Format(_totitens, "000")
            btnEmail.Enabled = False
            btnApagarPedido.Enabled = False
            ShowProduto()
        End If

    End Sub

    ''' <summary>
    ''' Receives the row number reported by the load loop, not a percentage.
    ''' </summary>
    Private Sub bWorker_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bWorker.ProgressChanged
        Me.ToolStripProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub bWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bWorker.RunWorkerCompleted
        Me.infoStatus.Text = ""
        Me.infoStatus.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' True when usuarios has a row whose lower-cased email equals the lower-cased argument; it is
    ''' checked before each insert, so each address is registered once.
    ''' </summary>
    Private Function PesquisaEmail(email As String) As Boolean
        Dim conn As MySql.Data.MySqlClient.MySqlConnection
        conn = dbMain.OpenDB(100)
        Dim sQuery As String
        Dim dr As MySql.Data.MySqlClient.MySqlDataReader
        sQuery = "SELECT * FROM usuarios WHERE Lower(email) = @EMAIL LIMIT 1;"
        ' The address is lower-cased, so only the same address in any case counts as found.
        dr = dbMain.OpenTable(conn, sQuery, New Object()() {New String() {"@EMAIL", email.ToLower}}, 900)
        Dim retorno As Boolean = dr.HasRows
        dr.Close()
        conn.Close()
        Return retorno
    End Function

    ''' <summary>
    ''' Must be set before the form is shown: the name fills cliNome on load and goes into the mail
    ''' and into usuarios.
    ''' </summary>
    Public WriteOnly Property setUsuario As String
        Set(value As String)
            _user = value
        End Set
    End Property

    ''' <summary>
    ''' The e-mail keys every basket query; set it before the form is shown, since the load handler
    ''' counts the basket with it.
    ''' </summary>
    Public WriteOnly Property setEmail As String
        Set(value As String)
            _email = value
        End Set
    End Property

    ''' <summary>
    ''' Extra recipient of the order e-mail; an empty string means none.
    ''' </summary>
    Public WriteOnly Property setCcopia As String
        Set(value As String)
            _ccopia = value
        End Set
    End Property
End Class
