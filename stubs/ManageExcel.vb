' Stand-in for ManageExcel.PretyXLS, the maker's helper that lays out an Excel sheet: a single sheet
' of styled rows written by the served NPOI as a real .xls.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace ManageExcel

    Public Class PretyXLS
        Private ReadOnly livro As New HSSFWorkbook
        Private folha As ISheet
        Private linha As Integer
        Private ReadOnly estilos As New Dictionary(Of String, ICellStyle)

        Public Class Cell
            Public ReadOnly Property Texto As String
            Public ReadOnly Property Colunas As Integer
            Public ReadOnly Property Cor As Short
            Public ReadOnly Property Alinhamento As HorizontalAlignment
            ''' <param name="colunas">How many columns the cell spans.</param>
            ''' <param name="cor">The NPOI colour index of the text (64 is automatic).</param>
            Public Sub New(ByVal texto As String, ByVal colunas As Integer, ByVal cor As Short, ByVal alinhamento As HorizontalAlignment)
                Me.Texto = texto
                Me.Colunas = colunas
                Me.Cor = cor
                Me.Alinhamento = alinhamento
            End Sub
        End Class

        Public Sub CreatSingleShet(ByVal nome As String)
            folha = livro.CreateSheet(nome)
            linha = 0
        End Sub

        ''' <summary>Writes the cells as the next row, in a font of this height, from this column on.</summary>
        Public Sub AddRow(ByVal celulas As Cell(), ByVal alturaFonte As Short, ByVal primeiraColuna As Integer)
            Dim r As IRow = folha.CreateRow(linha)
            Dim coluna As Integer = primeiraColuna
            For Each c As Cell In celulas
                Dim chave As String = alturaFonte & "#" & c.Cor & "#" & c.Alinhamento
                If Not estilos.ContainsKey(chave) Then
                    Dim fonte As IFont = livro.CreateFont()
                    fonte.FontHeightInPoints = alturaFonte
                    fonte.Color = c.Cor
                    estilos(chave) = livro.CreateCellStyle()
                    estilos(chave).SetFont(fonte)
                    estilos(chave).Alignment = c.Alinhamento
                End If
                Dim estilo As ICellStyle = estilos(chave)
                Dim celula As ICell = r.CreateCell(coluna)
                celula.SetCellValue(c.Texto)
                celula.CellStyle = estilo
                coluna += Math.Max(c.Colunas, 1)
            Next
            linha += 1
        End Sub

        Public Sub SetColumnSize(ByVal coluna As Integer, ByVal largura As Integer)
            folha.SetColumnWidth(coluna, largura)
        End Sub

        Public Function AsByteArray() As Byte()
            Using m As New IO.MemoryStream
                livro.Write(m)
                Return m.ToArray()
            End Using
        End Function
    End Class

End Namespace
