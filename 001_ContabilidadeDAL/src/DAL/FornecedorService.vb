' Reads, writes, validates, merges and deletes supplier records of the accounting database
' (F_Fornecedor), and keeps them in step with a second supplier store reached through DALIDENT
' tables and the InovarServices supplier services. A positive key is an accounting row. A negative
' key in a DTO or an encargo stands for the SASE supplier with the same absolute key, and the
' listing, current-account, unify and delete paths turn it back with a sign change. CodigoInterno
' -1, -2 and -3 mark student, staff and manual-invoice suppliers, and several methods skip or
' reroute those rows. Postal-code parts come from DALMISI's T_CODIGOS_POSTAIS, fetched once per
' call into a dictionary keyed by ID. Save paths write the SASE side first, so the SASE key it
' returns can be stored on the accounting row in the same save.
#Region "Imports"

Imports SubSonic
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.DALMISI
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALIMAGENS
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal

#End Region

Namespace DAL

    ''' <summary>
    ''' The class has no fields. Every method builds its own records, services and queries, so one
    ''' instance can serve any number of calls in any order. Cross-method calls matter:
    ''' SaveFornecedor calls SaveFornecedorNoSase and GetUltimoCodigoFornecedor; deletion and
    ''' unification call each other; GetFKFornecedorPeloCodigoInterno and ImportaFichaFornecedor
    ''' both end in SaveFornecedor.
    ''' </summary>
    Public Class FornecedorService

#Region "Grava Fornecedor"

        ''' <summary>
        ''' Grava o fornecedor e devolve o seu PK. Se o FK_Fornecedor for 0, é um fornecedor novo.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SaveFornecedor(DTO As DTOFornecedor, IDEscola As Integer, LogUtilizadorIP As String, GravarNoSase As Boolean) As Tuple(Of Integer, Integer)
            '----------------
            If DTO.PK_Fornecedor < 0 Then
                'Não gravamos pois é um aluno/Pessoal de codigo interno -1/-2
                If GravarNoSase Then
                    'Vem do SASE - temos de gravar
                    DTO.PK_Fornecedor = 0
                Else
                    'Nao gravamos pois é um aluno/Pessoal de codigo interno -1/-2
                    Return Tuple.Create(DTO.PK_Fornecedor, DTO._FKFornecedorSASE)
                End If
            End If
            '---------------
            Dim UtilBD As UtilService = New UtilService
            ' By this point PK_Fornecedor is 0 or positive. A negative key has either returned
            ' early, with the incoming pair (PK, _FKFornecedorSASE) untouched and nothing written,
            ' or been reset to 0 because GravarNoSase is set. In that second case a SASE-only
            ' supplier is inserted here as a new accounting row.
            Dim res As Tuple(Of Integer, Integer) = Nothing
            ' With a positive key the record is loaded from F_Fornecedor and then overwritten
            ' field by field. With key 0 a new record is built, and the Save call below inserts it
            ' and fills in its generated PK_Fornecedor.
            Dim myF_Fornecedor As New F_Fornecedor(DTO.PK_Fornecedor)
            myF_Fornecedor.FK_Escola = IDEscola
            myF_Fornecedor.Activo = DTO.Fornecedor_Activo
            myF_Fornecedor.TipoFornecedor = DTO.Tipo_Fornecedor
            myF_Fornecedor.Nome = DTO.Nome_Fornecedor
            myF_Fornecedor.NIF = DTO.NIF_Fornecedor
            myF_Fornecedor.NISS = DTO.NISS_Fornecedor
            myF_Fornecedor.Morada = DTO.Morada_Fornecedor
            ' FK_CodigoPostal 0 means the caller sent only the typed CP4, CP3 and locality.
            ' UtilService.CreateCodigoPostal turns those parts into a postal-code ID. Any other
            ' value, including a negative one such as the -1 that ImportaFichaFornecedor sends
            ' when no match is found, is stored exactly as given.
            If DTO.FK_CodigoPostal = 0 Then
                myF_Fornecedor.FK_CodigoPostal = UtilBD.CreateCodigoPostal(DTO.CodigoPostal_CP4, DTO.CodigoPostal_CP3, DTO.CodigoPostal_Localidade, LogUtilizadorIP)
            Else
                myF_Fornecedor.FK_CodigoPostal = DTO.FK_CodigoPostal
            End If
            myF_Fornecedor.NIB = DTO.NIB_Fornecedor
            myF_Fornecedor.Telefone = DTO.Numero_Telefone
            myF_Fornecedor.Telemovel = DTO.Numero_Telemovel
            myF_Fornecedor.Fax = DTO.Numero_Fax
            myF_Fornecedor.Email = DTO.Email_Fornecedor
            myF_Fornecedor.Activo = DTO.Fornecedor_Activo
            ' A blank value or the literal "-  -" counts as no date. The HasValue flag is cleared
            ' so the column is saved as null and CDateMinha is never called. Any other text goes
            ' through UtilService.CDateMinha, so what happens to text it cannot parse depends on
            ' that helper.
            If Trim(DTO.Validade_SS) = "" Or Trim(DTO.Validade_SS) = "-  -" Then
                myF_Fornecedor.ValidadeSSHasValue = False
            Else
                myF_Fornecedor.ValidadeSS = UtilService.CDateMinha(DTO.Validade_SS)
            End If
            ' The tax-certificate expiry follows the same rule as the social-security one: blank
            ' or "-  -" becomes a null column, and anything else is parsed by CDateMinha.
            If Trim(DTO.Validade_Financas) = "" Or Trim(DTO.Validade_Financas) = "-  -" Then
                myF_Fornecedor.ValidadeFinancasHasValue = False
            Else
                myF_Fornecedor.ValidadeFinancas = UtilService.CDateMinha(DTO.Validade_Financas)
            End If
            myF_Fornecedor.Observacoes = DTO.Observacoes_Fornecedor
            myF_Fornecedor.CodigoInterno = DTO.Codigo_Interno
            ' Both placeholder texts count as "no code yet". "--" is what GetListagemFornecedores
            ' puts on SASE-only rows that have no code. Clearing them here lets the branch below
            ' assign a real number, instead of storing the placeholder as the supplier's code.
            If DTO.Codigo_Fornecedor = "<Por Atribuir>" OrElse DTO.Codigo_Fornecedor = "--" Then DTO.Codigo_Fornecedor = Nothing
            If Not String.IsNullOrEmpty(DTO.Codigo_Fornecedor) Then
                myF_Fornecedor.CodigoFornecedor = DTO.Codigo_Fornecedor
            Else
                ' On this branch the code is already empty, so the condition always holds. What
                ' decides the outcome is CodigoInterno. Rows with CodigoInterno 0 or more get the
                ' next free number. Student, staff and manual rows (negative CodigoInterno) leave
                ' CodigoFornecedor unassigned, so an existing row keeps its stored value and a new
                ' row gets none.
                If DTO.PK_Fornecedor = 0 OrElse String.IsNullOrEmpty(DTO.Codigo_Fornecedor) OrElse DTO.Codigo_Fornecedor = "0" Then
                    If DTO.Codigo_Interno >= 0 Then
                        'Nao é aluno/pessoal
                        DTO.Codigo_Fornecedor = CStr(GetUltimoCodigoFornecedor() + 1)
                        ' Example: if the highest numeric code across both databases is 41, the
                        ' DTO and the record both get "42". The DTO is updated too, so the caller
                        ' and SaveFornecedorNoSase see the same code.
                        myF_Fornecedor.CodigoFornecedor = DTO.Codigo_Fornecedor
                    End If
                End If
            End If
            '------------------------
            myF_Fornecedor.IBAN = DTO._IBAN
            ' IBAN and BIC/SWIFT come from the underscore-prefixed DTO fields, not from
            ' NIB_Fornecedor. NIB was set above as a separate column.
            myF_Fornecedor.BICSWIFT = DTO._BICSWIFT
            ' The SASE link is taken from the DTO as it stands. It is replaced below only when
            ' GravarNoSase asks for the SASE side to be written as well.
            myF_Fornecedor.Fk_FornecedorSASE = DTO._FKFornecedorSASE
            ' The SASE save runs before the accounting save so that its returned key goes into
            ' Fk_FornecedorSASE in the same Save call. SaveFornecedorNoSase also writes the
            ' SASE-side code back into DTO.Codigo_Fornecedor, which the caller sees through the
            ' shared DTO object.
            If GravarNoSase Then
                myF_Fornecedor.Fk_FornecedorSASE = SaveFornecedorNoSase(DTO, IDEscola, LogUtilizadorIP)
            End If
            ' Save receives LogUtilizadorIP as the audit text. After an insert, PK_Fornecedor
            ' holds the new key, and that key goes into the returned tuple as Item1 with the SASE
            ' key as Item2.
            myF_Fornecedor.Save(LogUtilizadorIP)
            '------------------
            res = Tuple.Create(Of Integer, Integer)(myF_Fornecedor.PK_Fornecedor, myF_Fornecedor.Fk_FornecedorSASE)
            ' Callers that only need the accounting key read Item1.
            ' GetFKFornecedorPeloCodigoInterno and ImportaFichaFornecedor both do this.
            Return res
        End Function

        ''' <summary>
        ''' Copies an accounting supplier DTO into the InovarServices DTO shape and saves it through
        ''' the GLOBAL_ FornecedoresService. It always uses supplier type "F". It returns the
        ''' PK_Fornecedor of the DTO it handed to that service, and SaveFornecedor stores that value
        ''' as the accounting row's SASE link.
        ''' </summary>
        Public Function SaveFornecedorNoSase(DTO As DTOFornecedor, IDEscola As Integer, UtilizadorLOG As String) As Integer
            Dim FKFornecedorSASE As Integer = DTO._FKFornecedorSASE
            ' A negative SASE key is the listing's marker for a SASE-only supplier, so it is
            ' turned back into the real key. For example, -30 becomes 30. A key of 0 stays 0, and
            ' the lookup below then finds no existing SASE record.
            If FKFornecedorSASE < 0 Then FKFornecedorSASE = -1 * DTO._FKFornecedorSASE
            Dim FornIdent = New DALIDENT.Fornecedor(FKFornecedorSASE)
            Dim PesPK As Integer = 0
            ' When the SASE supplier already exists and is tied to a student, that student key is
            ' passed on as PesPK. This keeps the link when the record is saved again. A new or
            ' unlinked SASE supplier passes 0.
            If Not FornIdent.IsNew Then
                If FornIdent.Fk_AlunoHasValue Then
                    PesPK = FornIdent.Fk_Aluno
                End If
            End If
            ' The placeholder texts are cleared here as well, because this method is also called
            ' directly from UnifyFornecedores_Auxilio, where SaveFornecedor's own clearing has not
            ' run.
            If DTO.Codigo_Fornecedor = "--" OrElse DTO.Codigo_Fornecedor = "<Por Atribuir>" Then
                DTO.Codigo_Fornecedor = Nothing
            End If
            ' The constructor is positional, and its order differs from the accounting DTO: NISS
            ' comes after the observations here. Left(Trim(...), 20) caps NISS at 20 characters
            ' and turns a Nothing value into an empty string.
            Dim FornSase As InovarServices.DALDTOs.DTOFornecedor = New InovarServices.DALDTOs.DTOFornecedor(FKFornecedorSASE, "F", DTO.Fornecedor_Activo, DTO.Nome_Fornecedor, DTO.NIF_Fornecedor, DTO.Morada_Fornecedor, DTO.FK_CodigoPostal, DTO.CodigoPostal_CP4, DTO.CodigoPostal_CP3, DTO.CodigoPostal_Localidade, DTO.NIB_Fornecedor, DTO.Numero_Telemovel, DTO.Numero_Telefone, DTO.Numero_Fax, DTO.Email_Fornecedor, DTO.Validade_SS, DTO.Validade_Financas, DTO.Observacoes_Fornecedor, Left(Trim(DTO.NISS_Fornecedor), 20), DTO._IBAN, DTO._BICSWIFT, PesPK, DTO.Codigo_Fornecedor)
            '-------------------
            Dim SaseServ As InovarServices.GLOBAL_.FornecedoresService = New InovarServices.GLOBAL_.FornecedoresService
            ' The audit user is prefixed with "CONT." and cut to 50 characters with Left, so a
            ' long name cannot exceed that length. The code that the SASE service returns on the
            ' saved DTO replaces the caller's Codigo_Fornecedor.
            Dim NewDTOF = SaseServ.SaveFornecedor(FornSase, IDEscola, Left("CONT.-" & UtilizadorLOG, 50), True)
            DTO.Codigo_Fornecedor = NewDTOF.CodigoFornecedor
            '--------------------
            Return FornSase.PK_Fornecedor
        End Function

#End Region

#Region "Listagem Fornecedores"

        ''' <summary>
        ''' Obtém uma lista de DTOs com a informação dos fornecedores.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' Se SoAtivos = True, então todos os inactivos não são incluídos.
        ''' </remarks>
        Public Function GetListagemFornecedores(IDEscola As Integer, TemSase As Boolean, SoAtivos As Boolean) As List(Of DTOFornecedor)
            '----------- Vamos Buscar Contabilidade ------------------
            Dim Res As New List(Of DTOFornecedor)
            ' The SQL is built from QualifiedName column names. Only the school ID is sent as a
            ' parameter; the activity filter is added as literal text.
            Dim dt As New DataTable
            Dim strSQL = "SELECT * "
            strSQL += "FROM " & DALContab.Tables.F_Fornecedor & " "
            strSQL += "WHERE (" & F_Fornecedor.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            ' ISNULL(Activo, 0) makes a null Activo count as inactive, so such rows are left out
            ' when only active suppliers are wanted.
            If SoAtivos = True Then
                'SO os Ativos
                strSQL += "AND (ISNULL(" & F_Fornecedor.ActivoColumn.QualifiedName & ",0) <> 0) "
            End If
            strSQL += "ORDER BY " & F_Fornecedor.NomeColumn.QualifiedName & " "

            ' Q runs the text against the Contabilidade provider and returns a DataTable. The rows
            ' come back sorted by name, but the result is sorted again at the end after SASE rows
            ' are merged in.
            dt = Q(SubsonicProviderHelpers.Contabilidade, strSQL, Parameter(Of Integer)("IDEscola", IDEscola))
            '-------------------------------------------
            '1º Valida quais os Fornecedores SASE
            Dim lFKSase As New List(Of Integer)
            Dim dtSase As New DataTable
            ' The second query runs only when there are accounting rows. If it does not run,
            ' dtSase stays an empty table, and the Rows.Count check further down then skips every
            ' fill-in.
            If dt.Rows.Count > 0 Then
                ' Only the distinct, non-zero SASE links are kept, so rows without a link never
                ' trigger a SASE lookup.
                lFKSase = dt.Distinct("Fk_FornecedorSASE").ToList
                lFKSase.RemoveAll(Function(x) x = 0)
                'va buscar os dados dos fornecedores
                If lFKSase.Count > 0 Then
                    ' One query on the Ident database fetches the contact, bank and certificate
                    ' columns for all linked SASE suppliers at once. These are exactly the columns
                    ' CheckDadosNoAseEmFaltaContabilidade can copy into blank accounting fields.
                    ' The IN list comes from UtilService.BuildIN.
                    strSQL = "SELECT " & DALIDENT.Fornecedor.Pk_FornecedorColumn.QualifiedName & ", " & DALIDENT.Fornecedor.MoradaColumn.QualifiedName & ", " & DALIDENT.Fornecedor.Fk_CodigoPostalColumn.QualifiedName & ", " & DALIDENT.Fornecedor.NibColumn.QualifiedName & ", "
                    strSQL += DALIDENT.Fornecedor.TelefoneColumn.QualifiedName & ", " & DALIDENT.Fornecedor.TelemovelColumn.QualifiedName & ", " & DALIDENT.Fornecedor.FaxColumn.QualifiedName & ", " & DALIDENT.Fornecedor.EmailColumn.QualifiedName & ", "
                    strSQL += DALIDENT.Fornecedor.ValidadeFinancasColumn.QualifiedName & ", " & DALIDENT.Fornecedor.ValidadeSSColumn.QualifiedName & ", " & DALIDENT.Fornecedor.ObservacoesColumn.QualifiedName & ", " & DALIDENT.Fornecedor.NissColumn.QualifiedName & ", "
                    strSQL += DALIDENT.Fornecedor.IbanColumn.QualifiedName & ", " & DALIDENT.Fornecedor.Swift_BicColumn.QualifiedName & ", " & DALIDENT.Fornecedor.CodigoFornecedorColumn.QualifiedName & " "
                    strSQL += "FROM " & DALIDENT.Tables.Fornecedor & " "
                    strSQL += "WHERE (" & DALIDENT.Fornecedor.Pk_FornecedorColumn.QualifiedName & " IN " & UtilService.BuildIN(lFKSase, "") & ") "
                    dtSase = Q(SubsonicProviderHelpers.Ident, strSQL, EmptyParam)
                End If
            End If
            '-----------------------------------------
            'obtem a listagem dos codigos
            Dim lCP = dt.Distinct(Of Integer)("Fk_CodigoPostal")
            ' One DALMISI query loads every postal code used by these rows into a dictionary keyed
            ' by ID. This avoids a lookup per row. An ID missing from the dictionary, including 0,
            ' leaves CP4, CP3 and locality as empty strings.
            Dim dicCP = DALMISI.DB.Select.From(T_CODIGOS_POSTAIS.Schema).Where(T_CODIGOS_POSTAIS.Columns.ID).In(lCP).ExecuteAsCollection(Of T_CODIGOS_POSTAISCollection).ToDictionary(T_CODIGOS_POSTAIS.Columns.ID)
            For Each Rc As DataRow In dt.Rows
                Dim Codigo = "" : Dim CP3 = "" : Dim Loc As String = ""
                ' Rc.Try returns the given default when the column is null, so a supplier without
                ' a postal code gets FKCP 0 and blank postal parts.
                Dim FKCP As Integer = Rc.Try("FK_CodigoPostal", 0)
                If dicCP.ContainsKey(FKCP) Then
                    With dicCP(FKCP)
                        Codigo = .Codigo
                        CP3 = .CP3
                        Loc = .Localidade
                    End With
                End If
                Dim Morada As String = Rc.Try(Of String)("Morada", "")
                ' The certificate dates are read as text through GetValorDataDaBaseDados,
                ' defaulting to "". This matches the string fields on the DTO and the blank test
                ' below.
                Dim ValSS = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeSS", "")
                Dim ValFin = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeFinancas", "")
                Dim CodIn As Integer = Rc.Try("CodigoInterno", 0)
                Dim NIB As String = Rc.Try(Of String)("NIB", "")
                Dim NISS As String = Rc.Try(Of String)("NISS", "")
                Dim IBAN As String = Rc.Try(Of String)("IBAN", "")
                Dim SWIFT_BIC As String = Rc.Try(Of String)("BICSWIFT", "")
                Dim Telm As String = Rc.Try(Of String)("Telemovel", "")
                Dim Tel As String = Rc.Try(Of String)("Telefone", "")
                Dim Fax As String = Rc.Try(Of String)("Fax", "")
                Dim Email As String = Rc.Try(Of String)("Email", "")
                Dim Obs As String = Rc.Try(Of String)("Observacoes", "")
                Dim FKSase As Integer = Rc.Try("Fk_FornecedorSASE", 0)
                ' The DTO constructor is positional. NISS comes before the address, and
                ' CodigoInterno comes before the supplier code. The last argument is the stored
                ' SASE link, which later decides whether the SASE row is merged in.
                Dim UnForn As DTOFornecedor = New DTOFornecedor(Rc.Try("PK_Fornecedor", 0), Rc.Try(Of String)("TipoFornecedor", ""), Rc.Try(Of Boolean)("Activo", False), Rc.Try(Of String)("Nome", ""), Rc.Try(Of String)("NIF", ""), NISS, Morada, FKCP, Codigo, CP3, Loc, NIB, Telm, Tel, Fax, Email, ValSS, ValFin, Obs, CodIn, Rc.Try(Of String)("CodigoFornecedor", ""), IBAN, SWIFT_BIC, FKSase)
                'tEMOS FORNECEDOR ASE CONFIGURADO E DADOS BASICOS NO ASE PARA O FORNECEDOR. de cONTABILIDADE pode dar erro de falta de dados, no caso da morada e codigo Postat  : 4182-4183-4184. portanto se a morada nao estever preenchida nestes campos, mas no ASE existir a morada-codigo postal. portanto podemos carregar com dados do ASE a Morada e C.P. neste codigo. fica do lado de ca. Depois um trtamento generico para o ASE dps de satanciarmos a clsse DTOFornecedores
                If TemSase Then
                    If dtSase.Rows.Count > 0 AndAlso FKSase > 0 Then
                        If Trim(Morada) <> "" AndAlso Trim(Replace(NIB, ".", "")) <> "" AndAlso Trim(IBAN) <> "" AndAlso Trim(SWIFT_BIC) <> "" AndAlso Trim(Tel) <> "" AndAlso Trim(Telm) <> "" AndAlso Trim(Fax) <> "" AndAlso Trim(Email) <> "" AndAlso Trim(Obs) <> "" AndAlso Trim(NISS) <> "" AndAlso Trim(ValFin) <> "" AndAlso Trim(ValSS) <> "" AndAlso FKCP <> 0 Then
                            'OK
                        Else
                            ' The DTO is changed in place, before it is added to the result list.
                            CheckDadosNoAseEmFaltaContabilidade(UnForn, FKSase, dtSase)
                        End If
                    End If
                End If
                '------------------------------------
                Res.Add(UnForn)
            Next
            '-------------------------------------------------------------------------------------------
            'Os fornecedores do SASE ainda sem fornecedor na contabilidade são simulados com @pk negativo para indicar que vêm do ASE.
            If TemSase Then
                Dim lFKSase2 As New List(Of Integer)
                ' Collects the SASE keys already linked from accounting rows, so SASE suppliers
                ' behind them are not listed a second time.
                Dim fk As List(Of DTOFornecedor) = Res.Where(Function(x) x._FKFornecedorSASE <> 0).ToList
                If fk.Count > 0 Then
                    lFKSase2 = fk.Select(Function(x) x._FKFornecedorSASE).Distinct.ToList
                End If

                Dim SrvSase = New InovarServices.GLOBAL_.FornecedoresService()
                ' The same activity filter is passed on, so an active-only listing also leaves out
                ' inactive SASE suppliers. Only type "F" suppliers are requested.
                Dim LisASE As List(Of InovarServices.DALDTOs.DTOFornecedor) = SrvSase.GetFornecedores(IDEscola, SoAtivos, "F")
                '------------------------------
                For Each Item In LisASE
                    ' Example: SASE supplier 30 with no linked accounting row is added with PK
                    ' -30, SASE link -30 and CodigoInterno 0. If it has no code, it gets "--",
                    ' which SaveFornecedor later treats as unassigned.
                    If Not lFKSase2.Contains(Item.PK_Fornecedor) Then
                        'Simular que vem da contabilidade- Pode não ser necessário
                        Dim Codigo As String = Item.CodigoFornecedor : If String.IsNullOrEmpty(Codigo) Then Codigo = "--"
                        Res.Add(New DTOFornecedor(-1 * Item.PK_Fornecedor, Item.Tipo_Fornecedor, Item.Fornecedor_Activo, Item.Nome_Fornecedor, Item.NIF_Fornecedor, Item.NISS_Fornecedor, Item.Morada_Fornecedor, Item.FK_CodigoPostal, Item.CodigoPostal_CP4, Item.CodigoPostal_CP3, Item.CodigoPostal_Localidade, Item.NIB_Fornecedor, Item.Numero_Telemovel, Item.Numero_Telefone, Item.Numero_Fax, Item.Email_Fornecedor, Item.Validade_SS, Item.Validade_Financas, Item.Observacoes_Fornecedor, 0, Codigo, Item.IBAN, Item.SWIFT_BIC, -1 * Item.PK_Fornecedor))
                    End If
                Next
            End If
            '------------------------------------------------------------------------------------------------------------------------
            Dim F As List(Of DTOFornecedor) = Res.OrderBy(Function(x) x.Nome_Fornecedor).ToList
            Return F
        End Function

        ''' <summary>
        ''' Fills blank fields of the accounting DTO from the matching SASE row in DTAse. Every
        ''' field is copied only when the DTO value is blank and the SASE value is not, so existing
        ''' accounting data is never overwritten. When no row has PK_Fornecedor equal to
        ''' FKFornecAse, the DTO is left as it is.
        ''' </summary>
        Private Sub CheckDadosNoAseEmFaltaContabilidade(ByRef r As DTOFornecedor, FKFornecAse As Integer, DTAse As DataTable)

            ' DataTable.Select with the filter text "PK_Fornecedor = 12", for example, returns the
            ' matching rows. The key is unique, so at most the first row is used below.
            Dim dr As DataRow() = DTAse.Select("PK_Fornecedor = " & FKFornecAse & "")
            If dr Is Nothing OrElse dr.Count = 0 Then Exit Sub
            '------------------------------
            Dim FKCP As Integer = dr(0).Try("FK_CodigoPostal", 0)
            Dim Morada As String = dr(0).Try(Of String)("Morada", "")
            ' The dates are read as text with the same helper and default as the accounting side,
            ' so the blank comparisons below apply to both sides in the same way.
            Dim ValSS = UtilService.GetValorDataDaBaseDados(dr(0), "ValidadeSS", "")
            Dim ValFin = UtilService.GetValorDataDaBaseDados(dr(0), "ValidadeFinancas", "")
            Dim NIB As String = dr(0).Try(Of String)("NIB", "")
            Dim NISS As String = dr(0).Try(Of String)("NISS", "")
            Dim IBAN As String = dr(0).Try(Of String)("IBAN", "")
            Dim SWIFT_BIC As String = dr(0).Try(Of String)("SWIFT_BIC", "")
            Dim Telm As String = dr(0).Try(Of String)("Telemovel", "")
            Dim Tel As String = dr(0).Try(Of String)("Telefone", "")
            Dim Fax As String = dr(0).Try(Of String)("Fax", "")
            Dim Email As String = dr(0).Try(Of String)("Email", "")
            Dim Obs As String = dr(0).Try(Of String)("Observacoes", "")
            'Depois de ter os dados lidos , carregam-se os dados na classe r a passar 1 a 1
            If Trim(r.Morada_Fornecedor) = "" And Trim(Morada) <> "" Then r.Morada_Fornecedor = Morada
            If Trim(r.Validade_Financas) = "" And Trim(ValFin) <> "" Then r.Validade_Financas = ValFin
            If Trim(r.Validade_SS) = "" And Trim(ValSS) <> "" Then r.Validade_SS = ValSS
            '--------------------
            If Trim(Replace(r.NIB_Fornecedor, ".", "")) = "" And Trim(NIB) <> "" Then r.NIB_Fornecedor = NIB
            If Trim(r.NISS_Fornecedor) = "" And Trim(NISS) <> "" Then r.NISS_Fornecedor = NISS
            If Trim(r._IBAN) = "" And Trim(IBAN) <> "" Then r._IBAN = IBAN
            If Trim(r._BICSWIFT) = "" And Trim(SWIFT_BIC) <> "" Then r._BICSWIFT = SWIFT_BIC
            '--------------------
            If Trim(r.Numero_Telemovel) = "" And Trim(Telm) <> "" Then r.Numero_Telemovel = Telm
            If Trim(r.Numero_Telefone) = "" And Trim(Tel) <> "" Then r.Numero_Telefone = Tel
            If Trim(r.Numero_Fax) = "" And Trim(Fax) <> "" Then r.Numero_Fax = Fax
            If Trim(r.Email_Fornecedor) = "" And Trim(Email) <> "" Then r.Email_Fornecedor = Email
            If Trim(r.Observacoes_Fornecedor) = "" And Trim(Obs) <> "" Then r.Observacoes_Fornecedor = Obs
            '-------------------
            If r.FK_CodigoPostal = 0 And FKCP <> 0 Then
                Dim CP = New T_CODIGOS_POSTAIS(FKCP)
                If Not CP.IsNew Then
                    r.FK_CodigoPostal = FKCP
                    If Trim(r.CodigoPostal_CP4) = "" Then r.CodigoPostal_CP4 = CP.Codigo
                    If Trim(r.CodigoPostal_CP3) = "" AndAlso CP.CP3 IsNot System.DBNull.Value Then r.CodigoPostal_CP3 = CP.CP3
                    If Trim(r.CodigoPostal_Localidade) = "" Then r.CodigoPostal_Localidade = CP.Localidade
                End If
            End If
            '------------------------------
            If String.IsNullOrEmpty(r.Codigo_Fornecedor) Then r.Codigo_Fornecedor = dr(0).Try(Of String)(DALIDENT.Fornecedor.Columns.CodigoFornecedor, "")

        End Sub

        ''' <summary>        
        ''' Obtém uma lista de DTOs com a informação dos fornecedores para apresentar nos dados administrativos de registo.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetListaFornecedores(IDEscola As Integer, SoActivos As Boolean) As List(Of DTOFornecedor)
            '--------------------------
            Dim Res As New List(Of DTOFornecedor)
            ' The query builder returns a DataSet, and its first table holds the rows.
            ' IsNotEqualTo(0) on Activo also leaves out null Activo, because a null compared with
            ' 0 is not true in SQL.
            Dim dt As New DataSet
            If SoActivos = True Then
                'SO os Ativos
                dt = DALContab.DB.Select.From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.FK_Escola).IsEqualTo(IDEscola).And(F_Fornecedor.Columns.Activo).IsNotEqualTo(0).OrderAsc(F_Fornecedor.Columns.Nome).ExecuteDataSet
            Else
                dt = DALContab.DB.Select.From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.FK_Escola).IsEqualTo(IDEscola).OrderAsc(F_Fornecedor.Columns.Nome).ExecuteDataSet
            End If

            ' One DALMISI query fetches the postal parts for all distinct postal-code keys, so the
            ' cost does not grow with the number of suppliers.
            Dim lCP = dt.Tables(0).Distinct(Of Integer)("Fk_CodigoPostal")
            Dim dicCP = DALMISI.DB.Select.From(T_CODIGOS_POSTAIS.Schema).Where(T_CODIGOS_POSTAIS.Columns.ID).In(lCP).ExecuteAsCollection(Of T_CODIGOS_POSTAISCollection).ToDictionary(T_CODIGOS_POSTAIS.Columns.ID)
            For Each Rc As DataRow In dt.Tables(0).Rows
                Dim Codigo = "" : Dim CP3 = "" : Dim Loc As String = ""
                ' Rc.Try turns a null postal-code key into 0, which is never found in the
                ' dictionary and leaves the postal parts blank.
                Dim FKCP As Integer = Rc.Try("FK_CodigoPostal", 0)
                If dicCP.ContainsKey(FKCP) Then
                    With dicCP(FKCP)
                        Codigo = .Codigo
                        CP3 = .CP3
                        Loc = .Localidade
                    End With
                End If
                Dim Morada As String = Rc.Try(Of String)("Morada", "")
                Dim ValSS = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeSS", "")
                Dim ValFin = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeFinancas", "")
                Dim CodIn As Integer = Rc.Try("CodigoInterno", 0)
                Dim NIB As String = Rc.Try(Of String)("NIB", "")
                Dim NISS As String = Rc.Try(Of String)("NISS", "")
                Dim IBAN As String = Rc.Try(Of String)("IBAN", "")
                Dim SWIFT_BIC As String = Rc.Try(Of String)("BICSWIFT", "")
                Dim Telm As String = Rc.Try(Of String)("Telemovel", "")
                Dim Tel As String = Rc.Try(Of String)("Telefone", "")
                Dim Fax As String = Rc.Try(Of String)("Fax", "")
                Dim Email As String = Rc.Try(Of String)("Email", "")
                Dim Obs As String = Rc.Try(Of String)("Observacoes", "")
                ' The fields are the same as in GetListagemFornecedores, but no SASE fill-in and
                ' no SASE-only rows are added. The list holds accounting rows only, in name order.
                Res.Add(New DTOFornecedor(Rc.Try("PK_Fornecedor", 0), Rc.Try(Of String)("TipoFornecedor", ""), Rc.Try(Of Boolean)("Activo", False), Rc.Try(Of String)("Nome", ""), Rc.Try(Of String)("NIF", ""), NISS, Morada, FKCP, Codigo, CP3, Loc, NIB, Telm, Tel, Fax, Email, ValSS, ValFin, Obs, CodIn, Rc.Try(Of String)("CodigoFornecedor", ""), IBAN, SWIFT_BIC, Rc.Try("Fk_FornecedorSASE", 0)))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Retorna uma lista com os dados de fornecedores filtrados ou do tipo F, ou A, ou P
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="SoActivos"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetListaFornecedores(IDEscola As Integer, SoActivos As Boolean, TipoFornecedor As String) As List(Of DTOFornecedor)
            '--------------------------
            Dim Res As New List(Of DTOFornecedor)
            ' The supplier type filter is an exact match on TipoFornecedor, such as "F", "A" or
            ' "P", combined with the school and optional activity filters.
            Dim dt As New DataSet
            If SoActivos = True Then
                'SO os Ativos
                dt = DALContab.DB.Select.From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.FK_Escola).IsEqualTo(IDEscola).And(F_Fornecedor.Columns.Activo).IsNotEqualTo(0).And(F_Fornecedor.Columns.TipoFornecedor).IsEqualTo(TipoFornecedor).OrderAsc(F_Fornecedor.Columns.Nome).ExecuteDataSet
            Else
                dt = DALContab.DB.Select.From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.FK_Escola).IsEqualTo(IDEscola).And(F_Fornecedor.Columns.TipoFornecedor).IsEqualTo(TipoFornecedor).OrderAsc(F_Fornecedor.Columns.Nome).ExecuteDataSet
            End If
            '--------------------------
            Dim lCP = dt.Tables(0).Distinct(Of Integer)("Fk_CodigoPostal")
            ' The collection is built first and then turned into a dictionary keyed by ID. The
            ' result is the same as the one-line form used in the other readers.
            Dim T_CP_COLL As T_CODIGOS_POSTAISCollection = DALMISI.DB.Select.From(T_CODIGOS_POSTAIS.Schema).Where(T_CODIGOS_POSTAIS.Columns.ID).In(lCP).ExecuteAsCollection(Of T_CODIGOS_POSTAISCollection)
            Dim dicCP = T_CP_COLL.ToDictionary(T_CODIGOS_POSTAIS.Columns.ID)
            '--------------------------------
            For Each Rc As DataRow In dt.Tables(0).Rows
                Dim Codigo = "" : Dim CP3 = "" : Dim Loc As String = ""
                ' Each row must have a non-null FK_CodigoPostal. CInt of a DBNull raises an
                ' exception here, unlike the Rc.Try reads used in GetListagemFornecedores.
                If dicCP.ContainsKey(CInt(Rc("FK_CodigoPostal"))) Then
                    With dicCP(CInt(Rc("FK_CodigoPostal")))
                        Codigo = .Codigo
                        CP3 = .CP3
                        Loc = .Localidade
                    End With
                End If
                Dim ValSS = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeSS", "")
                Dim ValFin = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeFinancas", "")
                Dim CodIn As Integer = Rc.Try("CodigoInterno", 0)
                Dim NISS As String = Rc.Try(Of String)("NISS", "")
                Dim IBAN As String = Rc.Try(Of String)("IBAN", "")
                Dim SWIFT_BIC As String = Rc.Try(Of String)("BICSWIFT", "")
                ' Address, NIB and contact fields are read inline with Rc.Try defaults of "", so
                ' null columns become empty strings in the DTO.
                Res.Add(New DTOFornecedor(Rc.Try("PK_Fornecedor", 0), Rc.Try(Of String)("TipoFornecedor", ""), Rc.Try(Of Boolean)("Activo", False), Rc.Try(Of String)("Nome", ""), Rc.Try(Of String)("NIF", ""), NISS, Rc.Try(Of String)("Morada", ""), Rc.Try("FK_CodigoPostal", 0), Codigo, CP3, Loc, Rc.Try(Of String)("NIB", ""), Rc.Try(Of String)("Telemovel", ""), Rc.Try(Of String)("Telefone", ""), Rc.Try(Of String)("Fax", ""), Rc.Try(Of String)("Email", ""), ValSS, ValFin, Rc.Try(Of String)("Observacoes", ""), CodIn, Rc.Try(Of String)("CodigoFornecedor", ""), IBAN, SWIFT_BIC, Rc.Try("Fk_FornecedorSASE", 0)))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Devolve uma lista de fornecedores com indicação dos classificadores económicos que estão inativos de momento. Esta indicação
        ''' é colocada como se fosse parte do nome do fornecedor.
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="Ano"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetListaFornecedoresComIndicacaoClassifInativasAtivas(IDEscola As Integer, Ano As Integer) As List(Of DTOGenericoIDValue)
            ' Returns ID/name pairs for active suppliers of one school that have products
            ' classified in the given year. The name gets " (*)" appended when one of those
            ' classifications is not in use or has no block.
            Dim res As New List(Of DTOGenericoIDValue)
            Dim strSql As String = "SELECT "
            ' The aggregates collapse every classification of the supplier's products into one
            ' row. MIN(Bloco) is null only when every block is null. The CASE turns EmUso into 0
            ' or 1, so the MIN is 0 as soon as one linked classification is unused.
            strSql &= F_Fornecedor.PK_FornecedorColumn.QualifiedName & ", " & F_Fornecedor.NomeColumn.QualifiedName & ", " & F_Fornecedor.CodigoInternoColumn.QualifiedName & ", MIN(" & D_ClassificacaoEcAnoEc.BlocoColumn.QualifiedName & ") AS Bloco, "
            strSql &= "MIN(CASE WHEN (" & D_ClassificacaoEcAnoEc.EmUsoColumn.QualifiedName & " = 0) THEN 0 ELSE 1 END) AS EmUso "
            ' The joins are all INNER, so a supplier appears only when at least one of its
            ' products has a classification with a row for the requested year. Suppliers without
            ' such products are not in the result at all.
            strSql &= "FROM " & DALContab.Tables.P_Produto & " INNER JOIN "
            strSql &= DALContab.Tables.P_ProdutoClEc & " ON " & P_Produto.PK_ProdutoColumn.QualifiedName & " = " & P_ProdutoClEc.FK_ProdutoColumn.QualifiedName & " INNER JOIN "
            strSql &= DALContab.Tables.P_ProdutoFornecedor & " ON " & P_Produto.PK_ProdutoColumn.QualifiedName & " = " & P_ProdutoFornecedor.FK_ProdutoColumn.QualifiedName & " INNER JOIN "
            strSql &= DALContab.Tables.D_ClassificacaoEcAnoEc & " ON " & P_ProdutoClEc.FK_Classificacao_EconomicaColumn.QualifiedName & " = " & D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn.QualifiedName & " INNER JOIN "
            strSql &= DALContab.Tables.F_Fornecedor & " ON " & P_ProdutoFornecedor.FK_FornecedorColumn.QualifiedName & " = " & F_Fornecedor.PK_FornecedorColumn.QualifiedName & " "
            ' Activo <> 0 leaves out both inactive suppliers and those with a null Activo.
            strSql &= "WHERE (" & F_Fornecedor.ActivoColumn.QualifiedName & " <> 0) "
            strSql &= "AND (" & F_Fornecedor.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            strSql &= "AND (" & D_ClassificacaoEcAnoEc.AnoEconomicoColumn.QualifiedName & " = @Ano) "
            strSql &= "GROUP BY " & F_Fornecedor.PK_FornecedorColumn.QualifiedName & ", " & F_Fornecedor.NomeColumn.QualifiedName & ", " & F_Fornecedor.CodigoInternoColumn.QualifiedName & " "
            strSql &= "ORDER BY " & F_Fornecedor.NomeColumn.QualifiedName & " "
            Dim Dt As DataTable = Q(SubsonicProviderHelpers.Contabilidade, strSql, Parameter(Of Integer)("Ano", Ano), Parameter(Of Integer)("IDEscola", IDEscola))
            For Each R As DataRow In Dt.Rows
                ' Rows with a negative CodigoInterno (student, staff or manual suppliers) are
                ' skipped, so only ordinary suppliers reach the list.
                If R.Try("CodigoInterno", 0) < 0 Then
                    'não inclui fornecedores aluno
                Else
                    Dim nome As String = R.Try(Of String)("Nome", "")
                    Dim blc As String = R.Try(Of String)("Bloco", "")
                    Dim EmUso As Integer = R.Try("EmUso", 0)
                    ' Example: a supplier whose products fall under three classifications, one
                    ' with EmUso 0, gets EmUso 0 and is listed as "Name (*)". An empty block
                    ' string gives the same mark.
                    If Trim(blc) = "" OrElse EmUso = 0 Then
                        nome &= " (*)"
                    End If
                    '-------------------------------------------------
                    res.Add(New DTOGenericoIDValue(R.Try(Of String)("PK_Fornecedor", "0"), nome))
                End If
            Next
            Return res
        End Function

#End Region

#Region "Obtém Dados"

        ''' <summary>
        ''' Obtem dados de um fornecedor
        ''' </summary>
        ''' <param name="IDFornecedor"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDadosFornecedor(IDFornecedor As Integer) As DTOFornecedor
            ' Reads one accounting supplier by key, with the postal parts looked up. The method
            ' never returns Nothing.
            Dim dt As New DataSet
            Dim r As DTOFornecedor = Nothing
            ' The key is unique, so at most one row comes back and the ordering has no effect.
            dt = DALContab.DB.Select.From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.PK_Fornecedor).IsEqualTo(IDFornecedor).OrderAsc(F_Fornecedor.Columns.Nome).ExecuteDataSet
            '''''-------------Obtem Localidade--------------------
            Dim lCP = dt.Tables(0).Distinct(Of Integer)("Fk_CodigoPostal")
            Dim dicCP = DALMISI.DB.Select.From(T_CODIGOS_POSTAIS.Schema).Where(T_CODIGOS_POSTAIS.Columns.ID).In(lCP).ExecuteAsCollection(Of T_CODIGOS_POSTAISCollection).ToDictionary(T_CODIGOS_POSTAIS.Columns.ID)
            '''''''-------------------------------
            For Each Rc As DataRow In dt.Tables(0).Rows
                Dim Codigo = "" : Dim CP3 = "" : Dim Loc As String = ""
                ' The postal-code key is cast directly, so the row must not hold a null there. A
                ' value not found in DALMISI leaves the postal parts blank.
                If dicCP.ContainsKey(CInt(Rc("FK_CodigoPostal"))) Then
                    With dicCP(CInt(Rc("FK_CodigoPostal")))
                        Codigo = .Codigo
                        CP3 = .CP3
                        Loc = .Localidade
                    End With
                End If
                Dim ValSS = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeSS", "")
                Dim ValFin = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeFinancas", "")
                Dim CodIn As Integer = Rc.Try("CodigoInterno", 0)
                Dim NISS As String = Rc.Try(Of String)("NISS", "")
                Dim IBAN As String = Rc.Try(Of String)("IBAN", "")
                Dim SWIFT_BIC As String = Rc.Try(Of String)("BICSWIFT", "")
                r = New DTOFornecedor(Rc.Try("PK_Fornecedor", 0), Rc.Try(Of String)("TipoFornecedor", ""), Rc.Try(Of Boolean)("Activo", False), Rc.Try(Of String)("Nome", ""), Rc.Try(Of String)("NIF", ""), NISS, Rc.Try(Of String)("Morada", ""), Rc.Try("FK_CodigoPostal", 0), Codigo, CP3, Loc, Rc.Try(Of String)("NIB", ""), Rc.Try(Of String)("Telemovel", ""), Rc.Try(Of String)("Telefone", ""), Rc.Try(Of String)("Fax", ""), Rc.Try(Of String)("Email", ""), ValSS, ValFin, Rc.Try(Of String)("Observacoes", ""), CodIn, Rc.Try(Of String)("CodigoFornecedor", ""), IBAN, SWIFT_BIC, Rc.Try("Fk_FornecedorSASE", 0))
            Next
            ' An unknown key gives a blank DTO with PK 0, Activo True, SASE link 0 and
            ' CodigoInterno 0, so callers can read fields without a null check.
            If r Is Nothing Then r = New DTOFornecedor(0, "", True, "", "", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", 0, "", "", "", 0)
            Return r
        End Function

        ''' <summary>
        ''' Ira retornar um DTO de um fornecedor que venha do SASE, ao contrario da Contabilidade, ja que se Pk Negativo o fornecedor é oriundo da Contabilidade.
        ''' Apanhar Fornecedores a Partir da Contabilida, em que @Pk nefativo correponsdene Ao @Pk positivo da ase. 
        ''' Serve para Popular em Ecrãs da Contabilidade Fornecedores Provenientes do ASE. Temos de substituir, ou seja temos
        ''' de obter em todo o lado da contabilidade, seja em Dts, seja nas Views, seja nos stores procedures o valor do @Pk negativo, colocamos ximplesmente o
        ''' @PK positivo. por questoes de simplicao. assim nao alteramos codigo, e apanhamos do lado do ASE. os dados necessários
        ''' </summary>
        ''' <param name="IDFornecedorSase"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDadosFornecedorSase(IDFornecedorSase As Integer) As InovarServices.DALDTOs.DTOFornecedor
            ' The result is Nothing only when the key is 0. Every other path returns a DTO, either
            ' built from a linked accounting row or taken from the SASE service.
            Dim dt As New DataSet
            Dim r As InovarServices.DALDTOs.DTOFornecedor = Nothing
            If IDFornecedorSase = 0 Then Return r
            ' The lookup is by the accounting rows' Fk_FornecedorSASE column, not by the
            ' accounting key.
            dt = DALContab.DB.Select().From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.Fk_FornecedorSASE).IsEqualTo(IDFornecedorSase).OrderAsc(F_Fornecedor.Columns.Nome).ExecuteDataSet

            ' When no accounting row is linked, the data comes straight from the SASE supplier
            ' service. The second argument is passed as 0.
            If dt.Tables(0).Rows.Count = 0 Then

                Dim SASEService = New InovarServices.SASE.FornecedoresService()
                Return SASEService.GetDadosFornecedor(IDFornecedorSase, 0)
            Else
                ''''''-------------Obtem Localidade--------------------
                Dim lCP = dt.Tables(0).Distinct(Of Integer)("Fk_CodigoPostal")
                Dim dicCP = DALMISI.DB.Select.From(T_CODIGOS_POSTAIS.Schema).Where(T_CODIGOS_POSTAIS.Columns.ID).In(lCP).ExecuteAsCollection(Of T_CODIGOS_POSTAISCollection).ToDictionary(T_CODIGOS_POSTAIS.Columns.ID)
                '''''''-------------------------------
                For Each Rc As DataRow In dt.Tables(0).Rows
                    Dim Codigo = "" : Dim CP3 = "" : Dim Loc As String = ""
                    If dicCP.ContainsKey(CInt(Rc("FK_CodigoPostal"))) Then
                        With dicCP(CInt(Rc("FK_CodigoPostal")))
                            Codigo = .Codigo
                            CP3 = .CP3
                            Loc = .Localidade
                        End With
                    End If
                    Dim ValSS = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeSS", "")
                    Dim ValFin = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeFinancas", "")
                    Dim CodIn As Integer = Rc.Try("CodigoInterno", 0)
                    Dim NISS As String = Rc.Try(Of String)("NISS", "")
                    Dim IBAN As String = Rc.Try(Of String)("IBAN", "")
                    Dim SWIFT_BIC As String = Rc.Try(Of String)("BICSWIFT", "")
                    Dim CodF As String = Rc.Try(Of String)(F_Fornecedor.Columns.CodigoFornecedor, "")
                    ' The DTO keeps the SASE key IDFornecedorSase rather than the accounting PK,
                    ' so callers keep working with the SASE identity. If several accounting rows
                    ' link to the same SASE supplier, the last one read wins. The student link is
                    ' 0, and NISS sits after the observations in this constructor.
                    r = New InovarServices.DALDTOs.DTOFornecedor(IDFornecedorSase, Rc.Try(Of String)("TipoFornecedor", ""), Rc.Try(Of Boolean)("Activo", False), Rc.Try(Of String)("Nome", ""), Rc.Try(Of String)("NIF", ""), Rc.Try(Of String)("Morada", ""), Rc.Try("FK_CodigoPostal", 0), Codigo, CP3, Loc, Rc.Try(Of String)("NIB", ""), Rc.Try(Of String)("Telemovel", ""), Rc.Try(Of String)("Telefone", ""), Rc.Try(Of String)("Fax", ""), Rc.Try(Of String)("Email", ""), ValSS, ValFin, Rc.Try(Of String)("Observacoes", ""), NISS, IBAN, SWIFT_BIC, 0, CodF)
                Next
                If r Is Nothing Then r = New InovarServices.DALDTOs.DTOFornecedor(0, "", True, "", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", "", "", "", 0, "")
                Return r
            End If

        End Function

        ''' <summary>
        ''' Retorna um dic com chave PK_Fornecedor, e 1 lista , com primeiro elemento o NIF E 2º Nome
        ''' Usamos para guardar os dados do fornecedor no docFornecedor
        ''' </summary>
        ''' <param name="LPKFornecedores"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDadosIdentificacaoFornecedor_NIF_Nome(LPKFornecedores As List(Of Integer)) As Dictionary(Of Integer, List(Of String))
            '---------------------------------------
            Dim Dic As New Dictionary(Of Integer, List(Of String))
            ' Selects only key, NIF and name. The IN list comes from BuildIN over the keys passed
            ' in, so keys that do not exist simply produce no entry.
            Dim strSQL As String = "SELECT " & F_Fornecedor.PK_FornecedorColumn.QualifiedName & ", " & F_Fornecedor.NIFColumn.QualifiedName & ", " & F_Fornecedor.NomeColumn.QualifiedName & " "
            strSQL &= "FROM " & DALContab.Tables.F_Fornecedor & " "
            strSQL &= "WHERE (" & F_Fornecedor.PK_FornecedorColumn.QualifiedName & " IN " & UtilService.BuildIN(LPKFornecedores, "") & ")"
            Dim Dt As DataTable = Q(SubsonicProviderHelpers.Contabilidade, strSQL, EmptyParam)
            '------------------------
            For Each R As DataRow In Dt.Rows
                ' Each value is a two-item list with the NIF first and the name second. For
                ' example, key 7 maps to {"123456789", "Supplier name"}.
                Dim l As New List(Of String) From {"", ""}
                Dim PK As Integer = R.Try("Pk_Fornecedor", 0)
                l(0) = R.Try(Of String)("Nif", "")
                l(1) = R.Try(Of String)("Nome", "")
                ' Dictionary.Add would throw on a repeated key, but PK_Fornecedor is the table
                ' key, so each row adds a different one.
                Dic.Add(PK, l)
            Next
            Return Dic
        End Function

        ''' <summary>
        ''' Obtém uma dados de um forneedor para poder enviar emails aos formandos. No caso de ser um formando, tem de encontrar os dados em F_formando.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDadosFornecedorParaEmail(IDFornecedor As Integer, FKEncargo As Integer, FKAluno As Integer, FKPessoal As Integer) As DTOFornecedor
            ' Returns the contact data to use for emails. Student suppliers (CodigoInterno -1) and
            ' staff suppliers (-2) are resolved from the student or staff records. Any other value
            ' reads the supplier row itself.
            Dim dt As New DataSet
            Dim r As DTOFornecedor = Nothing
            Dim myF As New F_Fornecedor(IDFornecedor)
            ' An unknown supplier key gives a new record whose CodigoInterno is not -1 or -2, so
            ' the method falls through to the ordinary branch and returns the blank DTO.
            If myF.CodigoInterno = -1 Then
                'é um fornecedor do tipo aluno
                If FKAluno = 0 Then
                    ' When no student key is given, the encargo's student is used. If the encargo
                    ' does not exist either, the key stays 0 and GetDadosFornecedorAluno is called
                    ' with 0.
                    Dim myEnc = New M_Encargo(FKEncargo)
                    If Not myEnc.IsNew Then
                        FKAluno = myEnc.FK_Aluno
                    End If
                End If
                '---------------
                Return GetDadosFornecedorAluno(FKAluno)
            ElseIf myF.CodigoInterno = -2 Then
                ' The staff branch follows the same rule: the key given takes precedence, and
                ' otherwise the encargo's FK_Pessoal is used when the encargo exists.
                If FKPessoal = 0 Then
                    Dim myEnc = New M_Encargo(FKEncargo)
                    If Not myEnc.IsNew Then FKPessoal = myEnc.FK_Pessoal
                End If
                '----------------------
                Return GetDadosFornecedorPessoal(FKPessoal)
            Else
                ' The ordinary branch is the same query and mapping as GetDadosFornecedor,
                ' including the blank-DTO fallback when the key is unknown.
                dt = DALContab.DB.Select.From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.PK_Fornecedor).IsEqualTo(IDFornecedor).OrderAsc(F_Fornecedor.Columns.Nome).ExecuteDataSet
                '''''-------------Obtem Localidade--------------------
                Dim lCP = dt.Tables(0).Distinct(Of Integer)("Fk_CodigoPostal")
                Dim dicCP = DALMISI.DB.Select.From(T_CODIGOS_POSTAIS.Schema).Where(T_CODIGOS_POSTAIS.Columns.ID).In(lCP).ExecuteAsCollection(Of T_CODIGOS_POSTAISCollection).ToDictionary(T_CODIGOS_POSTAIS.Columns.ID)
                '''''''-------------------------------
                For Each Rc As DataRow In dt.Tables(0).Rows
                    Dim Codigo = "" : Dim CP3 = "" : Dim Loc As String = ""
                    If dicCP.ContainsKey(CInt(Rc("FK_CodigoPostal"))) Then
                        With dicCP(CInt(Rc("FK_CodigoPostal")))
                            Codigo = .Codigo
                            CP3 = .CP3
                            Loc = .Localidade
                        End With
                    End If
                    Dim ValSS = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeSS", "")
                    Dim ValFin = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeFinancas", "")
                    Dim CodIn As Integer = Rc.Try("CodigoInterno", 0)
                    Dim NISS As String = Rc.Try(Of String)("NISS", "")
                    Dim IBAN As String = Rc.Try(Of String)("IBAN", "")
                    Dim SWIFT_BIC As String = Rc.Try(Of String)("BICSWIFT", "")
                    r = New DTOFornecedor(Rc.Try("PK_Fornecedor", 0), Rc.Try(Of String)("TipoFornecedor", ""), Rc.Try(Of Boolean)("Activo", False), Rc.Try(Of String)("Nome", ""), Rc.Try(Of String)("NIF", ""), NISS, Rc.Try(Of String)("Morada", ""), Rc.Try("FK_CodigoPostal", 0), Codigo, CP3, Loc, Rc.Try(Of String)("NIB", ""), Rc.Try(Of String)("Telemovel", ""), Rc.Try(Of String)("Telefone", ""), Rc.Try(Of String)("Fax", ""), Rc.Try(Of String)("Email", ""), ValSS, ValFin, Rc.Try(Of String)("Observacoes", ""), CodIn, Rc.Try(Of String)("CodigoFornecedor", ""), IBAN, SWIFT_BIC, Rc.Try("Fk_FornecedorSASE", 0))
                Next
                ' When no row is found, the caller gets the same blank DTO as from
                ' GetDadosFornecedor instead of Nothing.
                If r Is Nothing Then r = New DTOFornecedor(0, "", True, "", "", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", 0, "", "", "", 0)
                Return r
            End If
        End Function

        ''' <summary>
        ''' Obtem dados de um fornecedor pelo NIF
        ''' </summary>
        ''' <param name="NIF"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDadosFornecedorPeloNIF(NIF As Integer) As DTOFornecedor
            ' Finds a supplier by NIF across all schools, because there is no school filter. When
            ' several rows share the NIF, the last row read replaces the earlier ones.
            Dim dt As New DataSet
            Dim r As DTOFornecedor = Nothing

            ' The NIF arrives as an Integer and is compared to the NIF column as such, so the text
            ' of the stored NIF must match the number.
            dt = DALContab.DB.Select.From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.NIF).IsEqualTo(NIF).ExecuteDataSet

            '''''-------------Obtem Localidade--------------------
            Dim lCP = dt.Tables(0).Distinct(Of Integer)("Fk_CodigoPostal")
            Dim dicCP = DALMISI.DB.Select.From(T_CODIGOS_POSTAIS.Schema).Where(T_CODIGOS_POSTAIS.Columns.ID).In(lCP).ExecuteAsCollection(Of T_CODIGOS_POSTAISCollection).ToDictionary(T_CODIGOS_POSTAIS.Columns.ID)
            '''''''-------------------------------
            For Each Rc As DataRow In dt.Tables(0).Rows
                Dim Codigo = "" : Dim CP3 = "" : Dim Loc As String = ""
                If dicCP.ContainsKey(CInt(Rc("FK_CodigoPostal"))) Then
                    With dicCP(CInt(Rc("FK_CodigoPostal")))
                        Codigo = .Codigo
                        CP3 = .CP3
                        Loc = .Localidade
                    End With
                End If
                Dim ValSS = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeSS", "")
                Dim ValFin = UtilService.GetValorDataDaBaseDados(Rc, "ValidadeFinancas", "")
                Dim CodIn As Integer = Rc.Try("CodigoInterno", 0)
                Dim NISS As String = Rc.Try(Of String)("NISS", "")
                Dim IBAN As String = Rc.Try(Of String)("IBAN", "")
                Dim SWIFT_BIC As String = Rc.Try(Of String)("BICSWIFT", "")
                r = New DTOFornecedor(Rc.Try("PK_Fornecedor", 0), Rc.Try(Of String)("TipoFornecedor", ""), Rc.Try(Of Boolean)("Activo", False), Rc.Try(Of String)("Nome", ""), Rc.Try(Of String)("NIF", ""), NISS, Rc.Try(Of String)("Morada", ""), Rc.Try("FK_CodigoPostal", 0), Codigo, CP3, Loc, Rc.Try(Of String)("NIB", ""), Rc.Try(Of String)("Telemovel", ""), Rc.Try(Of String)("Telefone", ""), Rc.Try(Of String)("Fax", ""), Rc.Try(Of String)("Email", ""), ValSS, ValFin, Rc.Try(Of String)("Observacoes", ""), CodIn, Rc.Try(Of String)("CodigoFornecedor", ""), IBAN, SWIFT_BIC, Rc.Try("Fk_FornecedorSASE", 0))
            Next
            ' When nothing matches the NIF, a blank DTO is returned, so callers detect "not found"
            ' by PK 0.
            If r Is Nothing Then r = New DTOFornecedor(0, "", True, "", "", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", 0, "", "", "", 0)
            Return r
        End Function

        ''' <summary>
        ''' Obtém um fornecedor pelos dados de um aluno
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDadosFornecedorAluno(FKAluno As Integer) As DTOFornecedor
            ' Builds a supplier DTO from a student identity record. The DTO has PK 0, type "A",
            ' CodigoInterno -1 and no SASE link, so it is never written back as an accounting row
            ' by key.
            Dim r As DTOFornecedor = Nothing

            Dim myAluno = New DALIDENT.IdentAluno(FKAluno)

            Dim FKCP As Integer = 0
            If myAluno.Id_Codigo_PostalHasValue Then
                FKCP = myAluno.Id_Codigo_Postal
            End If
            '-----------------------------
            Dim lFK As List(Of Integer) = {FKCP}.ToList
            '-----------------------------
            Dim dicCP = DALMISI.DB.Select.From(T_CODIGOS_POSTAIS.Schema).Where(T_CODIGOS_POSTAIS.Columns.ID).In(lFK).ExecuteAsCollection(Of T_CODIGOS_POSTAISCollection).ToDictionary(T_CODIGOS_POSTAIS.Columns.ID)
            '--------------------------------
            Dim Codigo = "" : Dim CP3 = "" : Dim Loc As String = ""
            If dicCP.ContainsKey(FKCP) Then
                With dicCP(FKCP)
                    Codigo = .Codigo
                    CP3 = .CP3
                    Loc = .Localidade
                End With
            End If
            Dim NIF As String = ""
            Dim NIB As String = ""
            Dim SWIFT_BIC As String = ""
            If myAluno.NFiscalHasValue Then
                ' NFiscal is numeric, so CStr gives its decimal text. Without a value, the NIF
                ' stays "".
                NIF = CStr(myAluno.NFiscal)
            End If
            ' The local called NIB receives the student's IBAN and is passed in the IBAN position
            ' of the constructor. The student's Nib goes in the NIB position.
            If Not myAluno.Iban Is DBNull.Value Then NIB = myAluno.Iban
            If Not myAluno.Swift_Bic Is DBNull.Value Then SWIFT_BIC = myAluno.Swift_Bic
            ' Fax, email and phones come straight from the student record. Observations,
            ' certificate dates and supplier code are empty because students have none.
            r = New DTOFornecedor(0, "A", True, myAluno.Nome, NIF, "", myAluno.Residencia, FKCP, Codigo, CP3, Loc, myAluno.Nib, myAluno.Telemovel, myAluno.TELEFONE1, myAluno.Fax, myAluno.Email, "", "", "", -1, "", NIB, SWIFT_BIC, 0)
            If r Is Nothing Then r = New DTOFornecedor(0, "A", True, "", "", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", 0, "", "", "", 0)
            Return r
        End Function

        ''' <summary>
        ''' Obtém um fornecedor pelos dados de um Pessoal
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDadosFornecedorPessoal(FKPessoal As Integer) As DTOFornecedor
            ' Builds a supplier DTO from a staff record: PK 0, type "P", CodigoInterno -2 and no
            ' SASE link. The postal lookup uses the same one-item-list method as the student
            ' version.
            Dim r As DTOFornecedor = Nothing

            Dim myPes = New DALPESSOAL.Pessoal(FKPessoal)
            '------------------------
            Dim FKCP As Integer = 0
            If myPes.Id_CodPostalHasValue Then
                FKCP = myPes.Id_CodPostal
            End If
            '-----------------------------
            Dim lFK As List(Of Integer) = {FKCP}.ToList
            '-----------------------------
            Dim dicCP = DALMISI.DB.Select.From(T_CODIGOS_POSTAIS.Schema).Where(T_CODIGOS_POSTAIS.Columns.ID).In(lFK).ExecuteAsCollection(Of T_CODIGOS_POSTAISCollection).ToDictionary(T_CODIGOS_POSTAIS.Columns.ID)
            '--------------------------------
            Dim Codigo = "" : Dim CP3 = "" : Dim Loc As String = ""
            If dicCP.ContainsKey(FKCP) Then
                With dicCP(FKCP)
                    Codigo = .Codigo
                    CP3 = .CP3
                    Loc = .Localidade
                End With
            End If
            Dim NIF As String = ""
            Dim NIB As String = ""
            Dim SWIFT_BIC As String = ""
            If myPes.CfHasValue Then
                ' The staff tax number Cf becomes the NIF text. It stays "" when Cf has no value.
                NIF = CStr(myPes.Cf)
            End If
            If Not myPes.Iban Is DBNull.Value Then NIB = myPes.Iban
            If Not myPes.Swift_Bic Is DBNull.Value Then SWIFT_BIC = myPes.Swift_Bic
            '-----------------------------------------
            r = New DTOFornecedor(0, "P", True, myPes.Nome, NIF, "", myPes.Morada, FKCP, Codigo, CP3, Loc, myPes.Iban, myPes.Telemovel, myPes.Telef, "", myPes.Email, "", "", "", -2, "", NIB, SWIFT_BIC, 0)
            If r Is Nothing Then r = New DTOFornecedor(0, "P", True, "", "", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", 0, "", "", "", 0)
            Return r
        End Function

        ''' <summary>
        ''' Obtém a lista dos nomes dos fornecedores.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetListaNomesFornecedores(IDEscola As Integer, Tipo As String) As List(Of DTOFornecedor)

            ' A lighter reader for one school and one supplier type. It does no postal-code lookup
            ' and leaves the postal parts and certificate dates empty.
            Dim Res As New List(Of DTOFornecedor)
            Dim dt As New DataSet
            dt = DALContab.DB.Select.From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.FK_Escola).IsEqualTo(IDEscola).And(F_Fornecedor.Columns.TipoFornecedor).IsEqualTo(Tipo).OrderAsc(F_Fornecedor.Columns.Nome).ExecuteDataSet
            For Each Rc As DataRow In dt.Tables(0).Rows
                Dim CodIn As Integer = Rc.Try("CodigoInterno", 0)
                Dim NISS As String = Rc.Try(Of String)("NISS", "")
                Dim IBAN As String = Rc.Try(Of String)("IBAN", "")
                Dim SWIFT_BIC As String = Rc.Try(Of String)("BICSWIFT", "")
                ' The DTO holds the stored postal-code key, but the CP4, CP3 and locality slots
                ' are empty strings.
                Res.Add(New DTOFornecedor(Rc.Try("PK_Fornecedor", 0), Rc.Try(Of String)("TipoFornecedor", ""), Rc.Try(Of Boolean)("Activo", False), Rc.Try(Of String)("Nome", ""), Rc.Try(Of String)("NIF", ""), NISS, Rc.Try(Of String)("Morada", ""), Rc.Try("FK_CodigoPostal", 0), "", "", "", Rc.Try(Of String)("NIB", ""), Rc.Try(Of String)("Telemovel", ""), Rc.Try(Of String)("Telefone", ""), Rc.Try(Of String)("Fax", ""), Rc.Try(Of String)("Email", ""), "", "", Rc.Try(Of String)("Observacoes", ""), CodIn, Rc.Try(Of String)("CodigoFornecedor", ""), IBAN, SWIFT_BIC, Rc.Try("Fk_FornecedorSASE", 0)))
            Next
            Return Res

        End Function

#End Region

#Region "Existe Fornecedor"

        ''' <summary>
        ''' Verifica se já existe um fornecedor com o mesmo NOME que está a guardar.
        ''' </summary>
        ''' <param name="Nome"></param>
        ''' <param name="IDEscola"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckNomeFornecedorJaExiste(IDFornecedor As Integer, Nome As String, IDEscola As Integer) As Boolean
            ' The supplier being edited is left out by key, so renaming a supplier to its own name
            ' is not reported. With key 0 (a new supplier), every row of the school with that
            ' exact name counts.
            Dim dt As DataSet
            dt = DALContab.DB.Select(F_Fornecedor.Columns.PK_Fornecedor).From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.FK_Escola).IsEqualTo(IDEscola).And(F_Fornecedor.Columns.PK_Fornecedor).IsNotEqualTo(IDFornecedor).And(F_Fornecedor.Columns.Nome).IsEqualTo(Nome).ExecuteDataSet
            Return dt.Tables(0).Rows.Count <> 0
        End Function

        ''' <summary>
        ''' Retorna uma lista com o nome do fornecedor ou fornecedores que já têm o NIF igual ao que está a ser anotado.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckNIFFornecedorJaExiste(IDFornecedor As Integer, NIF As String, IDEscola As Integer) As List(Of String)
            Dim res As New List(Of String)
            Dim dt As DataSet
            ' Returns the names, not the keys, of other suppliers in the same school that use the
            ' same NIF, leaving out the one being edited.
            dt = DALContab.DB.Select(F_Fornecedor.Columns.Nome).From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.FK_Escola).IsEqualTo(IDEscola).And(F_Fornecedor.Columns.PK_Fornecedor).IsNotEqualTo(IDFornecedor).And(F_Fornecedor.Columns.NIF).IsEqualTo(NIF).ExecuteDataSet
            For Each Rc As DataRow In dt.Tables(0).Rows
                ' The same name can appear on several rows, so each name is added only once.
                If Not res.Contains(CStr(Rc("Nome"))) Then res.Add(CStr(Rc("Nome")))
            Next
            Return res
        End Function

