<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lupa
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Imagem = New System.Windows.Forms.PictureBox()
        Me.Relogio = New System.Windows.Forms.Timer(Me.components)
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Imagem
        '
        Me.Imagem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Imagem.Location = New System.Drawing.Point(0, 0)
        Me.Imagem.Name = "Imagem"
        Me.Imagem.Size = New System.Drawing.Size(240, 240)
        Me.Imagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Imagem.TabIndex = 0
        Me.Imagem.TabStop = False
        '
        'Relogio
        '
        Me.Relogio.Interval = 50
        '
        'Lupa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(240, 240)
        Me.Controls.Add(Me.Imagem)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "Lupa"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = ".:: Lupa"
        Me.TopMost = True
        CType(Me.Imagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Imagem As System.Windows.Forms.PictureBox
    Friend WithEvents Relogio As System.Windows.Forms.Timer
End Class
