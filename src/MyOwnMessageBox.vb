''' <summary>
''' Shows a message box form: the caller sets the title and body properties, then calls PopulateForm
''' to copy them into the labels, and the close button closes and disposes the form.
''' </summary>
Public Class MyOwnMessageBox

    Inherits InovarMais.Core.Web.FormBase
    Private _TituloMensagem As String
    Private _ConteudoMensagem As String

    ''' <summary>
    ''' Browsable(False) hides these properties from the designer's property grid, so they are set
    ''' only from code.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property TituloMensagem() As String
        Get
            Return _TituloMensagem
        End Get
        Set(ByVal value As String)
            _TituloMensagem = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
   Public Property ConteudoMensagem() As String
        Get
            Return _ConteudoMensagem
        End Get
        Set(ByVal value As String)
            _ConteudoMensagem = value
        End Set
    End Property

    Public Sub PopulateForm()
        Me.Cursor = Gizmox.WebGUI.Forms.Cursors.WaitCursor

        ' Set TituloMensagem before calling this, because ToUpper throws on Nothing.
        Me.LblMessageBoxTitle.Text = TituloMensagem.ToUpper
        Me.LblMessageText.Text = ConteudoMensagem

        Me.Cursor = Gizmox.WebGUI.Forms.Cursors.Default
    End Sub

    Private Sub BtFechar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFechar.Click
        Me.Close()
        ' After disposal the form cannot be shown again.
        Me.Dispose()
    End Sub
End Class
