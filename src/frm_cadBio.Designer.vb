Imports Model
Imports ComponentFactory.Krypton.Toolkit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_cadBio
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_cadBio))
        Me.KryptonPanel1 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.LblContador = New System.Windows.Forms.Label()
        Me.lblFunc = New System.Windows.Forms.Label()
        Me.cmbHamster = New ComponentFactory.Krypton.Toolkit.KryptonComboBox()
        Me.lblStatusBio = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.dtgBio = New ComponentFactory.Krypton.Toolkit.KryptonDataGridView()
        Me.clnTipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnBiometria = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.clnId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnRemove = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.btnAdd = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.pctBio = New System.Windows.Forms.PictureBox()
        Me.txtcracha = New System.Windows.Forms.ToolStrip()
        Me.btn_salvar = New System.Windows.Forms.ToolStripButton()
        Me.btn_cancelar = New System.Windows.Forms.ToolStripButton()
        Me.btnFechar = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.barraTitulo = New ComponentFactory.Krypton.Toolkit.KryptonHeader()
        Me.Coletor = New System.Windows.Forms.Timer(Me.components)
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel1.SuspendLayout()
        CType(Me.cmbHamster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtgBio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctBio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.txtcracha.SuspendLayout()
        Me.SuspendLayout()
        '
        'KryptonPanel1
        '
        Me.KryptonPanel1.Controls.Add(Me.LblContador)
        Me.KryptonPanel1.Controls.Add(Me.lblFunc)
        Me.KryptonPanel1.Controls.Add(Me.cmbHamster)
        Me.KryptonPanel1.Controls.Add(Me.lblStatusBio)
        Me.KryptonPanel1.Controls.Add(Me.KryptonLabel1)
        Me.KryptonPanel1.Controls.Add(Me.dtgBio)
        Me.KryptonPanel1.Controls.Add(Me.btnRemove)
        Me.KryptonPanel1.Controls.Add(Me.btnAdd)
        Me.KryptonPanel1.Controls.Add(Me.pctBio)
        Me.KryptonPanel1.Controls.Add(Me.txtcracha)
        Me.KryptonPanel1.Controls.Add(Me.btnFechar)
        Me.KryptonPanel1.Controls.Add(Me.barraTitulo)
        Me.KryptonPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel1.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel1.Name = "KryptonPanel1"
        Me.KryptonPanel1.Size = New System.Drawing.Size(555, 291)
        Me.KryptonPanel1.TabIndex = 1
        '
        'LblContador
        '
        Me.LblContador.BackColor = System.Drawing.Color.Transparent
        Me.LblContador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblContador.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.LblContador.Location = New System.Drawing.Point(60, 259)
        Me.LblContador.Name = "LblContador"
        Me.LblContador.Size = New System.Drawing.Size(57, 21)
        Me.LblContador.TabIndex = 146
        Me.LblContador.Text = "0"
        '
        'lblFunc
        '
        Me.lblFunc.BackColor = System.Drawing.Color.Transparent
        Me.lblFunc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFunc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.lblFunc.Location = New System.Drawing.Point(306, 80)
        Me.lblFunc.Name = "lblFunc"
        Me.lblFunc.Size = New System.Drawing.Size(238, 21)
        Me.lblFunc.TabIndex = 146
        Me.lblFunc.Text = "Colaborador"
        '
        'cmbHamster
        '
        Me.cmbHamster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHamster.DropDownWidth = 240
        Me.cmbHamster.Location = New System.Drawing.Point(60, 60)
        Me.cmbHamster.Name = "cmbHamster"
        Me.cmbHamster.Size = New System.Drawing.Size(239, 21)
        Me.cmbHamster.TabIndex = 145
        '
        'lblStatusBio
        '
        Me.lblStatusBio.AutoSize = False
        Me.lblStatusBio.Location = New System.Drawing.Point(123, 259)
        Me.lblStatusBio.Name = "lblStatusBio"
        Me.lblStatusBio.Size = New System.Drawing.Size(176, 20)
        Me.lblStatusBio.StateCommon.ShortText.TextH = ComponentFactory.Krypton.Toolkit.PaletteRelativeAlign.Center
        Me.lblStatusBio.TabIndex = 144
        Me.lblStatusBio.Values.Text = "Aguardando ..."
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.Location = New System.Drawing.Point(305, 58)
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Size = New System.Drawing.Size(74, 20)
        Me.KryptonLabel1.TabIndex = 142
        Me.KryptonLabel1.Values.Text = "Funcionário"
        '
        'dtgBio
        '
        Me.dtgBio.AllowUserToAddRows = False
        Me.dtgBio.AllowUserToDeleteRows = False
        Me.dtgBio.AllowUserToResizeColumns = False
        Me.dtgBio.AllowUserToResizeRows = False
        Me.dtgBio.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clnTipo, Me.clnBiometria, Me.clnId})
        Me.dtgBio.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dtgBio.Location = New System.Drawing.Point(306, 104)
        Me.dtgBio.Name = "dtgBio"
        Me.dtgBio.ReadOnly = True
        Me.dtgBio.RowHeadersVisible = False
        Me.dtgBio.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dtgBio.Size = New System.Drawing.Size(237, 144)
        Me.dtgBio.TabIndex = 141
        '
        'clnTipo
        '
        Me.clnTipo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.clnTipo.DataPropertyName = "TipoBio"
        Me.clnTipo.HeaderText = "Tipo"
        Me.clnTipo.Name = "clnTipo"
        Me.clnTipo.ReadOnly = True
        Me.clnTipo.Width = 60
        '
        'clnBiometria
        '
        Me.clnBiometria.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clnBiometria.DataPropertyName = "Biometria"
        Me.clnBiometria.HeaderText = "Biometria"
        Me.clnBiometria.Name = "clnBiometria"
        Me.clnBiometria.ReadOnly = True
        '
        'clnId
        '
        Me.clnId.DataPropertyName = "id"
        Me.clnId.HeaderText = "Id"
        Me.clnId.Name = "clnId"
        Me.clnId.ReadOnly = True
        Me.clnId.Visible = False
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(428, 254)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(116, 25)
        Me.btnRemove.TabIndex = 140
        Me.btnRemove.Values.Text = "Remover"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(306, 254)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(116, 25)
        Me.btnAdd.TabIndex = 139
        Me.btnAdd.Values.Text = "Adicionar"
        '
        'pctBio
        '
        Me.pctBio.Location = New System.Drawing.Point(60, 84)
        Me.pctBio.Name = "pctBio"
        Me.pctBio.Size = New System.Drawing.Size(240, 164)
        Me.pctBio.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctBio.TabIndex = 138
        Me.pctBio.TabStop = False
        '
        'txtcracha
        '
        Me.txtcracha.AutoSize = False
        Me.txtcracha.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtcracha.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.txtcracha.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.txtcracha.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btn_salvar, Me.btn_cancelar})
        Me.txtcracha.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.txtcracha.Location = New System.Drawing.Point(0, 52)
        Me.txtcracha.Name = "txtcracha"
        Me.txtcracha.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtcracha.Size = New System.Drawing.Size(57, 239)
        Me.txtcracha.TabIndex = 1
        Me.txtcracha.Text = "Equipamentos"
        '
        'btn_salvar
        '
        Me.btn_salvar.Image = CType(resources.GetObject("btn_salvar.Image"), System.Drawing.Image)
        Me.btn_salvar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_salvar.Name = "btn_salvar"
        Me.btn_salvar.Size = New System.Drawing.Size(55, 35)
        Me.btn_salvar.Text = "&Salvar"
        Me.btn_salvar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btn_cancelar
        '
        Me.btn_cancelar.Image = CType(resources.GetObject("btn_cancelar.Image"), System.Drawing.Image)
        Me.btn_cancelar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_cancelar.Name = "btn_cancelar"
        Me.btn_cancelar.Size = New System.Drawing.Size(55, 35)
        Me.btn_cancelar.Text = "&Cancelar"
        Me.btn_cancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'btnFechar
        '
        Me.btnFechar.Location = New System.Drawing.Point(516, 10)
        Me.btnFechar.Name = "btnFechar"
        Me.btnFechar.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Black
        Me.btnFechar.Size = New System.Drawing.Size(28, 25)
        Me.btnFechar.TabIndex = 137
        Me.btnFechar.Values.Image = CType(resources.GetObject("btnFechar.Values.Image"), System.Drawing.Image)
        Me.btnFechar.Values.Text = ""
        '
        'barraTitulo
        '
        Me.barraTitulo.AutoSize = False
        Me.barraTitulo.Dock = System.Windows.Forms.DockStyle.Top
        Me.barraTitulo.Location = New System.Drawing.Point(0, 0)
        Me.barraTitulo.Name = "barraTitulo"
        Me.barraTitulo.PaletteMode = ComponentFactory.Krypton.Toolkit.PaletteMode.Office2010Black
        Me.barraTitulo.Size = New System.Drawing.Size(555, 52)
        Me.barraTitulo.TabIndex = 130
        Me.barraTitulo.Values.Description = ""
        Me.barraTitulo.Values.Heading = "Biometrias"
        Me.barraTitulo.Values.Image = My.Resources.Resources.relogio
        '
        'Coletor
        '
        Me.Coletor.Interval = 1
        '
        'frm_cadBio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(555, 291)
        Me.ControlBox = False
        Me.Controls.Add(Me.KryptonPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frm_cadBio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadastro de Biometrias"
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel1.ResumeLayout(False)
        Me.KryptonPanel1.PerformLayout()
        CType(Me.cmbHamster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtgBio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctBio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.txtcracha.ResumeLayout(False)
        Me.txtcracha.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents KryptonPanel1 As KryptonPanel
    Friend WithEvents txtcracha As ToolStrip
    Friend WithEvents btn_salvar As ToolStripButton
    Friend WithEvents btn_cancelar As ToolStripButton
    Friend WithEvents btnFechar As KryptonButton
    Friend WithEvents barraTitulo As KryptonHeader
    Friend WithEvents pctBio As PictureBox
    Friend WithEvents dtgBio As KryptonDataGridView
    Friend WithEvents btnRemove As KryptonButton
    Friend WithEvents btnAdd As KryptonButton
    Friend WithEvents KryptonLabel1 As KryptonLabel
    Friend WithEvents lblStatusBio As KryptonLabel
    Friend WithEvents cmbHamster As KryptonComboBox
    Friend WithEvents Coletor As Timer
    Friend WithEvents lblFunc As Label
    Friend WithEvents LblContador As Label
    Friend WithEvents clnTipo As DataGridViewTextBoxColumn
    Friend WithEvents clnBiometria As DataGridViewTextBoxColumn
    Friend WithEvents clnId As DataGridViewTextBoxColumn
End Class
