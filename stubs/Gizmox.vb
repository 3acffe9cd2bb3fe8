' Stand-in for Gizmox Visual WebGUI (Gizmox.WebGUI.Forms), the web framework the screens were
' written against. Each control derives from its System.Windows.Forms namesake and adds only the
' VWG members that ManuaisEscolares calls. Dialogs do not block (ShowDialog shows and returns), and
' the ListView hosts controls in its cells and panels under its rows.
Imports SWF = System.Windows.Forms
Imports System.Drawing

Namespace Gizmox.WebGUI.Forms

    ''' <summary>What every VWG control is; the files test and cast hosted controls through it.</summary>
    Public Interface Control
    End Interface

#Region "Enums"
    ' Values keep the numbers of their Windows Forms namesakes, if any: the designers also assign them to
    ' Windows Forms properties.
    Public Enum DockStyle
        None = 0
        Top = 1
        Bottom = 2
        Left = 3
        Fill = 5
    End Enum
    <Flags()> Public Enum AnchorStyles
        None = 0
        Top = 1
        Bottom = 2
        Left = 4
        Right = 8
    End Enum
    Public Enum HorizontalAlignment
        Left = 0
        Right = 1
        Center = 2
    End Enum
    Public Enum ExtendedHorizontalAlignment
        Left = 0
    End Enum
    Public Enum BorderStyle
        None = 0
        FixedSingle = 1
        Solid
        Dashed
        Groove
        Inset
        FixedDashDotDot
        BottomOnly
    End Enum
    Public Enum FormBorderStyle
        None = 0
        FixedSingle = 1
    End Enum
    Public Enum ComboBoxStyle
        DropDownList = 2
    End Enum
    Public Enum ImageLayout
        Center = 2
        Stretch = 3
        Zoom = 4
    End Enum
    Public Enum SizeType
        Absolute = 1
        Percent = 2
    End Enum
    Public Enum CheckState
        Checked = 1
    End Enum
    Public Enum SelectionMode
        MultiExtended = 3
    End Enum
    Public Enum AutoValidate
        EnablePreventFocusChange = 1
    End Enum
    Public Enum DialogResult
        None = 0
        OK = 1
        Cancel = 2
    End Enum
    Public Enum MessageBoxButtons
        OK = 0
    End Enum
    Public Enum MessageBoxIcon
        Exclamation = 48
    End Enum
    Public Enum ListViewColumnType
        StringType
        TextBox
        Control
        Bool
    End Enum
#End Region

#Region "Values"
    ''' <summary>The colour of a control's border.</summary>
    Public Class BorderColor
        Public ReadOnly Property Color As Color
        Public Sub New(ByVal color As Color)
            Me.Color = color
        End Sub
        Public Shared Widening Operator CType(ByVal color As Color) As BorderColor
            Return New BorderColor(color)
        End Operator
    End Class

    Public Class BorderWidth
        Public ReadOnly Property Width As Integer
        Public Sub New(ByVal width As Integer)
            Me.Width = width
        End Sub
    End Class

    Public Structure Padding
        Public ReadOnly Value As SWF.Padding
        Public Sub New(ByVal all As Integer)
            Value = New SWF.Padding(all)
        End Sub
        Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
            Value = New SWF.Padding(left, top, right, bottom)
        End Sub
        Public Shared Widening Operator CType(ByVal p As Padding) As SWF.Padding
            Return p.Value
        End Operator
    End Structure

    Public Class ColumnStyle
        Inherits SWF.ColumnStyle
        Public Sub New()
        End Sub
        Public Sub New(ByVal type As SizeType, ByVal width As Single)
            MyBase.New(CType(type, SWF.SizeType), width)
        End Sub
    End Class

    Public Class RowStyle
        Inherits SWF.RowStyle
        Public Sub New(ByVal type As SizeType, ByVal height As Single)
            MyBase.New(CType(type, SWF.SizeType), height)
        End Sub
    End Class

    Public Class KeyEventArgs
        Inherits SWF.KeyEventArgs
        Public Sub New(ByVal keyData As SWF.Keys)
            MyBase.New(keyData)
        End Sub
    End Class

    Public Class ItemCheckEventArgs
        Inherits SWF.ItemCheckEventArgs
        Public Sub New(ByVal e As SWF.ItemCheckEventArgs)
            MyBase.New(e.Index, e.NewValue, e.CurrentValue)
        End Sub
    End Class

    Public NotInheritable Class Cursors
        Public Shared ReadOnly Property WaitCursor As SWF.Cursor = SWF.Cursors.WaitCursor
        Public Shared ReadOnly Property [Default] As SWF.Cursor = SWF.Cursors.Default
    End Class

    Public NotInheritable Class MessageBox
        Public Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
            Return SWF.MessageBox.Show(text, caption, CType(buttons, SWF.MessageBoxButtons), CType(icon, SWF.MessageBoxIcon))
        End Function
    End Class

    ''' <summary>
    ''' A text box check: Condition is the VWG client expression "String(value).match(/^...$/)", whose
    ''' pattern is applied to the text; AllowedCharacters limits what can be typed.
    ''' </summary>
    Public Class TextBoxValidation
        Public ReadOnly Property Condition As String
        Public ReadOnly Property ErrorMessage As String
        Public ReadOnly Property AllowedCharacters As String
        Public Sub New(ByVal condition As String, ByVal errorMessage As String, ByVal allowedCharacters As String)
            Me.Condition = condition
            Me.ErrorMessage = errorMessage
            Me.AllowedCharacters = allowedCharacters
        End Sub
        Public Function IsValid(ByVal value As String) As Boolean
            ' The pattern is whatever lies between the first and the last slash, so
            ' String(value).match(/^\d{4}$/) gives ^\d{4}$. Flags after the closing slash are
            ' dropped, so /^[a-z]+$/i matches case-sensitively here, unlike in the browser. A
            ' Condition without two slashes makes Substring get a negative length, and it throws.
            Dim inicio As Integer = Condition.IndexOf("/") + 1
            Dim padrao As String = Condition.Substring(inicio, Condition.LastIndexOf("/") - inicio)
            Return System.Text.RegularExpressions.Regex.IsMatch(If(value, ""), padrao)
        End Function
        Public Function IsAllowed(ByVal c As Char) As Boolean
            ' The allowed characters go inside a character class, so "0-9," lets digits and commas
            ' through. Control characters such as Backspace always pass, and an empty list allows
            ' everything.
            Return AllowedCharacters = "" OrElse Char.IsControl(c) OrElse System.Text.RegularExpressions.Regex.IsMatch(c.ToString, "[" & AllowedCharacters & "]")
        End Function
    End Class
