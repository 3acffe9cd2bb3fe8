<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TabManuaisEscolares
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
        Me.LV_ManuaisEsc = New Gizmox.WebGUI.Forms.ListView
        Me.cTitulo = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.cDisciplina = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.cISBN = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.cAno = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.cStock = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.cVazio = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.Panel2 = New Gizmox.WebGUI.Forms.Panel
        Me.chkAtivos = New Gizmox.WebGUI.Forms.CheckBox
        Me.btReload = New Gizmox.WebGUI.Forms.Button
        Me.btExportar = New Gizmox.WebGUI.Forms.Button
        Me.btAlterar = New Gizmox.WebGUI.Forms.Button
        Me.btImportarMan = New Gizmox.WebGUI.Forms.Button
        Me.txtProcDisciplina = New Gizmox.WebGUI.Forms.TextBox
        Me.txtProcTitulo = New Gizmox.WebGUI.Forms.TextBox
        Me.btNovoManual = New Gizmox.WebGUI.Forms.Button
        Me.btEstados = New Gizmox.WebGUI.Forms.Button
        Me.ToolTip1 = New Gizmox.WebGUI.Forms.ToolTip
        Me.TableLayoutPanel1 = New Gizmox.WebGUI.Forms.TableLayoutPanel
        Me.TextBox3 = New Gizmox.WebGUI.Forms.TextBox
        Me.TextBox2 = New Gizmox.WebGUI.Forms.TextBox
        Me.TextBox1 = New Gizmox.WebGUI.Forms.TextBox
        Dim Panel1 As Gizmox.WebGUI.Forms.Panel
        Panel1 = New Gizmox.WebGUI.Forms.Panel
        Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Panel1.Controls.Add(Me.LV_ManuaisEsc)
        Panel1.Controls.Add(Me.Panel2)
        Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Panel1.DockPadding.All = 2
        Panel1.Location = New System.Drawing.Point(0, 0)
        Panel1.Name = "Panel1"
        Panel1.Padding = New Gizmox.WebGUI.Forms.Padding(2)
        Panel1.Size = New System.Drawing.Size(986, 488)
        Panel1.TabIndex = 0
        '
        'LV_ManuaisEsc
        '
        Me.LV_ManuaisEsc.AutoGenerateColumns = True
        Me.LV_ManuaisEsc.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer)))
        Me.LV_ManuaisEsc.Columns.AddRange(New Gizmox.WebGUI.Forms.ColumnHeader() {Me.cTitulo, Me.cDisciplina, Me.cISBN, Me.cAno, Me.cStock, Me.cVazio})
        Me.LV_ManuaisEsc.DataMember = Nothing
        Me.LV_ManuaisEsc.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.LV_ManuaisEsc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_ManuaisEsc.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.LV_ManuaisEsc.FullRowSelect = True
        Me.LV_ManuaisEsc.ItemsPerPage = 30
        Me.LV_ManuaisEsc.Location = New System.Drawing.Point(2, 42)
        Me.LV_ManuaisEsc.MultiSelect = False
        Me.LV_ManuaisEsc.Name = "LV_ManuaisEsc"
        Me.LV_ManuaisEsc.ShowItemToolTips = True
        Me.LV_ManuaisEsc.Size = New System.Drawing.Size(982, 444)
        Me.LV_ManuaisEsc.TabIndex = 3
        '
        'cTitulo
        '
        Me.cTitulo.Image = Nothing
        Me.cTitulo.Text = "Titulo"
        Me.cTitulo.Width = 342
        '
        'cDisciplina
        '
        Me.cDisciplina.Image = Nothing
        Me.cDisciplina.Text = "Disciplina"
        Me.cDisciplina.Width = 201
        '
        'cISBN
        '
        Me.cISBN.Image = Nothing
        Me.cISBN.Text = "ISBN"
        Me.cISBN.Width = 127
        '
        'cAno
        '
        Me.cAno.Image = Nothing
        Me.cAno.Text = "Ano"
        Me.cAno.Width = 82
        '
        'cStock
        '
        Me.cStock.Image = Nothing
        Me.cStock.Text = "Stock"
        Me.cStock.Width = 64
        '
        'cVazio
        '
        Me.cVazio.Image = Nothing
        Me.cVazio.Text = ""
        Me.cVazio.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        Me.cVazio.Width = 44
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.chkAtivos)
        Me.Panel2.Controls.Add(Me.btReload)
        Me.Panel2.Controls.Add(Me.btExportar)
        Me.Panel2.Controls.Add(Me.btAlterar)
        Me.Panel2.Controls.Add(Me.btImportarMan)
        Me.Panel2.Controls.Add(Me.txtProcDisciplina)
        Me.Panel2.Controls.Add(Me.txtProcTitulo)
        Me.Panel2.Controls.Add(Me.btNovoManual)
        Me.Panel2.Controls.Add(Me.btEstados)
        Me.Panel2.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(2, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(982, 40)
        Me.Panel2.TabIndex = 5
        '
        'chkAtivos
        '
        Me.chkAtivos.AutoSize = True
        Me.chkAtivos.Checked = True
        Me.chkAtivos.CheckState = Gizmox.WebGUI.Forms.CheckState.Checked
        Me.chkAtivos.CustomTemplate = "TemporarioCheckBox"
        Me.chkAtivos.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtivos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.chkAtivos.Location = New System.Drawing.Point(558, 6)
        Me.chkAtivos.Name = "chkAtivos"
        Me.chkAtivos.Size = New System.Drawing.Size(112, 17)
        Me.chkAtivos.TabIndex = 5
        Me.chkAtivos.Text = "Manuais Ativos"
        '
        'btReload
        '
        Me.btReload.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top
        Me.btReload.BackColor = System.Drawing.Color.White
        Me.btReload.BackgroundImageLayout = Gizmox.WebGUI.Forms.ImageLayout.Center
        Me.btReload.CustomTemplate = "BtReload_Style"
        Me.btReload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReload.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btReload.Location = New System.Drawing.Point(959, 3)
        Me.btReload.Name = "btReload"
        Me.btReload.Padding = New Gizmox.WebGUI.Forms.Padding(3)
        Me.btReload.Size = New System.Drawing.Size(23, 25)
        Me.btReload.TabIndex = 2
        Me.btReload.Text = "R"
        Me.ToolTip1.SetToolTip(Me.btReload, "Atualizar")
        '
        'btExportar
        '
        Me.btExportar.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top
        Me.btExportar.BackColor = System.Drawing.Color.White
        Me.btExportar.BackgroundImageLayout = Gizmox.WebGUI.Forms.ImageLayout.Zoom
        Me.btExportar.CustomTemplate = "BtExcel_Style"
        Me.btExportar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btExportar.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btExportar.Location = New System.Drawing.Point(936, 3)
        Me.btExportar.Name = "btExportar"
        Me.btExportar.Size = New System.Drawing.Size(23, 25)
        Me.btExportar.TabIndex = 2
        Me.btExportar.Text = "E"
        Me.ToolTip1.SetToolTip(Me.btExportar, "Exportar Manuais para Excel")
        '
        'btAlterar
        '
        Me.btAlterar.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top
        Me.btAlterar.BackColor = System.Drawing.Color.White
        Me.btAlterar.CustomTemplate = "BtLetraA"
        Me.btAlterar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAlterar.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btAlterar.Location = New System.Drawing.Point(859, 3)
        Me.btAlterar.Name = "btAlterar"
        Me.btAlterar.Size = New System.Drawing.Size(23, 25)
        Me.btAlterar.TabIndex = 2
        Me.btAlterar.Text = "A"
        Me.ToolTip1.SetToolTip(Me.btAlterar, "Visualizar e Alterar Manual")
        '
        'btImportarMan
        '
        Me.btImportarMan.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top
        Me.btImportarMan.BackColor = System.Drawing.Color.White
        Me.btImportarMan.CustomTemplate = "BtLetraI"
        Me.btImportarMan.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btImportarMan.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btImportarMan.Location = New System.Drawing.Point(913, 3)
        Me.btImportarMan.Name = "btImportarMan"
        Me.btImportarMan.Size = New System.Drawing.Size(23, 25)
        Me.btImportarMan.TabIndex = 1
        Me.btImportarMan.Text = "I"
        Me.ToolTip1.SetToolTip(Me.btImportarMan, "Importar Manuais")
        '
        'txtProcDisciplina
        '
        Me.txtProcDisciplina.AllowDrag = False
        Me.txtProcDisciplina.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.LightGray)
        Me.txtProcDisciplina.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.txtProcDisciplina.CustomTemplate = "BorderPopUp"
        Me.txtProcDisciplina.ForeColor = System.Drawing.Color.DimGray
        Me.txtProcDisciplina.Location = New System.Drawing.Point(345, 3)
        Me.txtProcDisciplina.Name = "txtProcDisciplina"
        Me.txtProcDisciplina.Size = New System.Drawing.Size(200, 20)
        Me.txtProcDisciplina.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtProcDisciplina, "Pesquisar por Disciplina")
        '
        'txtProcTitulo
        '
        Me.txtProcTitulo.AllowDrag = False
        Me.txtProcTitulo.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.LightGray)
        Me.txtProcTitulo.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.txtProcTitulo.CustomTemplate = "BorderPopUp"
        Me.txtProcTitulo.ForeColor = System.Drawing.Color.DimGray
        Me.txtProcTitulo.Location = New System.Drawing.Point(3, 3)
        Me.txtProcTitulo.Name = "txtProcTitulo"
        Me.txtProcTitulo.Size = New System.Drawing.Size(340, 20)
        Me.txtProcTitulo.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtProcTitulo, "Pesquisar por Titulo do Manual")
        '
        'btNovoManual
        '
        Me.btNovoManual.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top
        Me.btNovoManual.BackColor = System.Drawing.Color.White
        Me.btNovoManual.CustomTemplate = "BtAdicionar_Style BtTam20_Style"
        Me.btNovoManual.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btNovoManual.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btNovoManual.Location = New System.Drawing.Point(836, 3)
        Me.btNovoManual.Name = "btNovoManual"
        Me.btNovoManual.Size = New System.Drawing.Size(23, 25)
        Me.btNovoManual.TabIndex = 1
        Me.btNovoManual.Text = "+"
        Me.ToolTip1.SetToolTip(Me.btNovoManual, "Novo Manual")
        '
        'btEstados
        '
        Me.btEstados.Anchor = Gizmox.WebGUI.Forms.AnchorStyles.Top
        Me.btEstados.BackColor = System.Drawing.Color.White
        Me.btEstados.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEstados.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.btEstados.Location = New System.Drawing.Point(882, 3)
        Me.btEstados.Name = "btEstados"
        Me.btEstados.Size = New System.Drawing.Size(23, 25)
        Me.btEstados.TabIndex = 2
        Me.btEstados.Text = "C"
        Me.ToolTip1.SetToolTip(Me.btEstados, "Configurar Estados dos Manuais Escolares")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New Gizmox.WebGUI.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New Gizmox.WebGUI.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New Gizmox.WebGUI.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New Gizmox.WebGUI.Forms.ColumnStyle(Gizmox.WebGUI.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New Gizmox.WebGUI.Forms.ColumnStyle(Gizmox.WebGUI.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox3, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox1, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 44)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New Gizmox.WebGUI.Forms.RowStyle(Gizmox.WebGUI.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(373, 25)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'TextBox3
        '
        Me.TextBox3.AllowDrag = False
        Me.TextBox3.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.LightGray)
        Me.TextBox3.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.TextBox3.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox3.Location = New System.Drawing.Point(229, 3)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(135, 19)
        Me.TextBox3.TabIndex = 4
        '
        'TextBox2
        '
        Me.TextBox2.AllowDrag = False
        Me.TextBox2.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.LightGray)
        Me.TextBox2.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.TextBox2.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox2.Location = New System.Drawing.Point(72, 3)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(151, 19)
        Me.TextBox2.TabIndex = 4
        '
        'TextBox1
        '
        Me.TextBox1.AllowDrag = False
        Me.TextBox1.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.LightGray)
        Me.TextBox1.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.FixedSingle
        Me.TextBox1.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox1.Location = New System.Drawing.Point(3, 3)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(63, 19)
        Me.TextBox1.TabIndex = 4
        '
        'TabManuaisEscolares
        '
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Panel1)
        Me.Size = New System.Drawing.Size(986, 488)
        Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As Gizmox.WebGUI.Forms.ToolTip
    Friend WithEvents btNovoManual As Gizmox.WebGUI.Forms.Button
    Friend WithEvents dgtDescricao As Gizmox.WebGUI.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LV_ManuaisEsc As Gizmox.WebGUI.Forms.ListView
    Friend WithEvents btEstados As Gizmox.WebGUI.Forms.Button
    Friend WithEvents Panel2 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents txtProcTitulo As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents txtProcDisciplina As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents cISBN As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents btImportarMan As Gizmox.WebGUI.Forms.Button
    Friend WithEvents TableLayoutPanel1 As Gizmox.WebGUI.Forms.TableLayoutPanel
    Friend WithEvents TextBox3 As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents TextBox2 As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents TextBox1 As Gizmox.WebGUI.Forms.TextBox
    Friend WithEvents btAlterar As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btExportar As Gizmox.WebGUI.Forms.Button
    Friend WithEvents btReload As Gizmox.WebGUI.Forms.Button
    Friend WithEvents cAno As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cVazio As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cTitulo As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cDisciplina As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents cStock As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents chkAtivos As Gizmox.WebGUI.Forms.CheckBox

End Class
