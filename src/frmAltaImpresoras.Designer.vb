Namespace Global.Ticket

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class frmAltaImpresoras
        Inherits System.Windows.Forms.Form

        'Form reemplaza a Dispose para limpiar la lista de componentes.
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

        'Requerido por el Diseñador de Windows Forms
        Private components As System.ComponentModel.IContainer

        'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
        'Se puede modificar usando el Diseñador de Windows Forms.  
        'No lo modifique con el editor de código.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.Panel1 = New System.Windows.Forms.Panel()
            Me.lblTitulo = New System.Windows.Forms.Label()
            Me.lstImpresoras = New System.Windows.Forms.ListBox()
            Me.lblImpresora = New System.Windows.Forms.Label()
            Me.cboImpresora = New System.Windows.Forms.ComboBox()
            Me.cmdAñadir = New System.Windows.Forms.Button()
            Me.cmdSalir = New System.Windows.Forms.Button()
            Me.Panel1.SuspendLayout()
            Me.SuspendLayout()
            '
            'Panel1
            '
            Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(61, Byte), Integer), CType(CType(84, Byte), Integer))
            Me.Panel1.Controls.Add(Me.lblTitulo)
            Me.Panel1.Controls.Add(Me.lstImpresoras)
            Me.Panel1.Controls.Add(Me.lblImpresora)
            Me.Panel1.Controls.Add(Me.cboImpresora)
            Me.Panel1.Controls.Add(Me.cmdAñadir)
            Me.Panel1.Controls.Add(Me.cmdSalir)
            Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
            Me.Panel1.Location = New System.Drawing.Point(0, 0)
            Me.Panel1.Name = "Panel1"
            Me.Panel1.Size = New System.Drawing.Size(1024, 768)
            Me.Panel1.TabIndex = 0
            '
            'lblTitulo
            '
            Me.lblTitulo.Font = New System.Drawing.Font("Verdana", 20.25!, System.Drawing.FontStyle.Bold)
            Me.lblTitulo.ForeColor = System.Drawing.Color.WhiteSmoke
            Me.lblTitulo.Location = New System.Drawing.Point(40, 30)
            Me.lblTitulo.Name = "lblTitulo"
            Me.lblTitulo.Size = New System.Drawing.Size(944, 50)
            Me.lblTitulo.TabIndex = 0
            Me.lblTitulo.Text = "Impresoras del terminal"
            '
            'lstImpresoras
            '
            Me.lstImpresoras.BackColor = System.Drawing.Color.White
            Me.lstImpresoras.Font = New System.Drawing.Font("Verdana", 14.25!)
            Me.lstImpresoras.Location = New System.Drawing.Point(40, 100)
            Me.lstImpresoras.Name = "lstImpresoras"
            Me.lstImpresoras.Size = New System.Drawing.Size(944, 400)
            Me.lstImpresoras.TabIndex = 1
            '
            'lblImpresora
            '
            Me.lblImpresora.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold)
            Me.lblImpresora.ForeColor = System.Drawing.Color.WhiteSmoke
            Me.lblImpresora.Location = New System.Drawing.Point(40, 530)
            Me.lblImpresora.Name = "lblImpresora"
            Me.lblImpresora.Size = New System.Drawing.Size(944, 30)
            Me.lblImpresora.TabIndex = 2
            Me.lblImpresora.Text = "Impresora instalada o nombre:"
            '
            'cboImpresora
            '
            Me.cboImpresora.Font = New System.Drawing.Font("Verdana", 14.25!)
            Me.cboImpresora.Location = New System.Drawing.Point(40, 570)
            Me.cboImpresora.Name = "cboImpresora"
            Me.cboImpresora.Size = New System.Drawing.Size(944, 30)
            Me.cboImpresora.TabIndex = 3
            '
            'cmdAñadir
            '
            Me.cmdAñadir.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.cmdAñadir.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
            Me.cmdAñadir.Location = New System.Drawing.Point(604, 650)
            Me.cmdAñadir.Name = "cmdAñadir"
            Me.cmdAñadir.Size = New System.Drawing.Size(180, 70)
            Me.cmdAñadir.TabIndex = 4
            Me.cmdAñadir.Text = "Añadir"
            Me.cmdAñadir.UseVisualStyleBackColor = False
            '
            'cmdSalir
            '
            Me.cmdSalir.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
            Me.cmdSalir.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
            Me.cmdSalir.Location = New System.Drawing.Point(804, 650)
            Me.cmdSalir.Name = "cmdSalir"
            Me.cmdSalir.Size = New System.Drawing.Size(180, 70)
            Me.cmdSalir.TabIndex = 5
            Me.cmdSalir.Text = "Salir"
            Me.cmdSalir.UseVisualStyleBackColor = False
            '
            'frmAltaImpresoras
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.ClientSize = New System.Drawing.Size(1024, 768)
            Me.Controls.Add(Me.Panel1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.Name = "frmAltaImpresoras"
            Me.ShowInTaskbar = False
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.Text = "Impresoras"
            Me.Panel1.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub

        Friend WithEvents Panel1 As Panel
        Friend WithEvents lblTitulo As Label
        Friend WithEvents lstImpresoras As ListBox
        Friend WithEvents lblImpresora As Label
        Friend WithEvents cboImpresora As ComboBox
        Friend WithEvents cmdAñadir As Button
        Friend WithEvents cmdSalir As Button
    End Class

End Namespace
