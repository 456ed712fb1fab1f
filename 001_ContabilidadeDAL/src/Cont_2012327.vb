' Registers two 2018 economic classifications, 02.02.09B 'Avença / CTT' and 02.02.14. It then
' moves five kinds of 2017 anulação entries in M_LancamentoPOC from one ContaPOC value to another.
' Cont_2012328 later updates both classifications again for 2018 with EmUso 1.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports SubSonic


Class Cont_2012327
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.327"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Avença/CTT :

        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "09B", "02.02.09B", "Avença / CTT", "B0", "00", 2018, _LogVersao, "C")


        ' Estudos , Pareceres , Projetos e Consultadoria

        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14", "02.02.14", "Estudos, pareceres, projetos e consultadoria", "00", "00", 2018, _LogVersao, "G")

        ' Each UPDATE matches year 2017, an exact DescricaoLancamento, the old ContaPOC, and type
        ' FOLHASVAUTPAG or FCPAGFOLHASV. Rows already moved no longer hold the old account, so a
        ' second run changes nothing.
        Dim strSql As String = "UPDATE M_LancamentoPOC SET ContaPOC = '252111305131#111_192_01.03.05A0BA', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
            "WHERE (AnoEconomico=2017) and (DescricaoLancamento='Segurança Social - Ent. Patronal - Doc - Ativ. 192 - FF111 (Anulação)') " &
            "and (ContaPOC = '252111105131#111_192_01.01.05A0A0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        ' Same pattern for activity 199. The account root changes in its seventh digit, 1 becoming
        ' 3, and the tail '01.01.05A0A0' becomes '01.03.05A0BA'.
        strSql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111305171#111_199_01.03.05A0BA', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
            "WHERE (AnoEconomico=2017) and (DescricaoLancamento='Segurança Social - Ent. Patronal - Doc - Ativ. 199 - FF111 (Anulação)') " &
            "and (ContaPOC = '252111105171#111_199_01.01.05A0A0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        strSql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111308131#111_192_01.03.08A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
            "WHERE (AnoEconomico=2017) and (DescricaoLancamento='Outras Pensões - Docentes - Ativ. 192 - FF111 (Anulação)') " &
            "and (ContaPOC = '252111108131#111_192_01.01.08A0A0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        ' Here the account root changes more widely, from '252111310231' to '252211210221', along
        ' with the classification after the last '_'.
        strSql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252211210221#111_192_01.02.10B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
            "WHERE (AnoEconomico=2017) and (DescricaoLancamento='Subsídio Trabalho Nocturno - N Doc - Ativ. 192 - FF111 (Anulação)') " &
            "and (ContaPOC = '252111310231#111_192_01.03.10SDB0') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')); "
        ' The old value here is the bare account '252911802231' with no '#' part; the new value
        ' adds '#111_192_04.08.02B0B0'.
        strSql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252911802231#111_192_04.08.02B0B0', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
            "WHERE (AnoEconomico=2017) and (DescricaoLancamento='Abonos (Portaria 128/2009) - N Doc - Ativ. 192 - FF111 (Anulação)') " &
            "and (ContaPOC = '252911802231') and (CodigoTipoLancamento in ('FOLHASVAUTPAG', 'FCPAGFOLHASV')) "

        ' All five statements, joined with ';', go to the Contabilidade connection in a single
        ' SQL.X call.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.327"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 4, 9, 12, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
