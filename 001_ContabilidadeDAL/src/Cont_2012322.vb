' Makes sure D_ContasPOC has the text columns Classificacao and ClassificacaoAA, using the
' inherited CriaCampo. It then moves the 2018 rows classified '16.01.03.CS.00' to
' '16.01.03.01.10', stamping ModifiedOn and ModifiedBy.
Imports MilaLia.Core
Imports SubSonic

Class Cont_2012322
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.322"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("Classificacao", "D_ContasPOC", "VARCHAR(100)", "''")

        CriaCampo("ClassificacaoAA", "D_ContasPOC", "VARCHAR(100)", "''")

        ' Runs after the CriaCampo calls because it reads and writes Classificacao. A second run
        ' finds no '16.01.03.CS.00' rows left for 2018 and changes nothing.
        Dim strSql As String = "UPDATE D_ContasPOC SET Classificacao = '16.01.03.01.10', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
            "WHERE (Classificacao = '16.01.03.CS.00') AND (AnoCivil = 2018)"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.322"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 3, 15, 14, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
