''' <summary>
''' Asks which textbooks to export: Opcao 1 only available ones, 2 only unavailable ones, 0 all.
''' Gravou tells the caller, on FormClosed, that Exportar was pressed.
''' </summary>
Public Class JExportarManual

    Inherits InovarMais.Core.Web.FormBase

    Public Gravou As Boolean = False
    Public Opcao As Integer = 0

    Public Sub PopulateForm()
        Me.LblMessageBoxTitle.Text = "EXPORTAR MANUAIS"
        Me.rdTodos.Checked = True
    End Sub

    Private Sub BtExportar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtExportar.Click
        Opcao = If(rdDisponiveis.Checked, 1, If(rdIndisponiveis.Checked, 2, 0))
        Gravou = True
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub BtFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFechar.Click
        Me.Close()
        Me.Dispose()
    End Sub
End Class