#End Region

#Region "Pode Apagar"

        ''' <summary>
        ''' Verifica se a data da certidão de finanças está válida.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckCertidaoFinancasValida(FKFornecedor As Integer) As Boolean
            ' The certificate counts as valid when no date is stored, and also on its last day.
            ' Only a date strictly before today fails. For example, a certificate ending on day D
            ' passes on day D and fails on day D+1.
            Dim myF As New F_Fornecedor(FKFornecedor)
            If myF.ValidadeFinancasHasValue Then
                If myF.ValidadeFinancas.Date < Date.Now.Date Then
                    Return False 'Já passou a data de validade
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' Verifica se a data da certidão de SS está válida.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckCertidaoSSValida(FKFornecedor As Integer) As Boolean
            ' Same rule as the tax certificate: a missing date passes, and only a date earlier
            ' than today's date fails.
            Dim myF As New F_Fornecedor(FKFornecedor)
            If myF.ValidadeSSHasValue Then
                If myF.ValidadeSS.Date < Date.Now.Date Then
                    Return False 'Já passou a data de validade
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' Verifica se o código Fornecedor está válido, ou seja apenas está preenchido para Fornecedores, no entanto
        ''' Tem de estar preenchido.
        ''' Isto para proceder à exportação de emails, insert'ico na tabela MCC Transfer
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckCodigoFornecedorValido(FKFornecedor As Integer) As Boolean
            ' Only type "F" suppliers need a code. Student, staff and manual types always pass.
            ' For type "F", a null or whitespace-only code fails.
            Dim myF As New F_Fornecedor(FKFornecedor)
            If myF.TipoFornecedor <> "F" Then Return True 'Para Aluno/Pessoal o CodigoFofornecedor não conta para a validação.
            Dim CodigoFornecedor As String = ""
            If Not myF.CodigoFornecedor Is DBNull.Value Then CodigoFornecedor = myF.CodigoFornecedor
            '----Se for nulo, ou seja quando a coluna permitir nulls -------
            If Not CodigoFornecedor Is Nothing AndAlso Trim(CodigoFornecedor) <> "" Then
                Return True
            End If
            '-----------------------------------------
            Return False
        End Function

        ''' <summary>
        ''' Verifica se o NIF do Fornecedor está válido, sendo apenas validado para Fornecedores.
        ''' Isto para proceder à exportação de emails, insert'ico na tabela MCC Transfer
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckNIFFornecedorValido(FKFornecedor As Integer) As Boolean
            ' Only type "F" suppliers are checked. An empty NIF fails at once, and any other NIF
            ' is judged by UtilService.ValidaNIF.
            Dim myF As New F_Fornecedor(FKFornecedor)
            If myF.TipoFornecedor <> "F" Then Return True 'Para Aluno/Pessoal o NIF já foi validadeo em outras gestoes.
            Dim NumFiscal As String = ""
            If Not myF.CodigoFornecedor Is DBNull.Value Then NumFiscal = myF.NIF
            '----Se for nulo, ou seja quando a coluna permitir nulls -------
            If String.IsNullOrEmpty(NumFiscal) Then Return False
            Return UtilService.ValidaNIF(NumFiscal, False)
        End Function

        ''' <summary>
        ''' Verifica se o fornecedor pode ser apagado. Só pode ser apagado se nunca foi utilizado num encargo.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CheckPodeApagarFornecedor(IDFornecedor As Integer) As Boolean
            ' Three checks run in order. The linked SASE supplier must itself be deletable, no
            ' product may list this supplier, and no encargo may reference it. The first failing
            ' check returns False.
            Dim myF As New F_Fornecedor(IDFornecedor)
            If Not myF.IsNew AndAlso myF.Fk_FornecedorSASEHasValue AndAlso myF.Fk_FornecedorSASE > 0 Then
                Dim SrvASE = New InovarServices.GLOBAL_.FornecedoresService()
                If Not SrvASE.CheckPodeApagarFornecedor(myF.Fk_FornecedorSASE) Then Return False
            End If
            '------------------------------
            Dim dtf As DataTable = DALContab.DB.Select(P_ProdutoFornecedor.Columns.FK_Fornecedor).From(P_ProdutoFornecedor.Schema).Where(P_ProdutoFornecedor.Columns.FK_Fornecedor).IsEqualTo(IDFornecedor).ExecuteDataSet.Tables(0)
            If dtf.Rows.Count > 0 Then Return False
            '----------------------------------------------------------------------------------------------------------------
            Dim myENC As New M_Encargo(M_Encargo.Columns.FK_Fornecedor, IDFornecedor)
            If myENC.IsNew Then
                Return True
            End If
            Return False
        End Function

#End Region

#Region "Apagar Fornecedor"

        ''' <summary>
        ''' Apaga um fornecedor porque não tem nenhum associado.
        ''' </summary>
        ''' <param name="IDFornecedor"></param>
        ''' <remarks></remarks>
        Public Sub DeleteFornecedor(IDFornecedor As Integer, Utilizador As String, EnderecoIP As String)
            ' A negative key stands for a SASE-only supplier. Only the SASE record with the
            ' positive key is deleted, and no accounting row is touched.
            If IDFornecedor < 0 Then 'é Sase
                DeleteFornecedorSase(-1 * IDFornecedor, Utilizador, EnderecoIP)
                Exit Sub
            End If
            '''' Se vier da Contabilidade e já tiver FK_EntidadeFor temos de apagar no Foornecedor do sase, à força
            Dim myF As New F_Fornecedor(IDFornecedor)
            ' An accounting supplier that links to SASE has its SASE record deleted first. This
            ' method does not call CheckPodeApagarFornecedor, so callers must make that check
            ' before calling it.
            If Not myF.IsNew AndAlso myF.Fk_FornecedorSASEHasValue AndAlso myF.Fk_FornecedorSASE > 0 Then
                DeleteFornecedorSase(myF.Fk_FornecedorSASE, Utilizador, EnderecoIP)
            End If
            '-------------------------------------
            Dim noFornApagado As New F_FornecedorApagado(0)
            noFornApagado.FK_Fornecedor = myF.PK_Fornecedor
            noFornApagado.FK_Escola = myF.FK_Escola
            noFornApagado.Activo = myF.Activo
            noFornApagado.TipoFornecedor = myF.TipoFornecedor
            noFornApagado.Nome = myF.Nome
            noFornApagado.NIF = myF.NIF
            noFornApagado.Morada = myF.Morada
            noFornApagado.FK_CodigoPostal = myF.FK_CodigoPostal
            noFornApagado.NIB = myF.NIB
            noFornApagado.Telefone = myF.Telefone
            noFornApagado.Telemovel = myF.Telemovel
            noFornApagado.Fax = myF.Fax
            noFornApagado.Email = myF.Email
            ' Null certificate dates stay null in the archive copy rather than being copied as a
            ' default date.
            If Not myF.ValidadeSSHasValue Then
                noFornApagado.ValidadeSSHasValue = False
            Else
                noFornApagado.ValidadeSS = myF.ValidadeSS
            End If
            If Not myF.ValidadeFinancasHasValue Then
                noFornApagado.ValidadeFinancasHasValue = False
            Else
                noFornApagado.ValidadeFinancas = myF.ValidadeFinancas
            End If
            noFornApagado.Observacoes = myF.Observacoes
            ' The audit text is the IP address, the separator " » " and the user name, cut to 50
            ' characters with Mid.
            noFornApagado.Save(Mid(EnderecoIP & " » " & Utilizador, 1, 50))
            F_Fornecedor.Delete(IDFornecedor)
        End Sub

        ''' <summary>
        ''' Deletes by SASE key through the GLOBAL_ supplier service. The user gets the same "CONT."
        ''' prefix and 50-character cap as on SASE saves.
        ''' </summary>
        Public Sub DeleteFornecedorSase(IDFornecedor As Integer, Utilizador As String, EnderecoIP As String)
            Dim svi = New InovarServices.GLOBAL_.FornecedoresService()
            svi.DeleteFornecedor(IDFornecedor, Left("CONT.-" & Utilizador, 50), EnderecoIP)
        End Sub

#End Region

#Region "Produtos Fornecedores"

        ''' <summary>
        ''' Obtém uma dicionário com os produtos associados a um fornecedor.
        ''' Devolve um dicionário, Chave = PK do ProdutoFornecedor. Value = Nome do produto.
        ''' </summary>
        ''' <param name="PKF"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetListaProdutos(PKF As Integer) As Dictionary(Of Integer, String)
            ' Keys are PK_ProdutoFornecedor, so a product sold by the same supplier through two
            ' links appears twice under different keys. Entries are added in product-name order.
            Dim Dic As New Dictionary(Of Integer, String)
            Dim Dt As DataSet = DALContab.DB.Select(P_ProdutoFornecedor.Columns.PK_ProdutoFornecedor & " as PK_ProdutoFornecedor", P_Produto.Columns.Nome & " as NomeProduto").From(P_Produto.Schema).InnerJoin(P_ProdutoFornecedor.FK_ProdutoColumn, P_Produto.PK_ProdutoColumn).Where(P_ProdutoFornecedor.Columns.FK_Fornecedor).IsEqualTo(PKF).OrderAsc(P_Produto.Columns.Nome).ExecuteDataSet
            For Each Rc As DataRow In Dt.Tables(0).Rows
                ' Assigning through the indexer means a repeated key would replace the earlier
                ' entry instead of throwing.
                Dic(Rc.Try("PK_ProdutoFornecedor", 0)) = Rc.Try(Of String)("NomeProduto", "")
            Next
            Return Dic
        End Function
