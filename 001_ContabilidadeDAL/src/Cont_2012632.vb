Imports InovarDAL
Friend Class Cont_2012632
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.632"
    ''' <summary>
    ''' Adds the procurement type with internal code 11 only once. On a rerun the lookup finds the
    ''' same description and nothing is inserted.
    ''' </summary>
    Overrides Sub ChildRun(pkEscola As Integer)

        Dim AlteraTexto As String ' Texto a inserir

        ' Define o texto que deve ser inserido ou atualizado
        AlteraTexto = "Consulta prévia simplificada, nos termos do disposto na alínea b) do artigo 2.º e artigo 9.º e seguintes da Lei n.º 30/2021, de 21 de maio, " _
                    & "na sua redação atual, conjugado com a parte II do Código dos Contratos Públicos(CCP), com as necessárias adaptações"
        ' Query para verificar se o texto já existe
        Dim q As String = "SELECT TOP 1 PK_TipoRelacaoNecessidades FROM D_TipoRelacaoNecessidades WHERE DescricaoTipo = @desc AND CodigoInterno = 11"
        ' The check requires both the exact text and code 11. A row with code 11 but different
        ' wording does not prevent another insert.
        Dim d As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("@desc", AlteraTexto))

        ' Caso o texto já exista, não é necessário proceder com nenhuma ação
        If d.Rows.Count > 0 Then
            Exit Sub
        End If

        ' Caso contrário, insere um novo registo
        q = "INSERT INTO D_TipoRelacaoNecessidades (CodigoInterno, DescricaoTipo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, Ordem) " _
            & "VALUES (11, @desc, GETDATE(), @ut, GETDATE(), @ut, 11)"
        ' Ordem starts at 11 here. Update 2012.635 sets it to 3 only when it inserts code 12.
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("desc", AlteraTexto), MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    Public Overrides Function Version() As String
        Return "2012.632"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 4, 16, 9, 35, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
