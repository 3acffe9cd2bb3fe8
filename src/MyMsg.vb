' Shows modal message dialogs through two families of shared overloads. Every W call ends in the
' three-argument W, which fills and shows a MyOwnMessageBox. Every YN call ends in one of two full
' YN overloads, which fill a MyYesOrNoMessageBox, wire its Yes and No buttons to caller callbacks
' and show it. The shorter overloads only fill in defaults, chiefly the title "AVISO" and a hidden
' close button. None of them returns the user's choice, which reaches callers only through the
' callbacks.
Imports System.ComponentModel
Imports InovarMais.Core.Extensions

Public Class MyMsg

#Region "Warnings"

    ''' <summary>
    ''' The Description attributes hold the text that the W overloads fetch with GetDescription.
    ''' Only ForamImportadosXRegistosComSucesso has a {0} slot, and the ParamArray overload is the
    ''' one that fills it.
    ''' </summary>
    Friend Enum MyWarnings

        <Description("Não selecionou a turma.")> NaoSelecionouATurma
        <Description("Não selecionou o(a) aluno(a).")> NaoSelecionouOAluno
        <Description("Não existem registos para imprimir.")> NaoExistemRegistosParaImprimir
        <Description("Dados gravados com sucesso.")> DadosGravadosComSucesso
        <Description("Foram importados {0} registo(s) com sucesso.")> ForamImportadosXRegistosComSucesso

    End Enum

#End Region

#Region "Warning"

    Friend Shared Sub W(ByVal body As String, ByVal subject As String)

        W(body, subject, Nothing)

    End Sub
    Friend Shared Sub W(ByVal body As String, ByVal closed As System.Action(Of Object, EventArgs))
        W(body, "AVISO", closed)
    End Sub
    Friend Shared Sub W(ByVal body As String)
        W(body, "AVISO", Nothing)
    End Sub
    Friend Shared Sub W(ByVal body As MyWarnings)
        W(body.GetDescription(), "AVISO", Nothing)
    End Sub
    ''' <summary>
    ''' With "12" as the arg, ForamImportadosXRegistosComSucesso shows "Foram importados 12
    ''' registo(s) com sucesso."; String.Format throws FormatException when the text has more
    ''' placeholders than args.
    ''' </summary>
    Friend Shared Sub W(ByVal body As MyWarnings, ByVal ParamArray args() As String)
        W(String.Format(body.GetDescription(), args), "AVISO", Nothing)
    End Sub
    Friend Shared Sub W(ByVal body As String, ByVal subject As String, ByVal closed As System.Action(Of Object, EventArgs))

        Dim mmb As New MyOwnMessageBox
        mmb.ConteudoMensagem = body
        mmb.TituloMensagem = subject
        ' PopulateForm runs only after body and title are assigned; the YN dialogs are shown
        ' without this call.
        mmb.PopulateForm()

        If closed IsNot Nothing Then
            ' Delegate relaxation lets closed receive the form as sender along with the close
            ' event args; when closed is Nothing, no caller code runs on close.
            AddHandler mmb.FormClosed, AddressOf closed.Invoke
        End If

        mmb.ShowDialog()

    End Sub

#End Region

#Region "YesNo"

#Region "YesNo without showCloseButton"

    'without yes/no params