#End Region

#Region "Obtém PK Fornecedor"

        ''' <summary>
        ''' Retorna o PK do ultimo criado
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetUltimoPK() As Integer
            ' Returns MAX over the whole table, across all schools, not the key of this session's
            ' last insert.
            Return DALContab.DB.Select("MAX(" & F_Fornecedor.Columns.PK_Fornecedor & ")").From(F_Fornecedor.Schema).ExecuteScalar(Of Integer)
        End Function

        ''' <summary>
        ''' Para o IDFornecedor com codigo Interno=CodigoInterno
        ''' </summary>
        ''' <param name="CodigoInterno"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetFKFornecedorPeloCodigoInterno(IDEscola As Integer, CodigoInterno As Integer) As Integer
            ' Finds the school's supplier with the given CodigoInterno. When several rows match,
            ' the first row returned is used.
            Dim Dt As DataSet = DALContab.DB.Select(F_Fornecedor.Columns.PK_Fornecedor).From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.FK_Escola).IsEqualTo(IDEscola).And(F_Fornecedor.Columns.CodigoInterno).IsEqualTo(CodigoInterno).ExecuteDataSet
            If Dt.Tables(0).Rows.Count <> 0 Then
                If Dt.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                    Return CInt(Dt.Tables(0).Rows(0).Item(0))
                End If
            End If
            '------------------- Por substituição dos Faturas Manuais- Cria Agora Fornecedor Oindicado-------------------------------------------------------
            If CodigoInterno = -3 Then
                'Fornecedor Manual
                '---Tem de ser Cadastrado Cada Manual em Contabilidade F_Fornecedor--
                Dim FornDTO As New DTOFornecedor(0, "M", False, "Fornecedor Produtos Manuais", "999999999", "", "", 0, "", "", "", "", "", "", "", "", "", "", "", -3, "", "", "", 0)
                ' When no manual supplier (-3) exists yet, one is created with type "M", inactive,
                ' with a fixed name and NIF, and its new key is returned. Because CodigoInterno is
                ' -3, SaveFornecedor gives it no supplier code, and later calls find the row
                ' instead of creating another.
                Return SaveFornecedor(FornDTO, IDEscola, "C. F. M.", False).Item1
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Para o IDescola e NIF associado, obtém o PK do Fornecedor.
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="NIF"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetPKFornecedor(IDEscola As Integer, NIF As String) As Integer
            ' Looks up the first supplier of the school with that exact NIF text, returning 0 when
            ' there is none.
            Dim Dt As DataSet = DALContab.DB.Select(F_Fornecedor.Columns.PK_Fornecedor).From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.FK_Escola).IsEqualTo(IDEscola).And(F_Fornecedor.Columns.NIF).IsEqualTo(NIF).ExecuteDataSet
            If Dt.Tables(0).Rows.Count <> 0 Then
                If Dt.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                    Return CInt(Dt.Tables(0).Rows(0).Item(0))
                End If
            End If
            '-------------------------------------------------------
            Return 0
        End Function

        ''' <summary>
        ''' The NIF is taken in this order: student, staff, then accounting supplier. A student
        ''' without NFiscal falls through to the staff key, and then to the supplier key. The result
        ''' is "" when no key is positive.
        ''' </summary>
        Public Function GetNifFornecedorDoCompromisso(idFornecedor As Integer, idFornecedorAluno As Integer, IDFornecedorPessoal As Integer) As String
            If idFornecedorAluno > 0 Then
                Dim myIdentAluno As New DALIDENT.IdentAluno(idFornecedorAluno)
                If myIdentAluno.NFiscalHasValue Then
                    Return CStr(myIdentAluno.NFiscal)
                End If
            End If
            If IDFornecedorPessoal > 0 Then
                Dim myP As New DALPESSOAL.Pessoal(IDFornecedorPessoal)
                If myP.CfHasValue Then
                    Return CStr(myP.Cf)
                End If
            End If
            If idFornecedor > 0 Then
                Dim mySC As New F_Fornecedor(idFornecedor)
                Return mySC.NIF
            End If
            Return ""
        End Function

#End Region

#Region "Obtém Nomes e Email"

        ''' <summary>
        ''' Obtém o nome do fornecedor pelo PK.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetNomeFornecedor(PK As Integer) As String
            ' Loads the record by key and returns its name. The same applies to the email reader
            ' below.
            Dim myF As New F_Fornecedor(PK)
            Return myF.Nome
        End Function

        ''' <summary>
        ''' Obtém o email do fornecedor pelo PK.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetEmailFornecedor(PK As Integer) As String
            Dim myF As New F_Fornecedor(PK)
            Return myF.Email
        End Function

#End Region

#Region "Gestão de Documentos do Fornecedor"

        ''' <summary>
        ''' Obtém uma lista com os documentos de um fornecedor.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetListaDocumentosFornecedor(pkFornecedor As Integer) As List(Of DTODocumentosFornecedor)
            ' The documents come from the DALIMAGENS database, sorted by file name.
            Dim Lista As CybeLio_DocFornecedoresCollection = DALIMAGENS.DB.Select().From(CybeLio_DocFornecedores.Schema).Where(CybeLio_DocFornecedores.Columns.FK_Fornecedor).IsEqualTo(pkFornecedor).OrderAsc(CybeLio_DocFornecedores.Columns.NomeFicheiro).ExecuteAsCollection(Of CybeLio_DocFornecedoresCollection)
            Dim Listagem As New List(Of DTODocumentosFornecedor)
            Dim UTIL As New UtilService
            For Each item In Lista
                ' A document with no stored content is returned with an empty byte array instead
                ' of Nothing.
                Dim b As Byte() = UTIL.TryGetValue(Of Byte())(item.Documento, New Byte() {})
                Listagem.Add(New DTODocumentosFornecedor(item.PK_DocFornecedores, item.FK_Fornecedor, item.NomeFicheiro, item.Descricao, b))
            Next
            Return Listagem
        End Function

        ''' <summary>
        ''' Elimina  documento de um fornecedor.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Sub DeleteDocumentoFornecedor(IDDocumentoFornecedor As Integer)
            CybeLio_DocFornecedores.Delete(IDDocumentoFornecedor)
        End Sub

        ''' <summary>
        ''' Grava um documento de um fornecedor.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SaveDocumentoFornecedor(IDDocumentoFornecedor As Integer, IDFornecedor As Integer, NomeFicheiro As String, Descricao As String, Documento As Byte(), LogUtilizadorIP As String) As Integer
            ' Key 0 creates a new document row, and any other key overwrites that row. The
            ' returned key is the one the save left on the record.
            Dim myOBJ As New CybeLio_DocFornecedores(IDDocumentoFornecedor)
            myOBJ.FK_Fornecedor = IDFornecedor
            myOBJ.NomeFicheiro = NomeFicheiro
            myOBJ.Descricao = Descricao
            myOBJ.Documento = Documento
            myOBJ.Save(LogUtilizadorIP)
            Return myOBJ.PK_DocFornecedores
        End Function

        ''' <summary>
        ''' Obtém os dados de um documento de um fornecedor.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDadosDocumentoFornecedor(IDDocumentoFornecedor As Integer) As DTODocumentosFornecedor
            Dim myF As New CybeLio_DocFornecedores(IDDocumentoFornecedor)
            ' Unlike the list reader, the document content is passed on as stored, with no
            ' empty-array fallback.
            Dim dto As New DTODocumentosFornecedor(myF.PK_DocFornecedores, myF.FK_Fornecedor, myF.NomeFicheiro, myF.Descricao, myF.Documento)
            Return dto
        End Function

        ''' <summary>
        ''' Grava apenas o campo da descrição de um documento de um fornecedor.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Sub SaveDescricaoDocumentoFornecedor(IDDocumentoFornecedor As Integer, Descricao As String, LogUtilizadorIP As String)
            ' Loads the record, replaces only the description and saves. The file name and content
            ' remain as stored.
            Dim myF As New CybeLio_DocFornecedores(IDDocumentoFornecedor)
            myF.Descricao = Descricao
            myF.Save(LogUtilizadorIP)
        End Sub

#End Region

#Region "Unificar Fornecedores"

        ''' <summary>
        ''' O do código é manter um fornecedor final. e juntar a ele os outros.
        ''' A indicação que fez é apagar os outros e passar os encargos associados todos para o final.
        ''' </summary>
        ''' <param name="LFJuntar"></param>
        ''' <param name="IDFornecedorFinal"></param>
        ''' <remarks></remarks>
        Public Sub UnifyFornecedores_Auxilio(LFJuntar As List(Of DTOFornecedor), IDFornecedorFinal As Integer, Utilizador As String, usaASE As Boolean)
            ' Moves products, encargos and contracts from each listed supplier to the final one
            ' and deletes the accounting rows. When SASE is in use, it then does the same on the
            ' SASE side for the suppliers gathered here.
            Dim u As New UtilService
            Dim LseriaDeconverter As New List(Of DTOFornecedor)
            For Each it As DTOFornecedor In LFJuntar
                ' The final supplier itself, and entries with key 0, are never merged or deleted.
                If it.PK_Fornecedor = IDFornecedorFinal Or it.PK_Fornecedor = 0 Then Continue For
                ' The test holds for every entry except one with a non-negative key and no SASE
                ' link. Examples: PK 7 with link 0 is not gathered, PK -30 is gathered, and PK 9
                ' with link 12 is gathered. Gathered entries go on to the SASE merge.
                If Not (it.PK_Fornecedor >= 0 AndAlso it._FKFornecedorSASE >= 0) OrElse it._FKFornecedorSASE > 0 Then
                    'Temos de ver se um fornecedor Sase para tb transformar no sase. Ou se é nosso, se tem pk positivo e ou tem 0 ou tem pk negativo devemos passar para o sase.
                    LseriaDeconverter.Add(it)
                End If
                '---------------------------------
                Dim str As String = ""
                'Prod-Fornecedor
                str = "UPDATE " & DALContab.Tables.P_ProdutoFornecedor & " SET " & P_ProdutoFornecedor.Columns.FK_Fornecedor & " = @IDFornecedorFinal WHERE (" & P_ProdutoFornecedor.Columns.FK_Fornecedor & " = " & it.PK_Fornecedor & ")"
                MilaLia.Core.SQL.X(SubsonicProviderHelpers.Contabilidade, str, MilaLia.Core.SQL.Parameter(Of Integer)("IDFornecedorFinal", IDFornecedorFinal))
                'Encargo
                str = "UPDATE " & DALContab.Tables.M_Encargo & " SET " & M_Encargo.Columns.FK_Fornecedor & " = @IDFornecedorFinal WHERE (" & M_Encargo.Columns.FK_Fornecedor & " = " & it.PK_Fornecedor & ")"
                ' Encargos are repointed the same way, so their totals later count under the final
                ' supplier.
                MilaLia.Core.SQL.X(SubsonicProviderHelpers.Contabilidade, str, MilaLia.Core.SQL.Parameter(Of Integer)("IDFornecedorFinal", IDFornecedorFinal))
                'Contratos
                str = "UPDATE " & DALContab.Tables.M_Contrato & " SET " & M_Contrato.Columns.Fk_EntidadeFor & " = @IDFornecedorFinal WHERE (" & M_Contrato.Columns.Fk_EntidadeFor & " = " & it.PK_Fornecedor & ")"
                ' Contracts point to the supplier through Fk_EntidadeFor, which gets the same
                ' update.
                MilaLia.Core.SQL.X(SubsonicProviderHelpers.Contabilidade, str, MilaLia.Core.SQL.Parameter(Of Integer)("IDFornecedorFinal", IDFornecedorFinal))
                ' Only accounting rows are deleted here. A negative key has no accounting row, and
                ' its SASE record is handled in the SASE step.
                If it.PK_Fornecedor > 0 Then
                    DeleteFornecedor(it.PK_Fornecedor, Utilizador, "Auxilio Juntar Fornecedores") 'Apaga fornecedor da contabilidade
                End If
                ' Each merged supplier leaves a log entry under the current year, recording the
                ' old and the new key.
                u.SaveRegistoLOG(Date.Now.Year, "UNIFICAR FORNECEDORES", "Mudou " & it.PK_Fornecedor & " para " & IDFornecedorFinal & "", Nothing, Utilizador)
            Next
            If usaASE = False Then Exit Sub
            If LseriaDeconverter.Count = 0 Then Exit Sub
            ' The SASE merge needs the final supplier to exist in accounting, because its SASE
            ' link is the merge target.
            Dim F As New F_Fornecedor(IDFornecedorFinal)
            If F.IsNew Then
                Exit Sub
            End If
            ' When the final supplier has no SASE link, one is found by NIF among SASE suppliers
            ' of school 1. If there is none, one is created in SASE. The record is saved after
            ' each entry.
            If F.Fk_FornecedorSASE = 0 Then
                'Devemos verificar se existe um fornecedor no SASE que tem o mesmo Nif do que tenho aqui, se tiver e so atualizar fornecedor aqui PKSase com esse Pk e proceder 
                Dim SrvFornSase As New InovarServices.GLOBAL_.FornecedoresService
                For Each itm As DTOFornecedor In LseriaDeconverter
                    F.Fk_FornecedorSASE = SrvFornSase.GetPKFornecedor(1, Trim(itm.NIF_Fornecedor))
                    If F.Fk_FornecedorSASE = 0 Then
                        'nao existe no sase Devemos criar no SASE e ir buscar PK CRiadO
                        F.Fk_FornecedorSASE = SaveFornecedorNoSase(itm, 1, Utilizador)
                    End If
                    F.Save(Utilizador)
                Next
            End If
            ' The SASE merge runs only when the final supplier's SASE record exists in DALIDENT,
            ' so SASE data is never moved to a missing target.
            If F.Fk_FornecedorSASE > 0 Then
                'Só unifica no ASE se o fornecedor final existir do lado do ase
                Dim FSase As New DALIDENT.Fornecedor(F.Fk_FornecedorSASE) : If FSase.IsNew Then Exit Sub
                UnifyFornecedores_Auxilio_ASE(LseriaDeconverter, F.Fk_FornecedorSASE, Utilizador)
            End If
            '----------------------
        End Sub

        ''' <summary>
        ''' Repoints SASE products and encargos from each supplier's SASE key to the final SASE key,
        ''' then deletes the old SASE supplier through the service.
        ''' </summary>
        Public Sub UnifyFornecedores_Auxilio_ASE(LFJuntar As List(Of DTOFornecedor), IDFornecedorFinal As Integer, Utilizador As String)
            Dim u As New UtilService
            For Each it As DTOFornecedor In LFJuntar
                ' The DTO's PK is replaced by the absolute SASE key, which changes the caller's
                ' objects. For example, link -30 becomes PK 30. An accounting supplier with no
                ' SASE link becomes 0 and is skipped.
                it.PK_Fornecedor = Math.Abs(it._FKFornecedorSASE)
                If it.PK_Fornecedor = IDFornecedorFinal Or it.PK_Fornecedor = 0 Then Continue For
                Dim str As String = ""
                'Prod-Fornecedor
                str = "UPDATE " & InovarDal.DALSASE.Tables.ProdutoFornecedor & " SET " & InovarDal.DALSASE.ProdutoFornecedor.Columns.Fk_Fornecedor & " = @IDFornecedorFinal WHERE (" & InovarDal.DALSASE.ProdutoFornecedor.Columns.Fk_Fornecedor & " = " & it.PK_Fornecedor & ")"
                ' Runs on the GalmelioAse provider, not on Contabilidade, because these tables
                ' belong to the SASE database.
                MilaLia.Core.SQL.X(SubsonicProviderHelpers.GalmelioAse, str, MilaLia.Core.SQL.Parameter(Of Integer)("IDFornecedorFinal", IDFornecedorFinal))
                'Encargo
                str = "UPDATE " & InovarDal.DALSASE.Tables.Encargo & " SET " & InovarDal.DALSASE.Encargo.Columns.Fk_Fornecedor & " = @IDFornecedorFinal WHERE (" & InovarDal.DALSASE.Encargo.Columns.Fk_Fornecedor & " = " & it.PK_Fornecedor & ")"
                MilaLia.Core.SQL.X(SubsonicProviderHelpers.GalmelioAse, str, MilaLia.Core.SQL.Parameter(Of Integer)("IDFornecedorFinal", IDFornecedorFinal))
                DeleteFornecedorSase(it.PK_Fornecedor, Utilizador, "Auxilio Juntar Fornecedores") 'Apaga fornecedor da ase
                u.SaveRegistoLOG(Date.Now.Year, "UNIFICAR FORNECEDORES ASE", "Mudou " & it.PK_Fornecedor & " para " & IDFornecedorFinal & "", Nothing, Utilizador)
            Next
        End Sub

