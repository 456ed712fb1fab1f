' Creates a log table of account lines, sets a new size on one column of an existing log table,
' then shortens five account-code prefixes in ledger entries for one economic year. ChildRUN holds
' these steps. Run satisfies IUpdateBD by handing control to the inherited MotherRun. Version and
' CreatedOn return fixed values.
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

Friend Class Cont_2012406
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBY by every UPDATE below, which marks the rows this update changed.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.406"

    Public Overrides Sub ChildRUN(pkEscola As Integer)
        ' Maps each new column name to its SQL type text. The indexer overwrites a repeated key
        ' instead of throwing, so a duplicated name would keep only its last type.
        Dim properties As New Dictionary(Of String, String)

        properties.Clear()
        properties("FK_RelacaoNecessidadesLOG") = "INT NULL"
        properties("FK_LancamentoSNC") = "INT NULL"
        properties("DataLancamento") = "DATETIME NULL"
        properties("NumeroLancamento") = "INT NULL"
        properties("ContaSNC") = "VARCHAR(255) NULL"
        properties("DescricaoLancamento") = "VARCHAR(255) NULL"
        properties("ValorDebito") = "FLOAT NULL"
        properties("ValorCredito") = "FLOAT NULL"
        CriaTabela("M_RelacaoNecessidadesContasLOG", properties, "PK_RelacaoNecessidadesContasLOG")

        ' Arguments are the table, the column and the new type text.
        AlterarTamanhoCampoNaTabela("M_RelacaoNecessidadesLOG", "ClassifEconGeral", "VARCHAR(100) NULL")

        Dim strSQL As String = ""

        ' REPLACE swaps the prefix, so '622321#7' becomes '62321#7'. In LIKE the # is literal and
        ' only % is a wildcard, so only codes that begin with the old prefix are picked.
        strSQL = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '622321#','62321#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '622321#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '622322#','62322#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '622322#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '622351#','62351#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '622351#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '622352#','62352#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '622352#%') AND (AnoEconomico = 2019); "
        strSQL &= "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '622359#','62359#'), ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (ContaPOC LIKE '622359#%') AND (AnoEconomico = 2019); "

        SQL.X(SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.406"
    End Function

    ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 5, 16, 15, 10, 0)
        End Get
    End Property

    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
