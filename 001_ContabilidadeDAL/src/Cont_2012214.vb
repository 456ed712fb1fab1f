' Creates E_PropOrcamentoAux and E_PropOrcamentoValoresAux through AtualizacaoHelper.CriaTabela,
' each described by a dictionary from column name to SQL type. It then seeds three
' E_PropOrcamentoAux rows for the hard-coded economic year. The seed runs only while no row of
' that year exists, so a rerun adds no duplicates.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core

Friend Class Cont_2012214
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.214"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        'fevereiro 2017 - tabelas auxiliares para obter dados do ASE (eles não têm DF)
        Dim dicColNamesSize As Dictionary(Of String, String) = New Dictionary(Of String, String)()
        dicColNamesSize.Add("AnoEconomico", "INT")
        dicColNamesSize.Add("IdEscola", "INT")
        dicColNamesSize.Add("FF", "VARCHAR(15)")
        dicColNamesSize.Add("Atividade", "VARCHAR(15)")
        dicColNamesSize.Add("Grupo", "VARCHAR(255)")
        AtualizacaoHelper.CriaTabela("E_PropOrcamentoAux", dicColNamesSize, "")
        ' A fresh dictionary, so none of the first table's columns carry over into the second
        ' table.
        dicColNamesSize = New Dictionary(Of String, String)()
        dicColNamesSize.Add("Instalacao", "VARCHAR(255)")
        dicColNamesSize.Add("Alinea", "VARCHAR(255)")
        dicColNamesSize.Add("Valor", "FLOAT")
        dicColNamesSize.Add("NumMeses", "INT")
        dicColNamesSize.Add("CodInstal", "VARCHAR(255)")
        dicColNamesSize.Add("FK_PropOrcamentoAux", "INT")
        AtualizacaoHelper.CriaTabela("E_PropOrcamentoValoresAux", dicColNamesSize, "")

        'atualiza ano corrente
        Dim strs As String = ""
        ' TOP 1 is enough: any row of the year means the seed has already run.
        strs = "SELECT TOP 1 AnoEconomico FROM E_PropOrcamentoAux WHERE AnoEconomico=2017"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then
            ' All three INSERTs go in one batch through a single SQL.X call. They also fill
            ' CreatedOn, CreatedBy, ModifiedOn and ModifiedBy, which the dictionary does not list,
            ' so the batch relies on the table from CriaTabela having those columns.
            strs = "INSERT INTO E_PropOrcamentoAux (AnoEconomico,IdEscola,FF,Atividade,Grupo,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) VALUES(2017,1,'111','192','SERVIÇOS DE LIMPEZA, HIGIENE E CONFORTO',GETDATE(),'" & _LogVersao & "',GETDATE(),'" & _LogVersao & "') "
            strs &= "INSERT INTO E_PropOrcamentoAux (AnoEconomico,IdEscola,FF,Atividade,Grupo,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) VALUES(2017,1,'111','192','ALUGUER DE INSTAL. DESPORTIVAS - Aulas Curriculares',GETDATE(),'" & _LogVersao & "',GETDATE(),'" & _LogVersao & "') "
            strs &= "INSERT INTO E_PropOrcamentoAux (AnoEconomico,IdEscola,FF,Atividade,Grupo,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) VALUES(2017,1,'123','192','ALUGUER DE INSTAL. DESPORTIVAS - Desporto Escolar',GETDATE(),'" & _LogVersao & "',GETDATE(),'" & _LogVersao & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        End If


    End Sub


    Public Overrides Function Version() As String
        Return "2012.214"
    End Function

    Public ReadOnly Property CreatedOn() As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 20, 19, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
