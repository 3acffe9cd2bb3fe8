<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JEditarManualGeral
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
        Me.btAssociarEscola = New Gizmox.WebGUI.Forms.Button
        Me.Panel2 = New Gizmox.WebGUI.Forms.Panel
        Me.btGravar = New Gizmox.WebGUI.Forms.Button
        Me.txtISBN = New Gizmox.WebGUI.Forms.TextBox
        Me.Label1 = New Gizmox.WebGUI.Forms.Label
        Me.cmbAno = New Gizmox.WebGUI.Forms.ComboBox
        Me.Label2 = New Gizmox.WebGUI.Forms.Label
        Me.txtTitulo = New Gizmox.WebGUI.Forms.TextBox
        Me.Label3 = New Gizmox.WebGUI.Forms.Label
        Me.txtEditora = New Gizmox.WebGUI.Forms.TextBox
        Me.Label4 = New Gizmox.WebGUI.Forms.Label
        Me.Label5 = New Gizmox.WebGUI.Forms.Label
        Me.txtDisciplina = New Gizmox.WebGUI.Forms.TextBox
        Me.txtPreco = New Gizmox.WebGUI.Forms.TextBox
        Me.Label7 = New Gizmox.WebGUI.Forms.Label
        Me.Label8 = New Gizmox.WebGUI.Forms.Label
        Me.cmbEscola = New Gizmox.WebGUI.Forms.ComboBox
        Me.txtAutores = New Gizmox.WebGUI.Forms.TextBox
        Me.Label9 = New Gizmox.WebGUI.Forms.Label
        Me.chkAtivo = New Gizmox.WebGUI.Forms.CheckBox
        Me.txtCodigo = New Gizmox.WebGUI.Forms.TextBox
        Me.Label10 = New Gizmox.WebGUI.Forms.Label
        Me.Label11 = New Gizmox.WebGUI.Forms.Label
        Me.PnlSuperior = New Gizmox.WebGUI.Forms.Panel
        Me.PnlInferior = New Gizmox.WebGUI.Forms.Panel
        Me.PnlCentro = New Gizmox.WebGUI.Forms.Panel
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PnlSuperior.SuspendLayout()
        Me.PnlInferior.SuspendLayout()
        Me.PnlCentro.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitulo
        '
        Me.lblTitulo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.ForeColor = System.Drawing.Color.White
        Me.lblTitulo.Location = New System.Drawing.Point(10, 2)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(311, 21)
        Me.lblTitulo.TabIndex = 0
        Me.lblTitulo.Text = "DADOS DO MANUAL"
        Me.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.Panel1.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer)))
        Me.Panel1.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.Groove
        Me.Panel1.BorderWidth = New Gizmox.WebGUI.Forms.BorderWidth(2)
        Me.Panel1.Controls.Add(Me.btAssociarEscola)
        Me.Panel1.Controls.Add(Me.lblTitulo)
        Me.Panel1.CustomTemplate = "PanelPopUp"
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(503, 26)
        Me.Panel1.TabIndex = 1
        '
        'btAssociarEscola
        '
        Me.btAssociarEscola.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btAssociarEscola.BackColor = System.Drawing.Color.White
        Me.btAssociarEscola.CustomTemplate = "BtAdicionar_Style"
        Me.btAssociarEscola.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAssociarEscola.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btAssociarEscola.Location = New System.Drawing.Point(480, 0)
        Me.btAssociarEscola.Name = "btAssociarEscola"
        Me.btAssociarEscola.Size = New System.Drawing.Size(23, 25)
        Me.btAssociarEscola.TabIndex = 0
        Me.btAssociarEscola.Text = "+"
        Me.ToolTip1.SetToolTip(Me.btAssociarEscola, "Associar Manual a Nova Escola")
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.Panel2.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer)))
        Me.Panel2.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.Groove
        Me.Panel2.BorderWidth = New Gizmox.WebGUI.Forms.BorderWidth(2)
        Me.Panel2.Controls.Add(Me.btGravar)
        Me.Panel2.CustomTemplate = "PanelPopUp"
        Me.Panel2.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 306)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(503, 26)
        Me.Panel2.TabIndex = 2
        '
        'btGravar
        '
        Me.btGravar.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.btGravar.BackColor = System.Drawing.Color.White
        Me.btGravar.CustomTemplate = "BtGravar_Style"
        Me.btGravar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGravar.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btGravar.Location = New System.Drawing.Point(480, 0)
        Me.btGravar.Name = "btGravar"
        Me.btGravar.Size = New System.Drawing.Size(23, 25)
        Me.btGravar.TabIndex = 0
        Me.btGravar.Text = "G"
        Me.ToolTip1.SetToolTip(Me.btGravar, "Gravar")
        '
        'txtISBN
        '
        Me.txtISBN.AllowDrag = False
        Me.txtISBN.CustomTemplate = "BorderPopUp"
        Me.txtISBN.Location = New System.Drawing.Point(97, 55)
        Me.txtISBN.Name = "txtISBN"
        Me.txtISBN.Size = New System.Drawing.Size(224, 20)
        Me.txtISBN.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.CustomTemplate = "Normal"
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label1.Location = New System.Drawing.Point(11, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "ISBN"
        '
        'cmbAno
        '
        Me.cmbAno.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer)))
        Me.cmbAno.CustomTemplate = "TemporarioComboBox"
        Me.cmbAno.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbAno.DropDownWidth = 127
        Me.cmbAno.ForeColor = System.Drawing.Color.Gray
        Me.cmbAno.Location = New System.Drawing.Point(416, 9)
        Me.cmbAno.Margin = New Gizmox.WebGUI.Forms.Padding(2, 0, 0, 0)
        Me.cmbAno.Name = "cmbAno"
        Me.cmbAno.Size = New System.Drawing.Size(67, 21)
        Me.cmbAno.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.CustomTemplate = "Normal"
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label2.Location = New System.Drawing.Point(11, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Titulo"
        '
        'txtTitulo
        '
        Me.txtTitulo.AllowDrag = False
        Me.txtTitulo.CustomTemplate = "BorderPopUp"
        Me.txtTitulo.Location = New System.Drawing.Point(97, 3)
        Me.txtTitulo.Name = "txtTitulo"
        Me.txtTitulo.Size = New System.Drawing.Size(386, 20)
        Me.txtTitulo.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.CustomTemplate = "Normal"
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label3.Location = New System.Drawing.Point(11, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Editora"
        '
        'txtEditora
        '
        Me.txtEditora.AllowDrag = False
        Me.txtEditora.CustomTemplate = "BorderPopUp"
        Me.txtEditora.Location = New System.Drawing.Point(97, 29)
        Me.txtEditora.Name = "txtEditora"
        Me.txtEditora.Size = New System.Drawing.Size(386, 20)
        Me.txtEditora.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.CustomTemplate = "Normal"
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label4.Location = New System.Drawing.Point(10, 84)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Disciplina"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.CustomTemplate = "Normal"
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label5.Location = New System.Drawing.Point(11, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Preço"
        '
        'txtDisciplina
        '
        Me.txtDisciplina.AllowDrag = False
        Me.txtDisciplina.CustomTemplate = "BorderPopUp"
        Me.txtDisciplina.Location = New System.Drawing.Point(97, 81)
        Me.txtDisciplina.Name = "txtDisciplina"
        Me.txtDisciplina.Size = New System.Drawing.Size(224, 20)
        Me.txtDisciplina.TabIndex = 5
        '
        'txtPreco
        '
        Me.txtPreco.AllowDrag = False
        Me.txtPreco.CustomTemplate = "BorderPopUp"
        Me.txtPreco.Location = New System.Drawing.Point(97, 6)
        Me.txtPreco.Name = "txtPreco"
        Me.txtPreco.Size = New System.Drawing.Size(79, 20)
        Me.txtPreco.TabIndex = 5
        Me.txtPreco.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.CustomTemplate = "Normal"
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label7.Location = New System.Drawing.Point(330, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Ano Escolar"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.CustomTemplate = "Normal"
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label8.Location = New System.Drawing.Point(11, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Escola"
        '
        'cmbEscola
        '
        Me.cmbEscola.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer)))
        Me.cmbEscola.CustomTemplate = "TemporarioComboBox"
        Me.cmbEscola.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.cmbEscola.DropDownWidth = 350
        Me.cmbEscola.ForeColor = System.Drawing.Color.Gray
        Me.cmbEscola.Location = New System.Drawing.Point(97, 9)
        Me.cmbEscola.Margin = New Gizmox.WebGUI.Forms.Padding(2, 0, 0, 0)
        Me.cmbEscola.Name = "cmbEscola"
        Me.cmbEscola.Size = New System.Drawing.Size(224, 21)
        Me.cmbEscola.TabIndex = 6
        '
        'txtAutores
        '
        Me.txtAutores.AllowDrag = False
        Me.txtAutores.CustomTemplate = "BorderPopUp"
        Me.txtAutores.Location = New System.Drawing.Point(97, 107)
        Me.txtAutores.Name = "txtAutores"
        Me.txtAutores.Size = New System.Drawing.Size(386, 20)
        Me.txtAutores.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.CustomTemplate = "Normal"
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label9.Location = New System.Drawing.Point(11, 110)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Autores"
        '
        'chkAtivo
        '
        Me.chkAtivo.AutoSize = True
        Me.chkAtivo.Checked = True
        Me.chkAtivo.CheckState = Gizmox.WebGUI.Forms.CheckState.Checked
        Me.chkAtivo.CustomTemplate = "TemporarioCheckBox"
        Me.chkAtivo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtivo.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.chkAtivo.Location = New System.Drawing.Point(13, 34)
        Me.chkAtivo.Name = "chkAtivo"
        Me.chkAtivo.Size = New System.Drawing.Size(56, 17)
        Me.chkAtivo.TabIndex = 7
        Me.chkAtivo.Text = "Ativo"
        '
        'txtCodigo
        '
        Me.txtCodigo.AllowDrag = False
        Me.txtCodigo.CustomTemplate = "BorderPopUp"
        Me.txtCodigo.Location = New System.Drawing.Point(97, 133)
        Me.txtCodigo.Name = "txtCodigo"
        Me.txtCodigo.Size = New System.Drawing.Size(224, 20)
        Me.txtCodigo.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.CustomTemplate = "Normal"
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label10.Location = New System.Drawing.Point(11, 136)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Código"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.Label11.Location = New System.Drawing.Point(11, 256)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(39, 13)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Stock"
        '
        'PnlSuperior
        '
        Me.PnlSuperior.Controls.Add(Me.cmbAno)
        Me.PnlSuperior.Controls.Add(Me.Label7)
        Me.PnlSuperior.Controls.Add(Me.cmbEscola)
        Me.PnlSuperior.Controls.Add(Me.Label8)
        Me.PnlSuperior.Location = New System.Drawing.Point(0, 30)
        Me.PnlSuperior.Name = "PnlSuperior"
        Me.PnlSuperior.Size = New System.Drawing.Size(494, 42)
        Me.PnlSuperior.TabIndex = 8
        '
        'PnlInferior
        '
        Me.PnlInferior.Controls.Add(Me.txtPreco)
        Me.PnlInferior.Controls.Add(Me.Label5)
        Me.PnlInferior.Controls.Add(Me.chkAtivo)
        Me.PnlInferior.Location = New System.Drawing.Point(0, 234)
        Me.PnlInferior.Name = "PnlInferior"
        Me.PnlInferior.Size = New System.Drawing.Size(494, 61)
        Me.PnlInferior.TabIndex = 9
        '
        'PnlCentro
        '
        Me.PnlCentro.Controls.Add(Me.Label2)
        Me.PnlCentro.Controls.Add(Me.txtISBN)
        Me.PnlCentro.Controls.Add(Me.Label1)
        Me.PnlCentro.Controls.Add(Me.Label10)
        Me.PnlCentro.Controls.Add(Me.txtTitulo)
        Me.PnlCentro.Controls.Add(Me.txtCodigo)
        Me.PnlCentro.Controls.Add(Me.Label3)
        Me.PnlCentro.Controls.Add(Me.Label9)
        Me.PnlCentro.Controls.Add(Me.txtEditora)
        Me.PnlCentro.Controls.Add(Me.txtAutores)
        Me.PnlCentro.Controls.Add(Me.Label4)
        Me.PnlCentro.Controls.Add(Me.txtDisciplina)
        Me.PnlCentro.Location = New System.Drawing.Point(0, 72)
        Me.PnlCentro.Name = "PnlCentro"
        Me.PnlCentro.Size = New System.Drawing.Size(494, 162)
        Me.PnlCentro.TabIndex = 10
        '
        'JEditarManualGeral
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(44, Byte), Integer)))
        Me.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.Solid
        Me.Controls.Add(Me.PnlCentro)
        Me.Controls.Add(Me.PnlInferior)
        Me.Controls.Add(Me.PnlSuperior)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Size = New System.Drawing.Size(503, 332)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.PnlSuperior.ResumeLayout(False)
        Me.PnlInferior.ResumeLayout(False)
        Me.PnlCentro.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Panel2 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents lblTitulo As Gizmox.WebGUI.Forms.Label
    Friend WithEvents btGravar As Gizmox.WebGUI.Forms.Button
    Friend WithEvents txtISBN As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label1 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents cmbAno As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents Label2 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtTitulo As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label3 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtEditora As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label4 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents Label5 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents txtDisciplina As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents txtPreco As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label7 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents Label8 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents cmbEscola As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents txtAutores As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label9 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents chkAtivo As Gizmox.WebGUI.Forms.CheckBox
    Friend WithEvents txtCodigo As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents Label10 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents Label11 As Gizmox.WebGUI.Forms.Label
    Friend WithEvents PnlSuperior As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents PnlInferior As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents PnlCentro As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents btAssociarEscola As Gizmox.WebGUI.Forms.Button
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
End Class
