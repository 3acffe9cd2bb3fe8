''' <summary>
''' Marks a window's save button once any watched control changes, so the user sees that there are
''' unsaved changes. Changes made while warnings are off (loading data) do not mark it.
''' </summary>
Public Class WarningOnDirty

    Private WarningControl As System.Windows.Forms.Control
    Private CorOriginal As Color
    Private WarningsAtivos As Boolean = True

    Public Sub SetWarningControl(ByVal Controlo As System.Windows.Forms.Control)
        WarningControl = Controlo
        CorOriginal = Controlo.BackColor
    End Sub

    ''' <summary>Watches these controls, their children and any control added to them later.</summary>
    Public Sub SetControlsToHandlerWhenDirty(ByVal ParamArray Controlos() As System.Windows.Forms.Control)
        For Each c As System.Windows.Forms.Control In Controlos
            AddHandler c.TextChanged, AddressOf Alterou
            If TypeOf c Is System.Windows.Forms.CheckBox Then AddHandler CType(c, System.Windows.Forms.CheckBox).CheckedChanged, AddressOf Alterou
            If TypeOf c Is System.Windows.Forms.ListControl Then AddHandler CType(c, System.Windows.Forms.ListControl).SelectedValueChanged, AddressOf Alterou
            If TypeOf c Is System.Windows.Forms.CheckedListBox Then AddHandler CType(c, System.Windows.Forms.CheckedListBox).ItemCheck, AddressOf Alterou
            AddHandler c.ControlAdded, Sub(s, e) SetControlsToHandlerWhenDirty(e.Control)
            SetControlsToHandlerWhenDirty(c.Controls.Cast(Of System.Windows.Forms.Control).ToArray)
        Next
    End Sub

    Public Sub SetWarningsToEnableTo(ByVal Ativos As Boolean)
        WarningsAtivos = Ativos
    End Sub

    ''' <summary>Back to no unsaved changes: the save button shows as it was.</summary>
    Public Sub SetOriginalWarningControlTemplate()
        If WarningControl IsNot Nothing Then WarningControl.BackColor = CorOriginal
    End Sub

    Private Sub Alterou(ByVal sender As Object, ByVal e As EventArgs)
        If Not WarningsAtivos OrElse WarningControl Is Nothing Then Return
        WarningControl.BackColor = Color.Gold
    End Sub
End Class
