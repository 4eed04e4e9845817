' Stand-in for the ImageListView control (namespace Manina.Windows.Forms), which NuGet does not
' serve: only the members that netCatalogo uses, written from its callers. It keeps its items and
' their thumbnails in memory, lays them out as rows (Details) or as thumbnail cells, and paints the
' visible ones through the renderer given to SetRenderer.

Public Enum View
    ''' <summary>
    ''' The library's View enumeration also has gallery, pane and strip views; this stub lays items
    ''' out only as thumbnail cells or as Details rows.
    ''' </summary>
    Thumbnails
    Details
End Enum

<Flags>
Public Enum ItemState
    None = 0
    Selected = 1
    Focused = 2
End Enum

Public Enum ColumnType
    Name
End Enum

''' <summary>
''' The library's SortOrder also has ascending and descending orders; here the items always keep the
''' order in which they were added.
''' </summary>
Public Enum SortOrder
    None
End Enum

''' <summary>
''' The library's CacheMode also has a continuous mode; this stub keeps every thumbnail in memory,
''' whichever mode is set.
''' </summary>
Public Enum CacheMode
    OnDemand
End Enum

''' <summary>
''' The library's click arguments carry the clicked item, the location and the mouse buttons; these
''' carry nothing, so a handler must read SelectedItems instead.
''' </summary>
Public Class ItemClickEventArgs
    Inherits EventArgs
End Class

Public Class ImageListViewColor
    Public Property BackColor As Color = SystemColors.Window
    Public Property ForeColor As Color = SystemColors.WindowText
End Class

Public Class ImageListViewItem
    Friend _dono As ImageListView
    Friend _indice As Integer
    Friend _selecionado As Boolean

    Public Property Text As String
    Public Property VirtualItemKey As Object
    Public Property ThumbnailImage As Image

    Public ReadOnly Property ImageListView As ImageListView
        Get
            Return _dono
        End Get
    End Property

    Public ReadOnly Property Index As Integer
        Get
            Return _indice
        End Get
    End Property

    ''' <summary>
    ''' Selecting an item also gives it the focus.
    ''' </summary>
    Public Property Selected As Boolean
        Get
            Return _selecionado
        End Get
        Set(value As Boolean)
            _selecionado = value
            If value Then _dono._focado = _indice
            _dono.Atualizar()
        End Set
    End Property

    Public Function GetSubItemText(type As ColumnType) As String
        Return Text
    End Function
End Class

''' <summary>
''' The list's items. Any thread may add and clear them, so every access is locked and
''' enumeration runs over a copy.
''' </summary>
Public Class ImageListViewItemCollection
    Implements IEnumerable(Of ImageListViewItem)

    Private ReadOnly _dono As ImageListView
    Private ReadOnly _lista As New List(Of ImageListViewItem)

    Friend Sub New(dono As ImageListView)
        _dono = dono
    End Sub

    Default Public ReadOnly Property Item(index As Integer) As ImageListViewItem
        Get
            SyncLock _lista
                Return _lista(index)
            End SyncLock
        End Get
    End Property

    Public Sub Add(key As Object, text As String, initialThumbnail As Image)
        SyncLock _lista
            _lista.Add(New ImageListViewItem With {._dono = _dono, ._indice = _lista.Count, .VirtualItemKey = key,
                                                   .Text = text, .ThumbnailImage = initialThumbnail})
        End SyncLock
        _dono.Atualizar()
    End Sub

    Public Sub Clear()
        SyncLock _lista
            _lista.Clear()
        End SyncLock
        _dono._focado = -1
        _dono.Atualizar()
    End Sub

    Friend Function Copia() As ImageListViewItem()
        SyncLock _lista
            Return _lista.ToArray()
        End SyncLock
    End Function

    Public Function GetEnumerator() As IEnumerator(Of ImageListViewItem) Implements IEnumerable(Of ImageListViewItem).GetEnumerator
        Return CType(Copia(), IEnumerable(Of ImageListViewItem)).GetEnumerator()
    End Function

    Private Function GetEnumeratorGeral() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

Public Class ImageListViewColumnCollection
    Private ReadOnly _colunas As New List(Of ImageListView.ImageListViewColumnHeader)

    ''' <summary>
    ''' Each call adds a column, even of a type that is there already.
    ''' </summary>
    Public Sub Add(type As ColumnType)
        SyncLock _colunas
            _colunas.Add(New ImageListView.ImageListViewColumnHeader With {.Type = type})
        End SyncLock
    End Sub

    Public Sub Clear()
        SyncLock _colunas
            _colunas.Clear()
        End SyncLock
    End Sub

    Public Function GetDisplayedColumns() As List(Of ImageListView.ImageListViewColumnHeader)
        SyncLock _colunas
            Return New List(Of ImageListView.ImageListViewColumnHeader)(_colunas)
        End SyncLock
    End Function
End Class

