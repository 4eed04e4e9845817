Imports System.Collections.Concurrent
Imports System.Configuration
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports MySql.Data.MySqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs each test on a UI thread of its own and answers, in order, the windows that the program
''' opens as dialogs: message boxes, input boxes and its own modal forms.
''' </summary>
Module Tela

    ''' <summary>
    ''' The first failure inside a dialog, which then closes.
    ''' </summary>
    Private _erro As Exception

    Private ReadOnly _fila As New Queue(Of Tuple(Of Func(Of Form, Boolean), Action(Of Form)))

    ''' <summary>
    ''' Texts of the message and input boxes answered, in order.
    ''' </summary>
    Public ReadOnly Mensagens As New List(Of String)

    ''' <summary>
    ''' The tests for the UI thread. One thread serves them all, until a test hangs it: the next
    ''' tests then get a new one.
    ''' </summary>
    Private _testes As BlockingCollection(Of Action) = IniciarFio()

    ''' <summary>
    ''' What ended the UI thread, such as Windows Forms finding no display.
    ''' </summary>
    Private _queda As Exception

    Private Function IniciarFio() As BlockingCollection(Of Action)
        Dim testes As New BlockingCollection(Of Action)
        Dim fio As New Thread(
            Sub()
                Try
                    ' Mono's WindowsFormsSynchronizationContext posts to the first thread that made
                    ' one, and every new control puts one in place: each UI thread keeps its own.
                    WindowsFormsSynchronizationContext.AutoInstall = False
                    SynchronizationContext.SetSynchronizationContext(New Contexto)
                    For Each teste In testes.GetConsumingEnumerable()
                        teste()
                    Next
                Catch ex As Exception
                    _queda = ex
                End Try
            End Sub) With {.IsBackground = True}
        fio.SetApartmentState(ApartmentState.STA)
        fio.Start()
        Return testes
    End Function

    ''' <summary>
    ''' Posts to the UI thread that made it.
    ''' </summary>
    Private Class Contexto
        Inherits SynchronizationContext

        Private ReadOnly _controle As New Control

        Public Sub New()
            _controle.CreateControl()
        End Sub

        Public Overrides Sub Post(d As SendOrPostCallback, state As Object)
            _controle.BeginInvoke(d, New Object() {state})
        End Sub
    End Class

    ''' <summary>
    ''' Runs the test on the UI thread. A test that hangs it fails, and the thread is left behind.
    ''' </summary>
    Public Sub NaTela(teste As Action)
        Dim erro As Exception = Nothing
        Dim fim As New ManualResetEventSlim
        _testes.Add(
            Sub()
                ' The fonts of the forms that earlier tests left are finalized while the UI thread waits:
                ' libgdiplus does not survive a font finalized beside the UI thread's drawing.
                GC.Collect()
                GC.WaitForPendingFinalizers()
                _fila.Clear()
                Mensagens.Clear()
                _erro = Nothing
                Using relogio As New System.Windows.Forms.Timer With {.Interval = 50}
                    AddHandler relogio.Tick, AddressOf Vigiar
                    relogio.Start()
                    Try
                        teste()
                        If _erro IsNot Nothing Then Throw _erro
                        Assert.True(_fila.Count = 0, "A dialog that the test expected did not open.")
                    Catch ex As Exception
                        erro = If(_erro, If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex))
                    End Try
                End Using
                For Each aberto In Application.OpenForms.Cast(Of Form).Where(Function(f) Not f.InvokeRequired).ToArray()
                    aberto.Dispose()
                Next
                fim.Set()
            End Sub)
        Dim limite = Now.AddMinutes(2)
        Do Until fim.Wait(100)
            Dim queda = _queda
            If queda Is Nothing AndAlso Now < limite Then Continue Do
            _queda = Nothing
            _testes = IniciarFio()
            If queda IsNot Nothing Then Throw New InvalidOperationException("The UI thread ended.", queda)
            Throw New TimeoutException("The test's UI thread hangs; the next tests run on a new one.")
        Loop
        If erro IsNot Nothing Then ExceptionDispatchInfo.Capture(erro).Throw()
    End Sub

    ''' <summary>
    ''' Answers the next message or input box with the button of this text, typing the text first.
    ''' </summary>
    Public Sub Responder(botao As String, Optional texto As String = Nothing)
        _fila.Enqueue(Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) f.GetType().Assembly Is GetType(Form).Assembly,
            Sub(f)
                Dim campo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Mensagens.Add(If(campo Is Nothing, f.Controls.OfType(Of Label).First().Text, CStr(campo.GetValue(f))))
                If texto IsNot Nothing Then f.Controls.OfType(Of TextBox).First().Text = texto
                f.Controls.OfType(Of Button).First(Function(b) b.Text = botao).PerformClick()
            End Sub))
    End Sub

    ''' <summary>
    ''' Runs the action on the next form of this type that the program opens.
    ''' </summary>
    Public Sub Quando(Of T As Form)(acao As Action(Of T))
        _fila.Enqueue(Tuple.Create(Of Func(Of Form, Boolean), Action(Of Form))(
            Function(f) TypeOf f Is T, Sub(f) acao(CType(f, T))))
    End Sub

    ''' <summary>
    ''' The action runs from the dialog's own message loop, so that the dialogs it opens in turn
    ''' are answered too.
    ''' </summary>
    Private Sub Vigiar(sender As Object, e As EventArgs)
        Dim topo = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso Not f.InvokeRequired)
        If topo Is Nothing OrElse _fila.Count = 0 OrElse Not _fila.Peek().Item1(topo) Then Return
        Dim acao = _fila.Dequeue().Item2
        topo.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    acao(topo)
                Catch ex As Exception
                    _erro = If(_erro, ex)
                    topo.Close()
                End Try
            End Sub))
    End Sub

    ''' <summary>
    ''' Starts the catalogue as Sub Main does and waits until its list is loaded.
    ''' </summary>
    Public Function Abrir(email As String, Optional nome As String = "Cliente Teste", Optional copia As String = "") As nCatalogo
        Dim catalogo = NovoCatalogo({nome, email, copia})
        Carregar(catalogo, AddressOf catalogo.Show)
        Return catalogo
    End Function

    ''' <summary>
    ''' Starts the list's loading and waits until it has ended.
    ''' </summary>
    Public Sub Carregar(catalogo As nCatalogo, inicio As Action)
        inicio()
        Esperar(Function() Not catalogo.bWorker.IsBusy AndAlso catalogo.infoStatus.Text = "")
    End Sub

    Public Sub Esperar(condicao As Func(Of Boolean))
        Dim limite = Now.AddSeconds(30)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
            If Now > limite Then Throw New TimeoutException("Esperar")
        Loop Until condicao()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Calls a private handler or method, as the control's event would.
    ''' </summary>
    Public Function Chamar(alvo As Object, metodo As String, ParamArray args() As Object) As Object
        Return alvo.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(alvo, args)
    End Function

    Public Sub Tecla(alvo As Object, handler As String, tecla As Keys)
        Chamar(alvo, handler, alvo, New KeyEventArgs(tecla))
    End Sub

    Public Function Campo(alvo As Object, nome As String) As Object
        Return alvo.GetType().GetField(nome, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(alvo)
    End Function

    ''' <summary>
    ''' Selects the product as a click on the list does.
    ''' </summary>
    Public Sub Selecionar(catalogo As nCatalogo, codigo As String)
        catalogo.ImageListView1.ClearSelection()
        catalogo.ImageListView1.Items.First(Function(i) CStr(i.VirtualItemKey) = codigo).Selected = True
        Chamar(catalogo, "ImageListView1_ItemClick", catalogo.ImageListView1, New Manina.Windows.Forms.ItemClickEventArgs)
    End Sub

    Public Function Selecionado(catalogo As nCatalogo) As String
        Return CStr(catalogo.ImageListView1.SelectedItems.Single().VirtualItemKey)
    End Function

    ''' <summary>
    ''' Runs SQL on the catalogue's database, with @p0, @p1... as parameters, and gives the first
    ''' value.
    ''' </summary>
    Public Function Sql(comando As String, ParamArray valores() As Object) As Object
        Dim config = ConfigurationManager.AppSettings
        Using conn As New MySqlConnection(String.Format("server={0};userid={1};password={2};database={3}",
                                                        config("tcpPath"), config("userName"), config("passWord"), config("tcpName")))
            conn.Open()
            Using cmd As New MySqlCommand(comando, conn)
                For i = 0 To valores.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, valores(i))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Empties the customer's basket and puts these pending lines in it: code, quantity and tpunit.
    ''' </summary>
    Public Sub Cesta(email As String, ParamArray linhas()() As Object)
        Sql("DELETE FROM cadvendas WHERE cliente = @p0", email)
        For Each linha In linhas
            Sql("INSERT INTO cadvendas (notafisc, cliente, codprod, umedida, qtde, vrunit, tpunit) VALUES ('00000000000', @p0, @p1, 'UN', @p2, 1.5, @p3)",
                email, linha(0), linha(1), linha(2))
        Next
    End Sub

    ''' <summary>
    ''' Adds to the customer's rows an order already finalized, number 12345678901, with one line.
    ''' </summary>
    Public Sub PedidoFechado(email As String)
        Sql("INSERT INTO cadvendas (notafisc, cliente, codprod, qtde) VALUES ('12345678901', @p0, '1002', 1)", email)
    End Sub

    ''' <summary>
    ''' Colour at the centre of the photo: each seeded photo has its own.
    ''' </summary>
    Public Function Centro(imagem As Image) As Color
        Dim bmp = CType(imagem, Bitmap)
        Return bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 2)
    End Function

End Module
