<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Actualizador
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
        Me.LB_Cliente = New System.Windows.Forms.Label()
        Me.lb_CodCliente = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BT_Descargar = New System.Windows.Forms.Button()
        Me.LB_Version = New System.Windows.Forms.Label()
        Me.CB_ComboProductos = New System.Windows.Forms.ComboBox()
        Me.LB_Producto = New System.Windows.Forms.Label()
        Me.DG_Archivos = New System.Windows.Forms.DataGridView()
        Me.BT_Actualizar = New System.Windows.Forms.Button()
        Me.P_Progreso = New System.Windows.Forms.ProgressBar()
        Me.P_ProgresoArchivo = New System.Windows.Forms.ProgressBar()
        Me.LB_Velocidad = New System.Windows.Forms.Label()
        Me.LB_TiempoRestante = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DG_Archivos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LB_Cliente
        '
        Me.LB_Cliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_Cliente.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LB_Cliente.Location = New System.Drawing.Point(7, 9)
        Me.LB_Cliente.Name = "LB_Cliente"
        Me.LB_Cliente.Size = New System.Drawing.Size(614, 33)
        Me.LB_Cliente.TabIndex = 2
        Me.LB_Cliente.Text = "Cliente"
        '
        'lb_CodCliente
        '
        Me.lb_CodCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_CodCliente.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lb_CodCliente.Location = New System.Drawing.Point(7, 42)
        Me.lb_CodCliente.Name = "lb_CodCliente"
        Me.lb_CodCliente.Size = New System.Drawing.Size(614, 29)
        Me.lb_CodCliente.TabIndex = 5
        Me.lb_CodCliente.Text = "Licencia"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BT_Descargar)
        Me.GroupBox1.Controls.Add(Me.LB_Version)
        Me.GroupBox1.Controls.Add(Me.CB_ComboProductos)
        Me.GroupBox1.Controls.Add(Me.LB_Producto)
        Me.GroupBox1.Controls.Add(Me.DG_Archivos)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 74)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(770, 379)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'BT_Descargar
        '
        Me.BT_Descargar.BackColor = System.Drawing.SystemColors.Control
        Me.BT_Descargar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BT_Descargar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BT_Descargar.ForeColor = System.Drawing.Color.Coral
        Me.BT_Descargar.Image = My.Resources.Resources.icono_bajar_off
        Me.BT_Descargar.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BT_Descargar.Location = New System.Drawing.Point(622, 10)
        Me.BT_Descargar.Name = "BT_Descargar"
        Me.BT_Descargar.Size = New System.Drawing.Size(146, 35)
        Me.BT_Descargar.TabIndex = 3
        Me.BT_Descargar.Text = "     Descargar"
        Me.BT_Descargar.UseVisualStyleBackColor = False
        '
        'LB_Version
        '
        Me.LB_Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_Version.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LB_Version.Location = New System.Drawing.Point(379, 11)
        Me.LB_Version.Name = "LB_Version"
        Me.LB_Version.Size = New System.Drawing.Size(237, 30)
        Me.LB_Version.TabIndex = 6
        Me.LB_Version.Text = "Version:{0}"
        Me.LB_Version.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LB_Version.Visible = False
        '
        'CB_ComboProductos
        '
        Me.CB_ComboProductos.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_ComboProductos.FormattingEnabled = True
        Me.CB_ComboProductos.Location = New System.Drawing.Point(115, 11)
        Me.CB_ComboProductos.Name = "CB_ComboProductos"
        Me.CB_ComboProductos.Size = New System.Drawing.Size(262, 32)
        Me.CB_ComboProductos.TabIndex = 2
        '
        'LB_Producto
        '
        Me.LB_Producto.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LB_Producto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB_Producto.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_Producto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LB_Producto.Location = New System.Drawing.Point(3, 11)
        Me.LB_Producto.Name = "LB_Producto"
        Me.LB_Producto.Size = New System.Drawing.Size(110, 33)
        Me.LB_Producto.TabIndex = 1
        Me.LB_Producto.Text = "Productos"
        '
        'DG_Archivos
        '
        Me.DG_Archivos.AllowUserToAddRows = False
        Me.DG_Archivos.AllowUserToDeleteRows = False
        Me.DG_Archivos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DG_Archivos.EnableHeadersVisualStyles = False
        Me.DG_Archivos.Location = New System.Drawing.Point(3, 50)
        Me.DG_Archivos.MultiSelect = False
        Me.DG_Archivos.Name = "DG_Archivos"
        Me.DG_Archivos.ReadOnly = True
        Me.DG_Archivos.RowHeadersVisible = False
        Me.DG_Archivos.Size = New System.Drawing.Size(764, 321)
        Me.DG_Archivos.TabIndex = 0
        '
        'BT_Actualizar
        '
        Me.BT_Actualizar.BackColor = System.Drawing.SystemColors.Control
        Me.BT_Actualizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BT_Actualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.BT_Actualizar.Image = My.Resources.Resources.actualizar
        Me.BT_Actualizar.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BT_Actualizar.Location = New System.Drawing.Point(626, 6)
        Me.BT_Actualizar.Name = "BT_Actualizar"
        Me.BT_Actualizar.Size = New System.Drawing.Size(151, 68)
        Me.BT_Actualizar.TabIndex = 4
        Me.BT_Actualizar.Text = "Buscar Actualizaciones"
        Me.BT_Actualizar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.BT_Actualizar.UseVisualStyleBackColor = False
        '
        'P_Progreso
        '
        Me.P_Progreso.Location = New System.Drawing.Point(5, 506)
        Me.P_Progreso.Name = "P_Progreso"
        Me.P_Progreso.Size = New System.Drawing.Size(767, 23)
        Me.P_Progreso.TabIndex = 7
        '
        'P_ProgresoArchivo
        '
        Me.P_ProgresoArchivo.Location = New System.Drawing.Point(5, 477)
        Me.P_ProgresoArchivo.Name = "P_ProgresoArchivo"
        Me.P_ProgresoArchivo.Size = New System.Drawing.Size(767, 23)
        Me.P_ProgresoArchivo.TabIndex = 8
        '
        'LB_Velocidad
        '
        Me.LB_Velocidad.Location = New System.Drawing.Point(5, 458)
        Me.LB_Velocidad.Name = "LB_Velocidad"
        Me.LB_Velocidad.Size = New System.Drawing.Size(341, 13)
        Me.LB_Velocidad.TabIndex = 9
        Me.LB_Velocidad.Text = "Velocidad De Descarga:"
        '
        'LB_TiempoRestante
        '
        Me.LB_TiempoRestante.Location = New System.Drawing.Point(469, 458)
        Me.LB_TiempoRestante.Name = "LB_TiempoRestante"
        Me.LB_TiempoRestante.Size = New System.Drawing.Size(305, 13)
        Me.LB_TiempoRestante.TabIndex = 10
        Me.LB_TiempoRestante.Text = "Tiempo de Descarga:"
        Me.LB_TiempoRestante.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frm_Actualizador
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(779, 533)
        Me.Controls.Add(Me.BT_Actualizar)
        Me.Controls.Add(Me.LB_TiempoRestante)
        Me.Controls.Add(Me.LB_Velocidad)
        Me.Controls.Add(Me.P_ProgresoArchivo)
        Me.Controls.Add(Me.P_Progreso)
        Me.Controls.Add(Me.lb_CodCliente)
        Me.Controls.Add(Me.LB_Cliente)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = My.Resources.Resources.pellavio
        Me.Name = "Frm_Actualizador"
        Me.Text = "RensaNex Ver 3.0"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DG_Archivos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LB_Cliente As System.Windows.Forms.Label
    Friend WithEvents BT_Descargar As System.Windows.Forms.Button
    Friend WithEvents BT_Actualizar As System.Windows.Forms.Button
    Friend WithEvents lb_CodCliente As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DG_Archivos As System.Windows.Forms.DataGridView
    Friend WithEvents CB_ComboProductos As System.Windows.Forms.ComboBox
    Friend WithEvents LB_Producto As System.Windows.Forms.Label
    Friend WithEvents P_Progreso As System.Windows.Forms.ProgressBar
    Friend WithEvents P_ProgresoArchivo As System.Windows.Forms.ProgressBar
    Friend WithEvents LB_Velocidad As System.Windows.Forms.Label
    Friend WithEvents LB_TiempoRestante As System.Windows.Forms.Label
    Friend WithEvents LB_Version As System.Windows.Forms.Label

End Class
