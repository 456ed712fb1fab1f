' Adds a backup column and a split column to M_EncargoIRSTipoB, then moves each retention amount
' from ValorRetencao into ValorRetencaoDiv. The move covers only rows of year 2018, school 1 and
' income type AT. ChildRun holds the work and Run forwards the school key to the inherited
' MotherRun. The column checks stop a repeated run before any data changes. The full-table backup
' is taken before both moves, which handle FK_Encargo links and FK_EncargoASE links separately.
Imports MilaLia.Core
Imports MilaLia.Core.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions

Friend Class Cont_2012329
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Tag stamped into ModifiedBy on every row this step changes; it ends in the same number
    ''' Version returns.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.329"

    ''' <summary>
    '''  DEFINIMOS AS ATUALIZACOES QUE TRATAMOS NESTE PROGRAMA - APENAS PODE SER CHAMADO UM DESTES COMANDOS
    ''' </summary>
    ''' <param name="pkEscola"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'BACKUP ANTES DE ALTERAR

        'VERIFICAR SE JA EXISTE O NOME DA COLUNA
        If VerificaExisteCampoTabela("M_EncargoIRSTipoB", "ValorRetencaoDiv") Then
            ' Either column already present means the step has run before; exiting here keeps a
            ' second run from overwriting the backup with already-zeroed amounts.
            Exit Sub
        End If

        'VERIFICAR SE JA EXISTE O NOME DA COLUNA
        If VerificaExisteCampoTabela("M_EncargoIRSTipoB", "ValorRetencao_bak") Then
            Exit Sub
        End If

        ' Both columns are created as FLOAT, with "0" passed as the last argument to CriaCampo.
        CriaCampo("ValorRetencao_bak", "M_EncargoIRSTipoB", "FLOAT", "0")
        CriaCampo("ValorRetencaoDiv", "M_EncargoIRSTipoB", "FLOAT", "0")

        ' The backup has no WHERE clause, so every row keeps its original ValorRetencao, not only
        ' the 2018 rows moved below.
        Dim sSQLBackup As String = "UPDATE M_EncargoIRSTipoB SET ValorRetencao_bak=ValorRetencao,ModifiedOn=GETDATE(),ModifiedBy='{0}'"


        sSQLBackup = sSQLBackup.FormatWith(_LogVersao)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQLBackup, SQL.EmptyParam)

        'DIVIDE OS QUE TEM FK_Encargo
        Dim sSQL1 As String = "UPDATE M_EncargoIRSTipoB SET M_EncargoIRSTipoB.ValorRetencaoDiv=M_EncargoIRSTipoB.ValorRetencao,M_EncargoIRSTipoB.ValorRetencao=0,M_EncargoIRSTipoB.ModifiedOn=GETDATE(),ModifiedBy='{0}' "
        ' In a SQL Server UPDATE every SET expression reads the row as it was before the
        ' statement, so ValorRetencaoDiv receives the old amount although ValorRetencao is zeroed
        ' in the same SET; 50 becomes Div 50 and ValorRetencao 0, with _bak still 50.
        sSQL1 += "FROM M_Encargo INNER JOIN M_EncargoIRSTipoB ON M_EncargoIRSTipoB.FK_Encargo=M_Encargo.PK_Encargo "
        ' Requiring FK_EncargoASE to be null or 0 here, and FK_Encargo to be null or 0 in the
        ' second statement, keeps the two sets of rows apart, so no row is moved twice.
        sSQL1 += "WHERE M_EncargoIRSTipoB.FK_Encargo > 0 AND ISNULL(M_EncargoIRSTipoB.FK_EncargoASE, 0) = 0 "
        sSQL1 += "AND M_Encargo.AnoEconomico=2018 AND M_Encargo.FK_Escola=1 AND ISNULL(M_EncargoIRSTipoB.TipoRendimento,'')='AT'"

        sSQL1 = sSQL1.FormatWith(_LogVersao)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL1, SQL.EmptyParam)

        'DIVIDE OS QUE TEM FK_EncargoSASE
        Dim sSQL2 As String = "UPDATE M_EncargoIRSTipoB SET M_EncargoIRSTipoB.ValorRetencaoDiv=M_EncargoIRSTipoB.ValorRetencao,M_EncargoIRSTipoB.ValorRetencao=0,M_EncargoIRSTipoB.ModifiedOn=GETDATE(),ModifiedBy='{0}' "
        ' Here the link goes through M_Encargo.FK_EncargoSASE rather than through M_Encargo's
        ' primary key.
        sSQL2 += "FROM M_Encargo INNER JOIN M_EncargoIRSTipoB ON M_EncargoIRSTipoB.FK_EncargoASE=M_Encargo.FK_EncargoSASE "
        sSQL2 += "WHERE M_EncargoIRSTipoB.FK_EncargoASE > 0 AND ISNULL(M_EncargoIRSTipoB.FK_Encargo, 0) = 0 "
        sSQL2 += "AND M_Encargo.AnoEconomico=2018 AND M_Encargo.FK_Escola=1 AND ISNULL(M_EncargoIRSTipoB.TipoRendimento,'')='AT'"

        sSQL2 = sSQL2.FormatWith(_LogVersao)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL2, SQL.EmptyParam)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.329"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 4, 11, 14, 5, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' ChildRun is the overridden hook holding this step's work; Run only hands the school key
        ' to the inherited MotherRun.
        MotherRun(pkEscola)
    End Sub

End Class
