Imports MilaLia.Core

Friend Class Cont_2012166
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim query As String

        'corrigir o erro do RLEC cancelamento de indemnizacoes cobradas de anos anteriores POC errado 737.1# em vez de 7439#
        query = "update M_LancamentoPOC set ContaPOC = replace(ContaPOC,'737.1#','7439#'), ModifiedBy='Atualizacao 2012.166', ModifiedOn=GETDATE() "
        ' This is limited to 2016 and to codes starting with '737.1#'. Once the codes are
        ' replaced, a rerun matches nothing.
        query &= "WHERE (CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (LEFT(ContaPOC, 6) = '737.1#') AND (AnoEconomico = 2016) "
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)


        'corrigir o erro do factoring a cair em Fornecedores - Justificacoes de 2015 abateram saldos de 2014 POC errado 251110603 em vez de 25111063... 
        'Lancamentos entre 2015.99 e 2015.100
        query = "update M_LancamentoPOC set ContaPOC = replace(ContaPOC,'251110603','25111066032'), ModifiedBy='Atualizacao 2012.166', ModifiedOn=GETDATE() "
        ' The code must match exactly, so longer codes beginning with '251110603' are untouched.
        ' Each matched row becomes exactly '25111066032'.
        query &= "WHERE (CodigoTipoLancamento = 'FCRECCOL5') AND (ContaPOC = '251110603') AND (AnoEconomico = 2016) "
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

    End Sub
    Public Overrides Function Version() As String
        Return "2012.166"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 9, 27, 19, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
