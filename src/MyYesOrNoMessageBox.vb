''' <summary>
''' The Yes/No twin of MyOwnMessageBox: it shows TituloMensagem and ConteudoMensagem, closes on either
''' answer and raises BotaoSimClicked or BotaoNaoClicked; the X button closes without an answer.
''' </summary>
Public Class MyYesOrNoMessageBox

    Inherits InovarMais.Core.Web.FormBase

    Public Property TituloMensagem As String = ""
    Public Property ConteudoMensagem As String = ""
    Public Property MostraBotaoFechar As Boolean

    Public Event BotaoSimClicked()
    Public Event BotaoNaoClicked()

    Private Sub MyYesOrNoMessageBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.LblMessageBoxTitle.Text = TituloMensagem.ToUpper
        Me.LblMessageText.Text = ConteudoMensagem
        Me.BtFechar.Visible = MostraBotaoFechar
    End Sub

    Private Sub BtSim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSim.Click
        Me.Close()
        RaiseEvent BotaoSimClicked()
        Me.Dispose()
    End Sub

    Private Sub BtNao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNao.Click
        Me.Close()
        RaiseEvent BotaoNaoClicked()
        Me.Dispose()
    End Sub

    Private Sub BtFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFechar.Click
        Me.Close()
        Me.Dispose()
    End Sub
End Class
