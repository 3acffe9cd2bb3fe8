Imports SWF = System.Windows.Forms
Imports G = Gizmox.WebGUI.Forms

''' <summary>Import, export, the error report and the Movimentos tab, from the program's start.</summary>
Public Class ImportarExportarTests
    Implements IDisposable

    ''' <summary>
    ''' Reads the database straight through the business class, so the assertions check what the
    ''' windows saved and not what they show.
    ''' </summary>
    Private ReadOnly s As New ManuaisGeral
    ''' <summary>
    ''' VB runs field initialisers before the constructor body, so both schools are looked up before
    ''' BaseLimpa truncates. The school table is not among the truncated ones, so this order is
    ''' harmless. Escola's First throws if no school has exactly this name.
    ''' </summary>
    Private ReadOnly escolaA As Integer = Escola("Escola Básica n.º 1")
    Private ReadOnly escolaB As Integer = Escola("Escola Secundária")
    ''' <summary>
    ''' Each test must set this through Abre before calling Importa, which clicks the import button
    ''' on it.
    ''' </summary>
    Private tab As TabManuaisEscolares

    ''' <summary>
    ''' xUnit builds a new instance for every Fact, so every test starts from emptied tables with
    ''' the single "Novo" state.
    ''' </summary>
    Public Sub New()
        BaseLimpa()
    End Sub

    ''' <summary>
    ''' Closing every open window matters because Janela returns the newest window of a type. A
    ''' window left over from an earlier test would otherwise be found instead of the one just
    ''' opened.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        FechaJanelas()
    End Sub

    ''' <summary>Opens the import window, picks the file with the button of its type and returns the window.</summary>
    Private Function Importa(ByVal ficheiro As String, ByVal botao As String, Optional ByVal profissional As Boolean = False) As JImportarManuais
        ' The import window is looked up as the newest JImportarManuais, so a window left from an
        ' earlier import in the same test does not get in the way.
        Controlo(Of SWF.Button)(tab, "btImportarMan").PerformClick()
        Dim imp As JImportarManuais = Janela(Of JImportarManuais)()
        ' The layout radio is set before the file is chosen, so the import that the choice
        ' triggers reads the file as regular or professional.
        Controlo(Of SWF.RadioButton)(imp, If(profissional, "rdProfissional", "rdRegular")).Checked = True
        ' OpenFileDialog1 is not public, so reflection reads it. It is given the Tag of the button
        ' that a user would have pressed (btImportar for CSV, btImportarExcel for Excel), and
        ' EscolheFicheiro then delivers the path as a real choice would.
        Dim dialogo = CType(GetType(JImportarManuais).GetProperty("OpenFileDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(imp), G.OpenFileDialog)
        dialogo.Tag = Controlo(Of SWF.Button)(imp, botao).Tag
        dialogo.EscolheFicheiro(ficheiro)
        Return imp
    End Function

    ''' <summary>
    ''' Inside this class the name Linhas finds this member first and hides the module's SQL helper
    ''' of the same name. That is why the Log query further down has to write Base.Linhas.
    ''' </summary>
    Private Shared Function Linhas(ByVal imp As JImportarManuais) As List(Of G.ListViewItem)
        Return Controlo(Of G.ListView)(imp, "LV_Manuais").Items.Cast(Of G.ListViewItem).ToList
    End Function

    ''' <summary>
    ''' The same file names are reused by every test and overwritten each time. CreateDirectory does
    ''' nothing when the folder already exists.
    ''' </summary>
    Private Shared Function Temporario(ByVal nome As String) As String
        Dim pasta As String = IO.Path.Combine(IO.Path.GetTempPath(), "manuais-testes")
        IO.Directory.CreateDirectory(pasta)
        Return IO.Path.Combine(pasta, nome)
    End Function

    <Fact>
    Public Sub ImportaCsvMarcaErrosGravaParaDuasEscolasEImprimeErros()
        Dim csv As String = Temporario("manuais.csv")
        ' Three semicolon-separated rows follow the file's column order of year, title, ISBN,
        ' author, publisher and price. They are written as UTF-8 because the year texts and the
        ' price hold "º" and "€", and they cover a good row, an unknown year 13 and a price of
        ' "abc".
        IO.File.WriteAllText(csv, "7.º Ano - Português;Alfa;111;Ana;Porto;12.50 €" & vbLf &
                                  "13.º Ano - Física;Gama;333;Rui;Areal;9" & vbLf &
                                  "8º Ano - Inglês;Beta;222;Rui;Areal;abc" & vbLf, Text.Encoding.UTF8)
        tab = Abre()
        Dim imp As JImportarManuais = Importa(csv, "btImportar")
        ' The import let go of the file.
        IO.File.Open(csv, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None).Close()
        Dim lidas = Linhas(imp)
        ' Column 4 of the list holds the title, and all three rows are listed in file order, the
        ' faulty ones included.
        Assert.Equal({"Alfa", "Gama", "Beta"}, lidas.Select(Function(i) i.SubItems(4).Text))
        ' "12.50 €" is shown as "12,50" under the pt-PT culture that BaseLimpa sets. The euro sign
        ' is gone and the decimal point has become a comma.
        Assert.Equal("12,50", lidas(0).SubItems(7).Text)
        ' Year 13 is unknown, and Beta's price is not a number: both rows are red.
        Assert.Equal(Drawing.Color.Red, lidas(1).BackColor)
        Assert.Equal(Drawing.Color.Red, lidas(2).BackColor)

        ' The error popup, whose print sends a PDF of the errors.
        Dim erros As JErrosProgressBar = Janela(Of JErrosProgressBar)()
        ' Each faulty row gets its own message in the newest error window, naming the title and
        ' the bad value.
        Assert.Contains("O Manual 'Beta', tem preço abc inválido", Controlo(Of SWF.TextBox)(erros, "txtErros").Text)
        Assert.Contains("O Manual 'Gama', o ano escolar 13 não é válido", Controlo(Of SWF.TextBox)(erros, "txtErros").Text)
        Controlo(Of SWF.Button)(erros, "BtImprimir").PerformClick()
        ' The print writes Erros.pdf into the host's downloads folder. Its first four bytes must
        ' be the PDF signature "%PDF".
        Dim pdf As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(InovarMais.Core.Web.Anfitriao.PastaDownloads, "Erros.pdf"))
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(pdf, 0, 4))

        ' Tick all (the red row stays out), two schools, save.
        Clica(Controlo(Of SWF.CheckBox)(imp, "chkSeleccionar"))
        ' Index 0 and 1 are the first two schools in the list. With the one valid row this should
        ' give one record per school.
        Dim escolas As SWF.CheckedListBox = Controlo(Of SWF.CheckedListBox)(imp, "chkLstEscolas")
        escolas.SetItemChecked(0, True)
        escolas.SetItemChecked(1, True)
        Controlo(Of SWF.Button)(imp, "btGravar").PerformClick()
        ' Saving asks a yes-or-no question, and the records are written only after the Yes.
        Responde(True)

        Dim gravados = s.GetManuaisEscolares(New List(Of Integer))
        ' Two is one valid row times two schools, and Gama and Beta were left out as red rows.
        Assert.Equal(2, gravados.Count)
        Assert.Equal(12.5, gravados.First(Function(x) x.ISBN = "111").Preco)
        Assert.Empty(gravados.Where(Function(x) x.ISBN <> "111"))
        ' The log keeps the bare file name, without the temp folder, and the exact bytes of the
        ' imported file.
        Dim log As DataRow = Base.Linhas("SELECT * FROM Log").Rows(0)
        Assert.Equal("manuais.csv", log("NomeFicheiro"))
        Assert.Equal(IO.File.ReadAllBytes(csv), log("Ficheiro"))
        ' The two saved records appear as a single row of the tab's list, one group for the one
        ' textbook.
        Assert.Equal(1, Controlo(Of G.ListView)(tab, "LV_ManuaisEsc").Items.Count)
    End Sub

    <Fact>
    Public Sub ImportaExcelNosDoisFormatosERecusaOutroTipo()
        tab = Abre()
        ' Only the extension is at stake here: a .txt chosen through the Excel button is refused
        ' with a message box.
        Dim imp As JImportarManuais = Importa(Temporario("manuais.txt"), "btImportarExcel")
        Assert.Equal("São permitidos apenas Ficheiros do tipo Excel", Mensagem())
        ' The help window opens the guide beside the page the request came from.
        Controlo(Of SWF.Button)(imp, "btAjuda").PerformClick()
        ' The guide's address is built from the page the host was started with in BaseLimpa,
        ' followed by a "?v=" query.
        Assert.StartsWith("http://localhost/ManuaisEscolares/Manuais/ASE_manuais_escolares.pdf?v=", Controlo(Of G.HtmlBox)(Janela(Of JAjudaImportarManuais)(), "HtmlBox1").Url)

        ' The same sheet is written once as .xlsx and once as .xls, so both Excel readers go
        ' through the same assertions.
        For Each livro As NPOI.SS.UserModel.IWorkbook In {New NPOI.XSSF.UserModel.XSSFWorkbook(), New NPOI.HSSF.UserModel.HSSFWorkbook()}
            Dim folha = livro.CreateSheet("Manuais")
            ' Row 0 is a header and row 1 the only textbook. Every value, the price "12,5"
            ' included, is written as a text cell.
            Dim valores = {({"Ano", "Título", "ISBN", "Autores", "Editora", "Preço"}), ({"7.º Ano - Português", "Alfa", "111", "Ana", "Porto", "12,5"})}
            For l As Integer = 0 To 1
                Dim r = folha.CreateRow(l)
                For c As Integer = 0 To 5
                    r.CreateCell(c).SetCellValue(valores(l)(c))
                Next
            Next
            Dim ficheiro As String = Temporario("manuais." & If(TypeOf livro Is NPOI.XSSF.UserModel.XSSFWorkbook, "xlsx", "xls"))
            Using f = IO.File.Create(ficheiro)
                livro.Write(f)
            End Using
            ' imp is reassigned, but the earlier import window stays open. Janela still finds this
            ' one because it is the newest.
            imp = Importa(ficheiro, "btImportarExcel")
            ' Single proves that the header row was skipped and exactly one data row read.
            Assert.Equal("Alfa", Linhas(imp).Single().SubItems(4).Text)
            ' Column 2 shows the school year taken from "7.º Ano - Português" as "7".
            Assert.Equal("7", Linhas(imp).Single().SubItems(2).Text)
        Next

        ' The professional layout: subject first, three header rows skipped, three years per row.
        Dim prof As New NPOI.XSSF.UserModel.XSSFWorkbook()
        Dim folhaProf = prof.CreateSheet("Manuais")
        ' Rows 0 to 3 are filler, and row 4 holds one textbook whose first cell is the subject.
        For l As Integer = 0 To 4
            Dim r = folhaProf.CreateRow(l)
            Dim valores = If(l < 4, {"cabeçalho", "", "", "", "", "", ""}, {"Física", "x", "333", "Gama", "Areal", "Rui", "9"})
            For c As Integer = 0 To 6
                r.CreateCell(c).SetCellValue(valores(c))
            Next
        Next
        Dim caminho As String = Temporario("prof.xlsx")
        Using f = IO.File.Create(caminho)
            prof.Write(f)
        End Using
        ' The last argument picks rdProfissional instead of rdRegular.
        imp = Importa(caminho, "btImportarExcel", True)
        ' The one sheet row becomes three list rows, for years 10, 11 and 12.
        Assert.Equal({"10", "11", "12"}, Linhas(imp).Select(Function(i) i.SubItems(2).Text))
        ' The Manual kept in each row's Tag carries the professional flag.
        Assert.True(Linhas(imp).All(Function(i) CType(i.Tag, Manual).Profissional))
    End Sub

    <Fact>
    Public Sub ExportaComAsTresOpcoes()
        ' The DAL record is loaded by the saved textbook's IDManual and marked unavailable. This
        ' gives one unavailable textbook (Alfa at school A) against one available one (Beta at
        ' school B).
        Dim alfa As New InovarDal.DALIDENT.ManualEscolar(NovoManual("Alfa", "111", escolaA, 12.5).IDManual) With {.EstaDisponivel = False}
        alfa.Save()
        Dim m As Manual = NovoManual("Beta", "222", escolaB)
        ' An entry of 4 for Beta is the stock that the last export column must show.
        s.GravaRegistoEntradaSaidaManual(Date.Today, "Entrada", 4, m.ID_ManualEscolarAnoLetivo)
        tab = Abre()
        ' Each pass opens a new export window, picks an option and exports. The file Manuais.xls
        ' is overwritten each time and read back before the next pass.
        For Each opcao In {"rdTodos", "rdDisponiveis", "rdIndisponiveis"}
            Controlo(Of SWF.Button)(tab, "btExportar").PerformClick()
            Dim exp As JExportarManual = Janela(Of JExportarManual)()
            Controlo(Of SWF.RadioButton)(exp, opcao).Checked = True
            Controlo(Of SWF.Button)(exp, "BtExportar").PerformClick()
            Using f = IO.File.OpenRead(IO.Path.Combine(InovarMais.Core.Web.Anfitriao.PastaDownloads, "Manuais.xls"))
                Dim folha = New NPOI.HSSF.UserModel.HSSFWorkbook(f).GetSheetAt(0)
                ' LastCellNum is the last cell index plus one, so the header row has 13 columns.
                Assert.Equal(13, folha.GetRow(0).LastCellNum)
                ' LastRowNum is zero-based. Range(1, LastRowNum) therefore takes every row after
                ' the header: two rows give the range 1 to 2.
                Dim titulos = Enumerable.Range(1, folha.LastRowNum).Select(Function(i) folha.GetRow(i).GetCell(0).StringCellValue).ToList
                Select Case opcao
                    Case "rdTodos" : Assert.Equal({"Alfa", "Beta"}, titulos)
                    Case "rdDisponiveis"
                        Assert.Equal({"Beta"}, titulos)
                        ' Beta was saved with the default price 10 and year id 11, which shows as
                        ' year "7". The stock is the 4 entered above. StringCellValue throws on a
                        ' number cell in NPOI, so every cell, price and stock included, must be
                        ' written as text.
                        Assert.Equal({"Beta", "Editora", "222", "Português", "10", "Autor", "", "7", "Escola Secundária", "Sim", "Não", "Não", "4"},
                                     Enumerable.Range(0, 13).Select(Function(c) folha.GetRow(1).GetCell(c).StringCellValue))
                    Case Else : Assert.Equal({"Alfa"}, titulos)
                End Select
            End Using
        Next
    End Sub

    <Fact>
    Public Sub MovimentosPorGrupoManualEData()
        ' Alfa at two schools and Beta at one give two groups by ISBN.
        NovoManual("Alfa", "111", escolaA)
        Dim m As Manual = NovoManual("Alfa", "111", escolaB)
        Dim beta As Manual = NovoManual("Beta", "222", escolaB)
        ' Ids that differ: register rows 2 and 3 are of textbook-year record 2, lent to student 1.
        s.GravaRegistoEntradaSaidaManual(New Date(2026, 9, 1), "Entrada", 5, beta.ID_ManualEscolarAnoLetivo)
        s.GravaRegistoEntradaSaidaManual(New Date(2026, 9, 1), "Entrada", 10, m.ID_ManualEscolarAnoLetivo)
        ' For Alfa at school B: 10 come in on 1 September and 2 go out on 3 September.
        s.GravaRegistoEntradaSaidaManual(New Date(2026, 9, 3), "Saida", 2, m.ID_ManualEscolarAnoLetivo)
        Dim a As New InovarDal.DALIDENT.IdentAluno With {.Nome = "Ana Silva"}
        a.Save()
        Dim c As New InovarDal.DALSASE.Candidatura With {.Fk_Aluno = a.Pk_IdentAluno, .AnoLectivo = 2026}
        c.Save()
        ' A loan on 2 September of Alfa at school B, in the "Novo" state, to the student's 2026
        ' application. It counts as one more book going out.
        s.SaveManuaisAlunos(New List(Of ManuaisAlunos) From {New ManuaisAlunos(0, 0, New Date(2026, 9, 2), m, "7A", s.TentaEncontrarEstadoNovo(), 0, False, New Date(1900, 1, 1), c.Pk_Candidatura, m.ID_ManualEscolarAnoLetivo, False)}, "t")
        tab = Abre()
        ' Index 1 switches the stock menu of the main window to the movements tab.
        Controlo(Of SWF.TabControl)(tab.FindForm(), "MenuManuaisStock").SelectedIndex = 1
        Dim mov As MovimentosStockManuais = Controlo(Of MovimentosStockManuais)(tab.FindForm(), "MovimentosStockManuais1")
        Dim grupos As G.ListView = Controlo(Of G.ListView)(mov, "LV_Manuais")
        ' Alfa's two schools make one group under ISBN 111.
        Assert.Equal({"111", "222"}, grupos.Items.Cast(Of G.ListViewItem).Select(Function(i) i.SubItems(1).Text))
        Assert.Equal("7", grupos.Items(0).SubItems(4).Text)

        grupos.Items(0).Selected = True
        Clica(grupos)
        Dim stock As G.ListView = Controlo(Of G.ListView)(mov, "LV_Stock")
        Assert.Equal(3, stock.Items.Count)
        ' The running stock per date: 10 after the entry, 9 after the loan and 7 after the 2 going
        ' out.
        Assert.Equal({"10", "9", "7"}, stock.Items.Cast(Of G.ListViewItem).Select(Function(i) i.SubItems(3).Text))
        Assert.Equal("10", Controlo(Of SWF.TextBox)(mov, "txtTotalEntrada").Text)
        ' The outgoing total of 3 is the 2 taken out plus the 1 lent.
        Assert.Equal("3", Controlo(Of SWF.TextBox)(mov, "txtTotalSaida").Text)
        Assert.Equal("7", Controlo(Of SWF.TextBox)(mov, "txtTotalStock").Text)

        ' A date's detail names the student.
        stock.Items(1).Selected = True
        Clica(stock)
        ' Row 1 is the loan's date. Its panel holds its own LV_Movimentos, and Controlo takes the
        ' one nearest to that panel.
        Dim detalhe As G.ListView = Controlo(Of G.ListView)(CType(stock.Items(1), G.ListViewPanelItem).Panel, "LV_Movimentos")
        Assert.Equal("Ana Silva", detalhe.Items(0).Text)

        ' The filter by title leaves one group; one textbook's movements through its panel.
        Controlo(Of SWF.TextBox)(mov, "txtManual").Text = "bet"
        Enter(Controlo(Of SWF.TextBox)(mov, "txtManual"))
        Assert.Equal({"222"}, grupos.Items.Cast(Of G.ListViewItem).Select(Function(i) i.SubItems(1).Text))
    End Sub
End Class
