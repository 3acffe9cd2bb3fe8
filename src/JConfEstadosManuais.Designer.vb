<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JConfEstadosManuais
    Inherits InovarMais.Core.Web.FormBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitulo = New Gizmox.WebGUI.Forms.Label
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel
        Me.BtFechar = New Gizmox.WebGUI.Forms.Button
        Me.Panel2 = New Gizmox.WebGUI.Forms.Panel
        Me.btGravar = New Gizmox.WebGUI.Forms.Button
        Me.LVEstados = New Gizmox.WebGUI.Forms.ListView
        Me.cDescricao = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.cActivo = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.btNovoEstado = New Gizmox.WebGUI.Forms.Button
        Me.btnApagaEstado = New Gizmox.WebGUI.Forms.Button
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(10, 2)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(239, 21)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "CONFIGURAR ESTADOS MANUAIS ESCOLARES"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.Panel1.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer)))
        Me.Panel1.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.Inset
        Me.Panel1.BorderWidth = New Gizmox.WebGUI.Forms.BorderWidth(CType(2, Short))
        Me.Panel1.Controls.Add(Me.BtFechar)
        Me.Panel1.Controls.Add(Me.lblTitulo)
        Me.Panel1.CustomTemplate = "PanelPopUp"
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(272, 26)
        Me.Panel1.TabIndex = 1
        '
        'BtFechar
        '
        Me.BtFechar.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.BtFechar.BackColor = System.Drawing.Color.White
        Me.BtFechar.CustomTemplate = "Standard"
        Me.BtFechar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFechar.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.BtFechar.Location = New System.Drawing.Point(249, 0)
        Me.BtFechar.Name = "BtFechar"
        Me.BtFechar.Size = New System.Drawing.Size(23, 25)
        Me.BtFechar.TabIndex = 0
        Me.BtFechar.Text = "X"
        Me.ToolTip1.SetToolTip(Me.BtFechar, "Fechar")
        Me.BtFechar.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.Panel2.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer)))
        Me.Panel2.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.Inset
        Me.Panel2.BorderWidth = New Gizmox.WebGUI.Forms.BorderWidth(CType(2, Short))
        Me.Panel2.Controls.Add(Me.btGravar)
        Me.Panel2.CustomTemplate = "PanelPopUp"
        Me.Panel2.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 323)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(272, 26)
        Me.Panel2.TabIndex = 2
        '
        'btGravar
        '
        Me.btGravar.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btGravar.BackColor = System.Drawing.Color.White
        Me.btGravar.CustomTemplate = "BtGravar_Style"
        Me.btGravar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGravar.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btGravar.Location = New System.Drawing.Point(249, 0)
        Me.btGravar.Name = "btGravar"
        Me.btGravar.Size = New System.Drawing.Size(23, 25)
        Me.btGravar.TabIndex = 0
        Me.btGravar.Text = "G"
        Me.ToolTip1.SetToolTip(Me.btGravar, "Gravar")
        '
        'LVEstados
        '
        Me.LVEstados.AutoGenerateColumns = True
        Me.LVEstados.Columns.AddRange(New Gizmox.WebGUI.Forms.ColumnHeader() {Me.cDescricao, Me.cActivo})
        Me.LVEstados.DataMember = Nothing
        Me.LVEstados.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.LVEstados.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LVEstados.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.LVEstados.ItemsPerPage = 20
        Me.LVEstados.Location = New System.Drawing.Point(0, 26)
        Me.LVEstados.Margin = New Gizmox.WebGUI.Forms.Padding(5)
        Me.LVEstados.Name = "LVEstados"
        Me.LVEstados.ShowItemToolTips = False
        Me.LVEstados.Size = New System.Drawing.Size(272, 297)
        Me.LVEstados.TabIndex = 3
        '
        'cDescricao
        '
        Me.cDescricao.ContentAlign = Gizmox.WebGUI.Forms.ExtendedHorizontalAlignment.Left
        Me.cDescricao.Image = Nothing
        Me.cDescricao.Text = "Descrição"
        Me.cDescricao.Type = Gizmox.WebGUI.Forms.ListViewColumnType.TextBox
        Me.cDescricao.Width = 200
        '
        'cActivo
        '
        Me.cActivo.Image = Nothing
        Me.cActivo.Text = "Ativo"
        Me.cActivo.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        Me.cActivo.Type = Gizmox.WebGUI.Forms.ListViewColumnType.TextBox
        Me.cActivo.Width = 50
        '
        'btNovoEstado
        '
        Me.btNovoEstado.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top
        Me.btNovoEstado.BackColor = System.Drawing.Color.White
        Me.btNovoEstado.CustomTemplate = "BtAdicionar_Style"
        Me.btNovoEstado.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btNovoEstado.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btNovoEstado.Location = New System.Drawing.Point(155, 28)
        Me.btNovoEstado.Name = "btNovoEstado"
        Me.btNovoEstado.Size = New System.Drawing.Size(23, 25)
        Me.btNovoEstado.TabIndex = 1
        Me.btNovoEstado.Text = "+"
        Me.ToolTip1.SetToolTip(Me.btNovoEstado, "Novo Estado de Manuais Escolares")
        '
        'btnApagaEstado
        '
        Me.btnApagaEstado.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top
        Me.btnApagaEstado.BackColor = System.Drawing.Color.White
        Me.btnApagaEstado.CustomTemplate = "BtApagar_Style"
        Me.btnApagaEstado.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApagaEstado.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btnApagaEstado.Location = New System.Drawing.Point(178, 28)
        Me.btnApagaEstado.Name = "btnApagaEstado"
        Me.btnApagaEstado.Size = New System.Drawing.Size(23, 25)
        Me.btnApagaEstado.TabIndex = 2
        Me.btnApagaEstado.Text = "X"
        Me.ToolTip1.SetToolTip(Me.btnApagaEstado, "Apagar Estado de Manuais Escolares")
        '
        'JConfEstadosManuais
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(44, Byte), Integer)))
        Me.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.btnApagaEstado)
        Me.Controls.Add(Me.btNovoEstado)
        Me.Controls.Add(Me.LVEstados)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.CustomTemplate = "PopUp"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Size = New System.Drawing.Size(272, 349)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents BtFechar As Gizmox.WebGUI.Forms.Button
    Friend WithEvents Panel2 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents lblTitulo As Gizmox.WebGUI.Forms.Label
    Friend WithEvents LVEstados As Gizmox.WebGUI.Forms.ListView
    Friend WithEvents cDescricao As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cActivo As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents btGravar As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btNovoEstado As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btnApagaEstado As Gizmox.WebGUI.Forms.Button
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
End Class
