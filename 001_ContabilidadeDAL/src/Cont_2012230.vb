' Retypes certain RDF ledger entries to RDFTRANSFARM and fills a missing rubric reference on one
' balance-sheet detail line. It does this with three independent UPDATE statements on the
' Contabilidade connection.
Imports System.Data.SqlClient
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012230
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.230"
#Region "IUpdateBD"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String
        ' This applies only to entries created under the fixed CreatedBy tag shown, still typed
        ' RDF, whose account code starts with '3'. The next statement repeats this for the tag
        ' ending in 2017. Because the new type is no longer 'RDF', a rerun matches nothing.
        strSql = "UPDATE M_LancamentoPOC SET CodigoTipoLancamento = 'RDFTRANSFARM', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE CodigoTipoLancamento = 'RDF' AND CreatedBy = 'AUX. LEITE-O CONTA_6 2016' AND (LEFT(ContaPOC,1) = '3') "
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        strSql = "UPDATE M_LancamentoPOC SET CodigoTipoLancamento = 'RDFTRANSFARM', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE CodigoTipoLancamento = 'RDF' AND CreatedBy = 'AUX. LEITE-O CONTA_6 2017' AND (LEFT(ContaPOC,1) = '3') "
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)

        ' Sets FK_Rubrica to 7 only where it is still 0, for rubric '04.03.01 39' with TipoRubrica
        ' 2. Rows that already have a rubric link are untouched.
        strSql = "UPDATE M_BalanceteDiscriminacao SET FK_Rubrica = 7, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (FK_Rubrica = 0) AND (Rubrica = '04.03.01 39') AND (TipoRubrica = 2) "
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.230"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 17, 15, 30, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region


End Class
