' Holds two private helpers of OrcamentoService that prepare budget data.
' GetContaPocOficialParaOrcamento picks one account from a supplied DTOContas list. It narrows the
' list by Status 0 and by prefixes of ContaPai, and falls back to an account built by
' MapeadorPOC_Oficial when nothing is left. GetOrcamentoDespesaLinha_Cabimento turns a
' classification and a list of official codes into dot-free prefixes. For one year, it collects
' the January entries of LPocRel and the closing entries of LPocRelEncerr that start with those
' prefixes, resetting _AnulacaoDePK on the closing entries it takes.
Imports ContabilidadeDAL.DALDTOs
Imports Inovar.PortalBaseDAL.DAL
Imports SubSonic
Imports InovarDTOs
Imports ContabilidadeDAL.MapeadorPOCs
Imports ContabilidadeDAL.InterfaceComInovar
Imports ContabilidadeDAL.Utilidades


Namespace DAL
Partial Public Class OrcamentoService
    ''' <summary>
    ''' Returns the first account, in LContas order, that survives the filters, or the fallback
    ''' result when none does. ContaInicial chooses the filter. Nothing keeps every Status 0
    ''' account. One code keeps the Status 0 accounts whose dot-free ContaPai starts with that
    ''' dot-free code. Several codes first match a two-character piece of ContaPai, then also
    ''' require the prefix of the first code.
    ''' </summary>
    Private Function GetContaPocOficialParaOrcamento(FKClassificacao As Integer, NumFF As String, NumAtiv As String, LContas As List(Of DTOContas), ContaInicial As List(Of String)) As DTOContas

        Dim ContaPocOficialFinal As DTOContas = Nothing
        ' Computed before any filtering, although only the fallback at the end uses it.
        Dim MapClassifEcon As String = MapeadorPOC_Oficial.GetMapClassifEcon(FKClassificacao)
        Dim LContasFiltradas As New List(Of DTOContas)

        If ContaInicial IsNot Nothing Then
            ' A list with zero or several codes goes to the Else branch. There each code is
            ' compared with the two characters at index 10 of the dot-free ContaPai, so ContaPai
            ' needs at least 12 characters once dots are removed. An empty list matches nothing
            ' and leads to the fallback.
            If ContaInicial.Count = 1 Then
                'x Inativos
                LContasFiltradas = (From C In LContas
                       Where C.Resource.Status = 0
                       Select C).ToList
                'Ativos MG
                If LContasFiltradas.Count > 0 Then
                    ' Dots are stripped on both sides, so a code of "1.2" keeps a ContaPai of
                    ' "12.5", because "125" starts with "12".
                    LContasFiltradas = (From C In LContasFiltradas
                     Where C.ContaPai.Replace(".", "").StartsWith(ContaInicial(0).Replace(".", ""))
                     Select C).ToList
                End If

            Else
                'x Inativos
                LContasFiltradas = (From C In LContas
                           Where C.Resource.Status = 0 AndAlso ContaInicial.Contains(C.ContaPai.Replace(".", "").Substring(10, 2))
                           Select C).ToList
                'Ativos MG
                If LContasFiltradas.Count > 0 Then
                    ' Only ContaInicial(0) serves as the prefix, so every account kept must carry
                    ' one of the codes at index 10 and also start with the first code.
                    LContasFiltradas = (From C In LContasFiltradas
                     Where C.ContaPai.Replace(".", "").StartsWith(ContaInicial(0).Replace(".", ""))
                     Select C).ToList
                End If

            End If
        Else
            'x Inativos
            LContasFiltradas = (From C In LContas
                  Where C.Resource.Status = 0
                  Select C).ToList
        End If




        ' When several accounts survive, list order alone decides which one is returned.
        If LContasFiltradas.Count > 0 Then
            ContaPocOficialFinal = LContasFiltradas.FirstOrDefault
        End If

        If ContaPocOficialFinal Is Nothing Then
            ' Reached only when filtering left no account; the economic classification mapping and
            ' the NumFF and NumAtiv values build the result instead.
            ContaPocOficialFinal = MapeadorPOC_Oficial.TryBuildContaPocOficial_Outros(MapClassifEcon, NumFF, NumAtiv)
            'nao bt cod conta oficial e não encontrou em MapeadorPoc_Pametros . TryGetContaNaoOficial_ParametroMapper
        End If

        Return ContaPocOficialFinal

    End Function
    ''' <summary>
    ''' Collects the posting entries of year Ano for one classification. Prefixes come from the
    ''' rubrica code, built from DictClassifFolio(Classif) and Classif only when Classif is a key,
    ''' and from each code in CcOficial. For each prefix it adds January LPocRel entries with empty
    ''' Observacoes, then January ones with Observacoes, then LPocRelEncerr entries of any month
    ''' with _AnulacaoDePK &gt; 0. An LPocRel entry matching several prefixes is added once per
    ''' match.
    ''' </summary>
    Private Function GetOrcamentoDespesaLinha_Cabimento(Ano As Integer,
                                                 DictClassifFolio As Dictionary(Of String, String),
                                                 Classif As String,
                                                 FKClassif As Integer,
                                                 LPKsClassifPQEscolar As List(Of Integer),
                                                 LPocRel As List(Of DTOLancamentoContaPOC),
                                                 LPocRelEncerr As List(Of DTOLancamentoContaPOC),
                                                 CcOficial As List(Of String)) As List(Of DTOLancamentoContaPOC)

        Dim LPocs As New List(Of DTOLancamentoContaPOC)
        Dim NovoCodConta As String


        'Saldo Inicial e ajustes de abertura: é ignorado o iL_AnulacaoDePk, portanto à partida só entra SI e ajustes de abertura
        'Contas de Despesa / Saidas
        'Contas PQ ESCOLAR
        If LPKsClassifPQEscolar.Contains(FKClassif) Then
            ' A Classif missing from DictClassifFolio skips the rubrica prefix, leaving only the
            ' CcOficial codes.
            If DictClassifFolio.ContainsKey(Classif) Then
                'Rubrica
                'para podermos comparar com o poc importado internamente, que vem no formato '0260421142213010603000204040301XX" vamos garantir que o poc que está na contab está retirado de pontuaçao
                'exemplo: 0.2.6.4.2.11.4.2.2.13.0.1.0.6.0.3.0.0.2.0.4.0.4.0.3.0.1.XX"
                NovoCodConta = Replace("026." & DictClassifFolio(Classif) & "." & Classif, ".", "")
                'SI/Ajustes de Abertura
                LPocs.AddRange((From I In LPocRel
                                Where I._Data.Year = Ano AndAlso I._ContaPOC.StartsWith(NovoCodConta) _
                                And I._Data.Month = 1 _
                                And String.IsNullOrEmpty(I._Observacoes)
                                Select I))

                ' Kept as a second query after the empty-Observacoes one so that, per prefix,
                ' entries without observations come first in the result.
                LPocs.AddRange((From I In LPocRel
                                Where I._Data.Year = Ano AndAlso I._ContaPOC.StartsWith(NovoCodConta) _
                                And I._Data.Month = 1 _
                                And Not String.IsNullOrEmpty(I._Observacoes)
                                Select I))

                'Encerramento (conta_anulacao.pk>0
                For Each PocAnulEncerr In (From Pa In LPocRelEncerr
                                           Where Pa._Data.Year = Ano AndAlso Pa._ContaPOC.StartsWith(NovoCodConta) And Pa._AnulacaoDePK > 0
                                           Select Pa)

                    ' The mark is cleared, so a later CcOficial pass whose prefix also
                    ' matches skips the same entry.
                    PocAnulEncerr._AnulacaoDePK = 0
                    ' Closing entries added here carry _AnulacaoDePK = 0 on the same object that
                    ' sits in LPocRelEncerr.
                    LPocs.Add(PocAnulEncerr)

                Next

            End If
            'Cabimento
            For Each ContaPoc In CcOficial
                ' From 2017 onward the codes in CcOficial are used as given. For earlier years
                ' they get the "026" prefix. Spaces are removed as well as dots.
                NovoCodConta = Replace(If(Ano >= 2017, ContaPoc, "026." & ContaPoc), ".", "").Replace(" ", "")
                'SI/Ajustes de Abertura
                LPocs.AddRange((From I In LPocRel
                                  Where I._Data.Year = Ano AndAlso I._ContaPOC.StartsWith(NovoCodConta) _
                                  And I._Data.Month = 1 _
                                  And String.IsNullOrEmpty(I._Observacoes)
                                  Select I))

                ' Same January filter as the query above, taking only entries that have
                ' Observacoes.
                LPocs.AddRange((From I In LPocRel
                                Where I._Data.Year = Ano AndAlso I._ContaPOC.StartsWith(NovoCodConta) _
                                And I._Data.Month = 1 _
                                And Not String.IsNullOrEmpty(I._Observacoes)
                                Select I))

                'Encerramento (conta_anulacao.pk>0
                For Each PocAnulEncerr In (From Pa In LPocRelEncerr
                                           Where Pa._Data.Year = Ano AndAlso Pa._ContaPOC.StartsWith(NovoCodConta) And Pa._AnulacaoDePK > 0
                                           Select Pa)

                    PocAnulEncerr._AnulacaoDePK = 0
                    ' The reset happens before the add, so a later prefix pass over LPocRelEncerr
                    ' no longer selects this entry.
                    LPocs.Add(PocAnulEncerr)

                Next

            Next

        Else        ' Outros
            'Rubrica
            'para podermos comparar com o poc importado internamente, que vem no formato '0260421142213010603000204040301XX" vamos garantir que o poc que está na contab está retirado de pontuaçao
            'exemplo: 0.2.6.4.2.11.4.2.2.13.0.1.0.6.0.3.0.0.2.0.4.0.4.0.3.0.1.XX"

            If DictClassifFolio.ContainsKey(Classif) Then

                ' Same rubrica prefix as in the PQ ESCOLAR branch; both branches run the same
                ' three queries per prefix.
                NovoCodConta = Replace("026." & DictClassifFolio(Classif) & "." & Classif, ".", "")

                'SI/Ajustes de Abertura
                LPocs.AddRange((From I In LPocRel
                                Where I._Data.Year = Ano AndAlso I._ContaPOC.StartsWith(NovoCodConta) _
                                And I._Data.Month = 1 _
                                And String.IsNullOrEmpty(I._Observacoes)
                                Select I))

                LPocs.AddRange((From I In LPocRel
                                Where I._Data.Year = Ano AndAlso I._ContaPOC.StartsWith(NovoCodConta) _
                                And I._Data.Month = 1 _
                                And Not String.IsNullOrEmpty(I._Observacoes)
                                Select I))

                'Encerramento (conta_anulacao.pk>0
                For Each PocAnulEncerr In (From Pa In LPocRelEncerr
                                           Where Pa._Data.Year = Ano AndAlso Pa._ContaPOC.StartsWith(NovoCodConta) And Pa._AnulacaoDePK > 0
                                           Select Pa)

                    If PocAnulEncerr._AnulacaoDePK > 0 Then
                        PocAnulEncerr._AnulacaoDePK = 0
                    Else
                        PocAnulEncerr._AnulacaoDePK = 1
                    End If

                    ' Each entry the query yields is added, whatever value the mark ends with.
                    LPocs.Add(PocAnulEncerr)

                Next

            End If

            'Cabimento
            For Each ContaPoc In CcOficial
                ' Same year rule as in the PQ ESCOLAR branch: before 2017 the "026" prefix is
                ' added, then dots and spaces are stripped.
                NovoCodConta = Replace(If(Ano >= 2017, ContaPoc, "026." & ContaPoc), ".", "").Replace(" ", "")
                'SI/Ajustes de Abertura
                LPocs.AddRange((From I In LPocRel
                                Where I._Data.Year = Ano AndAlso I._ContaPOC.StartsWith(NovoCodConta) _
                                And I._Data.Month = 1 _
                                And String.IsNullOrEmpty(I._Observacoes)
                                Select I))

                LPocs.AddRange((From I In LPocRel
                                Where I._Data.Year = Ano AndAlso I._ContaPOC.StartsWith(NovoCodConta) _
                                And I._Data.Month = 1 _
                                And Not String.IsNullOrEmpty(I._Observacoes)
                                Select I))

                'Encerramento (conta_anulacao.pk>0
                For Each PocAnulEncerr In (From Pa In LPocRelEncerr
                                           Where Pa._Data.Year = Ano AndAlso Pa._ContaPOC.StartsWith(NovoCodConta) And Pa._AnulacaoDePK > 0
                                           Select Pa)

                    If PocAnulEncerr._AnulacaoDePK > 0 Then
                        PocAnulEncerr._AnulacaoDePK = 0
                    Else
                        'só queremos considerar no orçamento SI
                        'tem o codigo 026?
                        'tem um valor de receita obrigatório na origem 

                        If PocAnulEncerr._ContaPOC.StartsWith("026") AndAlso PocAnulEncerr._ValorCredito <> 0 Then
                            PocAnulEncerr._AnulacaoDePK = 0
                        Else
                            PocAnulEncerr._AnulacaoDePK = 1
                        End If
                    End If

                    ' Added after the mark is updated, so the returned object carries the new
                    ' _AnulacaoDePK value.
                    LPocs.Add(PocAnulEncerr)

                Next

            Next

        End If

        ' LPocs is created at the start and never reassigned, so it is never Nothing. It is empty
        ' when no prefix matched any entry of Ano.
        Return LPocs

    End Function


End Class
End Namespace
