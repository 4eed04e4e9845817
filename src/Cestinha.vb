' Shows the items of one order in a grid and lets the user change quantities or remove items,
' writing each change straight to the cadvendas table. The caller assigns nPedido and setEmail,
' and usually totItens, before the form loads. Load then opens the connection, and MontaPedido
' fills the grid. The key and validation handlers read cells by the column positions that
' MontaPedido's select produces (0 to 8), so the select list and those handlers must change
' together. totItens drops by one on each confirmed deletion, so the caller can read the remaining
' count.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports MySql.Data.MySqlClient

Public Class Cestinha
    Dim dbMain As New Database

    ''' <summary>
    ''' Opened once in Load and reused by MontaPedido and the delete handler; the quantity update
    ''' goes through ExecuteCmd2, which is not handed this connection.
    ''' </summary>
    Dim conn As MySqlConnection

    Private _npedido As String = Nothing
    ''' <summary>
    ''' Item count supplied by the caller; the only change made here is minus one per confirmed
    ''' deletion.
    ''' </summary>
    Private _totitens As Double
    Private _cdcliente As String = Nothing
    Private _usuario As String = Nothing
    ''' <summary>
    ''' Matched against cadvendas.cliente in the select, delete and update, so it has to be assigned
    ''' before the form loads.
    ''' </summary>
    Private _email As String = Nothing

    Private Sub Cestinha_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Must run before MontaPedido, which reads through this connection.
        conn = dbMain.OpenDB(100)

        ' _npedido and _email are read here, so nPedido and setEmail have to be assigned before
        ' the form is shown.
        MontaPedido(_npedido)

    End Sub

    Public Sub New()

        ' Esta chamada é exigida pelo Windows Form Designer.
        InitializeComponent()

        ' Adicione qualquer inicialização após a chamada InitializeComponent().

    End Sub

    Public Property nPedido() As String
        Set(value As String)
            _npedido = value
        End Set
        Get
            Return _npedido
        End Get
    End Property

    Public Property totItens() As Double
        Set(value As Double)
            _totitens = value
        End Set
        Get
            Return _totitens
        End Get
    End Property
    Public Property cdCliente() As String
        Set(value As String)
            _cdcliente = value
        End Set
        Get
            Return _cdcliente
        End Get
    End Property

    Public WriteOnly Property setUsuario As String
        Set(value As String)
            _usuario = value
        End Set
    End Property

    Public WriteOnly Property setEmail As String
        Set(value As String)
            _email = value
        End Set
    End Property

    Private Function SqlTexto(value As Object) As String
        ' Convert.ToString turns Nothing into an empty string, and EscapeString escapes quotes and
        ' backslashes so the value can sit between single quotes in the SQL built by MontaPedido
        ' and the delete handler.
        Return MySqlHelper.EscapeString(Convert.ToString(value))
    End Function

    Private Sub MontaPedido(numPedido As String)

        Dim sSql As String

        ' The column order fixes the grid indices used elsewhere: 0 product code, 3 quantity, 4
        ' unit price, 5 total, 6 tpunit, 7 p_complemento, 8 p_caixa. The CASE expressions turn
        ' null complement and box values into '0', so CellValidating hands RemoveSimbolos text and
        ' gets a multiple of 0, which skips the check.
        sSql = "select cadvendas.codprod, cadprod.p_desc, umedida, cadvendas.qtde, " &
                          "cadvendas.vrunit, cast(cadvendas.qtde * cadvendas.vrunit as decimal(10,2)) as total, " &
                          "cadvendas.tpunit, case when cadprod.p_complemento is null then '0' " &
                          "else cadprod.p_complemento end as p_complemento, " &
                          "case when cadprod.p_caixa is null then '0' else cadprod.p_caixa end as p_caixa " &
                        "from cadvendas inner join cadprod on cadvendas.codprod = cadprod.p_cod " &
                        "where cliente = '" & SqlTexto(_email) & "' and (cadvendas.notafisc = '" & SqlTexto(numPedido) & "')"

        Dim rs As MySqlDataReader = dbMain.OpenTable(conn, sSql, 0)

        ' With no matching rows the grid stays unbound and none of the column settings below run;
        ' the reader is closed either way.
        If rs.HasRows Then
            Dim dt As New DataTable

            dt.Load(rs)

            DataGridViewProdutos.DataSource = dt
            DataGridViewProdutos.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            DataGridViewProdutos.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            DataGridViewProdutos.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            DataGridViewProdutos.CellBorderStyle = DataGridViewCellBorderStyle.Single
            DataGridViewProdutos.GridColor = Color.Black
            DataGridViewProdutos.RowHeadersVisible = False
            DataGridViewProdutos.MultiSelect = False

            DataGridViewProdutos.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridViewProdutos.Columns(0).HeaderText = "Código"
            DataGridViewProdutos.Columns(0).Width = 80
            DataGridViewProdutos.Columns(0).ReadOnly = True

            DataGridViewProdutos.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            DataGridViewProdutos.Columns(1).HeaderText = "Descrição"
            DataGridViewProdutos.Columns(1).Width = 550

            DataGridViewProdutos.Columns(1).ReadOnly = True

            DataGridViewProdutos.Columns(2).DefaultCellStyle.Alignment =
                DataGridViewContentAlignment.MiddleCenter
            DataGridViewProdutos.Columns(2).HeaderText = "UN"
            DataGridViewProdutos.Columns(2).Width = 40
            DataGridViewProdutos.Columns(2).ReadOnly = True

            DataGridViewProdutos.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            DataGridViewProdutos.Columns(3).HeaderText = "Qtde"
            DataGridViewProdutos.Columns(3).Width = 50

            ' Quantity is the only editable column; CellValidating checks and saves each edit.
            DataGridViewProdutos.Columns(3).ReadOnly = False

            DataGridViewProdutos.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGridViewProdutos.Columns(4).HeaderText = "Unitário"
            DataGridViewProdutos.Columns(4).Width = 80
            DataGridViewProdutos.Columns(4).DefaultCellStyle.Format = ("#,##0.00")
            DataGridViewProdutos.Columns(4).ReadOnly = True
            ' Unit price and total stay hidden, but CellValidating still reads and writes them to
            ' recompute the line total.
            DataGridViewProdutos.Columns(4).Visible = False

            DataGridViewProdutos.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGridViewProdutos.Columns(5).HeaderText = "Total"
            DataGridViewProdutos.Columns(5).Width = 80
            DataGridViewProdutos.Columns(5).DefaultCellStyle.Format = ("#,##0.00")
            DataGridViewProdutos.Columns(5).ReadOnly = True
            DataGridViewProdutos.Columns(5).Visible = False

            DataGridViewProdutos.Columns(6).DefaultCellStyle.Alignment =
                DataGridViewContentAlignment.MiddleRight
            ' Columns 6 to 8 are hidden and kept for the multiple check in CellValidating.
            DataGridViewProdutos.Columns(6).HeaderText = "TPUNIT"
            DataGridViewProdutos.Columns(6).Width = 10
            DataGridViewProdutos.Columns(6).ReadOnly = True
            DataGridViewProdutos.Columns(6).Visible = False

            DataGridViewProdutos.Columns(7).DefaultCellStyle.Alignment =
                DataGridViewContentAlignment.MiddleRight
            DataGridViewProdutos.Columns(7).HeaderText = "COMPLEMENTO"
            DataGridViewProdutos.Columns(7).Width = 10
            DataGridViewProdutos.Columns(7).ReadOnly = True
            DataGridViewProdutos.Columns(7).Visible = False

            DataGridViewProdutos.Columns(8).DefaultCellStyle.Alignment =
                DataGridViewContentAlignment.MiddleRight
            DataGridViewProdutos.Columns(8).HeaderText = "CAIXA"
            DataGridViewProdutos.Columns(8).Width = 10
            DataGridViewProdutos.Columns(8).ReadOnly = True
            DataGridViewProdutos.Columns(8).Visible = False

        End If
        rs.Close()

    End Sub

    ''' <summary>
    ''' Turns a number written with comma decimals into point-decimal text. Each test combines InStr
    ''' positions with a bitwise And, where Not 0 is -1 and keeps the other position's bits.
    ''' Examples: "1.234,56" gives 6 And 2 = 2, so points are dropped and the comma becomes a point,
    ''' returning "1234.56"; "12,5" gives 3 And -1 = 3 and returns "12.5"; "3.5" and "35" come back
    ''' unchanged.
    ''' </summary>
    Private Function toSqlNumber(value As String) As String

        Const VBDec As Integer = 0
        Const VBVir As Integer = 1
        Const NotDec As Integer = 2
        Const NotVir As Integer = 3

        Dim option_ As Integer = -1

        'Com vírgula e ponto
        If ((InStr(value, ",") And InStr(value, ".")) <> 0) Then
            option_ = VBDec
            'Com vírgula, sem ponto
        ElseIf ((InStr(value, ",") And Not InStr(value, ".")) <> 0) Then
            option_ = VBVir
            'Sem vírgula, com ponto
        ElseIf ((Not InStr(value, ",") And InStr(value, ".")) <> 0) Then
            option_ = NotDec
            'Sem vírgula nem ponto
        ElseIf ((Not InStr(value, ",") And Not InStr(value, ".")) <> 0) Then
            option_ = NotVir
        End If

        ' If no test matched, option_ stays -1, no case runs and the value is returned unchanged.
        Select Case option_
            Case VBDec
                'Apagar todos os pontos
                value = Replace$(value, ".", "")
                'Trocar virg p/ ponto
                value = Replace$(value, ",", ".")
            Case VBVir
                'Trocar virg p/ ponto
                value = Replace$(value, ",", ".")
            Case NotDec
                'return itself
                value = value
            Case NotVir
                'return itself
                value = value
        End Select

        Return value
    End Function

    ''' <summary>
    ''' Delete removes the current product from the order in the database first and, only when that
    ''' succeeds, from the bound table and the item count. The SQL is built before the confirmation,
    ''' from the row that is current when the key is released.
    ''' </summary>
    Private Sub DataGridViewProdutos_KeyUp(sender As Object, e As KeyEventArgs) Handles DataGridViewProdutos.KeyUp

        If e.KeyCode = Keys.Delete AndAlso DataGridViewProdutos.CurrentRow IsNot Nothing Then
            Dim sSql As String
            ' Column 0 holds codprod, so every cadvendas row with this client, order and product
            ' is removed.
            sSql = "DELETE FROM cadvendas WHERE cliente = '" & SqlTexto(_email) & "' and notafisc = '" & SqlTexto(_npedido) & "' AND codprod = '" &
                   SqlTexto(DataGridViewProdutos.Rows(DataGridViewProdutos.CurrentRow.Index).Cells(0).Value) & "';"
            If MsgBox("Deseja excluir o produto selecionado?", MsgBoxStyle.Question + MsgBoxStyle.YesNo,
                      "Exclusão") = MsgBoxResult.Yes Then
                If dbMain.ExecuteCmd(conn, sSql, 900) Then
                    ' With MultiSelect off and full-row selection this loop removes at most the
                    ' current row. Its bound DataRowView is deleted, as Rows.Remove does on .NET;
                    ' under Mono Rows.Remove left the table whole and dropped the grid's last row.
                    For Each row As DataGridViewRow In DataGridViewProdutos.SelectedRows
                        CType(row.DataBoundItem, DataRowView).Delete()
                    Next
                    DataGridViewProdutos.Refresh()
                    ' Keeps totItens in step with the rows left in the grid for whoever reads that
                    ' property.
                    _totitens -= 1
                Else
                    MsgBox("Erro ao excluir o produto!")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Under Mono, Esc takes the quantity editor off the grid and leaves the focus on no control,
    ''' so Delete got no answer; the grid takes the focus back.
    ''' </summary>
    Private Sub DataGridViewProdutos_ControlRemoved(sender As Object, e As ControlEventArgs) Handles DataGridViewProdutos.ControlRemoved
        DataGridViewProdutos.Focus()
    End Sub

    ''' <summary>
    ''' Tab on the quantity column of any row jumps to the quantity cell of row 0 and opens its
    ''' editor; e.Handled stops the grid's own Tab move.
    ''' </summary>
    Private Sub DataGridViewProdutos_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridViewProdutos.KeyDown

        ' Determina o número de linhas da DataGrid
        If DataGridViewProdutos.Rows.Count > 0 Then

            ' Se não estiver clicado, ou seja, se não estiver editando algum registro...
            If e.KeyCode = Keys.Tab And
                DataGridViewProdutos.CurrentCell.ColumnIndex = 3 Then

                ' ...coloca o foco na primeira linha, primeira coluna, ou seja, primeiro registro.
                e.Handled = True
                Dim primeiraCelula =
                        DataGridViewProdutos.Rows(0).Cells(3)
                DataGridViewProdutos.CurrentCell = primeiraCelula
                DataGridViewProdutos.BeginEdit(True)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Quantities must respect the product's multiple. When tpunit is 3 the multiple comes from
    ''' column 7, and when it is 4 it comes from column 8. Any other tpunit, or a multiple of 0,
    ''' skips the check. A quantity that is not a whole number is rejected.
    ''' Example: multiple 12, typed 30 gives 30 Mod 12 = 6 and is rejected; 36 is accepted.
    ''' </summary>
    Private Sub DataGridViewProdutos_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGridViewProdutos.CellValidating

        'check column where you want to restrict
        If e.ColumnIndex = 3 Then

            Dim multiploTipo = Convert.ToInt32(DataGridViewProdutos.Rows(DataGridViewProdutos.CurrentRow.Index).Cells(6).Value)
            ' RemoveSimbolos keeps only digit characters, so "CX12" becomes 12 and "CX" 0.
            Dim vrMultiploCaixas = CInt(Val(RemoveSimbolos(DataGridViewProdutos.Rows(DataGridViewProdutos.CurrentRow.Index).Cells(7).Value)))
            Dim vrMultiploUnidades = CInt(Val(RemoveSimbolos(DataGridViewProdutos.Rows(DataGridViewProdutos.CurrentRow.Index).Cells(8).Value)))
            'the entered string is assigned to q
            Dim q As Integer
            If Not Integer.TryParse(Convert.ToString(e.FormattedValue), q) Then
                e.Cancel = True
                Exit Sub
            End If
            ' Validating runs before the edit is committed, so this cell still holds the stored
            ' quantity, used both for the comparison and for restoring the total.
            Dim oldQtde As Integer = Convert.ToInt32(DataGridViewProdutos.Rows(DataGridViewProdutos.CurrentRow.Index).Cells(3).Value)


            If multiploTipo = 3 Then
                If vrMultiploCaixas <> 0 AndAlso q Mod vrMultiploCaixas <> 0 Then
                    MsgBox("Quantidade deve ser multiplo de " & Str(vrMultiploCaixas), MsgBoxStyle.Critical, "Atenção")
                    e.Cancel = True
                    Exit Sub
                End If
            ElseIf multiploTipo = 4 Then
                If vrMultiploUnidades <> 0 AndAlso q Mod vrMultiploUnidades <> 0 Then
                    MsgBox("Quantidade deve ser multiplo de " & Str(vrMultiploUnidades), MsgBoxStyle.Critical, "Atenção")
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            ' Unchanged quantities end here without touching the database. Example: unit price
            ' 2.50 and q 36 put 90.00 in the hidden total cell before the update runs.
            If q <> oldQtde Then

                Dim vrUnit As Decimal = Convert.ToDecimal(DataGridViewProdutos.Rows(DataGridViewProdutos.CurrentRow.Index).Cells(4).Value)
                Dim vrTotal As Decimal = vrUnit * q

                ' Written before the update so that a failed update can put the old total back
                ' below.
                DataGridViewProdutos.Rows(DataGridViewProdutos.CurrentRow.Index).Cells(5).Value = vrTotal

                Dim strCdProd = Convert.ToString(DataGridViewProdutos.Rows(DataGridViewProdutos.CurrentRow.Index).Cells(0).Value)

                ' Unlike the select and delete, this statement passes its values as parameters
                ' through ExecuteCmd2 instead of escaped text.
                Dim sSql As String = "UPDATE cadvendas SET qtde = @QTDE, total = @TOTAL " &
                            "WHERE cliente = @CLIENTE AND notafisc = @NOTAFISC AND codprod = @CODPROD"

                ' Each inner array pairs a parameter name with its value; the names must match the
                ' placeholders in sSql.
                Dim Query As Object()() = {
                                 New Object() {"@QTDE", q},
                                 New Object() {"@TOTAL", vrTotal},
                                 New String() {"@NOTAFISC", _npedido},
                                 New String() {"@CODPROD", strCdProd},
                                 New String() {"@CLIENTE", _email}
                                }

                ' On failure the total is recomputed from the old quantity and the edit is
                ' cancelled, so the cell stays in edit mode with the typed value.
                If Not dbMain.ExecuteCmd2(sSql, Query, 900) Then
                    Dim vrTotalAnterior As Decimal = vrUnit * oldQtde
                    DataGridViewProdutos.Rows(DataGridViewProdutos.CurrentRow.Index).Cells(5).Value = vrTotalAnterior
                    e.Cancel = True
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Walks the text one character at a time with the 1-based Mid and appends each character
    ''' IsNumeric accepts. value.Length is read, so the value must not be Nothing; the select's CASE
    ''' gives columns 7 and 8 text.
    ''' </summary>
    Private Function RemoveSimbolos(value As String) As String
        Dim result = ""
        For i As Integer = 1 To value.Length
            If IsNumeric(Mid(value, i, 1)) Then
                result = result + Mid(value, i, 1)
            End If
        Next
        Return result
    End Function
End Class
