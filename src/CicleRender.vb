' Draws the items of a Manina ImageListView in place of the library's default look, for thumbnail,
' gallery and details views. MeasureItem sizes each cell as the thumbnail plus a 4-pixel margin
' and room for a caption, and DrawItem paints into that cell, so both must agree on the margin and
' the caption offset. Selection and focus pick the colours: highlight when the control has focus,
' gray-text colour when it does not. The GetSizedImageBounds overloads chain from centred
' placement to aligned placement to plain scaling, and none of them enlarges an image.
Imports Manina.Windows.Forms
Imports System.Drawing.Drawing2D

Public Class CicleRender
    Inherits ImageListView.ImageListViewRenderer

    ''' <summary>
    ''' Determines the dimension of cells for the given view.
    ''' </summary>
    ''' 
    Public Overrides Function MeasureItem(view As View) As System.Drawing.Size

        Dim itemMargin As New Size()

        ' Two lines of the control's font are reserved for the caption.
        Dim textHeight As Integer = DirectCast(ImageListView, Control).Font.Height * 2
        If view = View.Details Then
            Return MyBase.MeasureItem(view)
        Else

            itemMargin = New Size(4, 4)

            ' Example: thumbnail 96x96 and font height 13 give textHeight 26, a 104x104 base, and
            ' a height of 104 + CInt(26 + 8.67 + 4) = 143, so the cell is 104x143.
            Dim size As Size = Me.ImageListView.ThumbnailSize + itemMargin + itemMargin
            size.Height += CInt(textHeight + Math.Max(4, textHeight / 3) + itemMargin.Height)
            Return size
        End If
    End Function

    ''' <summary>
    ''' Draws an item.
    ''' </summary>
    Public Overrides Sub DrawItem(g As System.Drawing.Graphics, item As ImageListViewItem, state As ItemState, bounds As System.Drawing.Rectangle)

        ' Fill background
        Using brushback As Brush = New SolidBrush(item.ImageListView.Colors.BackColor)
            g.FillRectangle(brushback, bounds)
        End Using

        ' Details view takes the other branch and draws one text cell per displayed column.
        If Me.ImageListView.View <> View.Details Then

            Dim itemMargin As New Size(4, 4)

            ' Draw the image
            Dim image As Image = item.ThumbnailImage
            If image IsNot Nothing Then
                ' The outline uses the full thumbnail box, while the image itself is scaled and
                ' centred inside it by GetSizedImageBounds.
                Dim imageBounds = New Rectangle(bounds.Location + itemMargin, Me.ImageListView.ThumbnailSize)
                Dim sizedImageBounds = Me.GetSizedImageBounds(image, imageBounds)

                g.DrawImage(image, sizedImageBounds)

                ' Border choice: a 3-pixel highlight when the control has focus and the item is
                ' selected, a 3-pixel gray when selected without focus, and otherwise a thin gray
                ' at alpha 128.
                If DirectCast(ImageListView, Control).Focused AndAlso state.HasFlag(ItemState.Selected) Then
                    ' Draw the system focus rectangle
                    Using thickPen = New Pen(SystemColors.Highlight, 3)
                        g.DrawRectangle(thickPen, imageBounds)
                    End Using
                ElseIf Not DirectCast(ImageListView, Control).Focused AndAlso state.HasFlag(ItemState.Selected) Then
                    'Draw the system "unfocus" rectangle
                    Using thickPen = New Pen(SystemColors.GrayText, 3)
                        thickPen.Alignment = Drawing2D.PenAlignment.Center
                        g.DrawRectangle(thickPen, imageBounds)
                    End Using
                Else
                    'thick inappropriate but... better this than nothing.
                    Using thinPen = New Pen(Color.FromArgb(128, SystemColors.GrayText))
                        g.DrawRectangle(thinPen, imageBounds)
                    End Using
                End If
            End If

            ' Prepare the text area
            Dim _textArea As SizeF = TextRenderer.MeasureText(item.Text, DirectCast(ImageListView, Control).Font)
            ' Three times the one-line height, so wrapped captions have room; NoClip below still
            ' lets text run past it.
            _textArea.Height *= 3

            ' Draw the text
            Using sf As StringFormat = New StringFormat()
                ' The caption box starts 3 margins minus 10 pixels past the thumbnail, which is
                ' thumbnail height + 2 below the cell top with a 4-pixel margin, and takes the
                ' thumbnail's width.
                Dim textBounds As New RectangleF(bounds.Left + itemMargin.Width,
                    bounds.Top + 3 * itemMargin.Height + Me.ImageListView.ThumbnailSize.Height - 10,
                    Me.ImageListView.ThumbnailSize.Width, _textArea.Height)

                sf.Alignment = StringAlignment.Center
                sf.FormatFlags = StringFormatFlags.NoClip
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.None

                textBounds.Width = textBounds.Width + 1

                ' Grows the box 1 pixel left and right and 2 up and down; a focused item gives 1
                ' back on each side so its fill lies within the dotted focus rectangle drawn
                ' afterwards.
                textBounds.Inflate(1, 2)

                If DirectCast(ImageListView, Control).Focused AndAlso state.HasFlag(ItemState.Focused) Then
                    textBounds.Inflate(-1, -1)
                End If

                If DirectCast(ImageListView, Control).Focused AndAlso state.HasFlag(ItemState.Selected) Then

                    g.FillRectangle(SystemBrushes.Highlight, textBounds)
                ElseIf Not DirectCast(ImageListView, Control).Focused AndAlso state.HasFlag(ItemState.Selected) Then

                    g.FillRectangle(SystemBrushes.GrayText, textBounds)
                End If

                ' Selected captions use the highlight text colour whether or not the control has
                ' focus.
                If state.HasFlag(ItemState.Selected) Then
                    g.DrawString(item.Text, DirectCast(ImageListView, Control).Font, SystemBrushes.HighlightText,
                        textBounds, sf)
                Else
                    Using tbrush As Brush = New SolidBrush(item.ImageListView.Colors.ForeColor)
                        g.DrawString(item.Text, DirectCast(ImageListView, Control).Font, tbrush, textBounds, sf)
                    End Using
                End If
            End Using

            If DirectCast(ImageListView, Control).Focused AndAlso state.HasFlag(ItemState.Focused) Then
                ' Draw the system focus rectangle
                Dim rect = Rectangle.Round(New RectangleF(bounds.Left + itemMargin.Width,
                    bounds.Top + 3 * itemMargin.Height + Me.ImageListView.ThumbnailSize.Height - 10,
                    Me.ImageListView.ThumbnailSize.Width, _textArea.Height))
                rect.Inflate(1, 1)
                ControlPaint.DrawFocusRectangle(g, rect)
            End If

        Else
            'Details View

            If DirectCast(ImageListView, Control).Focused AndAlso state.HasFlag(ItemState.Selected) Then

                g.FillRectangle(SystemBrushes.Highlight, bounds)
            ElseIf Not DirectCast(ImageListView, Control).Focused AndAlso state.HasFlag(ItemState.Selected) Then

                g.FillRectangle(SystemBrushes.GrayText, bounds)
            End If

            ' The vertical margin centres one font line in the row; the Double from / is rounded
            ' when stored in the Size, e.g. row height 20 and font height 13 give 3.5, stored as
            ' 4.
            Dim itemMargin As New Size(2, (bounds.Height - DirectCast(ImageListView, Control).Font.Height) / 2)
            ' Draw columns
            Using sf As StringFormat = New StringFormat()
                sf.FormatFlags = StringFormatFlags.NoClip
                sf.Alignment = StringAlignment.Near
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.None

                Dim columns As List(Of ImageListView.ImageListViewColumnHeader) = Me.ImageListView.Columns.GetDisplayedColumns()

                ' columns(0) needs at least one displayed column; the width set here is replaced
                ' on each pass of the loop.
                Dim textArea As New RectangleF(bounds.Left + itemMargin.Width, bounds.Top + itemMargin.Height, columns(0).Width - (2 * itemMargin.Width), bounds.Height - (2 * itemMargin.Height))
                For Each col In columns
                    textArea.Width = col.Width - (2 * itemMargin.Width)
                    Using tbrush As Brush = New SolidBrush(item.ImageListView.Colors.ForeColor)
                        If Not state.HasFlag(ItemState.Selected) Then
                            g.DrawString(item.GetSubItemText(col.Type), DirectCast(ImageListView, Control).Font, tbrush, textArea, sf)
                        Else
                            g.DrawString(item.GetSubItemText(col.Type), DirectCast(ImageListView, Control).Font, SystemBrushes.HighlightText, textArea, sf)
                        End If
                    End Using
                    ' Columns are laid out left to right, each text box 4 pixels narrower than its
                    ' column, with 2 pixels on each side.
                    textArea.X += col.Width
                Next
            End Using

            If DirectCast(ImageListView, Control).Focused AndAlso state.HasFlag(ItemState.Focused) Then
                ControlPaint.DrawFocusRectangle(g, bounds)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws the image in gallery view.
    ''' </summary>
    Public Overrides Sub DrawGalleryImage(g As System.Drawing.Graphics, item As ImageListViewItem, image As System.Drawing.Image, bounds As System.Drawing.Rectangle)
        ' The margin comes from the base renderer's MeasureItemMargin and is taken off every side
        ' before the image is centred.
        Dim itemMargin = Me.MeasureItemMargin(Me.ImageListView.View)
        Dim sizedImageBounds = Me.GetSizedImageBounds(image, New Rectangle(bounds.Location + itemMargin, bounds.Size - itemMargin - itemMargin))

        g.DrawImage(image, sizedImageBounds)

        ' Only images whose smaller side exceeds 32 pixels get the black outline.
        If Math.Min(sizedImageBounds.Width, sizedImageBounds.Height) > 32 Then
            Using pen = New Pen(Color.Black)
                g.DrawRectangle(pen, sizedImageBounds)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Calculates the dimensions of an image scaled proportionally
    ''' to be inside a given area.
    ''' </summary>
    ''' <param name="image">Image</param>
    ''' <param name="fit">Area</param>
    ''' <returns>Scaled image dimesions</returns>
    Private Function GetSizedImageBounds(image As Image, fit As Size) As Size
        ' The larger shrink factor keeps both sides inside fit, and clamping to 1 stops small
        ' images from being enlarged. Example: 400x200 into 100x100 gives ratio 4 and 100x50;
        ' 50x30 gives 0.5, clamped to 1, so it stays 50x30.
        Dim ratio = Math.Max(CSng(image.Width) / CSng(fit.Width), CSng(image.Height) / CSng(fit.Height))
        If ratio < 1 Then
            ratio = 1
        End If

        Dim width = CInt(image.Width / ratio)
        Dim height = CInt(image.Height / ratio)
        Return New Size(width, height)
    End Function

    ''' <summary>
    ''' Calculates the boundaries of an image scaled proportionally
    ''' to be inside a given area while maintaining its aspect ratio.
    ''' </summary>
    ''' <param name="image">Image</param>
    ''' <param name="fit">Area that the image must fit into</param>
    ''' <param name="hAlign">Horizontal alignment of the image (0-100)</param>
    ''' <param name="vAlign">Vertical alignment of the image (0-100)</param>
    ''' <returns>Rectangle to fit the image in</returns>
    Private Function GetSizedImageBounds(image As Image, fit As Rectangle, hAlign As Single, vAlign As Single) As Rectangle
        Dim scaled = GetSizedImageBounds(image, fit.Size)
        ' hAlign and vAlign are percentages of the spare room: at 50, a 100x50 image in a 100x100
        ' area at the origin lands at left 0, top 25.
        Dim left = fit.Left + CInt(hAlign / 100 * (fit.Width - scaled.Width))
        Dim top = fit.Top + CInt(vAlign / 100 * (fit.Height - scaled.Height))

        Return New Rectangle(left, top, scaled.Width, scaled.Height)
    End Function

    ''' <summary>
    ''' Calculates the boundaries of an image scaled proportionally
    ''' to be inside a given area while maintaining its aspect ratio.
    ''' Image will be aligned to the center of the area.
    ''' </summary>
    ''' <param name="image">Image</param>
    ''' <param name="fit">Area that the image must fit into</param>
    ''' <returns>Rectangle to fit the image in</returns>
    Private Function GetSizedImageBounds(image As Image, fit As Rectangle) As Rectangle
        ' 50 and 50 centre the image both ways.
        Return GetSizedImageBounds(image, fit, 50, 50)
    End Function

End Class
