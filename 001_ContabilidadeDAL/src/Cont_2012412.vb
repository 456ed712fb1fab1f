Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

''' <summary>
''' A database update step that plugs into the update framework through IUpdateBD. Run hands control
''' to the inherited MotherRun, and ChildRUN holds this step's own SQL: one batch that renames
''' account codes in posted entries, then a second batch that rewrites three chart descriptions.
''' </summary>
Friend Class Cont_2012412

    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBY on every renamed entry, so rows touched by this step can later be
    ''' picked out by this exact text. It is spliced between single quotes in each statement, so it
    ''' must not contain a quote itself.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.412"

    ''' <summary>
    ''' Renames account codes inside posted entries of economic year 2019. The 7511 codes gain
    ''' digits, and the 63229 family gets a 0 inserted after 6322. Every pattern ends in '#', so
    ''' only entries booked under a sub-level of the account match. Entries whose code equals the
    ''' bare account are handled in 2012.413.
    ''' </summary>
    Public Overrides Sub ChildRUN(pkEscola As Integer)
        ' One string is reused for both batches. The description batch starts with a plain
        ' assignment rather than &=, so the rename statements are not sent a second time. ChildRUN
        ' never reads pkEscola: the rows are chosen by year and code alone, whatever value is
        ' passed.
        Dim strSQL As String = ""

        ' Example: '7511231#02' becomes '751123119#02'. The chart row '7511231' is renamed to the
        ' same '751123119' in 2012.413, so entries and chart agree once both steps have run.
        strSQL = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '7511231#','751123119#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '7511231#%') AND (AnoEconomico = 2019); "
        ' Follows the same growth as the statement above. Example: '7511291#5' becomes
        ' '751129121#5'.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '7511291#','751129121#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '7511291#%') AND (AnoEconomico = 2019); "

        ' Each prefix includes its '#', so '632299#' and '63229911#' never match the same row, and
        ' the statements can run in any order. Example: '63229911#1' becomes '632209911#1', while
        ' '632299#1' becomes '6322099#1'.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229111#','632209111#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229111#%') AND (AnoEconomico = 2019); "
        ' In REPLACE, the search text is the old prefix with its '#', and the replacement is the
        ' new prefix with its '#'. The separator therefore stays put, and the sub-level after it
        ' is kept as is.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229112#','632209112#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229112#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229113#','632209113#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229113#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299#','6322099#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229911#','632209911#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229911#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229912#','632209912#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229912#%') AND (AnoEconomico = 2019); "
        ' Nine-digit children become ten-digit codes once the 0 is inserted: '632299121#' becomes
        ' '6322099121#'.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299121#','6322099121#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299121#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299122#','6322099122#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299122#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299123#','6322099123#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299123#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229913#','632209913#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229913#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229914#','632209914#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229914#%') AND (AnoEconomico = 2019); "
        ' This is the 6322991 family at one level deeper. '632299141#7' becomes '6322099141#7'.
        ' Its parent '63229914#' at the line above cannot match this row, because its '#' comes
        ' one character earlier.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299141#','6322099141#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299141#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299142#','6322099142#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299142#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299143#','6322099143#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299143#%') AND (AnoEconomico = 2019); "
        ' The 6322992 branch is renamed only for children 3 and 4 and their sub-levels. Codes such
        ' as '63229921#' are not touched in this batch.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229923#','632209923#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229923#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229924#','632209924#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229924#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299241#','6322099241#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299241#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299242#','6322099242#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299242#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '632299243#','6322099243#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '632299243#%') AND (AnoEconomico = 2019); "
        ' A rerun finds nothing to change, because a renamed code such as '63220994#' no longer
        ' begins with the old prefix '6322994#'.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '6322994#','63220994#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '6322994#%') AND (AnoEconomico = 2019); "
        ' '6322994#' and '63229941#' stay apart, because after '6322994' one pattern needs '#' and
        ' the other needs '1'. The order of these statements does not change the outcome.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229941#','632209941#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229941#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229942#','632209942#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229942#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229942#','632209942#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229942#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229943#','632209943#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229943#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229943#','632209943#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229943#%') AND (AnoEconomico = 2019); "
        ' The 6322999 branch gets the same 0 insertion. '6322999#3' becomes '63220999#3', and its
        ' children '63229991#' to '63229993#' are handled by the statements that follow.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '6322999#','63220999#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '6322999#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229991#','632209991#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229991#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229992#','632209992#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229992#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229992#','632209992#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229992#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229993#','632209993#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229993#%') AND (AnoEconomico = 2019); "
        ' The last statement of the batch has no trailing semicolon. Every earlier statement ends
        ' with '; ', so the batch reads as one statement list.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '63229993#','632209993#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '63229993#%') AND (AnoEconomico = 2019) "


        ' The whole rename batch runs in its own call, before the description changes below.
        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        ' Descriptions are set by exact code on 2019 chart rows only. Unlike the renames above,
        ' these three statements do not write ModifiedON or ModifiedBY.
        strSQL = "UPDATE D_ContasPOC SET Descricao = 'Máquinas de lavar e secar roupa (Equipamento básico » Equipamento de lavandaria e rouparia)' WHERE (AnoCivil = 2019) AND (CodigoConta = '4335208'); "
        ' The depreciation text is written identically to two different codes, '43835208' and
        ' '64235208'. If one of them is changed, the other needs the matching change.
        strSQL &= "UPDATE D_ContasPOC SET Descricao = 'Depreciações - Máquinas de lavar e secar roupa' WHERE (AnoCivil = 2019) AND (CodigoConta = '43835208'); "
        ' All three description updates filter on AnoCivil, while the renames filter on
        ' AnoEconomico. Chart rows of other years keep their current text.
        strSQL &= "UPDATE D_ContasPOC SET Descricao = 'Depreciações - Máquinas de lavar e secar roupa' WHERE (AnoCivil = 2019) AND (CodigoConta = '64235208') "

        ' The description batch goes through the same call and provider as the renames, with
        ' SQL.EmptyParam. Every value is written inline as a literal, so no parameters are bound.
        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' The string this returns must stay in step with the version text inside _LogVersao. Otherwise
    ''' the ModifiedBY mark on the renamed rows would no longer match the step's own version.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.412"
    End Function

    ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            ' A fixed constant is returned on every call, not the current time. The value
            ' therefore stays the same for each database the step is applied to.
            Return New Date(2019, 7, 15, 10, 15, 0)
        End Get
    End Property

    ''' <summary>
    ''' Run is the IUpdateBD entry point. It passes pkEscola unchanged to the inherited MotherRun
    ''' and adds no work of its own.
    ''' </summary>
    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
