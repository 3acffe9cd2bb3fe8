<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MovimentosStockManuais
    Inherits InovarMais.Core.Web.UserControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Web Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlAlunos = New Gizmox.WebGUI.Forms.Panel()
        Me.Panel2 = New Gizmox.WebGUI.Forms.Panel()
        Me.Panel3 = New Gizmox.WebGUI.Forms.Panel()
        Me.LV_Stock = New Gizmox.WebGUI.Forms.ListView()
        Me.cData = New Gizmox.WebGUI.Forms.ColumnHeader()
        Me.ColumnHeader1 = New Gizmox.WebGUI.Forms.ColumnHeader()
        Me.ColumnHeader2 = New Gizmox.WebGUI.Forms.ColumnHeader()
        Me.ColumnHeader3 = New Gizmox.WebGUI.Forms.ColumnHeader()
        Me.Panel4 = New Gizmox.WebGUI.Forms.Panel()
        Me.LV_Manuais = New Gizmox.WebGUI.Forms.ListView()
        Me.cDisciplina = New Gizmox.WebGUI.Forms.ColumnHeader()
        Me.cISBN = New Gizmox.WebGUI.Forms.ColumnHeader()
        Me.cAno = New Gizmox.WebGUI.Forms.ColumnHeader()
        Me.cNome1 = New Gizmox.WebGUI.Forms.ColumnHeader()
        Me.cQtStock = New Gizmox.WebGUI.Forms.ColumnHeader()
        Me.Panel5 = New Gizmox.WebGUI.Forms.Panel()
        Me.txtTotalEntrada = New Gizmox.WebGUI.Forms.TextBox()
        Me.txtTotalSaida = New Gizmox.WebGUI.Forms.TextBox()
        Me.txtTotalStock = New Gizmox.WebGUI.Forms.TextBox()
        Me.pnlFiltros = New Gizmox.WebGUI.Forms.Panel()
        Me.btReload = New Gizmox.WebGUI.Forms.Button()
        Me.CmbDisciplina = New Gizmox.WebGUI.Forms.ComboBox()
        Me.CmbEscola = New Gizmox.WebGUI.Forms.ComboBox()
        Me.CmbAnoEscolar = New Gizmox.WebGUI.Forms.ComboBox()
        Me.txtManual = New Gizmox.WebGUI.Forms.TextBox()
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip()
        Dim Panel1 As Gizmox.WebGUI.Forms.Panel
        Panel1 = New Gizmox.WebGUI.Forms.Panel()
        Panel1.SuspendLayout()
        Me.pnlAlunos.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnlFiltros.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Panel1.Anchor = CType((((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Bottom) _
            Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Panel1.Controls.Add(Me.pnlAlunos)
        Panel1.DockPadding.All = 2
        Panel1.Location = New System.Drawing.Point(0, 38)
        Panel1.Name = "Panel1"
        Panel1.Padding = New Gizmox.WebGUI.Forms.Padding(2)
        Panel1.Size = New System.Drawing.Size(986, 450)
        Panel1.TabIndex = 0
        '
        'pnlAlunos
        '
        Me.pnlAlunos.Controls.Add(Me.Panel2)
        Me.pnlAlunos.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.pnlAlunos.Location = New System.Drawing.Point(2, 2)
        Me.pnlAlunos.Name = "pnlAlunos"
        Me.pnlAlunos.Size = New System.Drawing.Size(982, 446)
        Me.pnlAlunos.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(982, 446)
        Me.Panel2.TabIndex = 5
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LV_Stock)
        Me.Panel3.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(663, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(319, 421)
        Me.Panel3.TabIndex = 6
        '
        'LV_Stock
        '
        Me.LV_Stock.AutoGenerateColumns = True
        Me.LV_Stock.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer)))
        Me.LV_Stock.Columns.AddRange(New Gizmox.WebGUI.Forms.ColumnHeader() {Me.cData, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.LV_Stock.DataMember = Nothing
        Me.LV_Stock.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.LV_Stock.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_Stock.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.LV_Stock.FullRowSelect = True
        Me.LV_Stock.ItemsPerPage = 30
        Me.LV_Stock.Location = New System.Drawing.Point(0, 0)
        Me.LV_Stock.MultiSelect = False
        Me.LV_Stock.Name = "LV_Stock"
        Me.LV_Stock.ShowItemToolTips = False
        Me.LV_Stock.Size = New System.Drawing.Size(319, 421)
        Me.LV_Stock.TabIndex = 3
        '
        'cData
        '
        Me.cData.Image = Nothing
        Me.cData.Text = "Data"
        Me.cData.Width = 80
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Image = Nothing
        Me.ColumnHeader1.Text = "Entradas"
        Me.ColumnHeader1.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        Me.ColumnHeader1.Width = 70
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Image = Nothing
        Me.ColumnHeader2.Text = "Saídas"
        Me.ColumnHeader2.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 70
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Image = Nothing
        Me.ColumnHeader3.Text = "Stock"
        Me.ColumnHeader3.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        Me.ColumnHeader3.Width = 70
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LV_Manuais)
        Me.Panel4.Dock = Gizmox.WebGUI.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(663, 421)
        Me.Panel4.TabIndex = 5
        '
        'LV_Manuais
        '
        Me.LV_Manuais.AutoGenerateColumns = True
        Me.LV_Manuais.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer)))
        Me.LV_Manuais.Columns.AddRange(New Gizmox.WebGUI.Forms.ColumnHeader() {Me.cDisciplina, Me.cISBN, Me.cAno, Me.cNome1, Me.cQtStock})
        Me.LV_Manuais.DataMember = Nothing
        Me.LV_Manuais.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.LV_Manuais.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_Manuais.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.LV_Manuais.FullRowSelect = True
        Me.LV_Manuais.ItemsPerPage = 30
        Me.LV_Manuais.Location = New System.Drawing.Point(0, 0)
        Me.LV_Manuais.MultiSelect = False
        Me.LV_Manuais.Name = "LV_Manuais"
        Me.LV_Manuais.ShowItemToolTips = True
        Me.LV_Manuais.Size = New System.Drawing.Size(663, 421)
        Me.LV_Manuais.TabIndex = 3
        '
        'cDisciplina
        '
        Me.cDisciplina.Image = Nothing
        Me.cDisciplina.Text = "Disciplina"
        Me.cDisciplina.Width = 145
        '
        'cISBN
        '
        Me.cISBN.Image = Nothing
        Me.cISBN.Text = "ISBN"
        Me.cISBN.Width = 150
        '
        'cAno
        '
        Me.cAno.Image = Nothing
        Me.cAno.Text = "Ano"
        Me.cAno.Width = 51
        '
        'cNome1
        '
        Me.cNome1.Image = Nothing
        Me.cNome1.Text = "Titulo"
        Me.cNome1.Width = 221
        '
        'cQtStock
        '
        Me.cQtStock.Image = Nothing
        Me.cQtStock.Text = "Stock"
        Me.cQtStock.Width = 62
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel5.BackgroundImageLayout = Gizmox.WebGUI.Forms.ImageLayout.Center
        Me.Panel5.Controls.Add(Me.txtTotalEntrada)
        Me.Panel5.Controls.Add(Me.txtTotalSaida)
        Me.Panel5.Controls.Add(Me.txtTotalStock)
        Me.Panel5.Dock = Gizmox.WebGUI.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 418)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(982, 25)
        Me.Panel5.TabIndex = 0
        '
        'txtTotalEntrada
        '
        Me.txtTotalEntrada.AllowDrag = False
        Me.txtTotalEntrada.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.txtTotalEntrada.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.LightGray)
        Me.txtTotalEntrada.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.txtTotalEntrada.CustomTemplate = "BorderPopUp"
        Me.txtTotalEntrada.Location = New System.Drawing.Point(741, 3)
        Me.txtTotalEntrada.Name = "txtTotalEntrada"
        Me.txtTotalEntrada.ReadOnly = True
        Me.txtTotalEntrada.Size = New System.Drawing.Size(70, 20)
        Me.txtTotalEntrada.TabIndex = 4
        Me.txtTotalEntrada.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        '
        'txtTotalSaida
        '
        Me.txtTotalSaida.AllowDrag = False
        Me.txtTotalSaida.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.txtTotalSaida.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.LightGray)
        Me.txtTotalSaida.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.txtTotalSaida.CustomTemplate = "BorderPopUp"
        Me.txtTotalSaida.Location = New System.Drawing.Point(817, 3)
        Me.txtTotalSaida.Name = "txtTotalSaida"
        Me.txtTotalSaida.ReadOnly = True
        Me.txtTotalSaida.Size = New System.Drawing.Size(70, 20)
        Me.txtTotalSaida.TabIndex = 4
        Me.txtTotalSaida.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        '
        'txtTotalStock
        '
        Me.txtTotalStock.AllowDrag = False
        Me.txtTotalStock.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.txtTotalStock.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.LightGray)
        Me.txtTotalStock.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.txtTotalStock.CustomTemplate = "BorderPopUp"
        Me.txtTotalStock.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtTotalStock.Location = New System.Drawing.Point(893, 3)
        Me.txtTotalStock.Name = "txtTotalStock"
        Me.txtTotalStock.ReadOnly = True
        Me.txtTotalStock.Size = New System.Drawing.Size(70, 20)
        Me.txtTotalStock.TabIndex = 4
        Me.txtTotalStock.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        '
        'pnlFiltros
        '
        Me.pnlFiltros.Controls.Add(Me.btReload)
        Me.pnlFiltros.Controls.Add(Me.CmbDisciplina)
        Me.pnlFiltros.Controls.Add(Me.CmbEscola)
        Me.pnlFiltros.Controls.Add(Me.CmbAnoEscolar)
        Me.pnlFiltros.Controls.Add(Me.txtManual)
        Me.pnlFiltros.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.pnlFiltros.DockPadding.All = 1
        Me.pnlFiltros.Location = New System.Drawing.Point(0, 0)
        Me.pnlFiltros.Name = "pnlFiltros"
        Me.pnlFiltros.Padding = New Gizmox.WebGUI.Forms.Padding(1)
        Me.pnlFiltros.Size = New System.Drawing.Size(986, 38)
        Me.pnlFiltros.TabIndex = 1
        '
        'btReload
        '
        Me.btReload.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top
        Me.btReload.BackColor = System.Drawing.Color.White
        Me.btReload.BackgroundImageLayout = Gizmox.WebGUI.Forms.ImageLayout.Stretch
        Me.btReload.CustomTemplate = "BtReload_Style"
        Me.btReload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReload.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btReload.Location = New System.Drawing.Point(961, 4)
        Me.btReload.Name = "btReload"
        Me.btReload.Padding = New Gizmox.WebGUI.Forms.Padding(3)
        Me.btReload.Size = New System.Drawing.Size(23, 25)
        Me.btReload.TabIndex = 2
        Me.btReload.Text = "A"
        Me.ToolTip1.SetToolTip(Me.btReload, "Atualizar")
        '
        'CmbDisciplina
        '
        Me.CmbDisciplina.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer)))
        Me.CmbDisciplina.CustomTemplate = "TemporarioComboBox"
        Me.CmbDisciplina.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.CmbDisciplina.DropDownWidth = 350
        Me.CmbDisciplina.ForeColor = System.Drawing.Color.Gray
        Me.CmbDisciplina.Location = New System.Drawing.Point(4, 7)
        Me.CmbDisciplina.Margin = New Gizmox.WebGUI.Forms.Padding(2, 0, 0, 0)
        Me.CmbDisciplina.Name = "CmbDisciplina"
        Me.CmbDisciplina.Size = New System.Drawing.Size(145, 21)
        Me.CmbDisciplina.TabIndex = 6
        '
        'CmbEscola
        '
        Me.CmbEscola.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer)))
        Me.CmbEscola.CustomTemplate = "TemporarioComboBox"
        Me.CmbEscola.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.CmbEscola.DropDownWidth = 350
        Me.CmbEscola.ForeColor = System.Drawing.Color.Gray
        Me.CmbEscola.Location = New System.Drawing.Point(582, 7)
        Me.CmbEscola.Margin = New Gizmox.WebGUI.Forms.Padding(2, 0, 0, 0)
        Me.CmbEscola.Name = "CmbEscola"
        Me.CmbEscola.Size = New System.Drawing.Size(266, 21)
        Me.CmbEscola.TabIndex = 6
        '
        'CmbAnoEscolar
        '
        Me.CmbAnoEscolar.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer)))
        Me.CmbAnoEscolar.CustomTemplate = "TemporarioComboBox"
        Me.CmbAnoEscolar.DropDownStyle = Gizmox.WebGUI.Forms.ComboBoxStyle.DropDownList
        Me.CmbAnoEscolar.ForeColor = System.Drawing.Color.Gray
        Me.CmbAnoEscolar.Location = New System.Drawing.Point(296, 7)
        Me.CmbAnoEscolar.Name = "CmbAnoEscolar"
        Me.CmbAnoEscolar.Size = New System.Drawing.Size(55, 21)
        Me.CmbAnoEscolar.TabIndex = 5
        '
        'txtManual
        '
        Me.txtManual.AllowDrag = False
        Me.txtManual.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.LightGray)
        Me.txtManual.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.txtManual.CustomTemplate = "BorderPopUp"
        Me.txtManual.ForeColor = System.Drawing.Color.DimGray
        Me.txtManual.Location = New System.Drawing.Point(354, 8)
        Me.txtManual.Name = "txtManual"
        Me.txtManual.Size = New System.Drawing.Size(223, 20)
        Me.txtManual.TabIndex = 4
        '
        'ToolTip1
        '
        '
        'MovimentosStockManuais
        '
        Me.Controls.Add(Panel1)
        Me.Controls.Add(Me.pnlFiltros)
        Me.Size = New System.Drawing.Size(986, 488)
        Panel1.ResumeLayout(False)
        Me.pnlAlunos.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.pnlFiltros.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgtDescricao As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pnlFiltros As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents pnlAlunos As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents cProcesso As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cNome As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cRep As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cAnoAluno As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cEscalao As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents txtManual As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents LV_Manuais As Gizmox.WebGUI.Forms.ListView
    Friend WithEvents cDisciplina As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cAno As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cNome1 As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents LV_Stock As Gizmox.WebGUI.Forms.ListView
    Friend WithEvents cData As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents Panel2 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Panel5 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents txtTotalEntrada As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents txtTotalSaida As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents txtTotalStock As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents CmbAnoEscolar As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents CmbEscola As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents CmbDisciplina As Gizmox.WebGUI.Forms.ComboBox
    Friend WithEvents ColumnHeader1 As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents Panel3 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Panel4 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
    Friend WithEvents btReload As Gizmox.WebGUI.Forms.Button
    Friend WithEvents cQtStock As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cISBN As Gizmox.WebGUI.Forms.ColumnHeader
End Class
