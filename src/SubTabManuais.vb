' Lazily loads the child controls behind a manuals/stock tab menu, each only the first time its
' tab is picked. PopulateForm stores the window data and subscribes the handlers. Selecting a menu
' item then populates the matching control and sets its loaded flag. The manuals control's
' RefrescarMovimentosStock event clears the stock flag, so the movements tab reloads the next time
' it is selected.
Imports ManuaisEscolares.Models

Public Class SubTabManuais
    Inherits InovarMais.Core.Web.UserControlBase

    ''' <summary>
    ''' Set after the manuals control is populated, so reselecting that tab does nothing.
    ''' </summary>
    Public loadedMan As Boolean = False
    Public loadedStock As Boolean = False
    Public loadedEvent As Boolean = False
    Public Inicio As Boolean = True 'Para saber se é a primeira vez depois de carregar em novo, pois daqui a 1 segundo carrega o onselectedindex
    ''' <summary>
    ''' Read by the selection handler, so PopulateForm must run before any tab is selected.
    ''' </summary>
    Private DadosInfoJan As DadosInformativosJanela

    Public Sub PopulateForm(ByVal DadosInfoJan As DadosInformativosJanela)
        Me.DadosInfoJan = DadosInfoJan
        'GestaoStock
        If loadedEvent = False Then
            ' Guarded so repeated PopulateForm calls subscribe each handler only once.
            AddHandler Me.MenuManuaisStock.SelectedIndexChanged, AddressOf MenuManuaisStock_SelectedIndexChanged
            AddHandler Me.TabManuaisEscolares1.RefrescarMovimentosStock, AddressOf RefrescarMovimentos
            loadedEvent = True
        End If
    End Sub

    Private Sub MenuManuaisStock_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.MenuManuaisStock.SelectedItem.Text = "" Then Exit Sub 'nao devia acontecer
        Select Case Me.MenuManuaisStock.SelectedItem.Text
            ' Tabs are matched by comparing the selected item's text with each tab's Text, so any
            ' other text loads nothing.
            Case Me.TabManuais.Text
                If loadedMan = True Then Exit Sub
                ' Copies the stored window data but passes Nothing as the last argument.
                Dim DadosInfoJan_ As New DadosInformativosJanela( _
                    DadosInfoJan.Prog, _
                    DadosInfoJan.IP, _
                    DadosInfoJan.Username, _
                    DadosInfoJan.TipoUtilizadorProgramaInovar, _
                    DadosInfoJan.AnoLetivo, _
                    DadosInfoJan.AnoLetivoTexto, _
                    DadosInfoJan.AnoEconomico, _
                    Nothing _
                )
                Me.TabManuaisEscolares1.PopulateForm(DadosInfoJan_)
                loadedMan = True
            Case Me.TabMovimentos.Text
                If loadedStock = True Then Exit Sub
                Dim DadosInfoJan_ As New DadosInformativosJanela( _
                    DadosInfoJan.Prog, _
                    DadosInfoJan.IP, _
                    DadosInfoJan.Username, _
                    DadosInfoJan.TipoUtilizadorProgramaInovar, _
                    DadosInfoJan.AnoLetivo, _
                    DadosInfoJan.AnoLetivoTexto, _
                    DadosInfoJan.AnoEconomico, _
                    Nothing _
                )
                ' Only the school year is handed to the movements control.
                Me.MovimentosStockManuais1.PopulateForm(DadosInfoJan.AnoLetivo)
                loadedStock = True
        End Select
        ' Cleared after any non-empty selection, even when the tab was already loaded.
        Inicio = False
    End Sub

    Private Sub RefrescarMovimentos()
        ' Makes the next selection of the movements tab repopulate it.
        Me.loadedStock = False
    End Sub

End Class
