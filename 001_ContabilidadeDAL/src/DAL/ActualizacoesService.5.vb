' Brings the Contabilidade database schema up to date by adding or dropping single columns, and
' only acts when the column's current presence makes the change needed. CriaCampo asks
' VerificaExisteCampoTabela whether the column exists, adds it with ALTER TABLE through ExecuteSQL
' on the Contabilidade provider, then picks an UPDATE for that table and column that gives every
' existing row a starting value. Some columns are blanked first and then passed to an
' ActualizacoesFuncoes helper that fills them. ApagaCampo is the reverse and drops a column only
' if it is there. Backfills run only on the call that creates the column, so repeated calls change
' nothing.
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports SubSonic
Imports ContabilidadeModels
Imports ContabilidadeDAL.SubSonicHelper

Imports ContabilidadeModels.Enumeradores
Imports ContabilidadeModels.Enumeradores.i9Enumeradores
Imports System.Data.SqlClient
Namespace DAL
Partial Public Class ActualizacoesService

#Region "Modificações DB"

    ''' <summary>
    ''' Tamanho is appended word for word after the column name, so it must hold the whole SQL type
    ''' clause. For example, Campo "IBAN", Tabela "F_Fornecedor" and Tamanho "nvarchar(50)" produce
    ''' "ALTER TABLE F_Fornecedor ADD IBAN  nvarchar(50) ". The result is True only when the column
    ''' was missing and the ALTER ran. It is False when the column already existed, in which case no
    ''' SQL is executed.
    ''' </summary>
    Private Function CriaCampo(Campo As String, Tabela As String, Tamanho As String) As Boolean
        ' The existence check guards both the ALTER and the backfill. Without it a second run
        ' would try to add a duplicate column, and the UPDATEs below would overwrite values that
        ' are already being maintained.
        If VerificaExisteCampoTabela(Tabela, Campo) = False Then

            'Cria o campo
            Dim sqlstring = "ALTER TABLE " & Tabela & " ADD " & Campo & "  " & Tamanho & " "

            ' The ALTER must run before any UPDATE below because those statements refer to the new
            ' column. Existing rows get no meaningful value from the ALTER unless Tamanho carries
            ' a default, which is why the backfills follow.
            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

            'Colocar aqui os campos que tem q ser actualizados.
            Select Case Tabela
                Case "D_AnoEconomico"
                    Select Case Campo
                        Case "SaldoInicialDebito", "SaldoInicialCredito"
                            ' The integer 0 is concatenated as text, so the statement becomes
                            ' "UPDATE D_AnoEconomico SET SaldoInicialDebito = 0 ", applied to all
                            ' rows.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "M_Encargo"
                    Select Case Campo
                        ' All four listed columns get the same zero fill, whichever one was just
                        ' created.
                        Case "NumeroCompromisso", "FK_Aluno", "FK_Pessoal", "ExtraOrcamental" ' Atualizar o FK_Aluno para não dar erro do campo não ser nullable
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        Case "DataCompromisso"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = DataRDF " '' Atualizar com a data do rdf o campo de DataCompromisso
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                            ' This must come after the previous statement. That one copies DataRDF
                            ' into every row, including nulls, and this one then fills only the
                            ' rows left null. Run in the reverse order, the fallback dates would
                            ' be overwritten with null.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = DataRequisicao WHERE (DataCompromisso IS NULL)" '' Sem data do rdf, atualizar com a data da requisição
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        Case "ValorTotalSemIvaInicial" '' Atualizar o ValorTotalSemIvaInicial
                            ' The "Inicial" columns start as a snapshot of the current value of
                            ' each row. A row with ValorTotalSemIva 100 gets
                            ' ValorTotalSemIvaInicial 100.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = ValorTotalSemIva "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        Case "ValorTotalIvaInicial" '' Atualizar o ValorTotalIvaInicial
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = ValorTotalIva "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)


                        Case "ValorTotalComIvaInicial" '' Atualizar o ValorTotalComIvaInicial
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = ValorTotalComIva "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        Case "DataAutorizacaoPagam" '' Atualizar o DataAutorizacaoPagam
                            ' No fallback follows this copy, so rows whose DataPagamento is null
                            ' keep a null DataAutorizacaoPagam.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = DataPagamento "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        Case "ObservacoesEncargo" '' Atualizar as ObservacoesEncargo
                            ' Two single quotes in the SQL text are an empty string literal, so
                            ' every row gets an empty text value rather than null.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                    End Select

                Case "F_Fornecedor"
                    Select Case Campo
                        Case "CodigoInterno"
                            ' Every supplier is set to 0 before the helper runs, so the helper
                            ' always starts from a uniform column.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                            ' This helper is reached only from this branch, once, right after
                            ' CodigoInterno has been created and zeroed.
                            ActualizacoesFuncoes.CriaFornecedorAluno_Pessoal()

                        Case "NISS"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        Case "CodigoFornecedor"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                            ' As with CodigoInterno, the column is blanked for all rows before the
                            ' helper is called, so the helper sees only empty codes.
                            ActualizacoesFuncoes.CriaCodigosFornecedores()

                        Case "IBAN"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                            ' ColocaIBAN receives the table and column names as parameters, and
                            ' the same call is reused for D_Escola below.
                            ActualizacoesFuncoes.ColocaIBAN("F_Fornecedor", "IBAN")

                        Case "BICSWIFT"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                            ActualizacoesFuncoes.ColocaBICSWIFT("F_Fornecedor", "BICSWIFT")
                    End Select

                Case "D_Escola"
                    Select Case Campo
                        ' The eight D_Escola text columns share one empty-string fill. Any of them
                        ' arriving here triggers the same UPDATE on its own name.
                        Case "Tesoureiro", "SexoTesoureiro", "CapituloME", "DivisaoME", "SubDivisaoME", "EscolaMinME", "EscolaSecME", "CofreTesouraria"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        Case "IBAN"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                            ActualizacoesFuncoes.ColocaIBAN("D_Escola", "IBAN")

                        Case "BICSWIFT"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                            ActualizacoesFuncoes.ColocaBICSWIFT("D_Escola", "BICSWIFT")


                    End Select

                ' The M_ContaGerencia tables that have SaldoAnoAnterior each need their own Case
                ' because matching is by exact table name. All of them apply the same zero fill.
                Case "M_ContaGerenciaOrcamentoEstado"
                    Select Case Campo
                        Case "SaldoAnoAnterior"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "M_ContaGerenciaDespCompReceita"
                    Select Case Campo
                        Case "SaldoAnoAnterior"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        ' CodigoRegisto on this table gets an empty string, unlike
                        ' SaldoAnoAnterior, which gets zero.
                        Case "CodigoRegisto"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "M_ContaGerenciaImportanciasEstado"
                    Select Case Campo
                        Case "SaldoAnoAnterior"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "M_ContaGerenciaReceitasProprias"
                    Select Case Campo
                        Case "SaldoAnoAnterior"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "M_ContaGerenciaSASE"
                    Select Case Campo
                        Case "SaldoAnoAnterior"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "M_ContaGerencia"
                    Select Case Campo
                        Case "Ativo"
                            ' With DateTime.Now.Year equal to Y, the SQL sets Ativo = 1,
                            ' DataInicio = CONVERT(DATETIME,'01-01-Y',105) and DataTermo =
                            ' CONVERT(DATETIME,'31-12-Y',105). Style 105 reads dd-mm-yyyy, so the
                            ' day and month are not swapped by the server's language settings. The
                            ' year comes from the clock of the machine running the update.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = 1, " & "DataInicio = CONVERT(DATETIME,'01-01-" & DateTime.Now.Year & "',105), DataTermo = CONVERT(DATETIME,'31-12-" & DateTime.Now.Year & "',105) "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        ' These three columns start at zero for every account row.
                        Case "Juros", "DepositosEfetuados", "ChequesPorLevantar"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "M_EncargoIRSTipoB"

                    Select Case Campo
                        Case "TipoRendimento"
                            ' The B is wrapped in single quotes, so the column receives the text
                            ' value B for every existing row.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & "'B'" & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select
                Case "G_GuiaCompRec"
                    Select Case Campo
                        Case "DataGuia"
                            'Antigamente não tinha data de criação, e por isso vamos atualizar com a data do pagamento quando ela existe
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = Pagamento WHERE (Pagamento IS NOT NULL) "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                            'Agora vamos atualizar os sem pagamento com a data de criação
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = CreatedOn WHERE (Pagamento IS NULL) "
                            ' The two WHERE clauses split the rows on whether Pagamento is null,
                            ' so each row gets exactly one value. Unlike DataCompromisso, the
                            ' order of these two statements does not affect the result.
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "M_EncargoProduto"
                    Select Case Campo
                        Case "QuantidadeRequisitadaInicial"
                            ' The column name is concatenated without quotes, so SQL copies each
                            ' row's own QuantidadeRequisitada instead of writing a fixed string.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & "QuantidadeRequisitada" & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        Case "PrecoSemIvaInicial"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & "PrecoSemIva" & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                        ' FK_IvaInicial starts as a copy of each row's current FK_Iva, in the same
                        ' way as the other "Inicial" snapshots in this table.
                        Case "FK_IvaInicial"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & "FK_Iva" & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                    End Select

                Case "M_BalanceteAuxiliarMovimento"
                    Select Case Campo
                        Case "NumeroRegisto"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                            ' NumeroRegisto is zeroed for every movement first, so the helper
                            ' starts from a known value in all rows.
                            ActualizacoesFuncoes.ColocaValorNumeroRegistoBalancetAuxiliar()
                    End Select

                Case "M_BalanceteAta"
                    Select Case Campo
                        ' These three names are blanked to an empty string, so the ata rows have
                        ' text rather than null.
                        Case "Presidente", "VicePresidente", "Tesoureiro"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "D_Configuracao"
                    Select Case Campo
                        Case "ImprimeDataRelatorios" ''Colocar o campo a true
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = 1 "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                        Case "EndPointCIBE"
                            ' EndPointCIBE starts empty for every configuration row.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                    End Select

                Case "M_RelacaoNecessidadesValores"
                    Select Case Campo
                        ' Both columns start at zero, including the FK_Iva reference.
                        Case "FK_Iva", "ValorTotalComIva"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "M_RelacaoNecessidades"
                    Select Case Campo
                        Case "Encerrada", "FK_TipoRelacaoNecessidades"
                            ' Writing "= 0" inside the literal produces the same SQL as
                            ' concatenating the integer 0 in the other branches.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = 0 "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                        Case "DescricaoTipoRelacaoNecessidades"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = '' "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

                    End Select

                Case "P_Produto"
                    Select Case Campo
                        Case "Ativo"
                            ' Every existing product is marked with 1 when the column is created.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 1 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                    End Select

                Case "M_LancamentoPOC"
                    Select Case Campo
                        ' The three reference columns start at 0 in every lancamento row.
                        Case "FK_OrcamentoReceitaValor", "FK_OrcamentoDespesaValor", "FK_RelacaoNecessidade"
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                    End Select

                Case "D_ContasPOC"
                    Select Case Campo
                        Case "Deleted"
                            ' Every existing POC account row gets Deleted = 0 when the column is
                            ' created.
                            sqlstring = "UPDATE " & Tabela & " SET " & Campo & " = " & 0 & " "
                            ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)
                    End Select


                ' Tables with no listed case are left with only the ALTER.
                Case Else
                    'Nada
            End Select

            ' True is returned whenever the column was created, whether or not any backfill
            ' matched.
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' The parameters are in the same column-then-table order as CriaCampo, while
    ''' VerificaExisteCampoTabela takes the table first. Nothing tells the caller whether a drop
    ''' happened.
    ''' </summary>
    Private Sub ApagaCampo(campo As String, tabela As String)
        Dim existeCampo = VerificaExisteCampoTabela(tabela, campo)

        ' A missing column ends the call quietly, so running the same drop again does nothing.
        If existeCampo = False Then Exit Sub

        ' The statement drops the column together with all the data stored in it, and nothing here
        ' copies those values elsewhere first.
        Dim sqlstring = "ALTER TABLE " & tabela & " DROP COLUMN " & campo

        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlstring)

    End Sub


#End Region


End Class
End Namespace
