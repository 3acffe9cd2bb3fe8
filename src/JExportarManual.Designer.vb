<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JExportarManual
    Inherits InovarMais.Core.Web.FormBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblMessageBoxTitle = New Gizmox.WebGUI.Forms.Label
        Me.rdTodos = New Gizmox.WebGUI.Forms.RadioButton
        Me.rdDisponiveis = New Gizmox.WebGUI.Forms.RadioButton
        Me.rdIndisponiveis = New Gizmox.WebGUI.Forms.RadioButton
        Me.BtExportar = New Gizmox.WebGUI.Forms.Button
        Me.BtFechar = New Gizmox.WebGUI.Forms.Button
        Me.Panel1 = New Gizmox.WebGUI.Forms.Panel
        Me.Panel2 = New Gizmox.WebGUI.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblMessageBoxTitle
        '
        Me.LblMessageBoxTitle.Anchor = CType(((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Left) _
                    Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.LblMessageBoxTitle.CustomTemplate = "PanelPopUp"
        Me.LblMessageBoxTitle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMessageBoxTitle.ForeColor = System.Drawing.Color.White
        Me.LblMessageBoxTitle.Location = New System.Drawing.Point(6, 3)
        Me.LblMessageBoxTitle.Name = "LblMessageBoxTitle"
        Me.LblMessageBoxTitle.Size = New System.Drawing.Size(301, 21)
        Me.LblMessageBoxTitle.TabIndex = 0
        Me.LblMessageBoxTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rdTodos
        '
        Me.rdTodos.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdTodos.ForeColor = System.Drawing.Color.DimGray
        Me.rdTodos.Location = New System.Drawing.Point(30, 40)
        Me.rdTodos.Name = "rdTodos"
        Me.rdTodos.Size = New System.Drawing.Size(240, 20)
        Me.rdTodos.TabIndex = 1
        Me.rdTodos.Text = "Todos os manuais"
        Me.rdTodos.Checked = True
        '
        'rdDisponiveis
        '
        Me.rdDisponiveis.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdDisponiveis.ForeColor = System.Drawing.Color.DimGray
        Me.rdDisponiveis.Location = New System.Drawing.Point(30, 65)
        Me.rdDisponiveis.Name = "rdDisponiveis"
        Me.rdDisponiveis.Size = New System.Drawing.Size(240, 20)
        Me.rdDisponiveis.TabIndex = 2
        Me.rdDisponiveis.Text = "Só manuais disponíveis"
        '
        'rdIndisponiveis
        '
        Me.rdIndisponiveis.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdIndisponiveis.ForeColor = System.Drawing.Color.DimGray
        Me.rdIndisponiveis.Location = New System.Drawing.Point(30, 90)
        Me.rdIndisponiveis.Name = "rdIndisponiveis"
        Me.rdIndisponiveis.Size = New System.Drawing.Size(240, 20)
        Me.rdIndisponiveis.TabIndex = 3
        Me.rdIndisponiveis.Text = "Só manuais indisponíveis"
        '
        'BtExportar
        '
        Me.BtExportar.BackColor = System.Drawing.Color.White
        Me.BtExportar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtExportar.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.BtExportar.Location = New System.Drawing.Point(90, 137)
        Me.BtExportar.Name = "BtExportar"
        Me.BtExportar.Size = New System.Drawing.Size(70, 25)
        Me.BtExportar.TabIndex = 4
        Me.BtExportar.Text = "Exportar"
        Me.BtFechar.Anchor = CType((Gizmox.WebGUI.Forms.AnchorStyles.Top Or Gizmox.WebGUI.Forms.AnchorStyles.Right), Gizmox.WebGUI.Forms.AnchorStyles)
        Me.BtFechar.BackColor = System.Drawing.Color.White
        Me.BtFechar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFechar.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.BtFechar.Location = New System.Drawing.Point(170, 137)
        Me.BtFechar.Name = "BtFechar"
        Me.BtFechar.Size = New System.Drawing.Size(60, 25)
        Me.BtFechar.TabIndex = 0
        Me.BtFechar.Text = "Fechar"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(44, Byte), Integer))
        Me.Panel1.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(148, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer)))
        Me.Panel1.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.BottomOnly
        Me.Panel1.BorderWidth = New Gizmox.WebGUI.Forms.BorderWidth(2)
        Me.Panel1.Controls.Add(Me.LblMessageBoxTitle)
        Me.Panel1.CustomTemplate = "PanelPopUp"
        Me.Panel1.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(312, 26)
        Me.Panel1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Panel2.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(136, Byte), Integer), CType(CType(44, Byte), Integer)))
        Me.Panel2.BorderWidth = New Gizmox.WebGUI.Forms.BorderWidth(3)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.BtFechar)
        Me.Panel2.Controls.Add(Me.rdTodos)
        Me.Panel2.Controls.Add(Me.rdDisponiveis)
        Me.Panel2.Controls.Add(Me.rdIndisponiveis)
        Me.Panel2.Controls.Add(Me.BtExportar)
        Me.Panel2.CustomTemplate = "PanelFundoColorido"
        Me.Panel2.Dock = Gizmox.WebGUI.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(312, 195)
        Me.Panel2.TabIndex = 5
        '
        'MyOwnMessageBox
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.Empty)
        Me.BorderStyle = Gizmox.WebGUI.Forms.BorderStyle.None
        Me.BorderWidth = New Gizmox.WebGUI.Forms.BorderWidth(0)
        Me.Controls.Add(Me.Panel2)
        Me.CustomTemplate = "PopUpMove"
        Me.FormBorderStyle = Gizmox.WebGUI.Forms.FormBorderStyle.None
        Me.Size = New System.Drawing.Size(312, 195)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rdTodos As Gizmox.WebGUI.Forms.RadioButton
    Friend WithEvents rdDisponiveis As Gizmox.WebGUI.Forms.RadioButton
    Friend WithEvents rdIndisponiveis As Gizmox.WebGUI.Forms.RadioButton
    Friend WithEvents BtExportar As Gizmox.WebGUI.Forms.Button
    Friend WithEvents BtFechar As Gizmox.WebGUI.Forms.Button
    Friend WithEvents LblMessageBoxTitle As Gizmox.WebGUI.Forms.Label
    Friend WithEvents Panel1 As Gizmox.WebGUI.Forms.Panel
    Friend WithEvents Panel2 As Gizmox.WebGUI.Forms.Panel
End Class
