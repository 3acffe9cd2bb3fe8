<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManualStockInfoControl
    Inherits InovarMais.Core.Web.UserControlBase

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Visual WebGui Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LV_Movimentos As Gizmox.WebGUI.Forms.ListView
    Friend WithEvents ColumnHeader1 As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As Gizmox.WebGUI.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As Gizmox.WebGUI.Forms.ColumnHeader
    'NOTE: The following procedure is required by the Visual WebGui Designer
    'It can be modified using the Visual WebGui Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LV_Movimentos = New Gizmox.WebGUI.Forms.ListView
        Me.ColumnHeader1 = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.ColumnHeader2 = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.ColumnHeader3 = New Gizmox.WebGUI.Forms.ColumnHeader
        Me.Panel2 = New Gizmox.WebGUI.Forms.Panel
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LV_Movimentos
        '
        Me.LV_Movimentos.AutoGenerateColumns = True
        Me.LV_Movimentos.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LV_Movimentos.BorderColor = New Gizmox.WebGUI.Forms.BorderColor(System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(216, Byte), Integer)))
        Me.LV_Movimentos.Columns.AddRange(New Gizmox.WebGUI.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.LV_Movimentos.DataMember = Nothing
        Me.LV_Movimentos.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.LV_Movimentos.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LV_Movimentos.ForeColor = System.Drawing.Color.CornflowerBlue
        Me.LV_Movimentos.ItemsPerPage = 20
        Me.LV_Movimentos.Location = New System.Drawing.Point(0, 0)
        Me.LV_Movimentos.MultiSelect = False
        Me.LV_Movimentos.Name = "LV_Movimentos"
        Me.LV_Movimentos.ShowItemToolTips = False
        Me.LV_Movimentos.Size = New System.Drawing.Size(330, 186)
        Me.LV_Movimentos.TabIndex = 0
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Image = Nothing
        Me.ColumnHeader1.Text = "Descrição"
        Me.ColumnHeader1.Width = 164
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Image = Nothing
        Me.ColumnHeader2.Text = "Entradas"
        Me.ColumnHeader2.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 70
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Image = Nothing
        Me.ColumnHeader3.Text = "Saídas"
        Me.ColumnHeader3.TextAlign = Gizmox.WebGUI.Forms.HorizontalAlignment.Center
        Me.ColumnHeader3.Width = 70
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LV_Movimentos)
        Me.Panel2.Dock = Gizmox.WebGUI.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(330, 186)
        Me.Panel2.TabIndex = 2
        '
        'ManualStockInfoControl
        '
        Me.Controls.Add(Me.Panel2)
        Me.Size = New System.Drawing.Size(330, 186)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As Gizmox.WebGUI.Forms.Panel

End Class
