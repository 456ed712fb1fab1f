Imports InovarDAL
Friend Class Cont_2012635
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.635"
    ''' <summary>
    ''' Adds the procurement type with internal code 12 only once, at Ordem 4, and moves code 11 to
    ''' Ordem 3.
    ''' </summary>
    Overrides Sub ChildRun(pkEscola As Integer)

        Dim AlteraTexto As String ' Texto a inserir

        ' Define o texto que deve ser inserido ou atualizado
        AlteraTexto = "Ajuste Direto Regime Geral nos termos do art.º 2.º e 8.º da Lei 30/2021, de 21 de maio com as respetivas alterações"
        ' Query para verificar se o texto já existe
        Dim q As String = "SELECT TOP 1 PK_TipoRelacaoNecessidades FROM D_TipoRelacaoNecessidades WHERE DescricaoTipo = @desc AND CodigoInterno = 12"
        ' Both the exact text and code 12 must match. A code 12 row with different wording does
        ' not stop the insert.
        Dim d As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("@desc", AlteraTexto))

        ' Caso o texto já exista, não é necessário proceder com nenhuma ação
        If d.Rows.Count > 0 Then
            Exit Sub
        End If

        ' Caso contrário, insere um novo registo
        q = "INSERT INTO D_TipoRelacaoNecessidades (CodigoInterno, DescricaoTipo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, Ordem) " _
            & "VALUES (12, @desc, GETDATE(), @ut, GETDATE(), @ut, 4)"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("desc", AlteraTexto), MilaLia.Core.SQL.Parameter("ut", _LogVersao))


        ' Reached only after inserting code 12. If that type already existed, the order of code 11
        ' is left as it was.
        q = "UPDATE D_TipoRelacaoNecessidades SET Ordem=3, ModifiedOn=GETDATE(), ModifiedBy= @ut WHERE CodigoInterno=11"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    Public Overrides Function Version() As String
        Return "2012.635"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 5, 19, 17, 3, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
