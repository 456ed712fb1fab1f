' Renames 2018 state-revenue headings ending in .11 or .12 so that they end in .10, writing a
' D_LOG entry for each row before updating it. One SELECT gathers the keys and codes. Each row
' then gets its own INSERT and UPDATE, so the log and the change stay in step row by row.
Imports MilaLia.Core
Imports MilaLia.Core.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012333
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.333"

    ''' <summary>
    '''  DEFINIMOS AS ATUALIZACOES QUE TRATAMOS NESTE PROGRAMA - APENAS PODE SER CHAMADO UM DESTES COMANDOS
    ''' </summary>
    ''' <param name="pkEscola"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'ACERTOS DE ALTERACAO CORRER PARA TODAS AS ESCOLAS

        'RUBRICAS RECEITA .11 -> .10

        Dim sSQL As String

        sSQL = "SELECT PK_ReceitaEstado, Rubrica "
        sSQL &= "FROM D_ReceitasEstado "
        ' RIGHT(Rubrica, 3) takes the last three characters, so '.11' and '.12' match only as the
        ' final suffix.
        sSQL &= "WHERE (AnoEconomico = 2018) AND (RIGHT(Rubrica, 3) IN ('.11', '.12')) "

        Dim DT_REST As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)
        For Each DRh As DataRow In DT_REST.Rows

            Dim pkReceita As Integer = DRh.Try("PK_ReceitaEstado", 0)

            Dim rubrica As String = DRh.Try("Rubrica", "")

            ' Keeps the first 11 characters and appends .10, so "16.01.03.01.11" becomes
            ' "16.01.03.01.10". The cut is fixed at 11 whatever the code's length, and a .11 code
            ' and a .12 code sharing a prefix both end as the same .10 code.
            Dim novaRubrica As String = Left(rubrica, 11) & ".10"

            sSQL = "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            ' Single quotes are doubled before the values go into the literal, so a quote inside a
            ' code cannot end the string early.
            sSQL &= "VALUES (2018, 'ATUALIZACAO RUBRICAS RECEITA .10','Atualizou Registo PK:" & pkReceita & " Rubrica:" & Replace(rubrica, "'", "''") & " » " & Replace(novaRubrica, "'", "''") & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

            ' The UPDATE targets one row by its key, after its log entry has been written.
            sSQL = "UPDATE D_ReceitasEstado SET Rubrica = '" & Replace(novaRubrica, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & pkReceita & ")"
            SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.333"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 4, 26, 9, 10, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
