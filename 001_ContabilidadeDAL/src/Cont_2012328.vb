Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

''' <summary>
''' Adds two state revenue headings and carries classification usage forward year by year from
''' 2018. It then renames or updates three classifications.
''' </summary>
Class Cont_2012328
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.328"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' 06.03.01.01.10 – Administração Central-DGESTE 129-5 06 03 01 01 10 2018
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "06.03.01.01.10", "Administração Central DGESTE", "AC DGESTE", 2018, _LogVersao)
        '06.05.01.01.10 – Administração Local (Ministério da Educação) 129-5 06 05 01 01 10 2018
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "06.05.01.01.10", "Administração Local (Ministério da Educação)", "Administração Local", 2018, _LogVersao)

        ' Reutilizar códigos para o ano seguinte?
        '   Para cada ano x

        '   FOR CADA CODIGO E ECONOMICA

        Dim strSql As String = "SELECT Ano FROM D_AnoEconomico WHERE (Ano >= 2018) ORDER BY Ano"
        ' Years come in ascending order because each year copies from the year before, so a
        ' later year must see what was just written for the earlier one. With years 2018 and
        ' 2019, 2018 takes 2017's used codes, and 2019 then takes 2018's, including those just
        ' copied.
        Dim dtAnoEconomico As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        For Each DrAnoEconomicoA As DataRow In dtAnoEconomico.Rows
            ' A null year reads as 0, which makes the source year -1 and finds no rows.
            Dim AnoEconomicoA As Integer = DrAnoEconomicoA.Try("Ano", 0)
            Dim AnoEconomicoB As Integer = AnoEconomicoA - 1

            '      | BUSCA TODAS as Classificações Económicas UTILIZADAS no ANO ANTERIOR(AnoB)
            Dim dsClassificaoEconomicaUtilizadas As DataSet = DB.Select.From(D_ClassificacaoEcAnoEc.Schema).
                Where(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).
                IsEqualTo(AnoEconomicoB).
                And(D_ClassificacaoEcAnoEc.Columns.EmUso).
                IsNotEqualTo(0).ExecuteDataSet()

            ' Only classifications in use (EmUso not 0) in the previous year are carried
            ' forward. Unused ones are left as they are in the target year.
            For Each DrClassificaEcvAnoEc As DataRow In dsClassificaoEconomicaUtilizadas.Tables(0).Rows
                Dim IdClassificacaoEconomica As Integer = DrClassificaEcvAnoEc.Try("FK_Classificacao_Economica", 0)
                '      |SE existir uso D=1 do código e económica no ANO em questão(AnoA) então está tudo OK

                Dim DSClassificacaoEconomica As DataSet = DB.Select(D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEcColumn.QualifiedName).
                    From(D_ClassificacaoEcAnoEc.Schema).Where(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomicoA).
                    And(D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica).IsEqualTo(IdClassificacaoEconomica).ExecuteDataSet()
                '      |SE NÃO exitir uso D = 1 do código e económica
                '      |Então temos de inserir novo registo para o Ano
                '      |copiando informação do ano Anterior para este, alterando o ano
                '      |E marcando registo 'D' com EmUso=1 e Bloco

                If DSClassificacaoEconomica.Tables(0).Rows.Count = 0 Then
                    ' Insert
                    ActualizacoesFuncoes.CriaRegistosBlocosClassificacaoEconomica(AnoEconomicoA, IdClassificacaoEconomica, DrClassificaEcvAnoEc.Try("Bloco", ""), DrClassificaEcvAnoEc.Try("EmUso", False), _LogVersao)
                Else
                    ' UPDATE
                    Dim IdClassificacaoEconomicaAno As Integer = DSClassificacaoEconomica.Tables(0).Rows(0).Try("PK_ClassificacaoEcAnoEc", 0)

                    ' Quotes in Bloco are doubled for the SQL literal. EmUso is always written
                    ' as 1 here because source rows are filtered on EmUso not 0, so this never
                    ' turns usage off. If the target year has several rows for the
                    ' classification, only the first one returned is updated.
                    strSql = "UPDATE D_ClassificacaoEcAnoEc SET Bloco = '" & Replace(DrClassificaEcvAnoEc.Try("Bloco", ""), "'", "''") & "', " &
                        "EmUso = " & If(DrClassificaEcvAnoEc.Try("EmUso", False), 1, 0) & ", " &
                        "ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ClassificacaoEcAnoEc = " & IdClassificacaoEconomicaAno & ") "

                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

                End If

            Next

        Next

        'Formaçao - Não Docente
        ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "02", "15B", "Formaçao - Não Docente", "B0", "00", _LogVersao)

        ' Sets the 2018 values of 02.02.09B and 02.02.14, both created in step 2012.327.
        ActualizacoesFuncoes.UpdateRegistoTabelaClassificacaoEconomicaAnoEcon("02", "02", "09B", "02.02.09B", "B0", "00", 2018, _LogVersao, "C", 1)

        ' Estudos , Pareceres , Projetos e Consultadoria
        ActualizacoesFuncoes.UpdateRegistoTabelaClassificacaoEconomicaAnoEcon("02", "02", "14", "02.02.14", "00", "00", 2018, _LogVersao, "G", 1)


    End Sub

    Public Overrides Function Version() As String
        Return "2012.328"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 4, 10, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
