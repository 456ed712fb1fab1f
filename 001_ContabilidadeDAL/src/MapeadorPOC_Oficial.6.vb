' Keeps account-chart data for the enclosing mapper in nested classes. LConta and LClassifPOCE are
' plain records filled by their constructors, and an LClassifPOCE can point to a second
' LClassifPOCE through DadosClassifAA. PlanoDeContas holds a list of DTOContas sorted by account
' code and a list of the active accounts. It also holds three lookups: by account code, by
' normalised classification and by normalised AA classification. ControiDados builds all of these
' from a list, and InsereConta, InsereContas and RemoveConta then keep them in step with one
' another.
Imports ContabilidadeDAL.DALDTOs
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALEnumerados
Imports ContabilidadeDAL.DALEnumerados.enumFichaContaPrograma
Imports LorroTix.Formularios
Imports MilaLia.Core.Util

Partial Public Class MapeadorPOC_Oficial
    ''' <summary>
    ''' Estrutura de Lista de Contas - ALinea
    ''' </summary>
    Partial Public Class LConta
        ''' <summary>
        ''' Stores the three values exactly as given and does no validation.
        ''' </summary>
        Public Sub New(ByVal ContaPOCOficial As String, ByVal Descricao As String, ByVal FkSetor As Integer)
            _ContaPOCOficial = ContaPOCOficial
            _Descricao = Descricao
            _FkSetor = FkSetor
        End Sub
    End Class

    Public Class LClassifPOCE

        ''' <summary>
        ''' Copies every argument into its property unchanged. dadosClassifAA is stored as a
        ''' reference to another record, so two entries can share or chain the same LClassifPOCE,
        ''' and no check stops it being Nothing.
        ''' </summary>
        Sub New(ByVal Classif1 As String, ByVal Classif2 As String, ByVal Classif3 As String,
                ByVal ClassifAlinea As String, ByVal ClassifSubAlinea As String, ByVal ClassificacaoSimples As String,
                ByVal ClassificacaoALineaSubAlinea As String, ByVal DescricaoClassificacao As String, ByVal ContaPOCE As String,
                ByVal DescricaoContaPOCE As String, ByVal Bloco As String,
                ByVal ClassifAtiva As Boolean, ByVal dadosClassifAA As LClassifPOCE)
            _Classif1 = Classif1
            _Classif2 = Classif2
            _Classif3 = Classif3
            _ClassifAlinea = ClassifAlinea
            _ClassifSubAlinea = ClassifSubAlinea
            _ClassificacaoSimples = ClassificacaoSimples
            _ClassificacaoAlineaSubAlinea = ClassificacaoALineaSubAlinea
            _DescricaoClassificacao = DescricaoClassificacao
            _ContaPOCE = ContaPOCE
            _DescricaoContaPOCE = DescricaoContaPOCE
            _Bloco = Bloco
            _ClassifAtiva = ClassifAtiva
            Me.DadosClassifAA = dadosClassifAA
        End Sub

        Public Property _Classif1 As String
        Public Property _Classif2 As String
        Public Property _Classif3 As String
        Public Property _ClassifAlinea As String
        Public Property _ClassifSubAlinea As String
        Public Property _ClassificacaoSimples As String
        Public Property _ClassificacaoAlineaSubAlinea As String
        Public Property _DescricaoClassificacao As String
        Public Property _ContaPOCE As String
        Public Property _DescricaoContaPOCE As String
        Public Property _Bloco As String
        Public Property _ClassifAtiva As Boolean
        Public Property DadosClassifAA As LClassifPOCE

    End Class

    Public Class PlanoDeContas

        Public Property Lista As List(Of DTOContas)
        Public Property Ativas As List(Of DTOContas)
        Public Property DcContas As Dictionary(Of String, DTOContas)
        Public Property DcClassif As Dictionary(Of String, List(Of DTOContas))
        Public Property DcClassifAA As Dictionary(Of String, List(Of DTOContas))

        Public Sub New(ByVal lst As List(Of DTOContas))
            ControiDados(lst)
        End Sub

        ''' <summary>
        ''' Lista takes the caller's list object itself, so the in-place sort and every later Add or
        ''' RemoveAll also change the list the caller passed in.
        ''' </summary>
        Public Sub ControiDados(ByVal lst As List(Of DTOContas))
            Lista = lst
            Lista.Sort(Function(x, y) (x._CodigoConta.CompareTo(y._CodigoConta)))
            DcContas = New Dictionary(Of String, DTOContas)
            DcClassif = New Dictionary(Of String, List(Of DTOContas))
            DcClassifAA = New Dictionary(Of String, List(Of DTOContas))
            ' Ativas is a separate list holding the same DTOContas objects, so it follows the sort
            ' order at build time.
            Ativas = Lista.FindAll(Function(x) x._ContaAtiva)

            For Each dtoConta In Lista
                ' The indexer overwrites, so when several accounts share a code, DcContas keeps
                ' whichever of them comes last after the sort. List.Sort is not stable, so the
                ' relative order of equal codes is not guaranteed.
                DcContas(dtoConta._CodigoConta) = dtoConta
                ' Keys are normalised by removing spaces and upper-casing, so " 01 a " becomes
                ' "01A". Accounts whose classification normalises to empty are left out of
                ' DcClassif entirely.
                Dim strClassif As String = UCase(Replace(dtoConta._Classificacao, " ", ""))
                If Not String.IsNullOrEmpty(strClassif) Then
                    If Not DcClassif.ContainsKey(strClassif) Then DcClassif.Add(strClassif, New List(Of DTOContas))
                    DcClassif(strClassif).Add(dtoConta)
                End If
                Dim strClassifAA As String = UCase(Replace(dtoConta._ClassificacaoAA, " ", ""))
                If Not String.IsNullOrEmpty(strClassifAA) Then
                    If Not DcClassifAA.ContainsKey(strClassifAA) Then DcClassifAA.Add(strClassifAA, New List(Of DTOContas))
                    DcClassifAA(strClassifAA).Add(dtoConta)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Insere uma nova conta na Lista de Contas
        ''' </summary>
        Public Sub InsereConta(ByVal infoConta As DTOContas)
            Dim existeContaComMesmaKey As Boolean = False
            ' An existing code alone does not reject the account. It is dropped only if an entry
            ' also matches on _FonteFinanc, _Actividade and _Classificacao, so the same code with
            ' a different activity is still added.
            If DcContas.ContainsKey(infoConta._CodigoConta) Then
                existeContaComMesmaKey = Lista.Exists(Function(x) infoConta._CodigoConta = x._CodigoConta AndAlso
                                                                  infoConta._FonteFinanc = x._FonteFinanc AndAlso
                                                                  infoConta._Actividade = x._Actividade AndAlso
                                                                  infoConta._Classificacao = x._Classificacao)
                If existeContaComMesmaKey Then Exit Sub
            End If

            Lista.Add(infoConta)
            ' The whole list is re-sorted on each insert so that Lista stays ordered by code.
            Lista.Sort(Function(x, y) (x._CodigoConta.CompareTo(y._CodigoConta)))

            ' Active accounts are appended at the end of Ativas, so after inserts that list is no
            ' longer in code order.
            If infoConta._ContaAtiva Then Ativas.Add(infoConta)

            ' If the code is already present, DcContas keeps the earlier account. The new one is
            ' reachable only through Lista and the classification lookups.
            If Not DcContas.ContainsKey(infoConta._CodigoConta) Then DcContas.Add(infoConta._CodigoConta, infoConta)

            Dim strClassif As String = UCase(Replace(infoConta._Classificacao, " ", ""))
            If Not String.IsNullOrEmpty(strClassif) Then
                If Not DcClassif.ContainsKey(strClassif) Then DcClassif.Add(strClassif, New List(Of DTOContas))
                DcClassif(strClassif).Add(infoConta)
            End If

            Dim strClassifAA As String = UCase(Replace(infoConta._ClassificacaoAA, " ", ""))
            If Not String.IsNullOrEmpty(strClassifAA) Then
                If Not DcClassifAA.ContainsKey(strClassifAA) Then DcClassifAA.Add(strClassifAA, New List(Of DTOContas))
                DcClassifAA(strClassifAA).Add(infoConta)
            End If
        End Sub

        Public Sub InsereContas(ByVal lstInfoConta As List(Of DTOContas))
            For Each dtoConta In lstInfoConta
                ' Any code already in DcContas is skipped, which is stricter than InsereConta.
                ' DcContas is not updated inside this loop, so two items with the same new code in
                ' lstInfoConta are both added.
                If DcContas.ContainsKey(dtoConta._CodigoConta) Then
                Else
                    Lista.Add(dtoConta)
                End If
            Next
            ' A full rebuild re-sorts Lista and recreates Ativas and all three dictionaries, which
            ' also puts Ativas back in code order.
            ControiDados(Me.Lista)
        End Sub

        Public Sub RemoveConta(ByVal codigoConta As String)
            If String.IsNullOrEmpty(codigoConta) Then Exit Sub

            ' Removes every account with this code, including variants with other sources or
            ' activities.
            Lista.RemoveAll(Function(x) x._CodigoConta = codigoConta)
            Ativas.RemoveAll(Function(x) x._CodigoConta = codigoConta)
            If DcContas.ContainsKey(codigoConta) Then DcContas.Remove(codigoConta)

            ' Only the list values change, not the dictionary itself, so iterating the dictionary
            ' here is allowed. Keys whose lists become empty are left in place.
            For Each kvp In DcClassif
                kvp.Value.RemoveAll(Function(x) x._CodigoConta = codigoConta)
            Next

            For Each kvp In DcClassifAA
                kvp.Value.RemoveAll(Function(x) x._CodigoConta = codigoConta)
            Next
        End Sub

    End Class

End Class
