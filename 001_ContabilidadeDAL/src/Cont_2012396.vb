''' <summary>
''' Update step 2012.396: creates the M_LancamentoPOCDadosExtraDummy staging table keyed by
''' PK_LancamentoPOCDadosExtra.
''' </summary>
Friend Class Cont_2012396 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.396"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Each key is a column name and each value is its SQL type text; Dictionary.Add throws
        ' ArgumentException on a repeated key, so every column name here must be unique.
        Dim Campos As New Dictionary(Of String, String)

        Campos.Add("Ano", "int")
        Campos.Add("FK_Escola", "int")
        Campos.Add("NumeroLancamentoPOC", "int")
        Campos.Add("NumeroCabimento", "int")
        Campos.Add("DataCabimento", "datetime")
        Campos.Add("NumeroAutorizacao", "int")
        Campos.Add("DataAutorizacao", "datetime")
        Campos.Add("NumeroCompromisso", "int")
        Campos.Add("DataCompromisso", "datetime")
        Campos.Add("NumAlteracaoOrcamental", "int")
        Campos.Add("NExp", "varchar(50)")
        Campos.Add("NCab", "varchar(50)")
        Campos.Add("NComp", "varchar(50)")
        Campos.Add("NProc", "varchar(50)")
        ' MntDoc and ValorRDF use float, an approximate binary type, so amounts stored in these
        ' columns are not held as exact decimals.
        Campos.Add("MntDoc", "float")
        Campos.Add("NFat", "varchar(50)")
        ' DataFatura is stored as text, unlike DataCabimento, DataAutorizacao and DataCompromisso,
        ' which are datetime.
        Campos.Add("DataFatura", "varchar(50)")
        Campos.Add("NIFFornecedor", "varchar(50)")
        Campos.Add("NacionalidadeFornecedor", "varchar(50)")
        Campos.Add("ValorRDF", "float")



        ' Unlike step 2012.393, no DeletedOn or DeletedBy columns are dropped afterwards.
        CriaTabela("M_LancamentoPOCDadosExtraDummy", Campos, "PK_LancamentoPOCDadosExtra")

    End Sub

    ''' <summary>
    ''' The returned text must match the step number in the class summary and in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.396"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #4/2/2019 4:15 PM#
        End Get
    End Property

    ''' <summary>
    ''' The interface entry point passes the same school key straight to the inherited MotherRun and
    ''' adds no logic of its own.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