#End Region

#Region "Atualiza Email"

        ''' <summary>
        ''' Atualiza o email do fornecedor.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub UpdateEmailFornecedor(PKFornecedor As Integer, Email As String, LogUtilizadorIP As String)
            ' Student and staff suppliers (-1, -2) and unknown keys are left unchanged. Every
            ' other supplier gets the new email and is saved.
            Dim myF As New F_Fornecedor(PKFornecedor)
            If Not myF.IsNew Then
                If myF.CodigoInterno = -1 OrElse myF.CodigoInterno = -2 Then
                    'É aluno ou pessoal
                Else
                    myF.Email = Email
                    myF.Save(LogUtilizadorIP)
                End If
            End If
        End Sub

#End Region

#Region "Obtem Ultimo Codigo Fornecedor"

        ''' <summary>
        ''' Obtem Ultimo Codigo Fornecedor para sugerir como proximo numero em GestFornecedores
        ''' </summary>
        ''' <remarks></remarks>
        Public Function GetUltimoCodigoFornecedor() As Integer
            ' Starting the list with 0 makes the result at least 0, even when neither query finds
            ' a numeric code.
            Dim L_MAX_CodF As New List(Of Integer) From {0}
            '1º - Detenrmina Maior Num Fornecedor da Tabela F_Fornecedor da Contab
            Dim StrSQL As String = "SELECT MAX(CAST(" & F_Fornecedor.Columns.CodigoFornecedor & " AS int)) AS Ultimo FROM " & DALContab.Tables.F_Fornecedor & " WHERE (isnumeric(" & F_Fornecedor.Columns.CodigoFornecedor & ") <> 0) AND (len(" & F_Fornecedor.Columns.CodigoFornecedor & ") <= 9)"
            Dim dtF As DataTable = Q(SubsonicProviderHelpers.Contabilidade, StrSQL, EmptyParam)
            If dtF.Rows.Count <> 0 Then
                Dim MaxContab As Integer = dtF.Rows(0).Try("Ultimo", 0)
                ' A negative maximum is clamped to 0, so the next code suggested is never below 1.
                If MaxContab < 0 Then MaxContab = 0
                L_MAX_CodF.Add(MaxContab)
            End If
            '----------------------
            '2º - Determina Maior Num Fornecedor na Tabela Fornecedore do Ident
            StrSQL = "SELECT MAX(CAST(" & DALIDENT.Fornecedor.Columns.CodigoFornecedor & " AS INT)) AS Ultimo FROM " & DALIDENT.Tables.Fornecedor & " WHERE (ISNUMERIC(" & DALIDENT.Fornecedor.Columns.CodigoFornecedor & ") <> 0) AND (len(" & DALIDENT.Fornecedor.Columns.CodigoFornecedor & ") <= 9)"
            dtF = Q(SubsonicProviderHelpers.Ident, StrSQL, EmptyParam)
            ' The Ident supplier table is checked too, so a new accounting code cannot repeat one
            ' already in use on the SASE side. Example: accounting 120 and Ident 95 give 120, and
            ' SaveFornecedor then assigns "121".
            If dtF.Rows.Count = 0 Then Return L_MAX_CodF.Max
            Dim MaxIdent As Integer = dtF.Rows(0).Try("Ultimo", 0)
            If MaxIdent < 0 Then MaxIdent = 0
            L_MAX_CodF.Add(MaxIdent)
            Return L_MAX_CodF.Max
        End Function

