' Reads and writes expense budget headers and their value lines through SubSonic query builders
' and active-record entities. A header (E_Orcamento) is identified by school, year, activity and
' funding source, plus folio when it is not a personnel budget. CheckOrcamentoDespesaJaExiste lets
' a caller test for that combination before SaveOrcamentoDespesa inserts or updates a header.
' Inserting a new non-personnel header can seed zero-valued E_OrcamentoValores lines, one per
' economic classification. SaveLinhaOrcamentoDespesa stores a line's amount and passes each
' non-empty group of accounting entries to ContasOrcamentoService with the saved line's key, and
' the GetOrcamentosDespesa overloads map joined header rows into DTOOrcamento.
Imports System.Linq
Imports SubSonic
Imports ContabilidadeDAL.Contas
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOsPatrimonio
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class OrcamentoService

#Region "m. Orcamento"

        ''' <summary>
        ''' Returns True when a header with a non-null key matches. For personnel budgets IDFolio is
        ''' ignored, so they are unique per school, year, activity and funding source. Non-personnel
        ''' budgets must also match the folio. Pessoal is compared with 0 as a numeric column.
        ''' </summary>
        Public Function CheckOrcamentoDespesaJaExiste(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal IDAtividade As Integer, ByVal IDFonteFinanc As Integer,
                                                      ByVal IDFolio As Integer, ByVal Pessoal As Boolean) As Boolean

            Dim DSOrcamentos As New DataSet

            ' The personnel branch matches Pessoal <> 0 and any folio. The other branch matches
            ' Pessoal = 0 and the exact Fk_Folio.
            If (Pessoal) Then
                DSOrcamentos = DB.Select(E_Orcamento.Columns.PK_Orcamento).From(E_Orcamento.Schema).
                                Where(E_Orcamento.Columns.FK_Escola).IsEqualTo(IDEscola).
                                And(E_Orcamento.Columns.FK_Atividade).IsEqualTo(IDAtividade).
                                And(E_Orcamento.Columns.FK_FonteFinanciamento).IsEqualTo(IDFonteFinanc).
                                And(E_Orcamento.Columns.AnoEconomico).IsEqualTo(Ano).
                                And(E_Orcamento.Columns.Pessoal).IsNotEqualTo(0).ExecuteDataSet()
            Else
                DSOrcamentos = DB.Select(E_Orcamento.Columns.PK_Orcamento).From(E_Orcamento.Schema).
                               Where(E_Orcamento.Columns.FK_Escola).IsEqualTo(IDEscola).
                               And(E_Orcamento.Columns.FK_Atividade).IsEqualTo(IDAtividade).
                               And(E_Orcamento.Columns.FK_FonteFinanciamento).IsEqualTo(IDFonteFinanc).
                               And(E_Orcamento.Columns.AnoEconomico).IsEqualTo(Ano).
                               And(E_Orcamento.Columns.Fk_Folio).IsEqualTo(IDFolio).
                               And(E_Orcamento.Columns.Pessoal).IsEqualTo(0).ExecuteDataSet()
            End If

            ' Only the first row's first column is inspected. Any returned row whose key is not
            ' DBNull counts as an existing budget.
            If (DSOrcamentos.Tables(0).Rows.Count <> 0) Then
                If DSOrcamentos.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                    Return True
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Inserts when PKRegisto is 0 and otherwise overwrites every header field of that key.
        ''' Returns the header key, so a caller creating a new budget gets the value assigned on
        ''' save.
        ''' </summary>
        Public Function SaveOrcamentoDespesa(ByVal PKRegisto As Integer, ByVal IDEscola As Integer, ByVal Ano As Integer,
                                             ByVal IDAtividade As Integer, ByVal IDFonteFinac As Integer, ByVal IDFolio As Integer,
                                             ByVal Pessoal As Boolean, ByVal LogUtilizadorIP As String, ByVal GravaBlocos As Boolean) As Integer

            Dim Orcamento As New E_Orcamento(PKRegisto)

            Orcamento.FK_Escola = IDEscola
            Orcamento.AnoEconomico = Ano
            Orcamento.FK_Atividade = IDAtividade
            Orcamento.FK_FonteFinanciamento = IDFonteFinac
            ' The folio is stored for personnel headers too, even though the duplicate check does
            ' not look at it for them.
            Orcamento.Fk_Folio = IDFolio
            Orcamento.Pessoal = Pessoal

            ' Save has to run before block seeding, because the seeded lines take
            ' Orcamento.PK_Orcamento as their foreign key.
            Orcamento.Save(LogUtilizadorIP)

            ' Seeding happens only on first insert, only for non-personnel budgets, and only when
            ' GravaBlocos is set. Re-saving an existing header therefore never adds lines a second
            ' time.
            If (PKRegisto = 0) AndAlso (Pessoal = False) AndAlso GravaBlocos Then
                ' Cria um registo por cada classificacao
                SaveOrcamentoDespesaBlocos(Orcamento.PK_Orcamento, IDEscola, Ano, LogUtilizadorIP)
            End If

            Return Orcamento.PK_Orcamento
        End Function

        ' Cria o orcamento de um novo ano por bloco
        Private Sub SaveOrcamentoDespesaBlocos(ByVal IDOrcamento As Integer, ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal LogUtilizadorIP As String)

            ' Builds one empty budget line per distinct classification returned for the school and
            ' year.
            Dim ServicoClassificacaoEconomica As New ClassificacaoEconomicaService
            Dim ListaIdClassificacoes As New List(Of Integer)

            ' Example: if the service returns keys 5, 7 and 5, and 7 has ClassifAA set, then only
            ' one line is written, for key 5.
            For Each ClassifBlocos As DTOClassificacaoEconomica In ServicoClassificacaoEconomica.GetClassificacoesEconomicasParaOrcamento(IDEscola, AnoEconomico)

                ' Classifications flagged ClassifAA never get a seeded line.
                If (ClassifBlocos.ClassifAA) Then
                    Continue For
                End If

                ' Evita duplicados
                If (ListaIdClassificacoes.Contains(ClassifBlocos.PK_ClassificacaoEconomica)) Then
                    Continue For
                End If

                ' The key is recorded only after the ClassifAA check, so a skipped classification
                ' takes no place in the list.
                ListaIdClassificacoes.Add(ClassifBlocos.PK_ClassificacaoEconomica)

                ' Key 0 makes every iteration a new line rather than an update.
                Dim RegistoOrcamento As New E_OrcamentoValores(0)

                RegistoOrcamento.FK_Orcamento = IDOrcamento
                RegistoOrcamento.FK_ClassificacaoEconomica = ClassifBlocos.PK_ClassificacaoEconomica
                RegistoOrcamento.ClassificacaoEconomica = ClassifBlocos.Classificacao_Economica
                RegistoOrcamento.Descricao = ClassifBlocos.Classif_Descricao
                RegistoOrcamento.Bloco = ClassifBlocos.Classif_Bloco

                ' Amounts start at zero and are filled in later through SaveLinhaOrcamentoDespesa
                ' with the line's key.
                RegistoOrcamento.Valor = 0

                RegistoOrcamento.Save(LogUtilizadorIP)

            Next

        End Sub

        ''' <summary>
        ''' Writes one value line and returns its key. When IDOrcamento is 0 nothing is written and
        ''' 0 is returned, so no line exists without a header. FKEscola and AnoEconomico are
        ''' accepted but not used here.
        ''' </summary>
        Private Function SaveLinhaOrcamentoDespesa(ByVal FKEscola As Integer, ByVal AnoEconomico As Integer, ByVal IDOrcamento As Integer, ByVal PKOrcamentoLinha As Integer,
                                                    ByVal FKClassificacao As Integer, ByVal Classificacao As String, ByVal DescricaoClassif As String, ByVal Bloco As String,
                                                    ByVal ValorOrcamentado As Double, ByVal LogUtilizadorIP As String) As Integer

            If IDOrcamento = 0 Then Return 0

            ' PKOrcamentoLinha 0 creates a line, and any other key rewrites that line's
            ' classification data and amount.
            Dim RegistoOrcamento As New E_OrcamentoValores(PKOrcamentoLinha)

            RegistoOrcamento.FK_Orcamento = IDOrcamento
            RegistoOrcamento.FK_ClassificacaoEconomica = FKClassificacao
            RegistoOrcamento.ClassificacaoEconomica = Classificacao
            RegistoOrcamento.Descricao = DescricaoClassif
            RegistoOrcamento.Bloco = Bloco

            RegistoOrcamento.Valor = ValorOrcamentado

            RegistoOrcamento.Save(LogUtilizadorIP)

            Return RegistoOrcamento.PK_OrcamentoValor
        End Function

        ''' <summary>
        ''' Saves the line first and then its entries, because every entry group needs the line key.
        ''' If IDOrcamento is 0, that key is 0 and is still passed to each entry save that runs.
        ''' </summary>
        Public Sub SaveLinhaOrcamentoDespesa(ByVal FKEscola As Integer, ByVal AnoEconomico As Integer, ByVal IDOrcamento As Integer, ByVal dto As DTOOrcamentoLinha,
                                             ByVal LogUtilizadorIP As String)

            Dim ContasOrcSrv As New ContasOrcamentoService
            ' Atualiza os valores da linha
            Dim FKOrcamentoLinha As Integer = SaveLinhaOrcamentoDespesa(FKEscola, AnoEconomico, IDOrcamento, dto.PK_OrcamentoLinha, dto.FK_ClassificacaoEconomica, dto.Classificacao_Economica, dto.Classif_Descricao, dto.Classif_Bloco, dto.Valor_Orcamentado, LogUtilizadorIP)

            ' Each of the six entry lists is read with Count, so none may be Nothing. Only the
            ' initial group passes an annulment list (_RegistosPOCInicialAnulacoes).
            ' Reinforcement, annulment, special credits, withholdings and releases all pass
            ' Nothing for it.
            If (dto._RegistosPOCInicial.Count > 0) Then
                ContasOrcSrv.SaveLancamentoPOCOrcamentoDespesa(FKEscola, AnoEconomico, FKOrcamentoLinha, dto._RegistosPOCInicial, LogUtilizadorIP, dto._RegistosPOCInicialAnulacoes)
            End If

            If (dto._RegistoPOCReforco.Count > 0) Then
                ContasOrcSrv.SaveLancamentoPOCOrcamentoDespesa(FKEscola, AnoEconomico, FKOrcamentoLinha, dto._RegistoPOCReforco, LogUtilizadorIP, Nothing)
            End If
            If (dto._RegistoPOCAnulacao.Count > 0) Then
                ContasOrcSrv.SaveLancamentoPOCOrcamentoDespesa(FKEscola, AnoEconomico, FKOrcamentoLinha, dto._RegistoPOCAnulacao, LogUtilizadorIP, Nothing)
            End If

            If (dto._RegistoPOCCreditosEspeciais.Count > 0) Then
                ContasOrcSrv.SaveLancamentoPOCOrcamentoDespesa(FKEscola, AnoEconomico, FKOrcamentoLinha, dto._RegistoPOCCreditosEspeciais, LogUtilizadorIP, Nothing)
            End If

            If (dto._RegistoPOCDotacoesRetCativos.Count > 0) Then
                ContasOrcSrv.SaveLancamentoPOCOrcamentoDespesa(FKEscola, AnoEconomico, FKOrcamentoLinha, dto._RegistoPOCDotacoesRetCativos, LogUtilizadorIP, Nothing)
            End If

            If (dto._RegistoPOCDotacoesRetDescativos.Count > 0) Then
                ContasOrcSrv.SaveLancamentoPOCOrcamentoDespesa(FKEscola, AnoEconomico, FKOrcamentoLinha, dto._RegistoPOCDotacoesRetDescativos, LogUtilizadorIP, Nothing)
            End If

        End Sub

        ''' <summary>
        ''' Loads every header for the school and year in key order and splits personnel from
        ''' non-personnel in memory. The inner joins leave out headers whose activity or funding
        ''' source has no match. The left join keeps headers with no folio, and their folio fields
        ''' take the fallbacks 0 and "".
        ''' </summary>
        Public Function GetOrcamentosDespesa(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal OrcamentoPessoal As Boolean) As List(Of DTOOrcamento)
            Dim ListaDeOrc As New List(Of DTOOrcamento)
            Dim DS As DataSet = DB.Select(E_Orcamento.Columns.PK_Orcamento,
                                           D_Atividade.Columns.PK_Atividade, D_Atividade.Columns.NumAtividade,
                                           D_FonteFinanciamento.Columns.PK_FonteFinanciamento, D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                                           D_Folio.PK_FolioColumn.QualifiedName, E_Orcamento.PessoalColumn.QualifiedName, D_Folio.TipoFolioColumn.QualifiedName,
                                           D_Folio.DescricaoColumn.QualifiedName, D_Folio.ClassificacaoEconomicaColumn.QualifiedName, E_Orcamento.Columns.FK_LogImpIGEFE).
                From(E_Orcamento.Schema).
                InnerJoin(D_Atividade.PK_AtividadeColumn, E_Orcamento.FK_AtividadeColumn).
                InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, E_Orcamento.FK_FonteFinanciamentoColumn).
                LeftOuterJoin(D_Folio.PK_FolioColumn, E_Orcamento.Fk_FolioColumn).
                Where(E_Orcamento.Columns.FK_Escola).IsEqualTo(IDEscola).
                And(E_Orcamento.Columns.AnoEconomico).IsEqualTo(Ano).
                OrderAsc(E_Orcamento.Columns.PK_Orcamento).
                ExecuteDataSet()

            For Each linha As DataRow In DS.Tables(0).Rows
                ' The flag is read with False as the fallback the code supplies.
                Dim Pessoal As Boolean = DataRows.Try(Of Boolean)(linha, "Pessoal", False)

                ' Together the two branches keep only rows whose Pessoal equals OrcamentoPessoal.
                ' For example, with OrcamentoPessoal False a row with Pessoal True is skipped.
                If (OrcamentoPessoal = True) AndAlso (Pessoal = False) Then
                    Continue For

                ElseIf (OrcamentoPessoal = False) AndAlso (Pessoal = True) Then
                    Continue For
                End If

                ' The import-log key falls back to 0.
                Dim FKLogImp As Integer = DataRows.Try(Of Integer)(linha, E_Orcamento.Columns.FK_LogImpIGEFE, 0)

                ' The constructor arguments follow this order: budget, activity, funding source,
                ' folio key, folio type, folio description, folio classification, flag and
                ' import-log key.
                ListaDeOrc.Add(New DTOOrcamento(DataRows.Try(Of Integer)(linha, "PK_Orcamento", 0),
                                                DataRows.Try(Of Integer)(linha, "PK_Atividade", 0),
                                                DataRows.Try(Of String)(linha, "NumAtividade", "0"),
                                                DataRows.Try(Of Integer)(linha, "PK_FonteFinanciamento", 0),
                                                DataRows.Try(Of String)(linha, "NumFonteFinanciamento", "0"),
                                                DataRows.Try(Of Integer)(linha, "PK_Folio", 0),
                                                DataRows.Try(Of Integer)(linha, "TipoFolio", 0),
                                                DataRows.Try(Of String)(linha, "Descricao", ""),
                                                DataRows.Try(Of String)(linha, "ClassificacaoEconomica", ""),
                                                Pessoal, FKLogImp))
            Next

            Return ListaDeOrc
        End Function

        ''' <summary>
        ''' Looks up one header by key with the same columns and joins as the list overload, but
        ''' without any personnel filter. When several rows come back, the loop keeps the last one.
        ''' </summary>
        Public Function GetOrcamentosDespesa(ByVal PKOrcamento As Integer) As DTOOrcamento
            Dim Orcamento As DTOOrcamento = Nothing
            Dim DS As DataSet = DB.Select(E_Orcamento.Columns.PK_Orcamento,
                                           D_Atividade.Columns.PK_Atividade, D_Atividade.Columns.NumAtividade,
                                           D_FonteFinanciamento.Columns.PK_FonteFinanciamento, D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                                           D_Folio.PK_FolioColumn.QualifiedName, E_Orcamento.PessoalColumn.QualifiedName, D_Folio.TipoFolioColumn.QualifiedName,
                                           D_Folio.DescricaoColumn.QualifiedName, D_Folio.ClassificacaoEconomicaColumn.QualifiedName, E_Orcamento.Columns.FK_LogImpIGEFE).
                From(E_Orcamento.Schema).
                InnerJoin(D_Atividade.PK_AtividadeColumn, E_Orcamento.FK_AtividadeColumn).
                InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, E_Orcamento.FK_FonteFinanciamentoColumn).
                LeftOuterJoin(D_Folio.PK_FolioColumn, E_Orcamento.Fk_FolioColumn).
                Where(E_Orcamento.Columns.PK_Orcamento).IsEqualTo(PKOrcamento).
                ExecuteDataSet()

            For Each linha As DataRow In DS.Tables(0).Rows
                Dim FKLogImp As Integer = DataRows.Try(Of Integer)(linha, E_Orcamento.Columns.FK_LogImpIGEFE, 0)

                Orcamento = New DTOOrcamento(DataRows.Try(Of Integer)(linha, "PK_Orcamento", 0),
                                                   DataRows.Try(Of Integer)(linha, "PK_Atividade", 0),
                                                   DataRows.Try(Of String)(linha, "NumAtividade", "0"),
                                                   DataRows.Try(Of Integer)(linha, "PK_FonteFinanciamento", 0),
                                                   DataRows.Try(Of String)(linha, "NumFonteFinanciamento", "0"),
                                                   DataRows.Try(Of Integer)(linha, "PK_Folio", 0),
                                                   DataRows.Try(Of Integer)(linha, "TipoFolio", 0),
                                                   DataRows.Try(Of String)(linha, "Descricao", ""),
                                                   DataRows.Try(Of String)(linha, "ClassificacaoEconomica", ""),
                                                   DataRows.Try(Of Boolean)(linha, "Pessoal", False), FKLogImp)
            Next

            ' Nothing when no row matched, including when the key exists but its activity or
            ' funding source has no match in the inner joins.
            Return Orcamento
        End Function

#End Region

    End Class
End Namespace
