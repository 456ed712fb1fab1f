' Runs one-off corrective routines on the accounting database for one economic year. They recode
' state-revenue budget codes, create missing revenue headings and classifications, renumber
' records, and compare accounting numbers with those of linked SASE records. Each public routine
' either runs SQL text or loads and saves SubSonic records, then writes one history entry through
' UtilService.SaveRegistoLOG describing the change. CheckNumeracaoContabilidade_Sase and
' UpdateNumeracaoContabilidade_Sase take the same RelNec/Compr/RDF/Requisicao flags to pick table
' and column. The first reports differences keyed by the accounting PK, which is what the second
' takes as PKContabilidade.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeModels
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.SQL
Imports SubSonic

Namespace DAL

    Partial Public Class AuxiliosService


#Region "Auxilio para fazer ajustes a partir do SASE - RETIFICACOES"

        ''' <summary>
        ''' Applies each selected correction for year Ano independently, in the fixed order of the
        ''' blocks below, and then logs one summary. Order matters when flags combine: with
        ''' Mudar11Para12 and Mudar12Para10 both set, a code ending .11 becomes .12 in the first
        ''' block and then .10 in the second. Rows updated by SQL here get ModifiedBy 'Auxilio
        ''' RetificacoesReceitasEstado'.
        ''' </summary>
        Public Sub RetificacoesReceitasEstado(Ano As Integer, Mudar11Para12 As Boolean, AlterarDescr1601030112 As Boolean, Criar0607010112 As Boolean,
                                              CriarFF129 As Boolean, Criar0202050112 As Boolean, Mudar12Para10 As Boolean, Criar0607010110 As Boolean,
                                              Criar1501010110 As Boolean, Mudar11Para10 As Boolean, ClassifEconEmFalta As Boolean, UtilizadorLog As String)
            Dim Mensagem As String
            Dim UService As UtilService
            Dim Sql As String


            ' REPLACE changes every '.11' found in the code string. For example, '16.01.03.01.11'
            ' becomes '16.01.03.01.12'. All rows of the year in D_ReceitasEstado are scanned,
            ' whatever their code.
            If Mudar11Para12 = True Then
                Sql = "UPDATE D_ReceitasEstado SET Rubrica = REPLACE(Rubrica,'.11','.12'), ModifiedOn = GETDATE(), ModifiedBy = 'Auxilio RetificacoesReceitasEstado' " &
                        "WHERE (AnoEconomico = @Ano) "
                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano))


                ' The year filter sits on the parent E_OrcamentoReceita, joined by
                ' PK_OrcamentoReceita = FK_OrcamentoReceita, so only value rows belonging to that
                ' year's revenue budgets are recoded.
                Sql = "UPDATE E_OrcamentoReceitaValores SET Rubrica = REPLACE(Rubrica,'.11','.12'), ModifiedOn = GETDATE(), ModifiedBy = 'Auxilio RetificacoesReceitasEstado' "
                Sql += "FROM E_OrcamentoReceita INNER JOIN "
                Sql += "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita "
                Sql += "WHERE (E_OrcamentoReceita.AnoEconomico = @Ano) "
                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano))

            End If

            ' Same recoding from .12 to .10 in the two budget tables, plus
            ' M_ReceitasNaoCobradas.ClassificacaoReceita, which the .11 to .12 block leaves
            ' unchanged.
            If Mudar12Para10 = True Then
                Sql = "UPDATE D_ReceitasEstado SET Rubrica = REPLACE(Rubrica,'.12','.10'), ModifiedOn = GETDATE(), ModifiedBy = 'Auxilio RetificacoesReceitasEstado' " &
                        "WHERE (AnoEconomico = @Ano) "
                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano))

                Sql = "UPDATE E_OrcamentoReceitaValores SET Rubrica = REPLACE(Rubrica,'.12','.10'), ModifiedOn = GETDATE(), ModifiedBy = 'Auxilio RetificacoesReceitasEstado' "
                Sql += "FROM E_OrcamentoReceita INNER JOIN "
                Sql += "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita "
                Sql += "WHERE (E_OrcamentoReceita.AnoEconomico = @Ano) "
                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano))

                'Rubrica em POC
                Sql = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = REPLACE(ClassificacaoReceita,'.12','.10'), ModifiedOn = GETDATE(), ModifiedBy = 'Auxilio RetificacoesReceitasEstado' " &
                        "WHERE (AnoEconomico = @Ano) "
                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, Parameter(Of Integer)("Ano", Ano))

            End If

            ' The .11 to .10 change is handed to ChangeRubricaOrcamental_11_10 with the same
            ' ModifiedBy text.
            If Mudar11Para10 = True Then
                ChangeRubricaOrcamental_11_10(Ano, "Auxilio RetificacoesReceitasEstado")
            End If

            If AlterarDescr1601030112 = True Then
                'Alterar Descrição de rubrica
                ActualizacoesFuncoes.UpdateRubricaDescricaoReceitaEstado("15.01.01.01.12", "Reposições não Abatidas nos Pagamentos", "16.01.03.01.12", Ano, "Auxilio RetificacoesReceitasEstado")
            End If
            If Criar0607010112 = True Then
                'Verifica receitas de estado que faltam nesta FF
                ActualizacoesFuncoes.VerificaRubricasOrcamentaisQueFaltam("123", "5", "06.07.01.01.12", Ano, "")

            End If

            ' Only two year ranges act. Ano 2018 creates FF 129 and its 06.05.01.01.10 heading
            ' through ActualizacoesFuncoes. Years before 2017 go through CriaFF129, and years
            ' before 2016 also move 06.05.01.01.12 to FF 129. For 2017 and years after 2018
            ' nothing changes, though the summary still records "Criar FF 129".
            If CriarFF129 = True Then
                'Criar Nova FF 129
                If Ano = 2018 Then
                    ActualizacoesFuncoes.CriaNovaFonteFinanciamento("129", Ano, "Auxilio RetificacoesReceitasEstado", 0)
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "06.05.01.01.10", "Administração Local (Ministério da Educação)", "Administração Local", Ano, "Auxilio RetificacoesReceitasEstado")

                ElseIf Ano < 2017 Then

                    CriaFF129(Ano, UtilizadorLog)
                    If Ano < 2016 Then
                        ActualizacoesFuncoes.UpdateFFRubricaReceitaEstado("06.05.01.01.12", "129", Ano)
                    End If

                End If


            End If

            ' Copies classifications from the previous year. For Ano 2019, each 2018
            ' D_ClassificacaoEcAnoEc row with EmUso not 0 is matched against 2019 rows by
            ' FK_Classificacao_Economica. Years below 2018 skip this block.
            If ClassifEconEmFalta = True Then
                If Ano >= 2018 Then
                    'Passar para 2018 as que estão 2017
                    Dim DtTmp = DB.Select().From(D_ClassificacaoEcAnoEc.Schema).Where(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(Ano - 1).And(D_ClassificacaoEcAnoEc.Columns.EmUso).IsNotEqualTo(0).ExecuteDataSet


                    For Each row As DataRow In DtTmp.Tables(0).Rows
                        Dim FK_Class = row.Try("FK_Classificacao_Economica", 0)
                        Dim DsDestino = DB.Select(D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEcColumn.QualifiedName).From(D_ClassificacaoEcAnoEc.Schema).
                            Where(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(Ano).
                            And(D_ClassificacaoEcAnoEc.Columns.FK_Classificacao_Economica).IsEqualTo(FK_Class).
                            ExecuteDataSet

                        ' With no row for this classification in Ano, a record constructed with
                        ' key 0 is filled and saved to add it. Otherwise the existing row is
                        ' loaded by its PK and gets the previous year's Bloco and EmUso. Because
                        ' of this check, repeated runs update rather than add.
                        If DsDestino.Tables(0).Rows.Count = 0 Then
                            'Adicionar
                            Dim ClasEcAnoEc As New D_ClassificacaoEcAnoEc(0)
                            ClasEcAnoEc.FK_Classificacao_Economica = FK_Class
                            ClasEcAnoEc.AnoEconomico = Ano
                            ClasEcAnoEc.Bloco = row.Try("Bloco", "")
                            ClasEcAnoEc.EmUso = row.Try("EmUso", False)
                            ' Mid keeps the first 50 characters of the ModifiedBy text. The fixed
                            ' prefix takes 19 of them, so at most 31 characters of UtilizadorLog
                            ' survive.
                            ClasEcAnoEc.Save(Mid("AUX RETIF REC EST -" & UtilizadorLog & "", 1, 50))

                        Else
                            ' When several rows of the year share this classification, only the
                            ' first returned is updated.
                            Dim PKClassEcAnoEc As Integer = DsDestino.Tables(0).Rows(0).Try("PK_ClassificacaoEcAnoEc", 0)
                            Dim ClasEcAnoEc As New D_ClassificacaoEcAnoEc(PKClassEcAnoEc)
                            ClasEcAnoEc.FK_Classificacao_Economica = FK_Class
                            ClasEcAnoEc.AnoEconomico = Ano
                            ClasEcAnoEc.Bloco = row.Try("Bloco", "")
                            ClasEcAnoEc.EmUso = row.Try("EmUso", False)
                            ClasEcAnoEc.Save(Mid("AUX RETIF REC EST -" & UtilizadorLog & "", 1, 50))

                        End If

                    Next

                End If

            End If

            ' Adds 02.02.05.01.12 to D_ReceitasEstado under FF 123 for the year when it is
            ' missing, before the budget check below.
            If Criar0202050112 = True Then
                'Criar nova rubrica 
                'Criar 0202050112 FF 123
                VerificaReceitasEstadoQueFaltam(123, "02.02.05.01.12", "Imposto indirectos - Outros - Apostas (ME)", "Apostas", Ano)
                'Verifica receitas que faltam no orcamento de estado
                'Verifica receitas de estado que faltam nesta FF
                ActualizacoesFuncoes.VerificaRubricasOrcamentaisQueFaltam("123", "5", "02.02.05.01.12", Ano, "")

            End If

            If Criar0607010110 = True Then
                ' This call passes the truncated user text as its last argument, where the other
                ' creation calls pass a fixed label or an empty string.
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123", 5, "06.07.01.01.10", "Instituições S/ Fins Lucrativos (Min. Edu.)", "Inst. S/ Fins Lucr.", Ano, Mid("AUX RETIF REC EST -" & UtilizadorLog & "", 1, 50))

            End If

            ' From 2016 on, 15.01.01.01.10 is created under eight funding sources. Six come from
            ' FFService: 119, 123, 129 and 121 with an empty second argument, and 123 and 129 with
            ' "019". The other two are the fixed "242" and "280". Earlier years change nothing
            ' here.
            If Criar1501010110 = True Then
                If Ano >= 2016 Then
                    'Criar 15.01.01.01.10
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_119(Ano, ""), 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", Ano, "")
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_123(Ano, ""), 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", Ano, "")
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_129(Ano, ""), 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", Ano, "")
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242", 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", Ano, "")
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("280", 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", Ano, "")
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_123(Ano, "019"), 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", Ano, "")
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_129(Ano, "019"), 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", Ano, "")
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_121(Ano, ""), 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", Ano, "")
                End If
            End If

            'Escrever no Servicio Historico
            Mensagem = ""

            ' The summary starts with the .11 to .12 text and every later part is appended with ";
            ' ", so without that first flag it begins with "; ". ClassifEconEmFalta adds no text.
            If Mudar11Para12 = True Then
                Mensagem = "Passou .11 para .12"
            End If

            If Mudar12Para10 = True Then
                Mensagem += "; Passou .12 para .10"
            End If

            If Mudar11Para10 = True Then
                Mensagem += "; Passou .11 para .10"
            End If

            If AlterarDescr1601030112 = True Then
                Mensagem += "; Alterou descricao 16.01.03.01.12"
            End If

            If Criar0607010112 = True Then
                Mensagem += "; Criar 06.07.01.01.12"

            End If

            If CriarFF129 = True Then
                Mensagem += "; Criar FF 129"
            End If

            If Criar0202050112 = True Then
                Mensagem += "; Criar 02.02.05.01.12"
            End If

            If Criar0607010110 = True Then
                Mensagem += "; Criar 06.07.01.01.10"
            End If
            If Criar1501010110 = True Then
                Mensagem += "; Criar 15.01.01.01.10"
            End If


            UService = New UtilService
            ' One history entry is written per call, even when no flag was set, in which case the
            ' message is empty.
            UService.SaveRegistoLOG(Ano, "AUXILIO RETIFICACOESRECEITAESTADO", Mensagem, Nothing, UtilizadorLog)

        End Sub

        ''' <summary>
        ''' Adds one D_ReceitasEstado row for Rubrica under funding source number FF in AnoEconomico
        ''' when none exists, after resolving the number to its PK. It returns silently when the
        ''' funding source is not found for that year. It also does nothing when the heading already
        ''' exists, so repeated calls add at most one row.
        ''' </summary>
        Private Sub VerificaReceitasEstadoQueFaltam(FF As Integer, Rubrica As String, DescricaoRubrica As String, AbreviaturaRubrica As String, AnoEconomico As Integer)

            Dim DtReceitasEstado As DataTable = New DataTable()
            Dim PKFF As Integer
            Dim SqlLocal As String

            SqlLocal = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = @AnoEconomico) AND (NumFonteFinanciamento = @FF) GROUP BY PK_FonteFinanciamento"


            DtReceitasEstado = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlLocal,
                                 Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                        Parameter(Of Integer)("FF", FF))
            If DtReceitasEstado.Rows.Count <> 0 Then
                PKFF = DtReceitasEstado.Rows(0).Try("PK_FonteFinanciamento", 0)
            End If

            ' For an Integer, Nothing equals 0, so this catches both an unknown funding source and
            ' a PK read back as 0 through the Try default.
            If PKFF = Nothing Then
                Exit Sub
            End If
            'verifica se está em D_ReceitasEstado
            'Exige a rubrica e descricao 
            SqlLocal = "SELECT PK_ReceitaEstado, Abreviatura FROM D_ReceitasEstado WHERE (AnoEconomico = @AnoEconomico) AND (FK_FonteFinanciamento = @PKFF) AND (Rubrica = @Rubrica) GROUP BY PK_ReceitaEstado, Abreviatura "
            DtReceitasEstado = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlLocal,
                                 Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                        Parameter(Of Integer)("PKFF", PKFF),
                                        Parameter(Of String)("Rubrica", Rubrica))
            ' The new row gets FK_Escola 1 and one fixed text in both CreatedBy and ModifiedBy.
            ' Year and PKFF are joined into the SQL as integers, while code, description and
            ' abbreviation go in as parameters.
            If DtReceitasEstado.Rows.Count = 0 Then
                'Nao existe
                SqlLocal = "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, " &
                    "CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                SqlLocal += "VALUES (1, " & AnoEconomico & ", " & PKFF &
                    ", @Rubrica, @DescricaoRubrica, @AbreviaturaRubrica, GETDATE(), 'INOVAR +AZ', GETDATE(), 'INOVAR +AZ') "

                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlLocal,
                            Parameter(Of String)("Rubrica", Rubrica),
                            Parameter(Of String)("DescricaoRubrica", DescricaoRubrica),
                            Parameter(Of String)("AbreviaturaRubrica", AbreviaturaRubrica))


            End If

        End Sub

        ''' <summary>
        ''' Works on year 2016 only. It first deletes relation rows that have FK_Escola -1 and a
        ''' positive SASE relation link. It then renumbers every remaining 2016 relation so numbers
        ''' run 1, 2, 3 without gaps, while rows that shared a number keep sharing one. Nothing is
        ''' logged.
        ''' </summary>
        Public Sub CorrigeCopiasRelNecessidadesSASE()
            Dim Sql = "DELETE FROM " & DALContab.Tables.M_RelacaoNecessidades & " WHERE " & DALContab.M_RelacaoNecessidades.Columns.AnoEconomico & "=2016 "
            Sql += "AND " & DALContab.M_RelacaoNecessidades.Columns.FK_Escola & "=-1 AND " & DALContab.M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE & ">0"
            X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, EmptyParam)

            '-- Eliminar as que existem com -1 com numero de relacao de necessidades SASE e no ano 2016
            Dim Ds = DB.Select().From(DALContab.M_RelacaoNecessidades.Schema).Where(DALContab.M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(2016).
                OrderAsc(DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao).
                ExecuteDataSet


            Dim Dt As DataTable = Ds.Tables(0)
            Dim Rows As DataRowCollection = Dt.Rows

            ' Groups primary keys by their current NumeroRelacao, with keys added in the ascending
            ' order of the query. Rows with the same number collect their PKs in one list, and a
            ' null number reads as 0 through Try.
            Dim DictReals As New Dictionary(Of Integer, List(Of Integer))

            For Each Row As DataRow In Rows

                Dim PkRelacao As Integer = Row.Try(DALContab.M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)
                Dim NumeroRelacao As Integer = Row.Try(DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao, 0)
                If Not DictReals.ContainsKey(NumeroRelacao) Then
                    DictReals.Add(NumeroRelacao, New List(Of Integer))
                End If

                DictReals(NumeroRelacao).Add(PkRelacao)

            Next

            ' No 2016 relations remain, so there is nothing to renumber.
            If DictReals.Count = 0 Then
                Exit Sub
            End If

            Dim NovoNumero As Integer = 0

            ' Each distinct old number gets the next counter value as the keys are enumerated. For
            ' example, old numbers 4, 4, 9 give keys 4 and 9: both rows with 4 get 1 and the row
            ' with 9 gets 2. Each row is updated by its own PK, with the values joined into the
            ' SQL as integers.
            For Each numero As Integer In DictReals.Keys

                NovoNumero += 1

                'Percorrer todas os records com o mesmo numero relacao 
                For i As Integer = 0 To DictReals(numero).Count - 1

                    Dim PKRelacao As Integer = DictReals(numero)(i)
                    'Colocar na copia um numero a maior 
                    Sql = "UPDATE " & DALContab.Tables.M_RelacaoNecessidades & " SET " & DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao & "=" & NovoNumero & " "
                    Sql += "WHERE " & DALContab.M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & "=" & PKRelacao
                    X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, EmptyParam)

                Next

            Next

        End Sub


#End Region

#Region "Auxilio para alterar numeração poc "

        ''' <summary>
        ''' Closes gaps in the POC entry numbers of year Ano above UltimoNumero. This is done in the
        ''' year's main entry table and, separately, in its extra table, both named by
        ''' UtilsSNCService for that year. For example, UltimoNumero 10 with numbers 12, 15, 20
        ''' gives 11, 12, 13. Numbers are taken distinct and ascending and the counter starts at
        ''' UltimoNumero + 1. So a new number is never above the old one, and the only old number it
        ''' can equal has already been moved, which keeps entries from merging.
        ''' </summary>
        Public Sub UpdateNumeracaoLancamentosPOC(Ano As Integer, UltimoNumero As Integer, UtilizadorLOG As String)

            Dim Tb As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
            Dim TbExtra As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)

            Dim Sql As String = "SELECT NumeroLancamento FROM " & Tb._NomeTabela &
                                " WHERE (AnoEconomico = @Ano) GROUP BY NumeroLancamento HAVING(NumeroLancamento > @UltimoNumero) ORDER BY NumeroLancamento "

            Dim NumeroNovo As Integer = UltimoNumero + 1
            Dim Log As New List(Of String)
            '-------------------
            Dim Dt As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql,
                                    Parameter(Of Integer)("Ano", Ano),
                                    Parameter(Of Integer)("UltimoNumero", UltimoNumero))

            For Each Row As DataRow In Dt.Rows
                Dim NumeroAnt As Integer = Row.Try("NumeroLancamento", 0)

                ' The log holds old»new pairs from the main table only; renumbering in the extra
                ' table is not listed.
                Log.Add(NumeroAnt & "»" & NumeroNovo)

                Sql = "UPDATE " & Tb._NomeTabela & " SET NumeroLancamento = @NovoNumero " &
                        "WHERE (AnoEconomico = " & Ano & ") AND (NumeroLancamento = @NumeroAtual)"

                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql,
                    Parameter(Of Integer)("NovoNumero", NumeroNovo),
                    Parameter(Of Integer)("NumeroAtual", NumeroAnt))

                NumeroNovo = NumeroNovo + 1
            Next


            ' The extra table filters on column Ano and is renumbered with its own counter, reset
            ' to UltimoNumero + 1. Its new numbers line up with the main table only when both hold
            ' the same set of old numbers.
            Sql = "SELECT NumeroLancamentoPOC FROM " & TbExtra._NomeTabela &
                        " WHERE (Ano = @Ano) GROUP BY NumeroLancamentoPOC HAVING(NumeroLancamentoPOC > @UltimoNumero) ORDER BY NumeroLancamentoPOC "

            NumeroNovo = UltimoNumero + 1

            Dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql,
                                Parameter(Of Integer)("Ano", Ano),
                                   Parameter(Of Integer)("UltimoNumero", UltimoNumero))

            For Each Row As DataRow In Dt.Rows
                Dim NumeroAnt As Integer = Row.Try("NumeroLancamentoPOC", 0)

                Sql = "UPDATE " & TbExtra._NomeTabela & " SET NumeroLancamentoPOC = @NovoNumero " &
                        "WHERE (Ano = @Ano) AND (NumeroLancamentoPOC = @NumeroAtual)"

                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql,
                    Parameter(Of Integer)("NovoNumero", NumeroNovo),
                    Parameter(Of Integer)("Ano", Ano),
                    Parameter(Of Integer)("NumeroAtual", NumeroAnt))

                NumeroNovo = NumeroNovo + 1

            Next

            ' History is written only when the main table had numbers to move, and the CSV text is
            ' cut to 500 characters.
            If Log.Count > 0 Then
                Dim UService As New UtilService
                UService.SaveRegistoLOG(Ano, "AUXILIO ALTERAR NUMERACAO POC", Mid("Alterou Numeros: " & Log.ToCsv(), 1, 500), Nothing, UtilizadorLOG)
            End If
        End Sub

#End Region

#Region "Auxilio para alterar numeracao contabilidade a partir do SASE"

        ''' <summary>
        ''' Lists accounting records of year Ano whose number differs from the number of their
        ''' linked SASE record. Results are keyed by accounting PK, each holding a tuple of
        ''' (accounting number, SASE number). RelNec takes precedence and compares
        ''' M_RelacaoNecessidades with R_RelacaoNecessidades. Otherwise the first true of Compr, RDF
        ''' and Requisicao picks the M_Encargo number columns. SASE rows are read through the
        ''' InovarAse connection in a single IN query.
        ''' </summary>
        Public Function CheckNumeracaoContabilidade_Sase(Ano As Integer, RelNec As Boolean, Compr As Boolean, RDF As Boolean, Requisicao As Boolean) As Dictionary(Of Integer, Tuple(Of String, String))

            Dim DictResult As New Dictionary(Of Integer, Tuple(Of String, String))
            'Pk Cont | Tuple (Num Cont | Num Sase)
            Dim Dt, DtSase As New DataTable
            Dim Sql As String = ""
            '-----------------------------
            If RelNec Then

                Sql = "SELECT PK_RelacaoNecessidades AS PKCont, NumeroRelacao AS Num, FK_RelacaoNecessidadeSASE AS FKASE "
                Sql += "FROM M_RelacaoNecessidades "
                ' Takes only numbered rows that are either linked to SASE or have FK_Escola -1;
                ' the latter may carry FKASE 0.
                Sql += "WHERE (AnoEconomico = @Ano) AND (NumeroRelacao <> 0) AND ((FK_RelacaoNecessidadeSASE <> 0) OR (FK_Escola = -1)) ORDER BY NumeroRelacao "

                Dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql,
                          Parameter(Of Integer)("Ano", Ano))

                Dim LstFKAse As List(Of Integer) = Dt.Distinct(Of Integer)("FKASE").ToList

                ' With no SASE keys there is nothing to compare, so the empty dictionary is
                ' returned.
                If LstFKAse.Count = 0 Then
                    Return DictResult
                End If

                Sql = "SELECT PK_RelacaoNecessidade AS PKASE, Numero "
                Sql += "FROM R_RelacaoNecessidades "
                Sql += "WHERE (PK_RelacaoNecessidade IN " & UtilService.BuildIN(LstFKAse, "") & ") "

                DtSase = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, Sql, EmptyParam)

            Else 'RDF | Compr

                Dim StrCampoNumCont As String = ""
                Dim StrCampoNumSase As String = ""

                ' Select Case True runs the first Case whose flag is True, so with Compr and RDF
                ' both set the commitment numbers are compared. Only for Compr do the column names
                ' differ between the two sides.
                Select Case True
                    Case Compr
                        StrCampoNumCont = "NumeroCompromisso"
                        StrCampoNumSase = "NumeroDeCompromisso"
                    Case RDF
                        StrCampoNumCont = "NumeroRDF"
                        StrCampoNumSase = "NumeroRDF"
                    Case Requisicao
                        StrCampoNumCont = "NumeroRequisicao"
                        StrCampoNumSase = "NumeroRequisicao"
                End Select

                ' The column name is joined into the SQL text, since a parameter cannot name a
                ' column.
                Sql = "SELECT PK_Encargo AS PKCont, " & StrCampoNumCont & " AS Num, FK_EncargoSASE AS FKASE "
                Sql += "FROM M_Encargo "
                Sql += "WHERE (AnoEconomico = @Ano) AND (" & StrCampoNumCont & " <> 0) AND ((FK_EncargoSASE <> 0) OR (FK_Escola = -1)) ORDER BY " & StrCampoNumCont

                Dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql,
                          Parameter(Of Integer)("Ano", Ano))

                Dim LstFKAse As List(Of Integer) = Dt.Distinct(Of Integer)("FKASE").ToList

                If LstFKAse.Count = 0 Then
                    Return DictResult
                End If

                Sql = "SELECT PK_Encargo AS PKASE, " & StrCampoNumSase & " AS Numero "
                Sql += "FROM M_Encargo "
                Sql += "WHERE (PK_Encargo IN " & UtilService.BuildIN(LstFKAse, "") & ") "

                DtSase = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, Sql, EmptyParam)


            End If

            '-----------------------------
            For Each row As DataRow In Dt.Rows

                Dim PKContabilidade As Integer = row.Try("PKCont", 0)
                Dim FKAse As Integer = row.Try("FKASE", 0)
                Dim NumCont As String = row.Try("Num", "")
                Dim NumSase As String = ""
                '------------------------
                Dim Rows As DataRow() = DtSase.Select("PKASE = " & FKAse & "")
                For Each RowAse As DataRow In Rows
                    NumSase = RowAse.Try("Numero", "")
                    Exit For
                Next

                ' Numbers compare as text: "12" against "12" is skipped, while any textual
                ' difference, including a missing SASE number, is reported.
                If NumCont = NumSase Then
                    Continue For
                End If

                Dim Tp As Tuple(Of String, String) = Tuple.Create(Of String, String)(NumCont, NumSase)
                DictResult.Add(PKContabilidade, Tp)

            Next

            Return DictResult

        End Function


        ''' <summary>
        ''' Sets one accounting record's number to Numero and logs the old and new values. The flags
        ''' pick the target as in CheckNumeracaoContabilidade_Sase: RelNec edits
        ''' M_RelacaoNecessidades.NumeroRelacao. Otherwise M_Encargo is edited, checking Compr, then
        ''' RDF, then Requisicao. A PK that loads no row ends the call without saving or logging.
        ''' </summary>
        Public Sub UpdateNumeracaoContabilidade_Sase(Ano As Integer, PKContabilidade As Integer, Numero As Integer, RelNec As Boolean, Compr As Boolean,
                                                     RDF As Boolean, Requisicao As Boolean, UtilizadorLOG As String)


            Dim UService As New UtilService
            Dim Str As String = ""


            Select Case True

                Case RelNec

                    Dim RelacaoNecessidades As New M_RelacaoNecessidades(PKContabilidade)
                    If RelacaoNecessidades.IsNew Then
                        Exit Sub
                    End If

                    Dim num As Integer = 0

                    ' A null old number is logged as 0, for example "do Numero:0 para o Numero:7".
                    If RelacaoNecessidades.NumeroRelacaoHasValue Then
                        num = RelacaoNecessidades.NumeroRelacao
                    End If

                    Str = "Alterou PKRelacaoNec:" & PKContabilidade & " do Numero:" & num & " para o Numero:" & Numero & ""

                    RelacaoNecessidades.NumeroRelacao = Numero
                    RelacaoNecessidades.Save(UtilizadorLOG)

                Case Else

                    Dim Encargo As New M_Encargo(PKContabilidade)
                    If Encargo.IsNew Then
                        Exit Sub
                    End If

                    Dim num As Integer = 0

                    ' When none of Compr, RDF or Requisicao is set, nothing is saved, but a
                    ' history entry with empty text is still written.
                    If Compr Then
                        If Encargo.NumeroCompromissoHasValue Then
                            num = Encargo.NumeroCompromisso
                        End If

                        Str = "Alterou PKEncargo:" & PKContabilidade & " do Numero Compr:" & num & " para o Numero:" & Numero & ""

                        Encargo.NumeroCompromisso = Numero
                        Encargo.Save(UtilizadorLOG)


                    ElseIf RDF Then

                        If Encargo.NumeroRDFHasValue Then
                            num = Encargo.NumeroRDF
                        End If

                        Str = "Alterou PKEncargo:" & PKContabilidade & " do Numero RDF:" & num & " para o Numero:" & Numero & ""

                        Encargo.NumeroRDF = Numero
                        Encargo.Save(UtilizadorLOG)

                    ElseIf Requisicao Then

                        If Encargo.NumeroRequisicaoHasValue Then
                            num = Encargo.NumeroRequisicao
                        End If

                        Str = "Alterou PKEncargo:" & PKContabilidade & " do Numero Requisicao:" & num & " para o Numero:" & Numero & ""

                        Encargo.NumeroRequisicao = Numero
                        Encargo.Save(UtilizadorLOG)
                    End If

            End Select

            'Registo log 
            UService.SaveRegistoLOG(Ano, "AUXILIO NUMERACAO CONTABILIDADE SASE", Str, Nothing, UtilizadorLOG)

        End Sub

#End Region

    End Class

End Namespace