#Region "yes/no without params"

    ''' <summary>
    ''' These overloads forward to the five-argument YN, filling in "AVISO" for subject, False for
    ''' showCloseButton or Nothing for no wherever they are omitted.
    ''' </summary>
    Friend Shared Sub YN(ByVal body As String, ByVal showCloseButton As Boolean, ByVal yes As System.Action, ByVal no As System.Action)
        YN(body, "AVISO", showCloseButton, yes, no)
    End Sub
    Friend Shared Sub YN(ByVal body As String, ByVal subject As String, ByVal showCloseButton As Boolean, ByVal yes As System.Action)
        YN(body, subject, showCloseButton, yes, Nothing)
    End Sub
    Friend Shared Sub YN(ByVal body As String, ByVal showCloseButton As Boolean, ByVal yes As System.Action)
        YN(body, "AVISO", showCloseButton, yes, Nothing)
    End Sub
    Friend Shared Sub YN(ByVal body As String, ByVal subject As String, ByVal yes As System.Action)
        YN(body, subject, False, yes, Nothing)
    End Sub

    Friend Shared Sub YN(ByVal body As String, ByVal yes As System.Action, ByVal no As System.Action)
        YN(body, "AVISO", False, yes, no)
    End Sub
    Friend Shared Sub YN(ByVal body As String, ByVal yes As System.Action)
        YN(body, "AVISO", False, yes, Nothing)
    End Sub
    Friend Shared Sub YN(ByVal body As String, ByVal subject As String, ByVal showCloseButton As Boolean, ByVal yes As System.Action, ByVal no As System.Action)

        Dim mmb As New MyYesOrNoMessageBox

        mmb.ConteudoMensagem = body
        mmb.TituloMensagem = subject
        mmb.MostraBotaoFechar = showCloseButton

        ' A Nothing callback leaves its button without a handler, so clicking that button runs no
        ' caller code; any arguments the button events carry are not passed on.
        If Not yes Is Nothing Then AddHandler mmb.BotaoSimClicked, AddressOf yes.Invoke
        If Not no Is Nothing Then AddHandler mmb.BotaoNaoClicked, AddressOf no.Invoke

        mmb.ShowDialog()

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' These overloads forward to the seven-argument YN with the same defaults, passing Nothing for
    ''' both no and no_param when those are omitted.
    ''' </summary>
    Friend Shared Sub YN(ByVal body As String, ByVal showCloseButton As Boolean, ByVal yes As System.Action(Of Object), ByVal yes_param As Object, ByVal no As System.Action(Of Object), ByVal no_param As Object)
        YN(body, "AVISO", showCloseButton, yes, yes_param, no, no_param)
    End Sub
    Friend Shared Sub YN(ByVal body As String, ByVal subject As String, ByVal showCloseButton As Boolean, ByVal yes As System.Action(Of Object), ByVal yes_param As Object)
        YN(body, subject, showCloseButton, yes, yes_param, Nothing, Nothing)
    End Sub
    Friend Shared Sub YN(ByVal body As String, ByVal showCloseButton As Boolean, ByVal yes As System.Action(Of Object), ByVal yes_param As Object)
        YN(body, "AVISO", showCloseButton, yes, yes_param, Nothing, Nothing)
    End Sub
    Friend Shared Sub YN(ByVal body As String, ByVal subject As String, ByVal yes As System.Action(Of Object), ByVal yes_param As Object)
        YN(body, subject, False, yes, yes_param, Nothing, Nothing)
    End Sub

    Friend Shared Sub YN(ByVal body As String, ByVal yes As System.Action(Of Object), ByVal yes_param As Object, ByVal no As System.Action(Of Object), ByVal no_param As Object)
        YN(body, "AVISO", False, yes, yes_param, no, no_param)
    End Sub
    Friend Shared Sub YN(ByVal body As String, ByVal yes As System.Action(Of Object), ByVal yes_param As Object)
        YN(body, "AVISO", False, yes, yes_param, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Each button runs the callback with the argument given to this call, so every dialog keeps
    ''' its own pair.
    ''' </summary>
    Friend Shared Sub YN(ByVal body As String, ByVal subject As String, ByVal showCloseButton As Boolean, ByVal yes As System.Action(Of Object), ByVal yes_param As Object, ByVal no As System.Action(Of Object), ByVal no_param As Object)

        Dim mmb As New MyYesOrNoMessageBox

        mmb.ConteudoMensagem = body
        mmb.TituloMensagem = subject
        mmb.MostraBotaoFechar = showCloseButton

        ' The lambda hands over the object given as yes_param, so any changes made to that object
        ' before the click are what the callback sees.
        If Not yes Is Nothing Then AddHandler mmb.BotaoSimClicked, Sub() yes.Invoke(yes_param)
        If Not no Is Nothing Then AddHandler mmb.BotaoNaoClicked, Sub() no.Invoke(no_param)

        mmb.ShowDialog()

    End Sub

#End Region

End Class
