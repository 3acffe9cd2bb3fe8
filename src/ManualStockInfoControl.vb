' Shows a list of stock movements (name or description, quantity in, quantity out) in a list view:
' Init stores the list and clears the loaded flag, then PopulateForm fills the view once.
#Region " Imports "

Imports Gizmox.WebGUI.Common
Imports Gizmox.WebGUI.Common.Interfaces
Imports Gizmox.WebGUI.Forms
Imports System.Drawing
Imports InovarMais.Core.Exceptions
Imports InovarMais.Core.Web
Imports ManuaisEscolares.Models
Imports System.Collections.Generic
#End Region


Public Class ManualStockInfoControl
    Inherits UserControlBase
    Public Property Dto As List(Of InfoManuaisStock)
    ''' <summary>
    ''' Set True after a fill so repeat PopulateForm calls keep the existing rows; Init resets it.
    ''' </summary>
    Public Property carregado As Boolean

    Public Sub PopulateForm()
        If (Me.Dto Is Nothing) Then
            Return
        End If

        If (Me.carregado) Then
            Return
        End If

        ' While hidden nothing is filled and carregado stays False, so a later call once visible
        ' still builds the rows.
        If (Me.Visible) Then
            Me.LV_Movimentos.Items.Clear()

            For i As Integer = 0 To Me.Dto.Count - 1 Step 1
                Dim items() As String = New String() {Me.Dto(i).NomeAlunoOuDescricao, CStr(Me.Dto(i).QtEntrada), CStr(Me.Dto(i).QtSaida)}
                Dim item As New ListViewItem(items)
                item.ForeColor = Color.DimGray
                item.Font = New Font(Me.Font, FontStyle.Regular)
                Me.LV_Movimentos.Items.Add(item)
                item.Update()
            Next
            Me.carregado = True
        End If
    End Sub
    Public Sub Init(Dto As List(Of InfoManuaisStock))

        Me.Dto = Dto
        Me.carregado = False

    End Sub
End Class