#End Region

#Region "Containers"
    Public Class Form
        Inherits SWF.Form
        Implements Control
        Public Property CustomTemplate As String
        Public Property BorderStyle As BorderStyle
        ''' <summary>
        ''' CustomTemplate, BorderColor and BorderWidth, here and on the controls below, are only
        ''' stored. Nothing in this namespace reads them, so setting them changes nothing on screen.
        ''' </summary>
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Property ID As Long = ControlIds.NextId()

        ''' <summary>VWG dialogs do not block: the window shows and the call returns.</summary>
        Public Shadows Function ShowDialog() As DialogResult
            MyBase.Show()
            ' The result is always None, never OK or Cancel, whereas Windows Forms ShowDialog
            ' waits and returns the button the user chose.
            Return DialogResult.None
        End Function
    End Class

    Public Class UserControl
        Inherits SWF.UserControl
        Implements Control
        Public Property CustomTemplate As String
        Public Property ID As Long = ControlIds.NextId()
        Public Shadows Property BorderStyle As BorderStyle
            Get
                Return CType(MyBase.BorderStyle, BorderStyle)
            End Get
            Set(ByVal value As BorderStyle)
                MyBase.BorderStyle = Borders.ToWinForms(value)
            End Set
        End Property
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
    End Class

    Public Class Panel
        Inherits SWF.Panel
        Implements Control
        Public Property CustomTemplate As String
        Public Property ID As Long = ControlIds.NextId()
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Property AllowDrag As Boolean
        Public Shadows Property BorderStyle As BorderStyle
            Get
                Return CType(MyBase.BorderStyle, BorderStyle)
            End Get
            Set(ByVal value As BorderStyle)
                MyBase.BorderStyle = Borders.ToWinForms(value)
            End Set
        End Property
    End Class

    Public Class TableLayoutPanel
        Inherits SWF.TableLayoutPanel
        Implements Control
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
    End Class

    Public Class TabPage
        Inherits SWF.TabPage
        Implements Control
        Public Property CustomTemplate As String
    End Class

    ''' <summary>Raises SelectedIndexChanged once when it first shows, as the VWG tab control does.</summary>
    Public Class TabControl
        Inherits SWF.TabControl
        Implements Control, ComponentModel.ISupportInitialize
        Private mostrado As Boolean
        Public Property SelectedItem As TabPage
            Get
                Return CType(SelectedTab, TabPage)
            End Get
            Set(ByVal value As TabPage)
                SelectedTab = value
            End Set
        End Property
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If mostrado Then Return
            mostrado = True
            OnSelectedIndexChanged(EventArgs.Empty)
        End Sub
        Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
