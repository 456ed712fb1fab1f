' Reads "conta gerência" records of the accounting database and turns their rows into DTOs for
' callers. GetListaContasGerencia and GetContasGerenciaDados both select the same account columns
' and replace DBNull values with defaults. For each account they also load its ata record through
' M_ContaGerenciaAta and call GetContagerenciaResponsaveis. When no responsáveis are stored, that
' method falls back to the three-entry template from GetNovaListaFuncResponsaveis. The two
' GetPKContaGerencia overloads return one account key, or 0 when nothing matches, and no state is
' kept between calls.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class ContaGerenciaService

#Region "Conta Gerencia"
        ''' <summary>
        ''' Loads the account by key through M_ContaGerencia; a null Ativo column yields False
        ''' instead of an exception when its value is read.
        ''' </summary>
        Public Function CheckGerenciaAtiva(PKCg As Integer) As Boolean
            Dim CG As New M_ContaGerencia(PKCg)
            If CG.AtivoHasValue Then
                Return CG.Ativo
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Returns True when an M_ContaGerenciaOrcamentoEstado row with this FK_ContaGerencia
        ''' exists, because IsNew stays True only when the lookup finds no row.
        ''' </summary>
        Public Function CheckGerenciaGravada(PKCg As Integer) As Boolean
            Dim CGO As New M_ContaGerenciaOrcamentoEstado(M_ContaGerenciaOrcamentoEstado.Columns.FK_ContaGerencia, PKCg)
            Return Not CGO.IsNew
        End Function

        ''' <summary>
        ''' Builds one DTO per account of the school and fiscal year, ordered by DataInicio
        ''' ascending; no matching rows gives an empty list. Each row adds an ata query and a
        ''' responsáveis query, so the number of queries grows with the number of accounts.
        ''' </summary>
        Public Function GetListaContasGerencia(IDEscola As Integer, FKAnoEconomico As Integer) As List(Of DTOContaGerenciaDados)

            Dim Dados As New List(Of DTOContaGerenciaDados)

            Dim dsDados As DataSet = DB.Select(M_ContaGerencia.Columns.PK_ContaGerencia,
                                                M_ContaGerencia.Columns.DataInicio,
                                                M_ContaGerencia.Columns.DataTermo,
                                                M_ContaGerencia.Columns.Ativo,
                                                M_ContaGerencia.Columns.Juros,
                                                M_ContaGerencia.Columns.DepositosEfetuados,
                                                M_ContaGerencia.Columns.ChequesPorLevantar).
                From(M_ContaGerencia.Schema).
                Where(M_ContaGerencia.Columns.FK_Escola).IsEqualTo(IDEscola).
              And(M_ContaGerencia.Columns.FK_AnoEconomico).IsEqualTo(FKAnoEconomico).
              OrderAsc(M_ContaGerencia.Columns.DataInicio).ExecuteDataSet

            ' Every column is tested against DBNull before conversion, so a null keeps the default
            ' set just above (0, empty string, False or 0.0) rather than making CInt, CDbl or
            ' CBool throw.
            For Each mRow As DataRow In dsDados.Tables(0).Rows
                Dim PK As Integer = 0
                Dim DataInicio As String = ""
                Dim DataTermo As String = ""
                Dim GerenciaAtiva As Boolean = False
                Dim ValorJuros As Double = 0.0
                Dim DepositosEfectuados As Double = 0.0
                Dim ChequesLevantar As Double = 0.0

                If Not mRow("PK_ContaGerencia") Is DBNull.Value Then
                    PK = CInt(mRow("PK_ContaGerencia"))
                End If
                If Not mRow("DataInicio") Is DBNull.Value Then
                    ' The stored value goes through CStr and UtilService.CDateMinha and is then
                    ' formatted with ToShortDateString, so the text the caller receives follows
                    ' the current culture's short date pattern.
                    DataInicio = UtilService.CDateMinha(CStr(mRow("DataInicio"))).ToShortDateString
                End If
                If Not mRow("DataTermo") Is DBNull.Value Then
                    DataTermo = UtilService.CDateMinha(CStr(mRow("DataTermo"))).ToShortDateString
                End If
                If Not mRow("Ativo") Is DBNull.Value Then
                    GerenciaAtiva = CBool(mRow("Ativo"))
                End If
                If Not mRow("Juros") Is DBNull.Value Then
                    ValorJuros = CDbl(mRow("Juros"))
                End If
                If Not mRow("DepositosEfetuados") Is DBNull.Value Then
                    DepositosEfectuados = CDbl(mRow("DepositosEfetuados"))
                End If
                If Not mRow("ChequesPorLevantar") Is DBNull.Value Then
                    ChequesLevantar = CDbl(mRow("ChequesPorLevantar"))
                End If

                Dim NumeroAta As String = ""
                Dim DataReuniao As String = ""
                Dim TextoAta As String = ""

                ' The ata is looked up by the account key; if PK stayed 0 because the key column
                ' was null, the lookup runs with 0.
                Dim GCA As New M_ContaGerenciaAta(M_ContaGerenciaAta.Columns.FK_ContaGerencia, PK)

                ' When no ata row exists, IsNew is True and the number, meeting date and text stay
                ' empty strings; a null DataAta alone also leaves DataReuniao empty.
                If Not GCA.IsNew Then
                    NumeroAta = GCA.NumeroAta
                    If GCA.DataAtaHasValue Then
                        DataReuniao = GCA.DataAta.ToShortDateString
                    End If
                    TextoAta = GCA.TextoAta
                End If

                Dim Responsaveis As New List(Of DTOContaGerenciaReponsavel)
                ' The list created on the previous line is replaced by the call's result, which
                ' always holds at least the three template entries because of the fallback in
                ' GetContagerenciaResponsaveis.
                Responsaveis = GetContagerenciaResponsaveis(PK)

                ' The constructor is positional, and DataReuniao comes before NumeroAta here; the
                ' same order is used for the placeholder in GetContasGerenciaDados.
                Dados.Add(New DTOContaGerenciaDados(PK, DataInicio, DataTermo, GerenciaAtiva, ValorJuros, DepositosEfectuados, ChequesLevantar, DataReuniao, NumeroAta, TextoAta, Responsaveis))
            Next

            Return Dados

        End Function

        ''' <summary>
        ''' Starts from a placeholder DTO with zero amounts, empty strings and Nothing for the
        ''' responsáveis. If no row has this key, the placeholder is returned unchanged, so callers
        ''' can receive Relacao_Responsaveis as Nothing. The loop sets fields through properties and
        ''' never calls the constructor again.
        ''' </summary>
        Public Function GetContasGerenciaDados(IDCG As Integer) As DTOContaGerenciaDados

            Dim Dados As New DTOContaGerenciaDados(0, "", "", False, 0.0, 0.0, 0.0, "", "", "", Nothing)

            Dim dsDados As DataSet = DB.Select(M_ContaGerencia.Columns.PK_ContaGerencia,
                                                M_ContaGerencia.Columns.DataInicio,
                                                M_ContaGerencia.Columns.DataTermo,
                                                M_ContaGerencia.Columns.Ativo,
                                                M_ContaGerencia.Columns.Juros,
                                                M_ContaGerencia.Columns.DepositosEfetuados,
                                                M_ContaGerencia.Columns.ChequesPorLevantar).
                From(M_ContaGerencia.Schema).
                Where(M_ContaGerencia.Columns.PK_ContaGerencia).IsEqualTo(IDCG).
              ExecuteDataSet

            ' The filter is on the primary key, so at most one row is expected and each field is
            ' assigned once.
            For Each mRow As DataRow In dsDados.Tables(0).Rows

                Dim DataInicio As String = ""
                Dim DataTermo As String = ""
                Dim GerenciaAtiva As Boolean = False
                Dim ValorJuros As Double = 0.0
                Dim DepositosEfectuados As Double = 0.0
                Dim ChequesLevantar As Double = 0.0

                If Not mRow("DataInicio") Is DBNull.Value Then
                    DataInicio = UtilService.CDateMinha(CStr(mRow("DataInicio"))).ToShortDateString
                End If
                If Not mRow("DataTermo") Is DBNull.Value Then
                    DataTermo = UtilService.CDateMinha(CStr(mRow("DataTermo"))).ToShortDateString
                End If
                If Not mRow("Ativo") Is DBNull.Value Then
                    GerenciaAtiva = CBool(mRow("Ativo"))
                End If
                If Not mRow("Ativo") Is DBNull.Value Then
                    GerenciaAtiva = CBool(mRow("Ativo"))
                End If
                If Not mRow("Juros") Is DBNull.Value Then
                    ValorJuros = CDbl(mRow("Juros"))
                End If
                If Not mRow("DepositosEfetuados") Is DBNull.Value Then
                    DepositosEfectuados = CDbl(mRow("DepositosEfetuados"))
                End If
                If Not mRow("ChequesPorLevantar") Is DBNull.Value Then
                    ChequesLevantar = CDbl(mRow("ChequesPorLevantar"))
                End If

                Dim NumeroAta As String = ""
                Dim DataReuniao As String = ""
                Dim TextoAta As String = ""

                ' Uses the IDCG parameter directly for the ata lookup, so this runs the same way
                ' whatever the row's key column holds.
                Dim GCA As New M_ContaGerenciaAta(M_ContaGerenciaAta.Columns.FK_ContaGerencia, IDCG)

                If Not GCA.IsNew Then
                    NumeroAta = GCA.NumeroAta
                    If GCA.DataAtaHasValue Then
                        DataReuniao = GCA.DataAta.ToShortDateString
                    End If
                    TextoAta = GCA.TextoAta
                End If

                Dim Responsaveis As New List(Of DTOContaGerenciaReponsavel)
                ' Like the list method, this always yields at least the three template entries
                ' when the account has no stored responsáveis.
                Responsaveis = GetContagerenciaResponsaveis(IDCG)

                Dados.Data_Inicio = DataInicio
                Dados.Data_Termo = DataTermo
                Dados.Gerencia_Ativa = GerenciaAtiva
                Dados.Valor_Juros = ValorJuros
                Dados.Depositos_Efetuados = DepositosEfectuados
                Dados.Cheques_Levantar = ChequesLevantar
                Dados.Numero_Ata = NumeroAta
                Dados.Data_Reuniao = DataReuniao
                Dados.Texto_Ata = TextoAta
                Dados.Relacao_Responsaveis = Responsaveis
            Next

            Return Dados

        End Function

        ''' <summary>
        ''' Reads every responsibility type without a filter or ORDER BY, so the list comes back in
        ''' whatever order the database returns.
        ''' </summary>
        Public Function GetTiposResponsabilidades() As List(Of DTOContaGerTipoResponsabilidade)
            Dim Lista = New List(Of DTOContaGerTipoResponsabilidade)
            Dim Dt = DB.Select(
                M_ContaGerenciaTipoResponsabilidade.Columns.PK_ContaGerenciaTipoResponsabilidade,
                M_ContaGerenciaTipoResponsabilidade.Columns.Tipo,
                M_ContaGerenciaTipoResponsabilidade.Columns.Descricao
            ).From(M_ContaGerenciaTipoResponsabilidade.Schema).ExecuteDataSet.Tables(0)

            For Each r As DataRow In Dt.Rows
                ' r.Try is given a fallback for each column (0 for the key, empty string for the
                ' texts), and that fallback stands in for an unusable value.
                Dim PK = r.Try(M_ContaGerenciaTipoResponsabilidade.Columns.PK_ContaGerenciaTipoResponsabilidade, 0)
                Dim tipo = r.Try(Of String)(M_ContaGerenciaTipoResponsabilidade.Columns.Tipo, "")
                Dim descricao = r.Try(Of String)(M_ContaGerenciaTipoResponsabilidade.Columns.Descricao, "")

                Lista.Add(New DTOContaGerTipoResponsabilidade(PK, tipo, descricao))
            Next

            Return Lista
        End Function

        ''' <summary>
        ''' Select() with no column list reads every column of M_ContaGerenciaResponsaveis; sorting
        ''' by TipoCargo ascending puts stored entries in the same 1, 2, 3 order as the template.
        ''' </summary>
        Public Function GetContagerenciaResponsaveis(PKContaGerencia As Integer) As List(Of DTOContaGerenciaReponsavel)
            Dim Responsaveis As New List(Of DTOContaGerenciaReponsavel)

            Dim ds As DataSet = DB.Select().
                From(M_ContaGerenciaResponsaveis.Schema).
                Where(M_ContaGerenciaResponsaveis.Columns.FK_ContaGerencia).IsEqualTo(PKContaGerencia).
                OrderAsc(M_ContaGerenciaResponsaveis.Columns.TipoCargo).ExecuteDataSet

            For Each mRow As DataRow In ds.Tables(0).Rows

                Dim PKResponsavel As Integer = 0
                Dim TipoCargo As Integer = 0
                Dim Cargo As String = ""
                Dim Nome As String = ""
                Dim Morada As String = ""
                Dim CodigoPostal4 As String = ""
                Dim CodigoPostal3 As String = ""
                Dim CodigoLocalidade As String = ""
                Dim Contato As String = ""
                Dim Fax As String = ""
                Dim eMail As String = ""
                Dim Sexo As String = ""
                Dim IncioFuncoes As String = ""
                Dim TermoFuncoes As String = ""

                ' These assignments convert Object to Integer or String implicitly, so a column
                ' whose value can't convert to the target type throws at runtime instead of
                ' falling back to the default.
                If Not mRow("PK_ContaGerenciaResponsavel") Is DBNull.Value Then
                    PKResponsavel = mRow("PK_ContaGerenciaResponsavel")
                End If
                If Not mRow("TipoCargo") Is DBNull.Value Then
                    TipoCargo = mRow("TipoCargo")
                End If
                If Not mRow("Cargo") Is DBNull.Value Then
                    Cargo = mRow("Cargo")
                End If
                If Not mRow("Nome") Is DBNull.Value Then
                    Nome = mRow("Nome")
                End If
                If Not mRow("Morada") Is DBNull.Value Then
                    Morada = mRow("Morada")
                End If
                If Not mRow("CodigoPostal4Digitos") Is DBNull.Value Then
                    CodigoPostal4 = mRow("CodigoPostal4Digitos")
                End If
                If Not mRow("CodigoPostal3Digitos") Is DBNull.Value Then
                    CodigoPostal3 = mRow("CodigoPostal3Digitos")
                End If
                If Not mRow("CodigoPostalLocalidade") Is DBNull.Value Then
                    CodigoLocalidade = mRow("CodigoPostalLocalidade")
                End If
                If Not mRow("Sexo") Is DBNull.Value Then
                    Sexo = mRow("Sexo")
                End If
                If Not mRow("Contato") Is DBNull.Value Then
                    Contato = mRow("Contato")
                End If
                If Not mRow("Fax") Is DBNull.Value Then
                    Fax = mRow("Fax")
                End If
                If Not mRow("Email") Is DBNull.Value Then
                    eMail = mRow("Email")
                End If
                ' InicioFuncoes and TermoFuncoes are stored as strings, so a date column becomes
                ' its culture-dependent text form and is not reformatted as DataInicio is in the
                ' methods above.
                If Not mRow("InicioFuncoes") Is DBNull.Value Then
                    IncioFuncoes = mRow("InicioFuncoes")
                End If
                If Not mRow("TermoFuncoes") Is DBNull.Value Then
                    TermoFuncoes = mRow("TermoFuncoes")
                End If
                ' Subscreve defaults to False and the responsibility-type key to 0 when Try
                ' supplies its fallback, unlike the template entries, which use True.
                Dim Subscreve As Boolean = mRow.Try(Of Boolean)(M_ContaGerenciaResponsaveis.Columns.Subscreve, False)

                Dim fk_tipo = mRow.Try(M_ContaGerenciaResponsaveis.Columns.Fk_ContaGerenciaTipoResponsabilidade, 0)


                Responsaveis.Add(New DTOContaGerenciaReponsavel(PKResponsavel, TipoCargo, Cargo, Nome, Morada, CodigoPostal4, CodigoPostal3, CodigoLocalidade, Sexo, Contato, Fax, eMail, IncioFuncoes, TermoFuncoes, Subscreve, fk_tipo))

            Next

            ' Substitutes the template only when the account has no stored rows; if even one row
            ' exists, the missing cargos are not filled in.
            If Responsaveis.Count = 0 Then
                Responsaveis = GetNovaListaFuncResponsaveis()
            End If

            Return Responsaveis

        End Function

        ''' <summary>
        ''' Each call returns a new list of three blank entries with TipoCargo 1, 2 and 3, key 0,
        ''' Subscreve True and type key 0, so callers may change it without affecting later calls.
        ''' </summary>
        Public Function GetNovaListaFuncResponsaveis() As List(Of DTOContaGerenciaReponsavel)

            Dim Lista As New List(Of DTOContaGerenciaReponsavel)

            Lista.Add(New DTOContaGerenciaReponsavel(0, 1, "Presidente", "", "", "", "", "", "", "", "", "", "", "", True, 0))
            Lista.Add(New DTOContaGerenciaReponsavel(0, 2, "Vice-Presidente", "", "", "", "", "", "", "", "", "", "", "", True, 0))
            Lista.Add(New DTOContaGerenciaReponsavel(0, 3, "Secretário(a)", "", "", "", "", "", "", "", "", "", "", "", True, 0))

            Return Lista

        End Function

        ''' <summary>
        ''' Returns the key of an account for the school and year whose Ativo is not 0. With several
        ''' matches it takes the first row, and there is no ORDER BY. No row or a null key gives 0.
        ''' </summary>
        Public Function GetPKContaGerencia(IDEscola As Integer, FKAnoEconomico As Integer) As Integer
            Dim ds As DataSet = DB.Select(M_ContaGerencia.Columns.PK_ContaGerencia).
               From(M_ContaGerencia.Schema).
             Where(M_ContaGerencia.Columns.FK_Escola).IsEqualTo(IDEscola).
             And(M_ContaGerencia.Columns.FK_AnoEconomico).IsEqualTo(FKAnoEconomico).
             And(M_ContaGerencia.Columns.Ativo).IsNotEqualTo(0).
             ExecuteDataSet

            If ds.Tables(0).Rows.Count > 0 Then
                If Not ds.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                    Return CType(ds.Tables(0).Rows(0).Item(0), Integer)
                End If
            End If

            Return 0

        End Function

        ''' <summary>
        ''' Finds the school's account in the fiscal year whose DataTermo meets the condition built
        ''' by ut.SQLDateLess against the given date. Results are sorted by DataTermo descending, so
        ''' when two accounts both qualify, the one with the later DataTermo is returned. No match
        ''' gives 0.
        ''' </summary>
        Public Function GetPKContaGerencia(IDEscola As Integer, FKAnoEconomico As Integer, DataInicioGerenciaSeguinte As Date) As Integer

            Dim ut As New UtilService

            Dim SQL As String
            SQL = "SELECT " & M_ContaGerencia.PK_ContaGerenciaColumn.QualifiedName & " "
            SQL += "FROM " & Tables.M_ContaGerencia & " "

            ' School and year go in as named parameters, while the date condition is inserted as
            ' text from SQLDateLess; .Date drops the time part of DataInicioGerenciaSeguinte
            ' first.
            SQL += "WHERE (" & M_ContaGerencia.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND " & "(" & ut.SQLDateLess(M_ContaGerencia.DataTermoColumn.QualifiedName, DataInicioGerenciaSeguinte.Date) & ")" & " AND (" & M_ContaGerencia.FK_AnoEconomicoColumn.QualifiedName & " = @FKAnoEconomico) "
            SQL += "ORDER BY " & M_ContaGerencia.DataTermoColumn.QualifiedName & " DESC"

            ' The parameter names IDEscola and FKAnoEconomico must match the @IDEscola and
            ' @FKAnoEconomico placeholders in the SQL text built above.
            Dim dt As DataTable = q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("FKAnoEconomico", FKAnoEconomico))

            ' Only the first row after the descending sort is used, and a null key in that row
            ' falls through to the 0 below.
            If dt.Rows.Count > 0 Then
                If Not dt.Rows(0).Item(0) Is DBNull.Value Then
                    Return CType(dt.Rows(0).Item(0), Integer)
                End If
            End If

            Return 0

        End Function

#End Region

    End Class
End Namespace