Public Class ImageListView
    Inherits Control

    Public Event ItemClick(sender As Object, e As ItemClickEventArgs)

    Private ReadOnly _rolagem As New VScrollBar With {.Dock = DockStyle.Right}
    Private _renderer As ImageListViewRenderer
    Private _view As View = View.Thumbnails
    Private _thumbnailSize As New Size(96, 96)
    Friend _focado As Integer = -1

    ' Items and thumbnails stay in memory, so the cache and designer settings are only stored.
    Public Property AutoRotateThumbnails As Boolean
    Public Property CacheLimit As String
    Public Property CacheMode As CacheMode
    Public Property IntegralScroll As Boolean
    ''' <summary>
    ''' Stored only: a click or a key always clears the selection first, so one item at most stays
    ''' selected, where the library with MultiSelect set lets Ctrl and Shift clicks add items.
    ''' </summary>
    Public Property MultiSelect As Boolean
    Public Property PersistentCacheDirectory As String
    Public Property PersistentCacheSize As Long
    Public Property UseWIC As Boolean
    Public Property AllowDuplicateFileNames As Boolean
    ''' <summary>
    ''' Stored only: nothing here sorts the items by this column, unlike the library.
    ''' </summary>
    Public Property SortColumn As Integer
    Public Property SortOrder As SortOrder

    Public ReadOnly Property Colors As New ImageListViewColor
    Public ReadOnly Property Columns As New ImageListViewColumnCollection
    Public ReadOnly Property Items As ImageListViewItemCollection

    Public Sub New()
        Items = New ImageListViewItemCollection(Me)
        SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or
                 ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Controls.Add(_rolagem)
        AddHandler _rolagem.ValueChanged, Sub() Invalidate()
        SetRenderer(New ImageListViewRenderer)
    End Sub

    Public Property View As View
        Get
            Return _view
        End Get
        Set(value As View)
            _view = value
            Atualizar()
        End Set
    End Property

    Public Property ThumbnailSize As Size
        Get
            Return _thumbnailSize
        End Get
        Set(value As Size)
            _thumbnailSize = value
            Atualizar()
        End Set
    End Property

    Public ReadOnly Property SelectedItems As List(Of ImageListViewItem)
        Get
            ' A new list is built on each read, a snapshot that later selections do not change,
            ' where the library returns its own live selected-items collection.
            Return Items.Where(Function(item) item._selecionado).ToList()
        End Get
    End Property

    Public Sub SetRenderer(renderer As ImageListViewRenderer)
        renderer._dono = Me
        _renderer = renderer
        Atualizar()
    End Sub

    Public Sub ClearSelection()
        For Each item In Items
            item._selecionado = False
        Next
        Atualizar()
    End Sub

    ''' <summary>
    ''' Scrolls just enough to show the whole item.
    ''' </summary>
    Public Sub EnsureVisible(itemIndex As Integer)
        AjustarRolagem()
        Dim limites = Posicao(itemIndex, TamanhoCelula(), ColunasPorLinha())
        If limites.Top < _rolagem.Value Then
            Rolar(limites.Top)
        ElseIf limites.Bottom > _rolagem.Value + ClientSize.Height Then
            Rolar(limites.Bottom - ClientSize.Height)
        End If
    End Sub

    ''' <summary>
    ''' Lays the items out again and repaints, on the control's own thread.
    ''' </summary>
    Friend Sub Atualizar()
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf Atualizar))
        Else
            AjustarRolagem()
            Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' A row as wide as the list in Details, a thumbnail cell otherwise.
    ''' </summary>
    Private Function TamanhoCelula() As Size
        Dim tamanho = _renderer.MeasureItem(_view)
        If _view = View.Details Then tamanho.Width = ClientSize.Width - _rolagem.Width
        Return New Size(Math.Max(1, tamanho.Width), Math.Max(1, tamanho.Height))
    End Function

    Private Function ColunasPorLinha() As Integer
        If _view = View.Details Then Return 1
        Return Math.Max(1, (ClientSize.Width - _rolagem.Width) \ TamanhoCelula().Width)
    End Function

    ''' <summary>
    ''' Bounds of the item at the index, before scrolling.
    ''' </summary>
    Private Shared Function Posicao(indice As Integer, celula As Size, colunas As Integer) As Rectangle
        Return New Rectangle(New Point((indice Mod colunas) * celula.Width, (indice \ colunas) * celula.Height), celula)
    End Function

    Private Sub AjustarRolagem()
        Dim colunas = ColunasPorLinha()
        Dim linha = TamanhoCelula().Height
        Dim altura = (Items.Count + colunas - 1) \ colunas * linha
        _rolagem.SmallChange = linha
        _rolagem.LargeChange = Math.Max(1, ClientSize.Height)
        _rolagem.Maximum = Math.Max(0, altura - 1)
        _rolagem.Enabled = altura > ClientSize.Height
        Rolar(_rolagem.Value)
    End Sub

    Private Sub Rolar(valor As Integer)
        _rolagem.Value = Math.Max(0, Math.Min(valor, _rolagem.Maximum - _rolagem.LargeChange + 1))
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Using fundo As New SolidBrush(Colors.BackColor)
            e.Graphics.FillRectangle(fundo, ClientRectangle)
        End Using
        Dim itens = Items.Copia()
        Dim celula = TamanhoCelula()
        Dim colunas = ColunasPorLinha()
        For indice = _rolagem.Value \ celula.Height * colunas To itens.Length - 1
            Dim limites = Posicao(indice, celula, colunas)
            limites.Offset(0, -_rolagem.Value)
            If limites.Top >= ClientSize.Height Then Exit For
            Dim estado = If(itens(indice)._selecionado, ItemState.Selected, ItemState.None)
            If indice = _focado Then estado = estado Or ItemState.Focused
            _renderer.DrawItem(e.Graphics, itens(indice), estado, limites)
        Next
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        AjustarRolagem()
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        Rolar(_rolagem.Value - e.Delta \ 120 * 3 * _rolagem.SmallChange)
    End Sub

    ''' <summary>
    ''' A click selects the item under the pointer and raises ItemClick.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Focus()
        Dim celula = TamanhoCelula()
        Dim colunas = ColunasPorLinha()
        Dim indice = (e.Y + _rolagem.Value) \ celula.Height * colunas + e.X \ celula.Width
        If e.X < colunas * celula.Width AndAlso indice < Items.Count Then
            Selecionar(indice)
            RaiseEvent ItemClick(Me, New ItemClickEventArgs)
        End If
    End Sub

    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Select Case keyData And Keys.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>
    ''' The arrows, Page Up/Down, Home and End move the single selection.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Dim colunas = ColunasPorLinha()
        Dim pagina = Math.Max(1, ClientSize.Height \ TamanhoCelula().Height) * colunas
        Dim destino = _focado
        Select Case e.KeyCode
            Case Keys.Left : destino -= 1
            Case Keys.Right : destino += 1
            Case Keys.Up : destino -= colunas
            Case Keys.Down : destino += colunas
            Case Keys.PageUp : destino -= pagina
            Case Keys.PageDown : destino += pagina
            Case Keys.Home : destino = 0
            Case Keys.End : destino = Items.Count - 1
            Case Else : Return
        End Select
        If Items.Count > 0 Then Selecionar(Math.Max(0, Math.Min(destino, Items.Count - 1)))
    End Sub

    Private Sub Selecionar(indice As Integer)
        ClearSelection()
        Items(indice).Selected = True
        EnsureVisible(indice)
    End Sub

    Public Class ImageListViewColumnHeader
        Public Property Type As ColumnType
        ' Wide enough for "code - description".
        Public Property Width As Integer = 600
    End Class

    ''' <summary>
    ''' Measures and draws the items. This default one draws the thumbnail, outside Details, and
    ''' the text.
    ''' </summary>
    Public Class ImageListViewRenderer
        Friend _dono As ImageListView

        Public ReadOnly Property ImageListView As ImageListView
            Get
                Return _dono
            End Get
        End Property

        Public Function MeasureItemMargin(view As View) As Size
            Return New Size(4, 4)
        End Function

        Public Overridable Function MeasureItem(view As View) As Size
            Dim linha = _dono.Font.Height
            If view = View.Details Then Return New Size(_dono.ClientSize.Width, linha + 8)
            Dim margem = MeasureItemMargin(view)
            Return _dono.ThumbnailSize + margem + margem + New Size(0, 2 * linha)
        End Function

        Public Overridable Sub DrawItem(g As Graphics, item As ImageListViewItem, state As ItemState, bounds As Rectangle)
            Dim selecionado = state.HasFlag(ItemState.Selected)
            If selecionado Then g.FillRectangle(SystemBrushes.Highlight, bounds)
            Dim areaTexto = bounds
            If _dono.View <> View.Details AndAlso item.ThumbnailImage IsNot Nothing Then
                Dim margem = MeasureItemMargin(_dono.View)
                DrawGalleryImage(g, item, item.ThumbnailImage, New Rectangle(bounds.Location, _dono.ThumbnailSize + margem + margem))
                areaTexto = Rectangle.FromLTRB(bounds.Left, bounds.Top + _dono.ThumbnailSize.Height + 2 * margem.Height, bounds.Right, bounds.Bottom)
            End If
            TextRenderer.DrawText(g, item.Text, _dono.Font, areaTexto, If(selecionado, SystemColors.HighlightText, _dono.Colors.ForeColor),
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End Sub

        Public Overridable Sub DrawGalleryImage(g As Graphics, item As ImageListViewItem, image As Image, bounds As Rectangle)
            Dim margem = MeasureItemMargin(_dono.View)
            g.DrawImage(image, New Rectangle(bounds.Location + margem, bounds.Size - margem - margem))
        End Sub
    End Class

End Class
