Imports MilaLia.Core

''' <summary>
''' Moves 2017 staff-benefit entries for source FF111 from the old account suffixes to new account
''' codes per activity.
''' </summary>
Friend Class Cont_2012256
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Appended unescaped into every statement's ModifiedBy literal, so each row this update moves
    ''' carries this text. It contains no apostrophe, which keeps the quoted SQL literal intact. It
    ''' is kept apart from Version(), so changing the number in one place leaves the other
    ''' unchanged.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.256"

#Region "IUpdateBD"

    ''' <summary>
    ''' Returns a fixed timestamp rather than the time of the call, so every instance and every call
    ''' report the same value.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' Built with the six-argument Date constructor (year, month, day, hour, minute,
            ' second), which yields a value of unspecified kind with no time zone attached.
            Return New Date(2017, 6, 28, 14, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' Every statement selects entries by description prefix (benefit, Doc or N Doc, activity,
    ''' source) and by the old account suffix. A moved entry no longer ends in that suffix, so a
    ''' rerun changes nothing.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' New codes follow the same pattern throughout. The activity sets the digit before the
        ' final 1 (190→1, 191→2, 192→3, 197→5, 198→6, 199→7), and "N Doc" uses 2 where "Doc" uses
        ' 1. Example: 'Abono de Família - N Doc - Ativ. 191 - FF111…' ending '_01.01.03A0B0'
        ' becomes '252111303221#111_191_01.03.03B000'. In LIKE, "_" matches any single character,
        ' so the suffix test does not require a literal underscore before 01.
        Dim sql As String = "UPDATE M_LancamentoPOC SET ContaPOC = '252111303211#111_190_01.03.03B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - N Doc - Ativ. 190 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0B0'); "
        ' None of the statements uses pkEscola. Rows are picked only by economic year, description
        ' prefix and old suffix, so matching rows change whatever value the caller passes.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303221#111_191_01.03.03B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - N Doc - Ativ. 191 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0B0'); "
        ' Activity 192 gives digit 3: '2521113032' + '3' + '1' = '252111303231', followed by
        ' '#111_192_' and the new suffix.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303231#111_192_01.03.03B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - N Doc - Ativ. 192 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0B0'); "
        ' Activity 197 takes digit 5, not 4. No activity in this update maps to 4, so the sequence
        ' skips from 3 straight to 5.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303251#111_197_01.03.03B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - N Doc - Ativ. 197 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0B0'); "
        ' The trailing % after FF111 in the description pattern lets any further text follow, so
        ' every description that starts with the prefix is moved, not only exact matches.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303261#111_198_01.03.03B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - N Doc - Ativ. 198 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0B0'); "
        ' The N Doc and Doc patterns do not overlap. 'Abono de Família - N Doc' cannot match
        ' 'Abono de Família - Doc' because the text right after the first dash differs, so each
        ' entry falls into one group only.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303271#111_199_01.03.03B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - N Doc - Ativ. 199 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0B0'); "
        ' "Doc" entries of the same benefit move from 01.01.03A0A0 to 2521113031x1 and
        ' 01.03.03A000.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303111#111_190_01.03.03A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - Doc - Ativ. 190 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0A0'); "
        ' 'Doc' puts 1 where 'N Doc' has 2: activity 191 gives '25211130312' + '1' =
        ' '252111303121', the partner of '252111303221' in the N Doc group.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303121#111_191_01.03.03A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - Doc - Ativ. 191 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0A0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303131#111_192_01.03.03A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - Doc - Ativ. 192 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0A0'); "
        ' Activity 197 again takes 5, giving '252111303151'.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303151#111_197_01.03.03A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - Doc - Ativ. 197 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0A0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303161#111_198_01.03.03A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - Doc - Ativ. 198 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0A0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111303171#111_199_01.03.03A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono de Família - Doc - Ativ. 199 - FF111%') AND (ContaPOC LIKE '%_01.01.03A0A0'); "
        ' The other family benefits move from 01.01.04 to 01.03.04. "Doc" goes to 2521113041x1 and
        ' A000.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304111#111_190_01.03.04A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - Doc - Ativ. 190 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0A0'); "
        ' Order inside the batch does not matter. No new code ends in any of the old suffixes
        ' tested (01.01.03A0B0, 01.01.03A0A0, 01.01.04A0A0, 01.01.04A0B0, 01.03.05A0BB), so a row
        ' moved by one statement can never be matched again by a later one.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304121#111_191_01.03.04A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - Doc - Ativ. 191 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0A0'); "
        ' Same digit rule with group digit 4 in place of 3: Doc with activity 192 gives
        ' '2521113041' + '3' + '1' = '252111304131'.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304131#111_192_01.03.04A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - Doc - Ativ. 192 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0A0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304151#111_197_01.03.04A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - Doc - Ativ. 197 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0A0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304161#111_198_01.03.04A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - Doc - Ativ. 198 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0A0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304171#111_199_01.03.04A000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - Doc - Ativ. 199 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0A0'); "
        ' "N Doc" goes to 2521113042x1 and B000.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304211#111_190_01.03.04B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - N Doc - Ativ. 190 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0B0'); "
        ' N Doc with activity 191 gives '2521113042' + '2' + '1' = '252111304221'. The suffix also
        ' changes from A0B0 under 01.01.04 to B000 under 01.03.04.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304221#111_191_01.03.04B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - N Doc - Ativ. 191 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0B0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304231#111_192_01.03.04B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - N Doc - Ativ. 192 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0B0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304251#111_197_01.03.04B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - N Doc - Ativ. 197 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0B0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304261#111_198_01.03.04B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - N Doc - Ativ. 198 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0B0'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111304271#111_199_01.03.04B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Outras Prestações Familiares - N Doc - Ativ. 199 - FF111%') AND (ContaPOC LIKE '%_01.01.04A0B0'); "
        ' This benefit has only "N Doc" statements. Entries on 01.03.05A0BB move to 2521112052x1
        ' with suffix 01.02.05B000, e.g. activity 190 becomes '252111205211#111_190_01.02.05B000'.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111205211#111_190_01.02.05B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono para Falhas - N Doc - Ativ. 190 - FF111%') AND (ContaPOC LIKE '%_01.03.05A0BB'); "
        ' Here the code prefix is '2521112052' rather than the 30x forms used above, and the new
        ' suffix sits under 01.02 while the old one sat under 01.03. Activity 191 gives
        ' '252111205221'.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111205221#111_191_01.02.05B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono para Falhas - N Doc - Ativ. 191 - FF111%') AND (ContaPOC LIKE '%_01.03.05A0BB'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111205231#111_192_01.02.05B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono para Falhas - N Doc - Ativ. 192 - FF111%') AND (ContaPOC LIKE '%_01.03.05A0BB'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111205251#111_197_01.02.05B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono para Falhas - N Doc - Ativ. 197 - FF111%') AND (ContaPOC LIKE '%_01.03.05A0BB'); "
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111205261#111_198_01.02.05B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono para Falhas - N Doc - Ativ. 198 - FF111%') AND (ContaPOC LIKE '%_01.03.05A0BB'); "
        ' The last statement carries no trailing '; '. A statement appended after it needs that
        ' separator added here first, or the two would be joined with nothing between them.
        sql &= "UPDATE M_LancamentoPOC SET ContaPOC = '252111205271#111_199_01.02.05B000', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (DescricaoLancamento LIKE 'Abono para Falhas - N Doc - Ativ. 199 - FF111%') AND (ContaPOC LIKE '%_01.03.05A0BB') "

        ' All statements go to the database as one batch in a single call, separated by
        ' semicolons.
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Returns the bare number. _LogVersao holds the same number with a text prefix, and nothing in
    ''' this class derives one from the other.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.256"
    End Function


    ''' <summary>
    ''' IUpdateBD entry point. It does no work itself and passes pkEscola unchanged to the inherited
    ''' MotherRun, so what actually happens on a run is decided by that base method.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

#End Region

End Class
