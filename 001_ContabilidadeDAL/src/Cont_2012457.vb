' Schema step for the accounting database. ChildRun creates three tables for the bank
' reconciliation export: a header keyed by school, year, month and a grouping code, then a log
' table and a line table that both carry Fk_ExpIGEEFE_RecBancaria. It then adds DescricaoBanco and
' ComissoesBanco to R_Deposito and fills DescricaoBanco from the start of each deposit's
' Descricao. One dictionary is reused for all three table definitions, and Run hands control to
' the inherited MotherRun.
Imports MilaLia.Core

Friend Class Cont_2012457
    Inherits AtualizacaoHelper
    Implements IUpdateBD

#Region "Constantes"

    Private _LogVersao As String = "Atualizacao 2012.457"

#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim dic As New Dictionary(Of String, String)

        dic.Add("FK_Escola", "INT")
        dic.Add("Ano", "INT")
        dic.Add("Mes", "INT")
        dic.Add("CodigoEscolaAgrupamento", "VARCHAR(50)")

        CriaTabela("D_ExpIGEEFE_RecBancaria", dic)

        ' Without this clear, the log table would also receive the four header columns.
        dic.Clear()

        dic.Add("Fk_ExpIGEEFE_RecBancaria", "INT")
        dic.Add("VersaoSoftware", "VARCHAR(50)")
        dic.Add("RelatorioErros", "IMAGE")
        dic.Add("Ficheiro", "IMAGE")
        dic.Add("NomeFicheiro", "VARCHAR(50)")
        dic.Add("EnderecoIP", "VARCHAR(50)")
        dic.Add("Utilizador", "VARCHAR(255)")
        dic.Add("EnviouFicheiro", "BIT")
        dic.Add("EnvioComSucesso", "BIT")
        dic.Add("RelatorioEnvioFicheiro", "TEXT")

        CriaTabela("D_ExpIGEEFE_RecBancariaLOG", dic)

        ' Clearing here is required: both the log and line definitions add
        ' Fk_ExpIGEEFE_RecBancaria, and Dictionary.Add throws on a duplicate key.
        dic.Clear()

        dic.Add("Fk_ExpIGEEFE_RecBancaria", "INT")
        dic.Add("DescricaoBanco", "VARCHAR(255)")
        dic.Add("IBAN", "VARCHAR(255)")
        dic.Add("BICSWIFT", "VARCHAR(50)")
        dic.Add("SaldoBancario", "FLOAT")
        dic.Add("OPTransitoAdicionar", "FLOAT")
        dic.Add("OPTransitoSubtrair", "FLOAT")
        dic.Add("SaldoContabilistico", "FLOAT")
        dic.Add("Comissoes", "FLOAT")

        CriaTabela("D_ExpIGEEFE_RecBancariaLinhas", dic)

        ' Both columns must exist before the UPDATE batch below writes DescricaoBanco.
        CriaCampo("DescricaoBanco", "R_Deposito", "VARCHAR(255) NULL", "''")
        CriaCampo("ComissoesBanco", "R_Deposito", "FLOAT NULL", "0")

        ' Each statement tests the first four characters of Descricao. A deposit whose Descricao
        ' starts with '0035' gets the text paired with that prefix. Rows whose prefix appears in
        ' no statement are left untouched, and a rerun writes the same text again.
        Dim altera As String = "UPDATE R_Deposito SET DescricaoBanco = 'Caixa Geral de Depósitos' WHERE (LEFT(Descricao, 4) = '0035'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BANCO BPI, SA' WHERE (LEFT(Descricao, 4) = '0010'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BANCO COMERCIAL PORTUGUÊS, SA' WHERE (LEFT(Descricao, 4) = '0033'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BANCO ESPÍRITO SANTO, SA' WHERE (LEFT(Descricao, 4) = '0007'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BANCO MILLENNIUM  BCP INVESTIMENTO, SA' WHERE (LEFT(Descricao, 4) = '0078'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BANCO POPULAR PORTUGAL, SA' WHERE (LEFT(Descricao, 4) = '0046'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BANCO PORTUGUÊS DE INVESTIMENTO, SA' WHERE (LEFT(Descricao, 4) = '0027'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BANCO SANTANDER PORTUGAL, SA' WHERE (LEFT(Descricao, 4) = '0030'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BANCO TOTTA & AÇORES, SA' WHERE (LEFT(Descricao, 4) = '0018'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BANIF - BANCO DE INVESTIMENTO, SA' WHERE (LEFT(Descricao, 4) = '0063'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'BPN -  BANCO PORTUGUÊS DE NEGÓCIOS, SA' WHERE (LEFT(Descricao, 4) = '0079'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'CAIXA CENTRAL DE CRÉDITO AGRÍCOLA MÚTUO' WHERE (LEFT(Descricao, 4) = '0045'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'CAIXA ECONÓMICA MONTEPIO GERAL' WHERE (LEFT(Descricao, 4) = '0036'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'CRÉDITO PREDIAL PORTUGUÊS, SA' WHERE (LEFT(Descricao, 4) = '0021'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'AGÊNCIA DE GESTÃO DA TESOURARIA E DA DÍVIDA PÚBLICA – IGCP' WHERE (LEFT(Descricao, 4) = '0781'); "
        altera &= "UPDATE R_Deposito SET DescricaoBanco = 'FINIBANCO, SA' WHERE (LEFT(Descricao, 4) = '0076') "

        ' All sixteen UPDATE statements travel as one semicolon-separated batch in a single call.
        SQL.Q(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, altera)

    End Sub

#Region "IUpdateBD"

    ''' <summary>
    ''' Version repeats the number held in _LogVersao, and CreatedOn and Run fulfil IUpdateBD.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.457"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2020, 7, 6, 14, 40, 0)
        End Get
    End Property

#Region "RUN"

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        Me.MotherRun(pkEscola)

    End Sub

#End Region

#End Region

End Class
