Imports System.Data.SqlClient
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012235
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.235"
#Region "IUpdateBD"

    ''' <summary>
    ''' pkEscola is not read; the rename applies to every matching account row.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String
        'descrição da conta 6481: Ferias N Gozadas
        'descrição da conta 6482: Compensação por Caducidade
        strSql = "UPDATE D_ContasPOC SET Descricao = 'Férias N Gozadas', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '6481'); "
        strSql &= "UPDATE D_ContasPOC SET Descricao = 'Compensação por Caducidade', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta = '6482'); "
        ' Both UPDATE statements form one semicolon-separated batch sent in a single X call. With
        ' no Ativa or Deleted filter, every row coded 6481 or 6482 is renamed, and rerunning
        ' writes the same descriptions again.
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.235"
    End Function

    ''' <summary>
    ''' Fixed timestamp reported through IUpdateBD.CreatedOn.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 24, 12, 0, 0)
        End Get
    End Property
    ''' <summary>
    ''' Only forwards to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region

End Class
