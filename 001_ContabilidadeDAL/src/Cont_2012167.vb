' Applies two corrections to the Contabilidade database. First, an UPDATE…FROM fills in blank
' descriptions on the budget rubric rows joined to revenue heading 16.01.05.01.10. Next, it loads
' the FCRECCOL5 entries on accounts 25111063073 and 25111063072 whose descriptions match the
' 'FF-123 » ' pattern. Each 25111063073 entry that has a matching entry on 25111063072 is deleted,
' and a D_LOG row records every deletion.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012167
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim query As String = ""

        ' Adicionada a Descrição da Rubrica 16.01.05.01.10 para o Saldo do Tesouro
        query = "UPDATE D_RubricasOrcamentais SET D_RubricasOrcamentais.Descricao = 'Saldo P. Tesouro', " & _
              " D_RubricasOrcamentais.ModifiedOn = GETDATE(), D_RubricasOrcamentais.ModifiedBy = 'Atualizacao 2012.167' "
        query &= "FROM D_ReceitasEstado INNER JOIN D_RubricasOrcamentais ON D_ReceitasEstado.PK_ReceitaEstado = D_RubricasOrcamentais.FK_ReceitaEstado "
        ' ISNULL treats NULL like an empty string, so only blank descriptions are filled and
        ' existing ones are kept.
        query &= "WHERE (D_ReceitasEstado.Rubrica = '16.01.05.01.10') AND (ISNULL(D_RubricasOrcamentais.Descricao, '') = '')"
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)


        ' Eliminar Lancamentos com Datas erradas DE 31/12/2017 gerados por Lancamentos Extraorcamentais 
        ' Remover os Lancamentos com Data errada 2017 que estao a criar saldos iniciais em 2016

        Dim dt As DataTable
        query = "SELECT PK_LancamentoPOC, NumeroLancamento, DescricaoLancamento, AnoEconomico "
        query &= "FROM M_LancamentoPOC "
        query &= "WHERE (ContaPOC = '25111063073') AND (CodigoTipoLancamento = 'FCRECCOL5') AND (DescricaoLancamento LIKE 'FF-123 » %') "
        ' No year filter applies, so entries of any AnoEconomico are considered; AnoEconomico is
        ' read only to tag the log record.
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        Dim dt2 As DataTable
        query = "SELECT PK_LancamentoPOC, NumeroLancamento, DescricaoLancamento "
        query &= "FROM M_LancamentoPOC "
        query &= "WHERE (ContaPOC = '25111063072') AND (CodigoTipoLancamento = 'FCRECCOL5') AND (DescricaoLancamento LIKE 'FF-123 » %') "
        ' This table is loaded once and searched in memory for each candidate; none of its rows
        ' are deleted.
        dt2 = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        For Each r As DataRow In dt.Rows
            Dim PK As Integer = r.Try("PK_LancamentoPOC", 0)
            Dim NumLanc As Integer = r.Try("NumeroLancamento", 0)
            Dim DescLanc As String = r.Try(Of String)("DescricaoLancamento", "")
            Dim AnoEconomico As Integer = r.Try("AnoEconomico", 0)
            If DescLanc.Contains("(06.03.07.07.10)") = False Then Continue For
            ' A match needs the same NumeroLancamento and exactly the same description; quotes are
            ' doubled for DataTable filter syntax. An entry numbered 10 whose only look-alike is
            ' numbered 11 is kept.
            Dim dr2() As DataRow = dt2.Select("NumeroLancamento = " & NumLanc & " AND DescricaoLancamento = '" & Replace(DescLanc, "'", "''") & "'")
            If dr2.Length > 0 Then
                query = "DELETE FROM M_LancamentoPOC WHERE (PK_LancamentoPOC = " & PK & ")"
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                ' Each deletion is followed by a log row holding the deleted key and entry number,
                ' so the removal can be traced.
                query = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                query &= "VALUES (" & AnoEconomico & ", 'ATUALIZACAO APAGOU LANCAMENTOS POC','Apagou Registo PK:" & PK & " NumLanc:" & NumLanc & "', NULL, GETDATE(), 'Atualizacao 2012.167', GETDATE(), 'Atualizacao 2012.167') "
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
            End If
        Next


    End Sub
    Public Overrides Function Version() As String
        Return "2012.167"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 9, 28, 11, 23, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