#End Region

#Region "Simple controls"
    Public Class Label
        Inherits SWF.Label
        Implements Control
        Public Property CustomTemplate As String
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Shadows Property BorderStyle As BorderStyle
            Get
                Return CType(MyBase.BorderStyle, BorderStyle)
            End Get
            Set(ByVal value As BorderStyle)
                MyBase.BorderStyle = Borders.ToWinForms(value)
            End Set
        End Property
    End Class

    Public Class LinkLabel
        Inherits SWF.LinkLabel
        Implements Control
        Public Property ClientMode As Boolean
        Public Property Url As String
        ''' <summary>A click opens Url, under the application's folder, in a new browser window of the host.</summary>
        Protected Overrides Sub OnLinkClicked(ByVal e As SWF.LinkLabelLinkClickedEventArgs)
            MyBase.OnLinkClicked(e)
            If Url <> "" Then InovarMais.Core.Web.Anfitriao.AbreEndereco(Url)
        End Sub
    End Class

    Public Class Button
        Inherits SWF.Button
        Implements Control
        Public Property CustomTemplate As String
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        ''' <summary>
        ''' On Button, CheckBox and ComboBox, BorderStyle is a plain stored value that never reaches
        ''' the Windows Forms control. This differs from the shadowed BorderStyle of Panel, Label or
        ''' TextBox.
        ''' </summary>
        Public Property BorderStyle As BorderStyle
        ''' <summary>Raises Click even on a hidden button, as VWG does (Windows Forms ignores it there).</summary>
        Public Shadows Sub PerformClick()
            OnClick(EventArgs.Empty)
        End Sub
    End Class

    Public Class CheckBox
        Inherits SWF.CheckBox
        Implements Control
        Public Property CustomTemplate As String
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Property BorderStyle As BorderStyle
        Public Shadows Property CheckState As CheckState
            Get
                Return CType(MyBase.CheckState, CheckState)
            End Get
            Set(ByVal value As CheckState)
                MyBase.CheckState = CType(value, SWF.CheckState)
            End Set
        End Property
    End Class

    Public Class RadioButton
        Inherits SWF.RadioButton
        Implements Control
        Public Property CustomTemplate As String
        Public Property BorderColor As BorderColor
    End Class

    ''' <summary>A text box with the VWG Enter key event and a validator that checks the text.</summary>
    Public Class TextBox
        Inherits SWF.TextBox
        Implements Control
        Public Property CustomTemplate As String
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Property AllowDrag As Boolean
        Public Property Validator As TextBoxValidation
        Public Event EnterKeyDown(ByVal objSender As Object, ByVal objArgs As KeyEventArgs)
        Private ReadOnly erro As New SWF.ErrorProvider()

        Public Shadows Property BorderStyle As BorderStyle
            Get
                Return CType(MyBase.BorderStyle, BorderStyle)
            End Get
            Set(ByVal value As BorderStyle)
                MyBase.BorderStyle = Borders.ToWinForms(value)
            End Set
        End Property
        Public Shadows Property TextAlign As HorizontalAlignment
            Get
                Return CType(MyBase.TextAlign, HorizontalAlignment)
            End Get
            Set(ByVal value As HorizontalAlignment)
                MyBase.TextAlign = CType(value, SWF.HorizontalAlignment)
            End Set
        End Property
        Protected Overrides Sub OnKeyDown(ByVal e As SWF.KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = SWF.Keys.Enter Then RaiseEvent EnterKeyDown(Me, New KeyEventArgs(e.KeyData))
        End Sub
        Protected Overrides Sub OnKeyPress(ByVal e As SWF.KeyPressEventArgs)
            If Validator IsNot Nothing AndAlso Not Validator.IsAllowed(e.KeyChar) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
        Protected Overrides Sub OnValidating(ByVal e As ComponentModel.CancelEventArgs)
            MyBase.OnValidating(e)
            If Validator Is Nothing Then Return
            Dim valido As Boolean = Validator.IsValid(Text)
            erro.SetError(Me, If(valido, "", Validator.ErrorMessage))
            e.Cancel = Not valido
        End Sub
    End Class

    Public Class MaskedTextBox
        Inherits SWF.MaskedTextBox
        Implements Control
        Public Property BorderColor As BorderColor
        ''' <summary>Typing goes over the mask's characters, as in the browser (in insert mode a full mask takes nothing).</summary>
        Public Sub New()
            InsertKeyMode = SWF.InsertKeyMode.Overwrite
        End Sub
        Public Shadows Property TextAlign As HorizontalAlignment
            Get
                Return CType(MyBase.TextAlign, HorizontalAlignment)
            End Get
            Set(ByVal value As HorizontalAlignment)
                MyBase.TextAlign = CType(value, SWF.HorizontalAlignment)
            End Set
        End Property
    End Class

    Public Class ComboBox
        Inherits SWF.ComboBox
        Implements Control
        Public Property CustomTemplate As String
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Property BorderStyle As BorderStyle
        Public Shadows Property DropDownStyle As ComboBoxStyle
            Get
                Return CType(MyBase.DropDownStyle, ComboBoxStyle)
            End Get
            Set(ByVal value As ComboBoxStyle)
                MyBase.DropDownStyle = CType(value, SWF.ComboBoxStyle)
            End Set
        End Property
    End Class

    Public Class CheckedListBox
        Inherits SWF.CheckedListBox
        Implements Control
        Public Property BorderColor As BorderColor
        ''' <summary>
        ''' This event hides the Windows Forms ItemCheck only by name. Code holding the control as a
        ''' System.Windows.Forms.CheckedListBox subscribes to the base event, which still fires,
        ''' just before this one.
        ''' </summary>
        Public Shadows Event ItemCheck(ByVal objSender As Object, ByVal objArgs As ItemCheckEventArgs)
        Public Shadows Property BorderStyle As BorderStyle
            Get
                Return CType(MyBase.BorderStyle, BorderStyle)
            End Get
            Set(ByVal value As BorderStyle)
                MyBase.BorderStyle = Borders.ToWinForms(value)
            End Set
        End Property
        Public Shadows Property SelectionMode As SelectionMode
            Get
                ' Reads back One (1) whatever was set, because the setter always stores One;
                ' MultiExtended (3) is never returned.
                Return CType(MyBase.SelectionMode, SelectionMode)
            End Get
            Set(ByVal value As SelectionMode)
                ' A checked list takes one selection at most in Windows Forms; checking is what counts.
                MyBase.SelectionMode = SWF.SelectionMode.One
            End Set
        End Property
        Protected Overrides Sub OnItemCheck(ByVal ice As SWF.ItemCheckEventArgs)
            MyBase.OnItemCheck(ice)
            RaiseEvent ItemCheck(Me, New ItemCheckEventArgs(ice))
        End Sub
    End Class

    Public Class ToolTip
        Inherits SWF.ToolTip
    End Class

    Public Class DataGridView
        Inherits SWF.DataGridView
        Implements Control
        ''' <summary>
        ''' CurrentPage, like the ListView's ItemsPerPage, is only kept: no paging happens, and
        ''' every row shows at once.
        ''' </summary>
        Public Property CurrentPage As Integer
    End Class

    Public Class DataGridViewRow
        Inherits SWF.DataGridViewRow
    End Class

    Public Class DataGridViewRowCollection
        Inherits SWF.DataGridViewRowCollection
        Public Sub New(ByVal grid As SWF.DataGridView)
            MyBase.New(grid)
        End Sub
    End Class

    Public Class DataGridViewTextBoxColumn
        Inherits SWF.DataGridViewTextBoxColumn
    End Class

    ''' <summary>
    ''' Stand-in for the VWG HTML box (a browser frame): it keeps the address or the HTML it is given
    ''' and shows the address; printing belongs to the browser and does nothing here.
    ''' </summary>
    Public Class HtmlBox
        Inherits SWF.Label
        Implements Control
        Public Property ContentType As String
        Public Property Expires As Integer
        Public Property Html As String
        Private mUrl As String
        Public Property Url As String
            Get
                Return mUrl
            End Get
            Set(ByVal value As String)
                mUrl = value
                Text = value
            End Set
        End Property
        Public Sub Print()
        End Sub
    End Class

    ''' <summary>
    ''' The VWG upload dialog: the user picks a file on this machine, FileName is its path and
    ''' File.OriginalFileName its name, then FileOk follows.
    ''' </summary>
    Public Class OpenFileDialog
        Inherits ComponentModel.Component
        Public Property FileName As String
        Public Property Title As String
        Public Property Filter As String
        Public Property Tag As Object
        Public ReadOnly Property File As New FicheiroEnviado(Me)
        Public Event FileOk(ByVal sender As Object, ByVal e As ComponentModel.CancelEventArgs)

        Public Function ShowDialog() As DialogResult
            ' Only Title reaches the Windows Forms picker; Filter is not passed on, so every file
            ' type is listed.
            Using dialogo As New SWF.OpenFileDialog With {.Title = Title}
                If dialogo.ShowDialog() <> SWF.DialogResult.OK Then Return DialogResult.Cancel
                EscolheFicheiro(dialogo.FileName)
            End Using
            Return DialogResult.OK
        End Function

        ''' <summary>Takes the file at this path as the one uploaded and raises FileOk.</summary>
        Public Sub EscolheFicheiro(ByVal caminho As String)
            FileName = caminho
            ' The CancelEventArgs is not checked after the event, so a handler that sets Cancel
            ' does not undo the choice. In Windows Forms, a cancelled FileOk keeps the dialog
            ' open.
            RaiseEvent FileOk(Me, New ComponentModel.CancelEventArgs())
        End Sub

        Public Class FicheiroEnviado
            Private ReadOnly dialogo As OpenFileDialog
            Public Sub New(ByVal dialogo As OpenFileDialog)
                Me.dialogo = dialogo
            End Sub
            Public ReadOnly Property OriginalFileName As String
                Get
                    Return IO.Path.GetFileName(dialogo.FileName)
                End Get
            End Property
        End Class
    End Class
#End Region

#Region "ListView"
    Public Class ColumnHeader
        Inherits SWF.ColumnHeader
        Public Property Image As Image
        Public Property Type As ListViewColumnType
        Public Property ContentAlign As ExtendedHorizontalAlignment
        Private larguraVisivel As Integer = -1
        Public Shadows Property TextAlign As HorizontalAlignment
            Get
                Return CType(MyBase.TextAlign, HorizontalAlignment)
            End Get
            Set(ByVal value As HorizontalAlignment)
                MyBase.TextAlign = CType(value, SWF.HorizontalAlignment)
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return larguraVisivel < 0
            End Get
            Set(ByVal value As Boolean)
                If value = Visible Then Return
                ' Windows Forms columns have no Visible, so hiding keeps the width and sets Width
                ' to 0. A 120-wide column reads Width 0 while hidden and gets 120 back when shown;
                ' larguraVisivel is -1 while the column shows.
                If value Then
                    Width = larguraVisivel
                    larguraVisivel = -1
                Else
                    larguraVisivel = Width
                    Width = 0
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A row. Created empty, its first sub-item is the first column, as in VWG; a sub-item can hold
    ''' a control, which the list places over that cell.
    ''' </summary>
    Public Class ListViewItem
        Inherits SWF.ListViewItem
        Private vazio As Boolean
        Friend Espacador As Boolean
        Private ReadOnly mSubItems As ListViewSubItemCollection

        Public Sub New()
            vazio = True
            mSubItems = New ListViewSubItemCollection(Me)
        End Sub
        Public Sub New(ByVal items As String())
            ' An empty array still gets one blank sub-item and vazio set, so New ListViewItem({})
            ' followed by Add("a") leaves one sub-item "a", not two.
            MyBase.New(If(items.Length = 0, New String() {""}, items))
            vazio = items.Length = 0
            mSubItems = New ListViewSubItemCollection(Me)
        End Sub
        Public Sub New(ByVal text As String)
            MyBase.New(text)
            mSubItems = New ListViewSubItemCollection(Me)
        End Sub

        ''' <summary>
        ''' Code holding the row as a System.Windows.Forms.ListViewItem reaches the base SubItems,
        ''' whose Add neither replaces the blank first cell nor places hosted controls.
        ''' </summary>
        Public Shadows ReadOnly Property SubItems As ListViewSubItemCollection
            Get
                Return mSubItems
            End Get
        End Property

        Public Sub Update()
            If ListView IsNot Nothing Then CType(ListView, ListView).Reposiciona()
        End Sub

        Public Class ListViewSubItemCollection
            Implements IEnumerable
            Private ReadOnly dono As ListViewItem
            Public Sub New(ByVal item As ListViewItem)
                Me.dono = item
            End Sub
            Private ReadOnly Property Base As SWF.ListViewItem.ListViewSubItemCollection
                Get
                    Return CType(dono, SWF.ListViewItem).SubItems
                End Get
            End Property
            Public ReadOnly Property Count As Integer
                Get
                    Return Base.Count
                End Get
            End Property
            Default Public ReadOnly Property Item(ByVal index As Integer) As SWF.ListViewItem.ListViewSubItem
                Get
                    Return Base(index)
                End Get
            End Property
            Public Function Add(ByVal text As String) As SWF.ListViewItem.ListViewSubItem
                Return Coloca(New SWF.ListViewItem.ListViewSubItem(dono, text))
            End Function
            Public Function Add(ByVal control As SWF.Control) As SWF.ListViewItem.ListViewSubItem
                Dim sub_ As New ListViewSubControlItem(dono, control)
                Coloca(sub_)
                If dono.ListView IsNot Nothing Then CType(dono.ListView, ListView).Reposiciona()
                Return sub_
            End Function
            Public Sub AddRange(ByVal texts As String())
                For Each t As String In texts
                    Add(t)
                Next
            End Sub
            Private Function Coloca(ByVal sub_ As SWF.ListViewItem.ListViewSubItem) As SWF.ListViewItem.ListViewSubItem
                If dono.vazio Then
                    Base(0) = sub_
                    dono.vazio = False
                Else
                    Base.Add(sub_)
                End If
                Return sub_
            End Function
            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return Base.GetEnumerator()
            End Function
        End Class

        ''' <summary>A cell that holds a control; its text follows the control's text.</summary>
        Public Class ListViewSubControlItem
            Inherits SWF.ListViewItem.ListViewSubItem
            Public ReadOnly Property Control As SWF.Control
            Public Sub New(ByVal owner As SWF.ListViewItem, ByVal control As SWF.Control)
                MyBase.New(owner, control.Text)
                Me.Control = control
                AddHandler control.TextChanged, Sub() Text = control.Text
            End Sub
        End Class
    End Class

    ''' <summary>A row with a panel beneath it, shown while the panel control is Visible.</summary>
    Public Class ListViewPanelItem
        Inherits ListViewItem
        Public ReadOnly Property Panel As SWF.Control
        ''' <summary>Holds the panel beside the list and shows only the part of it over the rows shown.</summary>
        Friend ReadOnly Moldura As New SWF.Panel With {.Bounds = New Rectangle(-10, -10, 1, 1)}
        Public Sub New(ByVal panel As SWF.Control, ByVal text As String)
            MyBase.New(text)
            Me.Panel = panel
            Moldura.Controls.Add(panel)
        End Sub
    End Class

    ''' <summary>
    ''' A details list whose cells host controls and whose rows can open a panel beneath them (blank
    ''' rows make the room); clicking a row selects it.
    ''' </summary>
    Public Class ListView
        Inherits SWF.ListView
        Implements Control
        Public Property BorderColor As BorderColor
        Public Property BorderWidth As BorderWidth
        Public Property AutoGenerateColumns As Boolean
        Public Property DataMember As String
        Public Property ItemsPerPage As Integer
        Public Property CustomTemplate As String
        Public Property ID As Long = ControlIds.NextId()
        Private ReadOnly mItems As ListViewItemCollection
        Private aReposicionar As Boolean

        Public Sub New()
            View = SWF.View.Details
            FullRowSelect = True
            MultiSelect = False
            HideSelection = False
            ' Details rows are at least as high as the small images, so this one-pixel-wide list
            ' makes rows 22 pixels high. Reposiciona reads that height to count blank rows and
            ' returns early once the list is gone.
            SmallImageList = New SWF.ImageList With {.ImageSize = New Size(1, 22)}
            mItems = New ListViewItemCollection(Me)
            ' Mono's list scrolls with its own scroll bars: hosted controls and panels follow them.
            For Each nome As String In {"h_scroll", "v_scroll"}
                ' These fields exist only in Mono's ListView. Elsewhere GetField gives Nothing,
                ' the ?. yields Nothing and no handler is added.
                Dim barra = TryCast(GetType(SWF.ListView).GetField(nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Me), SWF.ScrollBar)
                If barra IsNot Nothing Then AddHandler barra.ValueChanged, Sub() Reposiciona()
            Next
        End Sub

        Public Shadows Property BorderStyle As BorderStyle
            Get
                Return CType(MyBase.BorderStyle, BorderStyle)
            End Get
            Set(ByVal value As BorderStyle)
                MyBase.BorderStyle = Borders.ToWinForms(value)
            End Set
        End Property

        Public Shadows ReadOnly Property Items As ListViewItemCollection
            Get
                Return mItems
            End Get
        End Property

        Public Property SelectedItem As ListViewItem
            Get
                If SelectedItems.Count = 0 Then Return Nothing
                Return CType(SelectedItems(0), ListViewItem)
            End Get
            Set(ByVal value As ListViewItem)
                For Each i As SWF.ListViewItem In SelectedItems.Cast(Of SWF.ListViewItem).ToList
                    i.Selected = False
                Next
                If value IsNot Nothing Then value.Selected = True
            End Set
        End Property

        Public ReadOnly Property SelectedIndex As Integer
            Get
                If SelectedItem Is Nothing Then Return -1
                ' The index counts only the program's rows, so blank rows under open panels do not
                ' shift it. A clicked blank row is selected but gives -1.
                Return mItems.IndexOf(SelectedItem)
            End Get
        End Property

        ''' <summary>Where the panels are laid over the list: its parent, beside it, so the list's drawing leaves them alone.</summary>
        Private ReadOnly Property Anfitriao As SWF.Control
            Get
                Return If(Parent, Me)
            End Get
        End Property

        ''' <summary>Places every hosted control over its cell and every open panel under its row.</summary>
        Friend Sub Reposiciona()
            ' aReposicionar stops re-entry: setting a panel's bounds below can raise its
            ' SizeChanged, whose handler calls back here.
            If aReposicionar OrElse IsDisposed OrElse SmallImageList Is Nothing Then Return
            aReposicionar = True
            Try
                BeginUpdate()
                For Each espaco In MyBase.Items.Cast(Of SWF.ListViewItem).Where(Function(i) TypeOf i Is ListViewItem AndAlso CType(i, ListViewItem).Espacador).ToList
                    MyBase.Items.Remove(espaco)
                Next
                Dim altura As Integer = SmallImageList.ImageSize.Height
                For Each painel As ListViewPanelItem In mItems.OfType(Of ListViewPanelItem).ToList
                    If painel.Moldura.Parent IsNot Anfitriao Then Anfitriao.Controls.Add(painel.Moldura)
                    If Not painel.Panel.Visible Then Continue For
                    ' One blank row per row height, rounded up. A 50-pixel panel with 22-pixel
                    ' rows takes Ceiling(2.27) = 3 rows, and a panel of height 0 still takes 1.
                    Dim linhas As Integer = Math.Max(1, CInt(Math.Ceiling(painel.Panel.Height / altura)))
                    For n As Integer = 1 To linhas
                        MyBase.Items.Insert(MyBase.Items.IndexOf(painel) + 1, New ListViewItem() With {.Espacador = True})
                    Next
                Next
                EndUpdate()
                ' The rows shown lie between the header (the top of the first row shown) and the bottom.
                Dim vista As New Rectangle(0, If(TopItem Is Nothing, 0, TopItem.Bounds.Top), ClientSize.Width, ClientSize.Height)
                ' With the first shown row at 24 and a client height of 200, the view runs from 24
                ' to 200 and is 176 high.
                vista.Height -= vista.Top
                For Each item As ListViewItem In mItems
                    Dim x As Integer = item.Bounds.Left
                    For c As Integer = 0 To Columns.Count - 1
                        Dim largura As Integer = Columns(c).Width
                        If c < item.SubItems.Count AndAlso TypeOf item.SubItems(c) Is ListViewItem.ListViewSubControlItem Then
                            Dim ctl As SWF.Control = CType(item.SubItems(c), ListViewItem.ListViewSubControlItem).Control
                            If ctl.Parent IsNot Me Then Controls.Add(ctl)
                            ' A hosted control shows only when its column has width, its cell's
                            ' top-left is in the view and the whole row is above the bottom.
                            ' Half-shown rows and rows under the header hide theirs.
                            ctl.Visible = largura > 0 AndAlso vista.Contains(New Point(x + 1, item.Bounds.Top + 1)) AndAlso item.Bounds.Bottom <= vista.Bottom
                            ctl.Bounds = New Rectangle(x + 1, item.Bounds.Top + 1, Math.Max(largura - 2, 0), item.Bounds.Height - 2)
                        End If
                        x += largura
                    Next
                    Dim comPainel = TryCast(item, ListViewPanelItem)
                    If comPainel Is Nothing Then Continue For
                    ' The panel sits directly under its row, over the blank rows made for it. It
                    ' runs from 12 pixels right of the row's left edge to 2 pixels short of the
                    ' client width.
                    Dim area As New Rectangle(item.Bounds.Left + 12, item.Bounds.Bottom, ClientSize.Width - 14 - item.Bounds.Left, comPainel.Panel.Height)
                    Dim visivel As Rectangle = If(comPainel.Panel.Visible, Rectangle.Intersect(area, vista), Rectangle.Empty)
                    ' visivel is in the list's coordinates; going through the screen turns it into
                    ' a point in the parent, where the frame lives.
                    Dim canto As Point = If(Anfitriao Is Me, visivel.Location, Anfitriao.PointToClient(PointToScreen(visivel.Location)))
                    ' Closed or out of view, the frame stays shown but as one pixel out of sight (X unmaps empty windows).
                    comPainel.Moldura.Bounds = If(visivel.IsEmpty, New Rectangle(-10, -10, 1, 1), New Rectangle(canto, visivel.Size))
                    ' Inside its frame, the panel is shifted by the part that is clipped. If its
                    ' area starts at 100 and the view begins at 120, it sits at -20 and its top 20
                    ' pixels stay out of sight.
                    comPainel.Panel.Bounds = New Rectangle(area.Left - visivel.Left, area.Top - visivel.Top, area.Width, area.Height)
                    comPainel.Moldura.BringToFront()
                Next
            Finally
                aReposicionar = False
            End Try
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            Reposiciona()
        End Sub
        Protected Overrides Sub OnColumnWidthChanged(ByVal e As SWF.ColumnWidthChangedEventArgs)
            MyBase.OnColumnWidthChanged(e)
            Reposiciona()
        End Sub

        ''' <summary>The rows the program added, without the blank rows that make room for panels.</summary>
        Public Class ListViewItemCollection
            Implements IEnumerable
            Private ReadOnly lista As ListView
            Public Sub New(ByVal lista As ListView)
                Me.lista = lista
            End Sub
            Private ReadOnly Property Reais As List(Of ListViewItem)
                Get
                    ' Only rows of this ListViewItem type that are not blank count, so a row added
                    ' through the Windows Forms Items is left out of Count and the indices.
                    Return CType(lista, SWF.ListView).Items.OfType(Of ListViewItem).Where(Function(i) Not i.Espacador).ToList
                End Get
            End Property
            Public ReadOnly Property Count As Integer
                Get
                    Return Reais.Count
                End Get
            End Property
            Default Public ReadOnly Property Item(ByVal index As Integer) As ListViewItem
                Get
                    Return Reais(index)
                End Get
            End Property
            Public Function IndexOf(ByVal item As ListViewItem) As Integer
                Return Reais.IndexOf(item)
            End Function
            Public Function Add(ByVal item As ListViewItem) As ListViewItem
                CType(lista, SWF.ListView).Items.Add(item)
                lista.Reposiciona()
                Return item
            End Function
            Public Function Add(ByVal panel As SWF.Control, ByVal text As String) As ListViewItem
                Dim item As New ListViewPanelItem(panel, text)
                AddHandler panel.VisibleChanged, Sub() lista.Reposiciona()
                AddHandler panel.SizeChanged, Sub() lista.Reposiciona()
                Return Add(item)
            End Function
            Public Sub Insert(ByVal index As Integer, ByVal item As ListViewItem)
                ' Program indices skip blank rows, so index 2 becomes the position of the third
                ' real row among all rows. An index at or past Count appends.
                Dim antes As Integer = If(index < Count, CType(lista, SWF.ListView).Items.IndexOf(Reais(index)), CType(lista, SWF.ListView).Items.Count)
                CType(lista, SWF.ListView).Items.Insert(antes, item)
                lista.Reposiciona()
            End Sub
            Public Sub RemoveAt(ByVal index As Integer)
                Remove(Reais(index))
            End Sub
            Public Sub Remove(ByVal item As ListViewItem)
                CType(lista, SWF.ListView).Items.Remove(item)
                Tira(item)
                lista.Reposiciona()
            End Sub
            Public Sub Clear()
                Dim linhas As List(Of ListViewItem) = Reais
                CType(lista, SWF.ListView).Items.Clear()
                For Each linha As ListViewItem In linhas
                    Tira(linha)
                Next
            End Sub
            ''' <summary>
            ''' Takes a row's controls and frame off the screen once the row has left the list (taking the
            ''' frame out hides its panel, whose handler repositions the rows still listed).
            ''' </summary>
            Private Sub Tira(ByVal item As ListViewItem)
                For Each s In item.SubItems.OfType(Of ListViewItem.ListViewSubControlItem)
                    lista.Controls.Remove(s.Control)
                Next
                Dim comPainel = TryCast(item, ListViewPanelItem)
                If comPainel IsNot Nothing AndAlso comPainel.Moldura.Parent IsNot Nothing Then comPainel.Moldura.Parent.Controls.Remove(comPainel.Moldura)
            End Sub
            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return Reais.GetEnumerator()
            End Function
        End Class
    End Class
#End Region

    Friend Module Borders
        Function ToWinForms(ByVal value As BorderStyle) As SWF.BorderStyle
            ' Windows Forms has only three border styles, so several VWG styles collapse into one.
            ' Groove and Inset become Fixed3D (2), which the shadowed getters read back as Solid.
            ' Dashed, Solid, FixedDashDotDot and BottomOnly become FixedSingle, so the style read
            ' back is not always the style that was set.
            Select Case value
                Case BorderStyle.None : Return SWF.BorderStyle.None
                Case BorderStyle.Groove, BorderStyle.Inset : Return SWF.BorderStyle.Fixed3D
                Case Else : Return SWF.BorderStyle.FixedSingle
            End Select
        End Function
    End Module

    Friend Module ControlIds
        Private ultimo As Long
        Function NextId() As Long
            ultimo += 1
            Return ultimo
        End Function
    End Module

End Namespace