#End Region

#Region "ContaCorrente"

        ''' <summary>
        ''' Obtém o total de valor com iva de todos compromissos da escola Global por ano do fornecedor selecionado
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <return></return>
        ''' <remarks></remarks>
        Public Function GetContaCorrenteFornecedor(IdEscola As Integer, ListaAnos As List(Of Integer), PKFornecedor As Integer) As Dictionary(Of Integer, Double)
            ' Sums the encargo totals including VAT for each requested year. Keys are years, and
            ' values are rounded to 2 decimals. A year with no encargo has no entry.
            Dim Res As New Dictionary(Of Integer, Double)
            Dim LPKForn As List(Of Integer) = {PKFornecedor}.ToList
            ' Encargos of a SASE-linked supplier may be stored against the negated SASE key, so
            ' both keys are queried. For example, supplier 7 with link 12 gives IN (7, -12). 0 -
            ' Math.Abs keeps the key negative whatever sign is stored.
            Dim O = New F_Fornecedor(PKFornecedor) : If O.Fk_FornecedorSASE > 0 Then LPKForn.Add(0 - Math.Abs(O.Fk_FornecedorSASE))
            Dim strSQL As String = "SELECT " & M_Encargo.Columns.AnoEconomico & ", SUM(" & M_Encargo.Columns.ValorTotalComIva & ") AS Total "
            strSQL &= "FROM " & DALContab.Tables.M_Encargo & " "
            strSQL &= "WHERE (" & M_Encargo.Columns.FK_Fornecedor & " IN " & UtilService.BuildIN(LPKForn, "") & ") AND (" & M_Encargo.Columns.AnoEconomico & " IN " & UtilService.BuildIN(ListaAnos, "") & ") "
            strSQL &= "AND " & M_Encargo.Columns.FK_Escola & "=@IdEscola "
            ' GROUP BY yields one row per year, so Res.Add never sees the same key twice.
            strSQL += "GROUP BY " & M_Encargo.Columns.AnoEconomico
            Dim DtC As DataTable = Q(SubsonicProviderHelpers.Contabilidade, strSQL, Parameter(Of Integer)("IdEscola", IdEscola))
            For Each r As DataRow In DtC.Rows
                Res.Add(r.Try("AnoEconomico", 0), Math.Round(r.Try(Of Double)("Total", 0), 2))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Obtém todos os compromissos do fornecedor e para o ano selecionado
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <param name="Ano"></param>
        ''' <return></return>
        ''' <remarks></remarks>
        Public Function GetContaCorrenteFornecedor(IdEscola As Integer, Ano As Integer, PKFornecedor As Integer) As List(Of DTOEncargo)
            ' Returns every encargo of the supplier, and of its negated SASE key, for one school
            ' and year, newest number first. Invoice numbers from SASE and extra-budget rubrics
            ' are attached.
            Dim Res As New List(Of DTOEncargo)
            ''---------------------------
            Dim LPKFornecedor As List(Of Integer) = {PKFornecedor}.ToList
            Dim F = New F_Fornecedor(PKFornecedor) : If F.Fk_FornecedorSASE > 0 Then LPKFornecedor.Add(0 - Math.Abs(F.Fk_FornecedorSASE))
            ' Left outer joins keep encargos that have no folio, activity, financing source or
            ' classification, with those columns null.
            Dim DtE As DataSet = DALContab.DB.Select(M_Encargo.Columns.PK_Encargo, M_Encargo.Columns.NumeroCompromisso, M_Encargo.Columns.DataCompromisso, M_Encargo.Columns.NumeroRequisicao, M_Encargo.Columns.NumeroRDF, M_Encargo.Columns.DataRequisicao, M_Encargo.Columns.DataRDF, M_Encargo.Columns.ValorTotalSemIva, M_Encargo.Columns.ValorTotalIva, M_Encargo.Columns.ValorTotalComIva, D_Folio.Columns.TipoFolio, D_Atividade.NumAtividadeColumn.QualifiedName & " AS NumeroAtividade", D_FonteFinanciamento.DescricaoColumn.QualifiedName & " AS NumeroFF", M_Encargo.Columns.DataFatura, M_Encargo.Columns.NumeroFatura, M_Encargo.Columns.DataPagamento, D_ClassificacaoEconomica.Columns.Classificacao, D_ClassificacaoEconomica.AlineaColumn.QualifiedName, D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName, M_Encargo.Columns.ExtraOrcamental, M_Encargo.Columns.FK_EncargoSASE, M_Encargo.Columns.NumAutorizacao, M_Encargo.Columns.FK_RubricaOrcamental, M_Encargo.Columns.FK_EncargoEstornado, M_Encargo.Columns.FK_EncargoSaseEstornado, M_Encargo.Columns.NumExtraO, M_Encargo.EncargoSimplificadoKeyColumn.QualifiedName, M_Encargo.Columns.Fk_Cliente, M_Encargo.NumeroGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.DUCGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.FFEntidadeExtraOrcamentalColumn.QualifiedName, M_Encargo.TipoGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.ClassifGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.NomeEntidadeExtraOrcamentalColumn.QualifiedName, M_Encargo.NIFEntidadeExtraOrcamentalColumn.QualifiedName, M_Encargo.MoradaEntidadeExtraOrcamentalColumn.QualifiedName, M_Encargo.MotivoEntidadeExtraOrcamentalColumn.QualifiedName, M_Encargo.NumAutorizacaoGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.NumAtivExtraOrcamentalColumn.QualifiedName).From(M_Encargo.Schema).LeftOuterJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn).LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn).LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn).Where(M_Encargo.Columns.FK_Fornecedor).In(LPKFornecedor).And(M_Encargo.Columns.AnoEconomico).IsEqualTo(Ano).And(M_Encargo.Columns.FK_Escola).IsEqualTo(IdEscola).OrderDesc(M_Encargo.Columns.NumeroCompromisso).OrderDesc(M_Encargo.Columns.DataCompromisso).ExecuteDataSet()
            Dim Dt As DataTable = DtE.Tables(0)

            Dim FaturasCheckASE As New Dictionary(Of Integer, String)
            Dim DicRubricas As New Dictionary(Of Integer, List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas))

            ' The SASE invoice lookup and the rubric dictionary are loaded only when there are
            ' encargos. An empty result skips both queries.
            If Dt.Rows.Count > 0 Then
                Dim L_PKASE = Dt.ColumnAsList(Of Integer)(M_Encargo.Columns.FK_EncargoSASE)
                ' Only encargos that come from SASE (FK_EncargoSASE > 0) need their invoice number
                ' read from the SASE database. All their keys go into one IN query.
                L_PKASE = L_PKASE.FindAll(Function(x) x > 0)
                If L_PKASE.Count > 0 Then
                    Dim StrSqlASE As String = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.Encargo.Columns.Pk_Encargo, InovarDal.DALSASE.Encargo.Columns.NumeroFatura).From(InovarDal.DALSASE.Encargo.Schema).BuildSqlStatement
                    StrSqlASE &= "WHERE " & InovarDal.DALSASE.Encargo.Columns.Pk_Encargo & " IN " & UtilService.BuildIN(L_PKASE, "")

                    Dim dta As DataTable = Q(SubsonicProviderHelpers.GalmelioAse, StrSqlASE, EmptyParam)
                    For Each rw As DataRow In dta.Rows
                        Dim PKF As Integer = rw.Try(InovarDal.DALSASE.Encargo.Columns.Pk_Encargo, 0)
                        Dim NF As String = rw.Try(Of String)(InovarDal.DALSASE.Encargo.Columns.NumeroFatura, "")
                        '------------------------------
                        FaturasCheckASE(PKF) = NF
                    Next
                End If
                '-----------------------------------------------------
                Dim EncServ As New EncargosService
                ' The rubric dictionary covers the whole school and year. It is keyed by
                ' accounting encargo and used for local encargos only.
                DicRubricas = EncServ.GetDictEncargosRubricasExtraO(IdEscola, Ano)

            End If

            For Each dr As DataRow In Dt.Rows
                Dim PKEncargo As Integer = dr.Try("PK_Encargo", 0)
                Dim NumeroCompromisso As Integer = dr.Try("NumeroCompromisso", 0)
                Dim TF As String = dr.Try(Of String)("TipoFolio", "")
                Dim NA As String = dr.Try(Of String)("NumeroAtividade", "")
                Dim NFF As String = dr.Try(Of String)("NumeroFF", "")
                '------------------------------------------------------------------------
                Dim DtCompromisso As String = ""
                ' Try returns the 1900-01-01 default for a null date, which is treated as "no
                ' date". The commitment date then becomes "", while the other dates below become
                ' "--".
                If dr.Try("DataCompromisso", New Date(1900, 1, 1)) <> New Date(1900, 1, 1) Then
                    DtCompromisso = dr.Try("DataCompromisso", New Date(1900, 1, 1)).ToShortDateString()
                End If
                '----------------Não existe Requi
                Dim DtReq As String = "--"
                If dr.Try("DataRequisicao", New Date(1900, 1, 1)) <> New Date(1900, 1, 1) Then
                    DtReq = dr.Try("DataRequisicao", New Date(1900, 1, 1)).ToShortDateString()
                End If
                Dim DtRDf As String = "--"
                If dr.Try("DataRDF", New Date(1900, 1, 1)) <> New Date(1900, 1, 1) Then
                    DtRDf = dr.Try("DataRDF", New Date(1900, 1, 1)).ToShortDateString()
                End If
                Dim DtFat As String = "--"
                If dr.Try("DataFatura", New Date(1900, 1, 1)) <> New Date(1900, 1, 1) Then
                    DtFat = dr.Try("DataFatura", New Date(1900, 1, 1)).ToShortDateString()
                End If
                Dim DtPag As String = "--"
                If dr.Try("DataPagamento", New Date(1900, 1, 1)) <> New Date(1900, 1, 1) Then
                    DtPag = dr.Try("DataPagamento", New Date(1900, 1, 1)).ToShortDateString()
                End If
                '-----------------------------
                Dim CL As String = dr.Try(Of String)("Classificacao", "")
                ' The classification text is the code, a space, a non-blank alinea, and then the
                ' sub-alinea with no space in between. Example: "02", "01" and "A" give "02 01A".
                If dr("Alinea") IsNot DBNull.Value Then
                    If Trim(dr.Try(Of String)("Alinea", "")) <> "" Then CL &= " " & dr.Try(Of String)("Alinea", "")
                End If
                If dr("SubAlinea") IsNot DBNull.Value Then CL &= CStr(dr("SubAlinea"))
                '-------------------------------------------------------------------------------
                Dim NAutEnc As Integer = dr.Try(M_Encargo.Columns.NumAutorizacao, 0)
                Dim NumExtraOrc As Integer = dr.Try(M_Encargo.Columns.NumExtraO, 0)
                Dim FKcliente As Integer = dr.Try(M_Encargo.Columns.Fk_Cliente, 0)
                '-----Atribui Extra Orcamentais
                Dim PKAse As Integer = dr.Try(M_Encargo.Columns.FK_EncargoSASE, 0)
                Dim Rubricas As New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)
                ' Rubrics are attached only to encargos created in accounting (PKAse 0). SASE
                ' encargos get an empty list.
                If PKAse = 0 AndAlso DicRubricas.ContainsKey(PKEncargo) Then Rubricas = DicRubricas(PKEncargo)
                '-----'FFEntidadeExtraOrcamental, TipoGuiaExtraOrcamental, NomeEntidadeExtraOrcamental, NIFEntidadeExtraOrcamental, MoradaEntidadeExtraOrcamental, MotivoEntidadeExtraOrcamental, GuiasExtraOrcamentais
                Dim GuiaExtraO As New DTOEncargo.DTOEncargoGuiaExtraOrc(dr.Try(Of String)(M_Encargo.Columns.FFEntidadeExtraOrcamental, ""), dr.Try(Of String)("TipoGuiaExtraOrcamental", ""), dr.Try(Of String)("NomeEntidadeExtraOrcamental", ""), dr.Try(Of String)("NIFEntidadeExtraOrcamental", ""), dr.Try(Of String)("MoradaEntidadeExtraOrcamental", ""), dr.Try(Of String)("MotivoEntidadeExtraOrcamental", ""), dr.Try(Of String)("NumAutorizacaoGuiaExtraOrcamental", ""), Rubricas)
                '---Atribui NumeroFatura da ASE
                Dim NAutFat As String = dr.Try(Of String)(M_Encargo.Columns.NumeroFatura, "")
                ' For a SASE encargo, the invoice number stored in SASE replaces the accounting
                ' copy when the lookup found it.
                If PKAse > 0 AndAlso FaturasCheckASE.ContainsKey(PKAse) Then NAutFat = FaturasCheckASE(PKAse)
                '------------------------
                Dim Enc As DTOEncargo = New DTOEncargo(PKEncargo, NumeroCompromisso, DtCompromisso, dr.Try("NumeroRequisicao", 0), "", dr.Try("NumeroRDF", 0), "", DtReq, DtRDf, PKFornecedor, "", 0, 0, dr.Try(Of Double)("ValorTotalSemIva", 0), dr.Try(Of Double)("ValorTotalIva", 0), dr.Try(Of Double)("ValorTotalComIva", 0), 0, TF, NA, NFF, 0, CL, 0, 0, DtFat, NAutFat, 0, "", DtPag, "", 0, 0, 0, New List(Of DTOEncargoCentroCusto), "", "", dr.Try(Of Boolean)("ExtraOrcamental", False), PKAse, NAutEnc, dr.Try("FK_RubricaOrcamental", 0), dr.Try("FK_EncargoEstornado", 0), dr.Try("FK_EncargoSaseEstornado", 0), Nothing, NumExtraOrc, dr.Try(Of String)("EncargoSimplificadoKey", ""), FKcliente, dr.Try(Of String)("NumeroGuiaExtraOrcamental", ""), dr.Try(Of String)("DUCGuiaExtraOrcamental", ""), GuiaExtraO)
                Res.Add(Enc)
            Next
            Return Res
        End Function

#End Region

#Region "Exportação de Emails"

        ''' <summary>
        ''' Retorna um dicionário com chave o Pk do Forncedor e como valor o NIF 
        ''' para todos os fornecedores.
        ''' </summary>
        ''' <param name="LEnc"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        Public Function GetNIFSFornecedores_ExportacaoIGEFE(LEnc As List(Of DTOEncargo)) As Dictionary(Of String, Dictionary(Of Integer, String))
            'é criado um dicionário por tipo de fornecedor, com chave o PKFornecedor e valor o NIF.
            'O tipo fornecedor pode ser: "A"-> Aluno, "F" -> Fornecedor, "P" -> Pessoal e "F_ASE" -> Fornecedor ASE.
            Dim Dic As New Dictionary(Of String, Dictionary(Of Integer, String))
            ' Each key names a supplier kind: "F" for accounting supplier, "A" for student, "P"
            ' for staff, "F_ASE" for SASE supplier. Each inner dictionary maps that kind's key to
            ' its NIF, so one supplier is looked up once even when it has many encargos.
            Dic.Add("F", New Dictionary(Of Integer, String))
            Dic.Add("A", New Dictionary(Of Integer, String))
            Dic.Add("P", New Dictionary(Of Integer, String))
            Dic.Add("F_ASE", New Dictionary(Of Integer, String))
            '--------------------
            'Primeiro valida os Encargos Contabilidade
            For Each iEnc As DTOEncargo In LEnc.Where(Function(x) x.FKEncargoSASE = 0 And x.FK_Fornecedor > 0)
                'Aluno. Fornecedor ou Pessoal
                If iEnc.FK_AlunoFornecedor > 0 Then
                    If Not Dic("A").ContainsKey(iEnc.FK_AlunoFornecedor) Then Dic("A").Add(iEnc.FK_AlunoFornecedor, GetNifFornecedorDoCompromisso(0, iEnc.FK_AlunoFornecedor, 0))
                ElseIf iEnc.FK_PessoalFornecedor > 0 Then
                    If Not Dic("P").ContainsKey(iEnc.FK_PessoalFornecedor) Then Dic("P").Add(iEnc.FK_PessoalFornecedor, GetNifFornecedorDoCompromisso(0, 0, iEnc.FK_PessoalFornecedor))
                ElseIf iEnc.FK_Fornecedor > 0 Then
                    If Not Dic("F").ContainsKey(iEnc.FK_Fornecedor) Then Dic("F").Add(iEnc.FK_Fornecedor, GetNifFornecedorDoCompromisso(iEnc.FK_Fornecedor, 0, 0))
                Else
                    'não tem fornecedor associado ao encargoa-Nao faz
                End If
            Next
            '---------------------
            For Each iEnc As DTOEncargo In LEnc.Where(Function(x) x.FKEncargoSASE > 0 And x.FK_Fornecedor > 0)
                'Fornecedor ASE
                If Not Dic("F_ASE").ContainsKey(iEnc.FK_Fornecedor) Then
                    Dim F = New DALIDENT.Fornecedor(iEnc.FK_Fornecedor)
                    If Not F.Nif Is DBNull.Value Then Dic("F_ASE").Add(iEnc.FK_Fornecedor, F.Nif)
                End If
            Next
            Return Dic
        End Function

