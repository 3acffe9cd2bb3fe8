' Gathers stateless shared helpers for the forms: version and school-year text, empty-field
' defaults, quoting of text for chr()-concatenated literals, client-side TextBoxValidation
' factories, date-range checks, dialog launchers, and builders for SQL IN lists and integer
' ranges. The methods do not call one another, except that the validation factories all go through
' GenericValidator.
Option Explicit On

Imports Gizmox.WebGUI.Forms

Public Class Utils

    ''' <summary>
    ''' Counts every name declared by the enum type of e; only the type matters, not the value.
    ''' </summary>
    Friend Shared Function EnumItemCount(ByVal e As [Enum]) As Integer
        Return [Enum].GetNames(e.GetType).Length
    End Function
    ''' <summary>
    ''' Lets an assignment be used inside an expression, returning the value it just stored.
    ''' </summary>
    Friend Shared Function InlineAssignHelper(Of T)(ByRef assigned As T, ByVal value As T) As T
        assigned = value
        Return value
    End Function

    ''' <summary>
    ''' Pads Minor to three digits: (2, 5, True) gives "2.005", (2, 42, False) gives "2042" and (2,
    ''' 123, True) gives "2.123". A Minor of four or more digits matches no case and leaves the
    ''' minor part empty, so (3, 1234, True) gives "3.".
    ''' </summary>
    Public Shared Function ConstroiVersaoDoPrograma(ByVal Major As Integer, ByVal Minor As Integer, ByVal ComPonto As Boolean) As String
        Dim Versao As Integer
        Dim sMinor As String
        Versao = Major
        sMinor = ""
        Select Case Len(CStr(Minor)) - 1
            Case 0
                sMinor = "00" & Minor
            Case 1
                sMinor = "0" & Minor
            Case 2
                sMinor = Minor
        End Select

        Return Versao & If(ComPonto, ".", "") & sMinor
    End Function
    Friend Shared Function VerificaCamposDatasTexto(ByVal Valor As String) As String
        ' VB string equality treats Nothing as "", so both Nothing and "" become the empty date
        ' mask "  -  -".
        Return If(Valor = "", "  -  -", Valor)
    End Function
    Friend Shared Function VerificaCamposTextoNormal(ByVal Valor As String, Optional ByVal ColocarZero As Boolean = False) As String
        ' Empty or Nothing input becomes "0" only when ColocarZero is True; otherwise the input is
        ' returned unchanged, Nothing included.
        If Valor = "" Then
            If ColocarZero Then
                Return "0"
            End If
        End If
        Return Valor
    End Function
    Friend Shared Function VerificaCamposDecimaisDataGrid(ByVal Valor As String) As Boolean
        Dim NumereoReal As Double
        Return Double.TryParse(Valor, NumereoReal)
    End Function
    Friend Shared Function VerificaCamposInteirosDataGrid(ByVal Valor As String) As Boolean
        Dim NumereoInteiro As Integer
        Return Integer.TryParse(Valor, NumereoInteiro)
    End Function
    ' Substitui Aspas e Plicas
    Public Shared Function FazTexto(ByVal Txt As String) As String
        ' Builds text for a single-quoted literal joined with chr() calls, so O'Neil becomes O' +
        ' chr(39) + 'Neil. A space followed by a bare line feed collapses to one space, and CRLF
        ' becomes chr(13) + chr(10).
        Dim Text As String = Replace(Txt, "'", "' + chr(39) + '")
        Text = Replace(Text, """", "' + chr(34) + '")
        Text = Replace(Text, " " & vbLf, " ")
        Text = Replace(Text, vbCrLf, "' + chr(13) + chr(10) + '")
        Return Text
    End Function

#Region "Validation Formats"
    Public Shared Function PositiveDecimal() As TextBoxValidation

        Dim ErrorMessage = "Este campo espera um número decimal maior ou igual a zero."
        ' The comma is the decimal separator, so "3,5" passes and "3.5" fails.
        Return GenericValidator("^[0-9]+(,[0-9]+)?$", ErrorMessage, ",0-9")

    End Function

    Public Shared Function PositiveNegativeDecimal() As TextBoxValidation
        Dim ErrorMessage = "Este campo espera um número decimal."
        Return GenericValidator("^-?[0-9]+(,[0-9]+)?$", ErrorMessage, "-,0-9")
    End Function

    Public Shared Function PositiveInteger() As TextBoxValidation
        Dim ErrorMessage = "Este campo espera um número inteiro maior ou igual a zero."

        Return GenericValidator("^[0-9]+$", ErrorMessage, "0-9")
    End Function
    Public Shared Function PositiveIntegerComVazios() As TextBoxValidation
        Dim ErrorMessage = "Este campo espera um número inteiro maior ou igual a zero."

        ' Because the pattern ends in *, an empty field passes.
        Return GenericValidator("[0-9]*", ErrorMessage, "0-9")
    End Function
    Public Shared Function PositiveIntegerComVazios1A5() As TextBoxValidation
        Dim ErrorMessage = "Este campo espera um número inteiro entre 1 e 5."

        Return GenericValidator("[1-5]*", ErrorMessage, "1-5")
    End Function
    Public Shared Function PositiveIntegerComVazios1A20() As TextBoxValidation
        Dim ErrorMessage = "Este campo espera um número inteiro entre 1 e 20."

        ' Accepts 1 to 20 or an empty field; "0" and "21" fail.
        Return GenericValidator("([1-9]|1[0-9]|20)?", ErrorMessage, "0-9")
    End Function


    Public Shared Function NumeroBI() As TextBoxValidation
        Dim ErrorMessage = "Este campo espera um número com 7 ou 8 digitos."
        ' Accepts exactly 7 or 8 digits, so "1234567" passes and "123456" fails.
        Return GenericValidator("[0-9]{7,8}", ErrorMessage, ",0-9")
    End Function

    Private Shared Function GenericValidator(ByVal regex As String, ByVal errorMessage As String, ByVal allowedChars As String) As TextBoxValidation
        ' The pattern is wrapped in ^ and $ inside a JavaScript match on the field value, so it
        ' must match the whole text: "[0-9]*" becomes String(value).match(/^[0-9]*$/).
        ' allowedChars is passed to TextBoxValidation unchanged.
        Dim condition = String.Format("String(value).match(/^{0}$/)", regex)

        Return New TextBoxValidation(condition, errorMessage, allowedChars)
    End Function
    Private Shared Function GenericValidator(ByVal regex As String, ByVal errorMessage As String) As TextBoxValidation
        Return GenericValidator(regex, errorMessage, "")
    End Function
#End Region

#Region "Input Validations"

    ''' <summary>
    ''' Both limits are inclusive. If LimiteInferior is after LimiteSuperior, every date fails.
    ''' </summary>
    Public Shared Function VerificaDataEntreLimites(ByVal Data As DateTime, ByVal LimiteInferior As DateTime, ByVal LimiteSuperior As DateTime, ByVal MostraMensagem As Boolean) As Boolean
        If Not (DateTime.Compare(Data, LimiteInferior) >= 0 AndAlso DateTime.Compare(Data, LimiteSuperior) <= 0) Then
            If MostraMensagem Then
                MessageBox.Show("Data inválida.", "Validação de Campos",
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        Else
            Return True
        End If
    End Function


#End Region


    ''' <summary>
    ''' Appends characters three and four of Ano + 1, so 1234 gives "1234/35".
    ''' </summary>
    Public Shared Function DaAnoLectivoTexto(ByVal Ano As Integer) As String
        Return Ano & "/" & Mid(CStr(Ano + 1), 3, 2)
    End Function

    Public Shared Sub MostraMessageBox(ByVal Mensagem As String, Optional ByVal Titulo As String = "AVISO")
        Dim Mensagem_alerta As New MyOwnMessageBox
        Mensagem_alerta.TituloMensagem = Titulo
        Mensagem_alerta.ConteudoMensagem = Mensagem
        Mensagem_alerta.PopulateForm()
        Mensagem_alerta.ShowDialog()
    End Sub
    ''' <summary>
    ''' This only configures the dialog; the caller must hook its button events and call ShowDialog
    ''' itself.
    ''' </summary>
    Public Shared Function MostraSimNaoMessageBox(ByVal mensagem As String, Optional ByVal titulo As String = "AVISO", Optional ByVal mostraBotaoFechar As Boolean = False) As MyYesOrNoMessageBox
        Dim dialogo As New MyYesOrNoMessageBox
        dialogo.TituloMensagem = titulo
        dialogo.MostraBotaoFechar = mostraBotaoFechar
        dialogo.ConteudoMensagem = mensagem
        Return dialogo
    End Function
    Friend Shared Sub OpenPopupErrosProgressBar(ByVal Erros As String, Optional ByVal TituloJanela As String = "")
        Dim Janela As New JErrosProgressBar
        Janela.PopulateForm(Erros, TituloJanela)
        Janela.ShowDialog()
    End Sub


#Region "Build IN statements"
    ''' <summary>
    ''' An empty list with no toInclude yields "(-1)", so the IN clause is never empty. Given {3, 7}
    ''' and "12", the result is "(3, 7, 12)". toInclude is appended as raw text, and values is
    ''' enumerated twice.
    ''' </summary>
    Public Shared Function BuildIN(ByVal values As IEnumerable(Of Integer), Optional ByVal toInclude As String = "") As String
        If values.Count = 0 AndAlso toInclude = "" Then Return "(-1)"

        Dim clause As String = String.Join(", ", values)
        If toInclude <> "" Then clause = clause & If(clause = "", "", ", ") & toInclude

        Return "(" & clause & ")"
    End Function
    ''' <summary>
    ''' Doubles each apostrophe and turns Nothing into '', so {"a", "O'Neil"} gives "('a',
    ''' 'O''Neil')". Substring(2) drops the leading ", ", and an empty input yields "('')".
    ''' </summary>
    Public Shared Function BuildIN(ByVal values As IEnumerable(Of String)) As String
        If values.Count = 0 Then Return "('')"

        Dim clause As String = ""
        For Each s As String In values
            clause = clause & ", '" & If(s, "").Replace("'", "''") & "'"
        Next

        Return "(" & clause.Substring(2) & ")"
    End Function
#End Region

    ''' <summary>
    ''' Builds an inclusive range stepping toward y: (5, 2) gives 5, 4, 3, 2 and (3, 3) gives 3.
    ''' </summary>
    Public Shared Function ForXtoY(ByVal x As Integer, ByVal y As Integer) As List(Of Integer)
        Dim ret As New List(Of Integer)
        Dim bottom As Integer = x
        Dim top As Integer = y
        Dim inc As Integer = If(x > y, -1, +1)

        For i As Integer = bottom To top Step inc
            ret.Add(i)
        Next

        Return ret
    End Function

    ''' <summary>
    ''' Produces the same range as ForXtoY, as strings.
    ''' </summary>
    Public Shared Function ForXtoY_String(ByVal x As Integer, ByVal y As Integer) As List(Of String)
        Dim ret As New List(Of String)
        Dim bottom As Integer = x
        Dim top As Integer = y
        Dim inc As Integer = If(x > y, -1, +1)

        For i As Integer = bottom To top Step inc
            ret.Add(i.ToString)
        Next

        Return ret
    End Function
End Class
