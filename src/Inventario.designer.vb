<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Inventario
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private mainMenu1 As System.Windows.Forms.MainMenu

    Friend WithEvents codigo As System.Windows.Forms.TextBox
    Friend WithEvents qtde As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LbAcum As System.Windows.Forms.Label
    Friend WithEvents acumulado As System.Windows.Forms.TextBox
    Friend WithEvents ultimo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.codigo = New System.Windows.Forms.TextBox
        Me.qtde = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.LbAcum = New System.Windows.Forms.Label
        Me.acumulado = New System.Windows.Forms.TextBox
        Me.ultimo = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'codigo
        '
        Me.codigo.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.codigo.Location = New System.Drawing.Point(15, 28)
        Me.codigo.MaxLength = 14
        Me.codigo.Name = "codigo"
        Me.codigo.Size = New System.Drawing.Size(208, 34)
        Me.codigo.TabIndex = 0
        '
        'qtde
        '
        Me.qtde.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.qtde.Enabled = False
        Me.qtde.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.qtde.Location = New System.Drawing.Point(15, 156)
        Me.qtde.MaxLength = 6
        Me.qtde.Name = "qtde"
        Me.qtde.Size = New System.Drawing.Size(86, 25)
        Me.qtde.TabIndex = 1
        Me.qtde.Text = "001"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(12, 134)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 20)
        Me.Label2.Text = "QTDE"
        '
        'LbAcum
        '
        Me.LbAcum.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LbAcum.Location = New System.Drawing.Point(162, 134)
        Me.LbAcum.Name = "LbAcum"
        Me.LbAcum.Size = New System.Drawing.Size(60, 20)
        Me.LbAcum.Text = "ACUM."
        '
        'acumulado
        '
        Me.acumulado.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.acumulado.Enabled = False
        Me.acumulado.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.acumulado.Location = New System.Drawing.Point(136, 156)
        Me.acumulado.MaxLength = 6
        Me.acumulado.Name = "acumulado"
        Me.acumulado.Size = New System.Drawing.Size(86, 25)
        Me.acumulado.TabIndex = 3
        '
        'ultimo
        '
        Me.ultimo.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ultimo.Enabled = False
        Me.ultimo.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold)
        Me.ultimo.Location = New System.Drawing.Point(14, 90)
        Me.ultimo.MaxLength = 14
        Me.ultimo.Name = "ultimo"
        Me.ultimo.Size = New System.Drawing.Size(208, 34)
        Me.ultimo.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(15, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 20)
        Me.Label3.Text = "ULTIMO CODIGO"
        '
        'Inventario
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(242, 204)
        Me.ControlBox = False
        Me.Controls.Add(Me.ultimo)
        Me.Controls.Add(Me.LbAcum)
        Me.Controls.Add(Me.acumulado)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.qtde)
        Me.Controls.Add(Me.codigo)
        Me.Controls.Add(Me.Label3)
        Me.Menu = Me.mainMenu1
        Me.Name = "Inventario"
        Me.Text = "Inventario"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
