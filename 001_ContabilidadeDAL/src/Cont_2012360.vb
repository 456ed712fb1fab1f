' Adds year-end closing tables and a DataLanc column to D_POCECargaHorariaPessoal, then fills that
' column for existing rows. ChildRun creates four tables and adds the column through CriaCampo
' before it calls AtualizaDatasCargaHoraria, whose SELECT needs DataLanc to exist. The back-fill
' reads only rows whose DataLanc is still NULL, so a rerun skips rows already done.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper

Class Cont_2012360
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.360"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim Campos As New Dictionary(Of String, String)

        Campos.Add("FK_ReceitaNC", "INT")
        Campos.Add("FK_ReceitaNCAbertura", "INT")
        Campos.Add("AnoEncerramento", "INT")
        Campos.Add("FK_Escola", "INT")
        CriaTabela("D_EncerramentoLiquidacao", Campos, "")
        ' New dictionary so the next table starts with no columns.
        Campos = New Dictionary(Of String, String)

        Campos.Add("FK_Encargo", "INT")
        Campos.Add("FK_EncargoAbertura", "INT")
        Campos.Add("RegistoASE", "BIT")
        Campos.Add("CompComObrigacao", "BIT")
        Campos.Add("AnoEncerramento", "INT")
        Campos.Add("FK_Escola", "INT")
        CriaTabela("D_EncerramentoCompromisso", Campos, "")
        Campos = New Dictionary(Of String, String)

        Campos.Add("FK_RelacaoNec", "INT")
        Campos.Add("RegistoASE", "BIT")
        Campos.Add("AnoEncerramento", "INT")
        Campos.Add("FK_Escola", "INT")
        CriaTabela("D_EncerramentoCabimento", Campos, "")
        Campos = New Dictionary(Of String, String)

        Campos.Add("FK_RelacaoNec", "INT")
        Campos.Add("FK_RelacaoNecASE", "INT")
        Campos.Add("FK_PAA", "INT")
        CriaTabela("M_AssociacaoRelNecessidadesPAA", Campos, "")


        CriaCampo("DataLanc", "D_POCECargaHorariaPessoal", "DATETIME", Nothing)

        AtualizaDatasCargaHoraria()


    End Sub


    ''' <summary>
    ''' Sets DataLanc to the first day of the row's month; for example, Ano 2018 and Mes 3 give
    ''' 2018-03-01, formatted by ToSqlDate. Rows with Ano or Mes missing or 0 are skipped and stay
    ''' NULL.
    ''' </summary>
    Private Sub AtualizaDatasCargaHoraria()

        Dim query As String = "SELECT Ano,Mes,PK_CargaHorariaPessoal FROM D_POCECargaHorariaPessoal WHERE DataLanc IS NULL"
        Dim dte = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        For Each row As DataRow In dte.Rows


            Dim ano As Integer = row.Try("Ano", 0)
            If ano = 0 Then Continue For

            Dim mes As Integer = row.Try("Mes", 0)
            If mes = 0 Then Continue For

            Dim pk As Integer = row.Try("PK_CargaHorariaPessoal", 0)
            ' A Mes outside 1 to 12 makes the Date constructor throw ArgumentOutOfRangeException,
            ' which ends the loop.
            Dim data As New Date(ano, mes, 1)
            Dim dataSql As String = data.ToSqlDate

            ' One UPDATE per row, keyed by PK_CargaHorariaPessoal, with ModifiedBy stamped as
            ' _LogVersao.
            query = "UPDATE D_POCECargaHorariaPessoal SET DataLanc='{0}',modifiedOn=GETDATE(),modifiedBy='{1}' WHERE PK_CargaHorariaPessoal={2}"
            query = query.FormatWith(dataSql, _LogVersao, pk)
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.360"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 10, 18, 10, 25, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
