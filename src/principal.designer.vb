<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class principal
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

    Friend WithEvents btInventario As System.Windows.Forms.Button
    Friend WithEvents btCriaBD As System.Windows.Forms.Button
    Friend WithEvents btDeletaBD As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btInventario = New System.Windows.Forms.Button
        Me.btCriaBD = New System.Windows.Forms.Button
        Me.btDeletaBD = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btInventario
        '
        Me.btInventario.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btInventario.Location = New System.Drawing.Point(15, 20)
        Me.btInventario.Name = "btInventario"
        Me.btInventario.Size = New System.Drawing.Size(208, 40)
        Me.btInventario.TabIndex = 0
        Me.btInventario.Text = "INVENTARIO"
        '
        'btCriaBD
        '
        Me.btCriaBD.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btCriaBD.Location = New System.Drawing.Point(15, 80)
        Me.btCriaBD.Name = "btCriaBD"
        Me.btCriaBD.Size = New System.Drawing.Size(208, 40)
        Me.btCriaBD.TabIndex = 1
        Me.btCriaBD.Text = "CRIAR BANCO"
        '
        'btDeletaBD
        '
        Me.btDeletaBD.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btDeletaBD.Location = New System.Drawing.Point(15, 140)
        Me.btDeletaBD.Name = "btDeletaBD"
        Me.btDeletaBD.Size = New System.Drawing.Size(208, 40)
        Me.btDeletaBD.TabIndex = 2
        Me.btDeletaBD.Text = "APAGAR BANCO"
        '
        'principal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(242, 204)
        Me.Controls.Add(Me.btInventario)
        Me.Controls.Add(Me.btCriaBD)
        Me.Controls.Add(Me.btDeletaBD)
        Me.Name = "principal"
        Me.Text = "IxviRia"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
