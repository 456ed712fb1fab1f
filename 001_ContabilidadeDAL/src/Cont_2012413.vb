' Renumbers accounts and moves ledger entries onto the new codes for one year, in three batches
' passed in turn to SQL.X. The first batch renames codes in D_ContasPOC and sets Deleted = 1 on
' two codes. The second rewrites ContaPOC in M_LancamentoPOC and sends entries on those two codes
' to replacement codes. The third repeats the second on M_LancamentoPOC_2019, but only when that
' table exists. Every WHERE compares codes with =, so each statement touches a single source code.
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

Friend Class Cont_2012413

    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Stamped into ModifiedBY by every statement below, which marks the rows this update changed.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.413"

    Public Overrides Sub ChildRUN(pkEscola As Integer)
        ' Reused for all three batches. Each batch starts by assigning with =, so text from an
        ' earlier batch is not sent again.
        Dim strSQL As String = ""

        ' No target code in this batch equals any source code, so the renames never chain into one
        ' another and their order does not change the result.
        strSQL = "UPDATE D_ContasPOC SET CodigoConta = '751123119', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '7511231') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '751129121', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '7511291') AND (AnoCivil = 2019); "

        ' Each 63229 rename inserts a 0 after 6322, so '63229111' becomes '632209111'. The two
        ' 7511 renames above instead append digits to the old code.
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209111', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229111') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209112', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229112') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209113', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229113') AND (AnoCivil = 2019); "
        ' Matching is exact, so renaming the parent '632299' does not reach its children.
        ' '63229911' and the other sub-accounts each need their own statement.
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209911', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229911') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209912', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229912') AND (AnoCivil = 2019); "
        ' Ten-digit targets come from nine-digit sources by the same inserted 0, so '632299121'
        ' becomes '6322099121'.
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099121', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299121') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099122', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299122') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099123', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299123') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209913', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229913') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209914', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229914') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099141', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299141') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099142', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299142') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099143', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299143') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209923', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229923') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209924', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229924') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099241', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299241') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099242', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299242') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '6322099243', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '632299243') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '63220994', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '6322994') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209941', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229941') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209942', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229942') AND (AnoCivil = 2019); "
        ' Same statement as the one before. By the time it runs, no row still holds '63229942', so
        ' it updates nothing.
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209942', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229942') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209943', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229943') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209943', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229943') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '63220999', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '6322999') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209991', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229991') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209992', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229992') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209992', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229992') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209993', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229993') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET CodigoConta = '632209993', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '63229993') AND (AnoCivil = 2019); "

        ' These codes are flagged with Deleted = 1 rather than removed with DELETE, so the rows
        ' stay in D_ContasPOC with the flag set.
        strSQL &= "UPDATE D_ContasPOC SET Deleted = 1, ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '7511121') AND (AnoCivil = 2019); "
        strSQL &= "UPDATE D_ContasPOC SET Deleted = 1, ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (CodigoConta = '7511122') AND (AnoCivil = 2019); "

        ' First batch goes to SQL.X with the Contabilidade provider. SQL.EmptyParam is passed
        ' because every value is already written into the SQL text.
        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        ' Starts the second batch with =, which drops the first batch's text. Ledger rows move to
        ' the same new codes the two 7511 accounts received above, keeping entries and chart in
        ' step.
        strSQL = "UPDATE M_LancamentoPOC SET ContaPOC = '751123119', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC = '7511231') AND (AnoEconomico = 2019) "
        ' The previous string ends in a space rather than a semicolon, and that space keeps the
        ' two UPDATEs apart once joined.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '751129121', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC = '7511291') AND (AnoEconomico = 2019); "
        ' Entries on the two codes just flagged Deleted move to '7511211' and '7511212' instead of
        ' staying on the flagged accounts.
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '7511211', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC = '7511121') AND (AnoEconomico = 2019) "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = '7511212', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC = '7511122') AND (AnoEconomico = 2019); "

        ' The ledger batch is sent only after the chart batch returns, so the account renames are
        ' issued before entries are moved onto them.
        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        ' M_LancamentoPOC_2019 is updated only if it exists. An UPDATE naming an absent table
        ' would make SQL Server reject the whole batch.
        If AtualizacaoHelper.VerificaExisteTabela("M_LancamentoPOC_2019") = True Then
            ' Same four remappings as the main ledger, applied so entries in this table use the
            ' same codes. The AnoEconomico filter is kept here as well.
            strSQL = "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '751123119', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC = '7511231') AND (AnoEconomico = 2019) "
            strSQL &= "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '751129121', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC = '7511291') AND (AnoEconomico = 2019); "
            strSQL &= "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '7511211', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC = '7511121') AND (AnoEconomico = 2019) "
            strSQL &= "UPDATE M_LancamentoPOC_2019 SET ContaPOC = '7511212', ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC = '7511122') AND (AnoEconomico = 2019); "

            SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        End If

    End Sub

    Public Overrides Function Version() As String
        Return "2012.413"
    End Function

    ''' <summary>
    ''' Returns a fixed value, not the time the update runs.
    ''' </summary>
    ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 7, 16, 12, 15, 0)
        End Get
    End Property

    ''' <summary>
    ''' Satisfies IUpdateBD by delegating to the inherited MotherRun. The steps specific to this
    ''' update live in ChildRUN.
    ''' </summary>
    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
