' Stand-in for the ExcelDataReader 2 API that the import calls (namespace Excel), handing on to the
' served ExcelDataReader 3; AsDataSet is built here from the reader, one table a worksheet.
Namespace Excel

    ''' <summary>
    ''' Only IsFirstRowAsColumnNames, AsDataSet and Close are offered here, while the
    ''' ExcelDataReader 2 interface also has members such as IsValid, ExceptionMessage and an
    ''' AsDataSet overload that takes an argument.
    ''' </summary>
    Public Interface IExcelDataReader
        Property IsFirstRowAsColumnNames As Boolean
        Function AsDataSet() As DataSet
        Sub Close()
    End Interface

    Public Class ExcelReaderFactory
        Public Shared Function CreateOpenXmlReader(ByVal stream As IO.Stream) As IExcelDataReader
            Return New Leitor(ExcelDataReader.ExcelReaderFactory.CreateOpenXmlReader(stream))
        End Function
        Public Shared Function CreateBinaryReader(ByVal stream As IO.Stream) As IExcelDataReader
            Return New Leitor(ExcelDataReader.ExcelReaderFactory.CreateBinaryReader(stream))
        End Function
    End Class

    Friend Class Leitor
        Implements IExcelDataReader
        Private ReadOnly leitor As ExcelDataReader.IExcelDataReader
        Public Property IsFirstRowAsColumnNames As Boolean Implements IExcelDataReader.IsFirstRowAsColumnNames

        Public Sub New(ByVal leitor As ExcelDataReader.IExcelDataReader)
            Me.leitor = leitor
        End Sub

        Public Function AsDataSet() As DataSet Implements IExcelDataReader.AsDataSet
            Dim ds As New DataSet
            Do
                Dim dt As DataTable = ds.Tables.Add(leitor.Name)
                Dim primeira As Boolean = True
                While leitor.Read()
                    If primeira Then
                        For i As Integer = 0 To leitor.FieldCount - 1
                            Dim nome As String = If(IsFirstRowAsColumnNames, Convert.ToString(leitor.GetValue(i)), "")
                            If nome = "" OrElse dt.Columns.Contains(nome) Then nome = "Column" & i
                            dt.Columns.Add(nome, GetType(Object))
                        Next
                    End If
                    If Not (primeira And IsFirstRowAsColumnNames) Then
                        Dim valores(leitor.FieldCount - 1) As Object
                        For i As Integer = 0 To leitor.FieldCount - 1
                            valores(i) = If(leitor.GetValue(i), DBNull.Value)
                        Next
                        dt.Rows.Add(valores)
                    End If
                    primeira = False
                End While
            Loop While leitor.NextResult()
            Return ds
        End Function

        Public Sub Close() Implements IExcelDataReader.Close
            leitor.Close()
        End Sub
    End Class

End Namespace
