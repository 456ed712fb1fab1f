' Runs three steps on the Contabilidade database. It creates the tables for sent emails and their
' attachments, adds a covering index on M_LancamentoPOC by FK_Encargo, and checks each economic
' year from 2018 on for the classification plan. A year whose plan lacks an in-use 02.01.04 has
' its classification rows brought in line with the year before. Years are walked in ascending
' order, so a year fixed here becomes the source for the next one. CorrigirParaAnoSuperior records
' whether any year needed fixing; if so, a fixed set of 2018 rubric and classification updates
' runs once after the loop.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Class Cont_2012366
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.366"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' One dictionary of column name to SQL type serves both tables. Item assignment adds or
        ' replaces a key, and Clear empties the dictionary between tables.
        Dim TabelasComCamposAdd As New Dictionary(Of String, String)
        TabelasComCamposAdd.Clear()
        TabelasComCamposAdd.Item("FK_Escola") = "INT NULL"
        TabelasComCamposAdd.Item("FK_Fornecedor") = "INT NULL"
        TabelasComCamposAdd.Item("FK_FornecedorAse") = "INT NULL"
        TabelasComCamposAdd.Item("DataEnvio") = "DATETIME NULL"
        TabelasComCamposAdd.Item("EmailDe") = "VARCHAR(150) NULL"
        TabelasComCamposAdd.Item("EmailPara") = "VARCHAR(255) NULL"
        TabelasComCamposAdd.Item("Assunto") = "VARCHAR(255) NULL"
        TabelasComCamposAdd.Item("TextoEmail") = "TEXT NULL"
        TabelasComCamposAdd.Item("NomeDestinatario") = "VARCHAR(255) NULL"
        TabelasComCamposAdd.Item("EnvioComSucesso") = "BIT NULL"
        TabelasComCamposAdd.Item("NomeUtilizadorQueEnviou") = "VARCHAR(255) NULL"
        TabelasComCamposAdd.Item("FK_Utilizador") = "INT NULL"
        TabelasComCamposAdd.Item("TipoUtilizador") = "VARCHAR(255) NULL"
        TabelasComCamposAdd.Item("EnderecoIP") = "VARCHAR(50) NULL"
        TabelasComCamposAdd.Item("ErroEnvio") = "VARCHAR(2000) NULL"
        CriaTabela("D_EmailEnviado", TabelasComCamposAdd, "PK_EmailEnviado")

        TabelasComCamposAdd.Clear()
        TabelasComCamposAdd.Item("FK_EmailEnviado") = "INT NULL"
        TabelasComCamposAdd.Item("NomeAnexo") = "VARCHAR(150) NULL"
        TabelasComCamposAdd.Item("FicheiroAnexo") = "IMAGE NULL"
        ' The attachment table goes to the Imagens connection rather than Contabilidade, where
        ' D_EmailEnviado is created.
        CriaTabelaComConnection("EmailEnviadoAnexoContabilidade", TabelasComCamposAdd, SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, "PK_EmailEnviadoAnexo")

        'Criar indice para Pesquisar Documento CabimentaçãoVDC
        Try
            ' The guard looks only for the index name in sysindexes, so the statement does nothing
            ' on a rerun. Any error is caught and ignored so that the remaining steps still run.
            Dim sql As String = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sql &= "WHERE name = 'idx_lancP_Num_Cont_VDC') "
            sql &= "CREATE NONCLUSTERED INDEX [idx_lancP_Num_Cont_VDC] "
            sql &= "ON [dbo].[M_LancamentoPOC] ([FK_Encargo]) "
            sql &= "INCLUDE ([NumeroLancamento],[ContaPOC],[ValorDebito],[ValorCredito]) "
            MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        Catch ex As Exception

        End Try


        'Validar o plano de contas antigo
        Dim sqlAN As String = "SELECT Ano FROM D_AnoEconomico WHERE (Ano >= 2018) ORDER BY Ano"
        ' The ascending order matters. Year N is repaired from year N-1's rows, so it sees any
        ' repair that N-1 received earlier in this same loop.
        Dim dtAN As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlAN, MilaLia.Core.SQL.EmptyParam)
        Dim CorrigirParaAnoSuperior As Boolean = False
        For Each drAN As DataRow In dtAN.Rows
            Dim Ano As Integer = drAN.Try("Ano", 0)

            Dim msql2018 As String = "SELECT D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc "
            msql2018 &= "FROM D_ClassificacaoEcAnoEc INNER JOIN "
            msql2018 &= "D_ClassificacaoEconomica ON D_ClassificacaoEcAnoEc.FK_Classificacao_Economica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica "
            ' An in-use 02.01.04 row is the marker that a year already has the plan; GROUP BY only
            ' collapses duplicate keys.
            msql2018 &= "WHERE (D_ClassificacaoEcAnoEc.AnoEconomico = " & Ano & ") AND (D_ClassificacaoEcAnoEc.EmUso <> 0) AND (D_ClassificacaoEconomica.Classificacao = '02.01.04') "
            msql2018 &= "GROUP BY D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc"
            Dim dt2018 As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msql2018, MilaLia.Core.SQL.EmptyParam)
            If dt2018.Rows.Count > 0 Then
                'ja tem o plano
            Else
                CorrigirParaAnoSuperior = True
                'corrige
                msql2018 = "SELECT D_ClassificacaoEcAnoEc.*, D_ClassificacaoEconomica.Classificacao "
                msql2018 &= "FROM D_ClassificacaoEcAnoEc INNER JOIN "
                msql2018 &= "D_ClassificacaoEconomica ON D_ClassificacaoEcAnoEc.FK_Classificacao_Economica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica "
                ' Only the previous year's rows marked in use are carried forward. Rows not in use
                ' there leave year N untouched.
                msql2018 &= "WHERE (D_ClassificacaoEcAnoEc.AnoEconomico = " & (Ano - 1) & ") AND (D_ClassificacaoEcAnoEc.EmUso <> 0) "
                Dim dtANTERIOR As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msql2018, MilaLia.Core.SQL.EmptyParam)
                For Each drC As DataRow In dtANTERIOR.Rows
                    Dim ClassificacaoEconomica As Integer = drC.Try("FK_Classificacao_Economica", 0)


                    msql2018 = "SELECT D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc "
                    msql2018 &= "FROM D_ClassificacaoEcAnoEc "
                    msql2018 &= "WHERE (D_ClassificacaoEcAnoEc.AnoEconomico = " & Ano & ") AND (D_ClassificacaoEcAnoEc.FK_Classificacao_Economica = " & ClassificacaoEconomica & ") "
                    msql2018 &= "GROUP BY D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc "
                    Dim dtAtual As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msql2018, MilaLia.Core.SQL.EmptyParam)

                    ' Example: if 2019 has no row for a classification that 2018 has in use, a new
                    ' block record is created for 2019 with 2018's Bloco and EmUso. If 2019
                    ' already has one, its Bloco and EmUso are overwritten.
                    If dtAtual.Rows.Count = 0 Then

                        Dim ClassificacaoEconEx As String = drC.Try("Classificacao", "")
                        ' 01.02.04 is never created in the newer year. Where it already exists, it
                        ' is kept but set to not in use below.
                        If ClassificacaoEconEx = "01.02.04" Then Continue For

                        DAL.ActualizacoesFuncoes.CriaRegistosBlocosClassificacaoEconomica(Ano, ClassificacaoEconomica, drC.Try("Bloco", ""), drC.Try("EmUso", False), _LogVersao)
                    Else
                        ' Only the first matching row of year N is updated, even if the
                        ' classification appears more than once.
                        Dim PK_ClassificacaoEcAnoEcAtual As Integer = dtAtual.Rows(0).Try("PK_ClassificacaoEcAnoEc", 0)
                        Dim PKuso As Integer = If(drC.Try("EmUso", False), 1, 0)
                        Dim ClassificacaoEconEx As String = drC.Try("Classificacao", "")
                        If ClassificacaoEconEx = "01.02.04" Then PKuso = 0

                        Dim Bloco As String = drC.Try("Bloco", "")
                        msql2018 = "UPDATE D_ClassificacaoEcAnoEc SET Bloco = '" & Bloco.EscapeToSql & "', EmUso = " & PKuso & ", ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ClassificacaoEcAnoEc = " & PK_ClassificacaoEcAnoEcAtual & ") "
                        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, msql2018, MilaLia.Core.SQL.EmptyParam)

                    End If

                Next
            End If

        Next

        ' These run at most once per execution, however many years were corrected, and they target
        ' 2018 even when only a later year was repaired.
        If CorrigirParaAnoSuperior Then
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "06.03.01.01.10", "Administração Central DGESTE", "AC DGESTE", 2018, _LogVersao)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "06.05.01.01.10", "Administração Local (Ministério da Educação)", "Administração Local", 2018, _LogVersao)
            DAL.ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "02", "15B", "Formaçao - Não Docente", "B0", "00", _LogVersao)
            DAL.ActualizacoesFuncoes.UpdateRegistoTabelaClassificacaoEconomicaAnoEcon("02", "02", "09B", "02.02.09B", "B0", "00", 2018, _LogVersao, "C", 1)

            DAL.ActualizacoesFuncoes.UpdateRegistoTabelaClassificacaoEconomicaAnoEcon("02", "02", "14", "02.02.14", "00", "00", 2018, _LogVersao, "G", 1)
        End If

    End Sub


    Public Overrides Function Version() As String
        Return "2012.366"
    End Function
    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 12, 13, 18, 36, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