#End Region

#Region "Listagem Fornecedores"

        ''' <summary>
        ''' Obtem uma tabela com a listagem dos fornecedores
        ''' </summary>
        ''' <remarks></remarks>
        Public Function GetListagemFornecedores(IncluirContabilidade As Boolean, IncluirSase As Boolean) As DataTable
            ' Builds a flat export table of all accounting suppliers, and of the SASE suppliers
            ' whose NIF is not already present. There is no school filter. The last two columns
            ' hold the accounting or SASE key, with 0 on the other side.
            Dim Res As New DataTable
            Res.Columns.Add("Tipo Fornecedor", GetType(String))
            Res.Columns.Add("Nome", GetType(String))
            Res.Columns.Add("NIF", GetType(String))
            Res.Columns.Add("Morada", GetType(String))
            Res.Columns.Add("Cod Postal 4", GetType(String))
            Res.Columns.Add("Cod Postal 3", GetType(String))
            Res.Columns.Add("Cod Postal Localidade", GetType(String))
            Res.Columns.Add("Telefone", GetType(String))
            Res.Columns.Add("Telemovel", GetType(String))
            Res.Columns.Add("Fax", GetType(String))
            Res.Columns.Add("Email", GetType(String))
            Res.Columns.Add("Data Validade SS", GetType(String))
            Res.Columns.Add("Data Validade Finanças", GetType(String))
            Res.Columns.Add("NISS", GetType(String))
            Res.Columns.Add("IBAN", GetType(String))
            Res.Columns.Add("BICSWIFT", GetType(String))
            Res.Columns.Add("PKFornecedorContab", GetType(Integer))
            Res.Columns.Add("PKFornecedorSase", GetType(Integer))
            Dim LNifs As New List(Of String)

            ' The postal-code table is joined across databases using the MISI database name, so
            ' the export needs one query per source instead of a dictionary lookup.
            Dim nomeBD As String = SubSonicHelper.DataBaseName.SubsonicProviderHelpers.Misi
            Dim StrSql As String = ""
            '##########################################################
            Dim DtF As New DataTable
            If IncluirContabilidade Then
                StrSql = "SELECT " & F_Fornecedor.TipoFornecedorColumn.QualifiedName & ", " & F_Fornecedor.NomeColumn.QualifiedName & ", " & F_Fornecedor.NIFColumn.QualifiedName & ", " & F_Fornecedor.MoradaColumn.QualifiedName & ", T.Codigo AS CP4, T.CP3, T.Localidade AS CPLocalidade, "
                StrSql &= F_Fornecedor.TelefoneColumn.QualifiedName & ", " & F_Fornecedor.TelemovelColumn.QualifiedName & ", " & F_Fornecedor.FaxColumn.QualifiedName & ", " & F_Fornecedor.EmailColumn.QualifiedName & ", " & F_Fornecedor.ValidadeSSColumn.QualifiedName & ", " & F_Fornecedor.ValidadeFinancasColumn.QualifiedName & ", "
                StrSql &= F_Fornecedor.NISSColumn.QualifiedName & ", " & F_Fornecedor.IBANColumn.QualifiedName & ", " & F_Fornecedor.BICSWIFTColumn.QualifiedName & ", " & F_Fornecedor.PK_FornecedorColumn.QualifiedName & " "
                StrSql &= "FROM " & DALContab.Tables.F_Fornecedor & " LEFT OUTER JOIN "
                StrSql &= nomeBD & ".dbo.T_CODIGOS_POSTAIS AS T ON " & F_Fornecedor.FK_CodigoPostalColumn.QualifiedName & " = T.ID "
                ' Only suppliers with CodigoInterno 0 or more are exported, which leaves out
                ' student, staff and manual rows.
                StrSql &= "WHERE (" & F_Fornecedor.CodigoInternoColumn.QualifiedName & " >= 0) "
                DtF = Q(SubsonicProviderHelpers.Contabilidade, StrSql, EmptyParam)
                ' The NIFs collected here are used to drop SASE suppliers already present in
                ' accounting, so each NIF appears only once across the two sources.
                LNifs = DtF.Distinct(Of String)("NIF").ToList
                For Each R As DataRow In DtF.Rows
                    Dim ValSS As String = ""
                    Dim ValFin As String = ""
                    ' Dates are formatted with To_ddmmyyyy_ZeroPadded. A null date gives an empty
                    ' cell.
                    If R("ValidadeSS") IsNot DBNull.Value Then ValSS = R.Try(Of Date)("ValidadeSS", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
                    If R("ValidadeFinancas") IsNot DBNull.Value Then ValFin = R.Try(Of Date)("ValidadeFinancas", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
                    Res.Rows.Add(R.Try(Of String)("TipoFornecedor", ""), R.Try(Of String)("Nome", ""), R.Try(Of String)("NIF", ""), R.Try(Of String)("Morada", ""), R.Try(Of String)("CP4", ""), R.Try(Of String)("CP3", ""), R.Try(Of String)("CPLocalidade", ""), R.Try(Of String)("Telefone", ""), R.Try(Of String)("Telemovel", ""), R.Try(Of String)("Fax", ""), R.Try(Of String)("Email", ""), ValSS, ValFin, R.Try(Of String)("NISS", ""), R.Try(Of String)("IBAN", ""), R.Try(Of String)("BICSWIFT", ""), R.Try("PK_Fornecedor", 0), 0)
                Next
            End If
            '##########################################
            Dim DtS As New DataTable
            If IncluirSase Then
                StrSql = "SELECT " & DALIDENT.Fornecedor.TipoFornecedorColumn.QualifiedName & ", " & DALIDENT.Fornecedor.NomeColumn.QualifiedName & ", " & DALIDENT.Fornecedor.NifColumn.QualifiedName & ", " & DALIDENT.Fornecedor.MoradaColumn.QualifiedName & ", T.Codigo AS CP4, T.CP3, T.Localidade AS CPLocalidade, "
                StrSql &= DALIDENT.Fornecedor.TelefoneColumn.QualifiedName & ", " & DALIDENT.Fornecedor.TelemovelColumn.QualifiedName & ", " & DALIDENT.Fornecedor.FaxColumn.QualifiedName & ", " & DALIDENT.Fornecedor.EmailColumn.QualifiedName & ", " & DALIDENT.Fornecedor.ValidadeSSColumn.QualifiedName & ", " & DALIDENT.Fornecedor.ValidadeFinancasColumn.QualifiedName & ", "
                StrSql &= DALIDENT.Fornecedor.NissColumn.QualifiedName & ", " & DALIDENT.Fornecedor.IbanColumn.QualifiedName & ", " & DALIDENT.Fornecedor.Swift_BicColumn.QualifiedName & ", " & DALIDENT.Fornecedor.Pk_FornecedorColumn.QualifiedName & " "
                StrSql &= "FROM " & DALIDENT.Tables.Fornecedor & " LEFT OUTER JOIN "
                StrSql &= nomeBD & ".dbo.T_CODIGOS_POSTAIS AS T ON " & DALIDENT.Fornecedor.Fk_CodigoPostalColumn.QualifiedName & " = T.ID "
                If LNifs.Count > 0 Then
                    ' The NOT IN filter is added only when there are accounting NIFs. With none,
                    ' every SASE supplier is exported.
                    StrSql &= "WHERE (" & DALIDENT.Fornecedor.NifColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(LNifs) & ") "
                End If
                DtS = Q(SubsonicProviderHelpers.Ident, StrSql, EmptyParam)
                For Each R As DataRow In DtS.Rows
                    Dim ValSS As String = ""
                    Dim ValFin As String = ""
                    If R("ValidadeSS") IsNot DBNull.Value Then ValSS = R.Try(Of Date)("ValidadeSS", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
                    If R("ValidadeFinancas") IsNot DBNull.Value Then ValFin = R.Try(Of Date)("ValidadeFinancas", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
                    ' SASE rows read the BIC from the Swift_Bic column, and put their key in the
                    ' last column with 0 as the accounting key.
                    Res.Rows.Add(R.Try(Of String)("TipoFornecedor", ""), R.Try(Of String)("Nome", ""), R.Try(Of String)("NIF", ""), R.Try(Of String)("Morada", ""), R.Try(Of String)("CP4", ""), R.Try(Of String)("CP3", ""), R.Try(Of String)("CPLocalidade", ""), R.Try(Of String)("Telefone", ""), R.Try(Of String)("Telemovel", ""), R.Try(Of String)("Fax", ""), R.Try(Of String)("Email", ""), ValSS, ValFin, R.Try(Of String)("NISS", ""), R.Try(Of String)("IBAN", ""), R.Try(Of String)("Swift_Bic", ""), 0, R.Try("Pk_Fornecedor", 0))
                Next
            End If
            Return Res
        End Function

#End Region

#Region "Importação de Fornecedores pelo Mapa em Excel"

        ''' <summary>
        ''' Importação de uma linha do mapa de excel que corresponde à ficha de um fornecedor para importar.
        ''' </summary>
        ''' <param name="NomeFornecedor"></param>
        ''' <param name="NIFFornecedor"></param>
        ''' <param name="Morada"></param>
        ''' <param name="CP4"></param>
        ''' <param name="CP3"></param>
        ''' <param name="CPLocalidade"></param>
        ''' <param name="Telefone"></param>
        ''' <param name="Telemovel"></param>
        ''' <param name="Fax"></param>
        ''' <param name="Email"></param>
        ''' <param name="ValidadeSS"></param>
        ''' <param name="ValidadeFinancas"></param>
        ''' <param name="NISS"></param>
        ''' <param name="IBAN"></param>
        ''' <param name="BICSwift"></param>
        ''' <param name="Observacoes"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ImportaFichaFornecedor(NomeFornecedor As String, NIFFornecedor As String, Morada As String, CP4 As String, CP3 As String, CPLocalidade As String, Telefone As String, Telemovel As String, Fax As String, Email As String, ValidadeSS As String, ValidadeFinancas As String, NISS As String, IBAN As String, BICSwift As String, Observacoes As String, UtilizadorLOG As String, CodigoFornecedor As String) As Integer
            ' Returns 1 when a new supplier was created and 0 otherwise. A blank NIF returns 0. A
            ' NIF already present in school 1 also returns 0, and that row is left unchanged.
            If Trim(NIFFornecedor) = "" Then Return 0 'Não é um fornecedor válido
            Dim iUpdate As Integer = 0
            Dim FKF As Integer = GetPKFornecedor(1, NIFFornecedor)
            If FKF = 0 Then
                ' The postal parts are padded through UtilXml.ColocaZerosAEsquerda to widths 4 and
                ' 3 before validation. The first ID returned is used.
                Dim L_PK As List(Of String) = (New UtilService).ValidaCodigoPostal(UtilXml.ColocaZerosAEsquerda(CP4, 4), UtilXml.ColocaZerosAEsquerda(CP3, 3), CPLocalidade)
                Dim PK As Integer = -1
                ' With no matching postal code the key stays -1. SaveFornecedor stores any
                ' non-zero key as given, so -1 is saved instead of a new postal code being
                ' created.
                If L_PK.Count > 0 Then PK = CInt(L_PK(0))
                Dim CodF As String = CodigoFornecedor
                ' A blank code in the sheet takes the next free number, the same number
                ' SaveFornecedor would assign.
                If Trim(CodF) = "" Then
                    'Passa para a contabilidade
                    CodF = CStr(GetUltimoCodigoFornecedor() + 1)
                End If
                ' The new supplier is type "F", active, with no NIB. It belongs to school 1 and is
                ' saved without writing to SASE.
                Dim NewF As New DTOFornecedor(0, "F", True, NomeFornecedor, NIFFornecedor, NISS, Morada, PK, "", "", "", "", Telemovel, Telefone, Fax, Email, ValidadeSS, ValidadeFinancas, Observacoes, 0, CodF, IBAN, BICSwift, 0)
                SaveFornecedor(NewF, 1, UtilizadorLOG, False)
                iUpdate = 1
            End If
            Return iUpdate
        End Function

#End Region

        ''' <summary>
        ''' Lists the suppliers of one school and year that have unpaid encargos with a non-zero
        ''' total. Keys are accounting keys, or negated SASE keys for SASE suppliers, and values are
        ''' names.
        ''' </summary>
        Public Function GetListaFornecedoresComDocsPorPagar(Idescola As Integer, Anoeconomico As Integer) As Dictionary(Of Integer, String)
            '------------------
            Dim Res As New Dictionary(Of Integer, String)
            Dim strSQL As String = "SELECT " & F_Fornecedor.NomeColumn.QualifiedName & ", " & M_Encargo.FK_FornecedorColumn.QualifiedName & " "
            strSQL &= "FROM  " & DALContab.Tables.M_Encargo & " LEFT OUTER JOIN "
            strSQL &= DALContab.Tables.F_Fornecedor & " ON " & M_Encargo.FK_FornecedorColumn.QualifiedName & " = " & F_Fornecedor.PK_FornecedorColumn.QualifiedName & " "
            ' A null DataPagamento marks an encargo as unpaid. Supplier keys 1 and 2 are left out
            ' of the result.
            strSQL &= "WHERE (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @Idescola) AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Anoeconomico) AND (" & M_Encargo.DataPagamentoColumn.QualifiedName & " IS NULL) AND "
            strSQL &= "(" & M_Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0) AND (NOT (" & M_Encargo.FK_FornecedorColumn.QualifiedName & " IN (1, 2))) "
            strSQL &= "GROUP BY " & F_Fornecedor.NomeColumn.QualifiedName & ", " & M_Encargo.FK_FornecedorColumn.QualifiedName & " "
            Dim Dt As DataTable = Q(SubsonicProviderHelpers.Contabilidade, strSQL, Parameter(Of Integer)("Idescola", Idescola), Parameter(Of Integer)("Anoeconomico", Anoeconomico))
            Dim LASE As New List(Of Integer)
            For Each R As DataRow In Dt.Rows
                Dim PKF As Integer = R.Try("FK_Fornecedor", 0)
                If PKF > 0 Then
                    If Not Res.ContainsKey(PKF) Then Res.Add(PKF, R.Try(Of String)("Nome", ""))
                Else
                    LASE.Add(-1 * PKF)
                End If
            Next
            If LASE.Count > 0 Then
                Dim DicASE = (New InovarServices.GLOBAL_.FornecedoresService).DaDicIdNomeFornecedor(LASE)
                For Each KeySase In DicASE.Keys
                    ' SASE names are stored under the negated key again. For example, SASE
                    ' supplier 30 is listed under -30, matching the key stored on the encargo.
                    Dim PKContab = -1 * KeySase
                    If Not Res.ContainsKey(PKContab) Then Res.Add(PKContab, DicASE(KeySase))
                Next
            End If
            Return Res
        End Function

        ''' <summary>
        ''' Retorna uma lista com todos os fornecedores de todos os programas de cada escola
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetFornecedoresTodosProgramas(IDEscola As Integer, TemProgramaASE As Boolean) As List(Of DTOFornecedor.DadosTipo)
            'Temos de ter em conta que existem Fornecedpres Partilhados. nao podendo haver duas entidades Fornecedores com o mesmo NIF duas vezes
            Dim Dicfinal As New Dictionary(Of String, DTOFornecedor.DadosTipo)

            ' Builds one entry per NIF across SASE suppliers, accounting suppliers, staff and
            ' students, in that order. The first source to claim a NIF keeps it, and later sources
            ' skip that NIF.
            If TemProgramaASE Then
                Dim SSASE = New InovarServices.GLOBAL_.FornecedoresService
                ' The SASE list is keyed by PK first. Its entries are then added to the NIF-keyed
                ' result, where a repeated NIF keeps its first supplier.
                Dim dicASE = SSASE.GetListaFornecedores(IDEscola, False, "").ToDictionary(Function(x) x.PK_Fornecedor, Function(y) y)
                For Each PKF In dicASE.Keys
                    Dim DTOF = dicASE(PKF)
                    '---------------
                    If Not Dicfinal.ContainsKey(DTOF.NIF_Fornecedor) Then
                        Dim Unico = New DTOFornecedor.DadosTipo(DTOF.PK_Fornecedor, DTOF.Nome_Fornecedor, DTOF.NIF_Fornecedor, DTOFornecedor.TipoFornecedor.Ase)
                        Dicfinal.Add(DTOF.NIF_Fornecedor, Unico)
                    End If
                Next
            End If
            '-----------------------------------------------------------------------------
            Dim strSQL = "SELECT " & F_Fornecedor.Columns.Nome & " FROM " & DALContab.Tables.F_Fornecedor & " "
            '------------------------------------
            Dim DtFC As DataTable = DALContab.DB.Select(F_Fornecedor.Columns.PK_Fornecedor, F_Fornecedor.Columns.Nome, F_Fornecedor.Columns.NIF, F_Fornecedor.Columns.CodigoFornecedor).From(F_Fornecedor.Schema).ExecuteDataSet.Tables(0)
            For Each RW As DataRow In DtFC.Rows
                Dim PK As Integer = RW.Try(F_Fornecedor.Columns.PK_Fornecedor, 0)
                Dim Nome As String = RW.Try(Of String)(F_Fornecedor.Columns.Nome, "")
                Dim NIF As String = RW.Try(Of String)(F_Fornecedor.Columns.NIF, "")
                Dim CodigoFornecedor As String = RW.Try(Of String)(F_Fornecedor.Columns.CodigoFornecedor, "")
                '-----------Cria ChavePrincipal
                ' Keyed by NIF like the other sources; a supplier without NIF keeps its own code key.
                Dim ChavePrincipal As String = If(NIF = "", NIF & "#" & CodigoFornecedor, NIF)
                ' Example: two accounting suppliers without NIF and codes "17" and "18" get the
                ' keys "#17" and "#18" and are both kept. Two without NIF and the same code
                ' collapse into one entry.
                If Not Dicfinal.ContainsKey(ChavePrincipal) Then
                    Dim Unico = New DTOFornecedor.DadosTipo(PK, Nome, NIF, DTOFornecedor.TipoFornecedor.Contabilidade)
                    Dicfinal.Add(ChavePrincipal, Unico)
                End If
            Next
            '-----------------------------------------------------------------------------
            ''V- Apanha Fornecedores do Programa Novo de Gestao de Encargos e Reais ''
            Dim SrvsPessoal As New InovarServices.Pessoal.PessoalService
            ' Staff with NIF "0" are left out. The remaining staff are added only for NIFs not yet
            ' claimed.
            Dim LPessoal As List(Of InovarServices.DALDTOs.DTOListaPessoal) = SrvsPessoal.DaListaPessoal(0).FindAll(Function(x) x.NIF_Funcionario <> "0")
            For Each Pess In LPessoal
                If Not Dicfinal.ContainsKey(Pess.NIF_Funcionario) Then
                    Dim Unico = New DTOFornecedor.DadosTipo(Pess.PK_Pessoal, Pess.Nome, Pess.NIF_Funcionario, DTOFornecedor.TipoFornecedor.Pessoal)
                    Dicfinal.Add(Pess.NIF_Funcionario, Unico)
                End If
            Next
            '''''''--------------- Apanha Alunos------------------------''''
            DtFC = DALIDENT.DB.Select(DALIDENT.IdentAluno.Columns.Pk_IdentAluno, DALIDENT.IdentAluno.Columns.NFiscal, DALIDENT.IdentAluno.Columns.Nome).From(DALIDENT.IdentAluno.Schema).Where(DALIDENT.IdentAluno.Columns.NFiscal).IsNotEqualTo(0).ExecuteDataSet.Tables(0)
            For Each dr As DataRow In DtFC.Rows
                Dim Pk As Integer = dr.Try(DALIDENT.IdentAluno.Columns.Pk_IdentAluno, 0) ''PK do IdentAluno
                Dim NFiscal As Integer = dr.Try(DALIDENT.IdentAluno.Columns.NFiscal, 0)
                ' Try returns 0 for a null NFiscal, and those students are skipped here as well.
                If NFiscal = 0 Then Continue For
                Dim NomeAluno As String = dr.Try(Of String)(DALIDENT.IdentAluno.Columns.Nome, "")
                '------------------------------------
                If Not Dicfinal.ContainsKey(CStr(NFiscal)) Then
                    Dim Uniso = New DTOFornecedor.DadosTipo(Pk, NomeAluno, CStr(NFiscal), DTOFornecedor.TipoFornecedor.aluno)
                    Dicfinal.Add(CStr(NFiscal), Uniso)
                End If
            Next
            ' The order of the result is the order in which the dictionary received its entries,
            ' not sorted by name.
            Return Dicfinal.Values.ToList
        End Function

    End Class

End Namespace
