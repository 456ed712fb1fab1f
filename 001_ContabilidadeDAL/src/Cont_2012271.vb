' Database update step that creates the D_ProcessamentoIncompleto table and then rewrites two
' ContaPOC codes on M_LancamentoPOC entries of one AnoEconomico. ChildRun holds the work, Run
' (required by IUpdateBD) hands control to the inherited MotherRun, and Version and CreatedOn
' identify the step.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Class Cont_2012271 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.271"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Despite its name, this dictionary describes the columns of D_ProcessamentoIncompleto,
        ' mapping each column name to its SQL type and nullability; CriaTabela also gets
        ' PK_ProcessamentoIncompleto as the key column.
        Dim M_LancamentoPOC As New Dictionary(Of String, String)
        M_LancamentoPOC("FK_Escola") = "INT NULL"
        M_LancamentoPOC("AnoEconomico") = "INT NULL"
        M_LancamentoPOC("TipoRegisto") = "VARCHAR(100) NULL" 'IMPORTAÇÃO, DELEÇÃO, ALTERAÇÃO
        M_LancamentoPOC("FK_OrigemRegisto") = "INT NULL" 'PK DO REGISTO NA DIFERENTE TABELA
        M_LancamentoPOC("Descricao") = "VARCHAR(255) NULL" 'DESCRIÇÃO DO REGISTO
        CriaTabela("D_ProcessamentoIncompleto", M_LancamentoPOC, "PK_ProcessamentoIncompleto")


        Dim strSQL As String
        ' Both UPDATE statements are joined into one semicolon-separated batch and sent in a
        ' single SQL.X call; ModifiedBy receives _LogVersao so the touched rows can be traced to
        ' this step.
        strSQL = "update M_LancamentoPOC set ContaPOC = '25111071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '2511071071') and (AnoEconomico = 2017); "
        strSQL = strSQL & "update M_LancamentoPOC set ContaPOC = '25111072072', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' where (ContaPOC = '2511072991') and (AnoEconomico = 2017); "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
    End Sub


    Public Overrides Function Version() As String
        Return "2012.271"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 8, 31, 1, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
