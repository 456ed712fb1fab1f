' Corrects the ContaPOC account of 2017 ledger entries linked to Inovar ASE charges. It only
' handles entries of type RDFLIBERTMONT or RDFRELNEC that are neither cancellations nor cancelled.
' ChildRun reads those entries from the Contabilidade database and groups up to three entry keys
' per charge, one dictionary per type. It then reads the matching charges from the Inovar ASE
' database and passes each charge's group to CorrigeContas024_025 or CorrigeContas026_027. Those
' two methods compute the new account and update each entry with its own statement. Run delegates
' to the inherited MotherRun.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012205
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBY of every row this class updates, so the changed rows can be traced
    ''' back to this update.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.205 F.F."

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim DS As New DAL.SaseService
        If Not DS.checkTemInovarASE Then
            Exit Sub '---- Esta base de dados não deveria ter Secretariado ASE, por isso sai
        End If

        '---- Determina regsito de lancamento que estao mal geradps - FP 288019
        Dim SQLLancs As String = "SELECT M_LancamentoPOC.PK_LancamentoPOC,M_LancamentoPOC.CodigoTipoLancamento,M_LancamentoPOC.ContaPOC,M_LancamentoPOC.FK_EncargoSASE "
        SQLLancs += "FROM M_LancamentoPOC "
        ' The self-join on LA with LA.AnulacaoDePK_LancamentoPOC IS NULL keeps only entries that
        ' no other entry cancels, while the first IS NULL test drops entries that are themselves
        ' cancellations.
        SQLLancs += "LEFT OUTER JOIN M_LancamentoPOC LA ON LA.AnulacaoDePK_LancamentoPOC=M_LancamentoPOC.PK_LancamentoPOC "
        SQLLancs += "WHERE M_LancamentoPOC.FK_EncargoSASE>0 AND M_LancamentoPOC.AnoEconomico=2017 "
        SQLLancs += "AND M_LancamentoPOC.AnulacaoDePK_LancamentoPOC IS NULL AND LA.AnulacaoDePK_LancamentoPOC IS NULL "
        SQLLancs += "AND M_LancamentoPOC.CodigoTipoLancamento IN('RDFLIBERTMONT','RDFRELNEC') "
        Dim DTLancamentos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQLLancs, SQL.EmptyParam)
        If DTLancamentos.Rows.Count = 0 Then Exit Sub

        ' The distinct charge keys become the IN list of the M_Encargo query below.
        Dim LstIdsEnc As List(Of Integer) = DTLancamentos.Distinct("FK_EncargoSASE").ToList
        If LstIdsEnc.Count = 0 Then Exit Sub

        '--- Tabela iters com as contas que tem que ser corregida RDFLIBERTMONT: (LancFp/Conta) Item1: PK do lanc; Item2: Conta
        Dim DcDadosLanc024_025 As New Dictionary(Of Integer, List(Of Tuple(Of Integer, String)))
        '--- Tabela iters com as contas que tem que ser corregida RDFRELNEC: (LancFp/Conta) Item1: PK do lanc; Item2: Conta
        Dim DcDadosLanc026_027 As New Dictionary(Of Integer, List(Of Tuple(Of Integer, String)))
        For Each RowLanc As DataRow In DTLancamentos.Rows
            Dim PKLanc As Integer = RowLanc.Try("PK_LancamentoPOC", 0)
            Dim COdigoLanc As String = RowLanc.Try("CodigoTipoLancamento", "")
            Dim CodigoConta As String = RowLanc.Try("ContaPOC", "")
            Dim PKEnc As Integer = RowLanc.Try("FK_EncargoSASE", 0)
            If PKEnc = 0 Then Continue For
            ' RDFLIBERTMONT entries are collected only when their account is empty. RDFRELNEC
            ' entries are collected whatever their account, because that account is parsed later.
            If COdigoLanc = OrigemLancamento.RDFLIBERTMONT.NomeReduzido And CodigoConta = "" Then '---- Caso particular
                If Not DcDadosLanc024_025.ContainsKey(PKEnc) Then DcDadosLanc024_025.Add(PKEnc, New List(Of Tuple(Of Integer, String)))
                ' Entries beyond the third for a charge are ignored. List order follows the
                ' query's row order, which has no ORDER BY, and that position later chooses the
                ' prefix.
                If DcDadosLanc024_025(PKEnc).Count < 3 Then '-- Da origem a 3 lancs
                    DcDadosLanc024_025(PKEnc).Add(New Tuple(Of Integer, String)(PKLanc, CodigoConta))
                End If
            ElseIf COdigoLanc = OrigemLancamento.RDFRELNEC.NomeReduzido Then
                If Not DcDadosLanc026_027.ContainsKey(PKEnc) Then DcDadosLanc026_027.Add(PKEnc, New List(Of Tuple(Of Integer, String)))
                If DcDadosLanc026_027(PKEnc).Count < 3 Then '-- Da origem a 3 lancs
                    DcDadosLanc026_027(PKEnc).Add(New Tuple(Of Integer, String)(PKLanc, CodigoConta))
                End If
            Else '--- este nao deve acontecer
            End If

        Next

        '---- Determina dados a corrigir
        SQLLancs = "SELECT PK_Encargo,FF,Atividade,ClEconomica FROM M_Encargo WHERE PK_Encargo IN " & UtilService.BuildIN(LstIdsEnc, "") & " AND ISNULL(ExtraOrcamental,0)=0 "
        ' Charges with ExtraOrcamental set are excluded, so their entries keep their current
        ' accounts.
        Dim dtEncargos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SQLLancs, SQL.EmptyParam)

        '---- Dc de prefixos a sbastituir
        Dim dcPrefixos As New Dictionary(Of Integer, String)
        ' A position in a charge's list maps to a prefix: index 0 gets 024 and index 1 gets 025.
        ' Index 2 has no key, so a third entry is skipped in CorrigeContas024_025.
        dcPrefixos.Add(0, "024")
        dcPrefixos.Add(1, "025")

        For Each RowEnc As DataRow In dtEncargos.Rows
            Dim PKEnc As Integer = RowEnc.Try("PK_Encargo", 0)
            If PKEnc = 0 Then Continue For
            Dim FF As String = RowEnc.Try("FF", "")
            Dim ATividade As String = RowEnc.Try("Atividade", "")
            Dim CLEco As String = RowEnc.Try("ClEconomica", "")
            If FF = "" Or Atividade = "" Or CLEco = "" Then Continue For '-- Este nao deve acontecer

            '----- Rdfs Libertmont
            If DcDadosLanc024_025.ContainsKey(PKEnc) And FF = "288019" Then
                CorrigeContas024_025(PKEnc, FF, Atividade, CLEco, DcDadosLanc024_025, dcPrefixos)
            End If


            '----- Rdfs Relnec
            If DcDadosLanc026_027.ContainsKey(PKEnc) Then
                CorrigeContas026_027(PKEnc, FF, DcDadosLanc026_027)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds each stored entry's account with MapeadorLancamentosPoc.BuildConta_024_025 for year
    ''' 2017. It uses the prefix chosen by the entry's list position and the charge's FF, activity
    ''' and economic class. Each UPDATE is sent separately, so earlier entries are already written
    ''' if a later one throws.
    ''' </summary>
    Private Sub CorrigeContas024_025(IdEnc As Integer, FF As String, At As String, ClEco As String, DcDadosLanc024_025 As Dictionary(Of Integer, List(Of Tuple(Of Integer, String))), DcPrefixo As Dictionary(Of Integer, String))
        Dim _
            LstLancs As List(Of Tuple(Of Integer, String)) = DcDadosLanc024_025(IdEnc)
        For I As Integer = 0 To LstLancs.Count - 1
            '----- So vai tem os 3 lancs de rdf
            Dim TpLanc As Tuple(Of Integer, String) = LstLancs(I)
            Dim IdLanc As Integer = TpLanc.Item1
            Dim CodActual As String = TpLanc.Item2
            ' The third entry has no prefix and is left unchanged.
            If Not DcPrefixo.ContainsKey(I) Then Continue For
            Dim Prefixo As String = DcPrefixo(I)
            '---- Conta correcta
            Dim NovaConta As String = MapeadorLancamentosPoc.BuildConta_024_025(Prefixo, FF, At, ClEco, 2017)
            '-----Construir query update
            Dim SqlUpdate As String =
                    "UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NovaConta, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & IdLanc & ")"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlUpdate, SQL.EmptyParam)
        Next
    End Sub

    ''' <summary>
    ''' Moves RDFRELNEC accounts onto the charge's FF while keeping prefix, economic class and
    ''' activity, with the account parsed as prefix#FF_Eco_At. For example, with FF B, X#A_E_T
    ''' becomes X#B_E_T. X#B_E_T, or any account without exactly one # and two underscores after it,
    ''' is left alone.
    ''' </summary>
    Private Sub CorrigeContas026_027(IdEnc As Integer, FF As String, DcDadosLanc026_027 As Dictionary(Of Integer, List(Of Tuple(Of Integer, String))))
        Dim LstLancs As List(Of Tuple(Of Integer, String)) = DcDadosLanc026_027(IdEnc)
        For I As Integer = 0 To LstLancs.Count - 1  '----- So vai tem os 3 lancs de rdf
            Dim TpLanc As Tuple(Of Integer, String) = LstLancs(I)
            Dim IdLanc As Integer = TpLanc.Item1
            Dim CodActual As String = TpLanc.Item2

            '----- FF é diferente?
            Dim ArContaAct() As String = CodActual.Split("#")
            If ArContaAct.Length <> 2 Then Continue For
            Dim ArPartesConta() As String = ArContaAct(1).Split("_")
            If ArPartesConta.Length <> 3 Then Continue For

            Dim FFActl As String = ArPartesConta(0)
            ' Already on the charge's FF, so no update is issued.
            If FFActl = FF Then Continue For
            '----- É diferente
            Dim Eco As String = ArPartesConta(1)
            Dim At As String = ArPartesConta(2)
            Dim PrefixoConta = ArContaAct(0)
            Dim NovaConta As String = PrefixoConta & "#" & FF & "_" & Eco & "_" & At


            '-----Construir query update
            Dim SqlUpdate As String =
                    "UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(NovaConta, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & IdLanc & ")"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlUpdate, SQL.EmptyParam)
        Next
    End Sub

    ''' <summary>
    ''' Version label of this update, the same number carried in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.205"
    End Function

    ''' <summary>
    ''' Creation timestamp required by IUpdateBD.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 02, 7, 10, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; the inherited MotherRun receives the school key unchanged.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
