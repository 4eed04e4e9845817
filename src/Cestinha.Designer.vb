<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Cestinha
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
        Me.DataGridViewProdutos = New System.Windows.Forms.DataGridView()
        CType(Me.DataGridViewProdutos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewProdutos
        '
        Me.DataGridViewProdutos.AllowUserToAddRows = False
        Me.DataGridViewProdutos.AllowUserToDeleteRows = False
        Me.DataGridViewProdutos.AllowUserToOrderColumns = True
        Me.DataGridViewProdutos.AllowUserToResizeColumns = False
        Me.DataGridViewProdutos.AllowUserToResizeRows = False
        Me.DataGridViewProdutos.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        Me.DataGridViewProdutos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewProdutos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewProdutos.Location = New System.Drawing.Point(0, 0)
        Me.DataGridViewProdutos.MultiSelect = False
        Me.DataGridViewProdutos.Name = "DataGridViewProdutos"
        Me.DataGridViewProdutos.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridViewProdutos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewProdutos.Size = New System.Drawing.Size(798, 378)
        Me.DataGridViewProdutos.TabIndex = 6
        '
        'Cestinha
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 378)
        Me.Controls.Add(Me.DataGridViewProdutos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Cestinha"
        Me.Text = ".:: Cestinha"
        CType(Me.DataGridViewProdutos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewProdutos As System.Windows.Forms.DataGridView
End Class
