' Adds eight VARCHAR columns whose names end in ExtraOrcamental to m_encargo through CriaCampo. It
' then creates revenue rubric 15.01.01.02.11 for source 311017 and updates the
' D_RubricasOrcamentais rows found by year, column and description. The
' CriaNovaRubricaReceitaEstado call comes before the UPDATE that searches for its description. Run
' forwards pkEscola to the base MotherRun, and ChildRun does not read it.
Imports MilaLia.Core

Class Cont_2012546
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.546"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        'adicionar campos para reposicao de saldos
        Me.CriaCampo("ClassifGuiaExtraOrcamental", "m_encargo", "VARCHAR (50) NULL", "''")
        ' Every column added here is nullable with the empty-string literal '' as its default.
        Me.CriaCampo("FFEntidadeExtraOrcamental", "m_encargo", "VARCHAR(10) NULL", "''")
        Me.CriaCampo("NomeEntidadeExtraOrcamental", "m_encargo", "VARCHAR(150) NULL", "''")
        Me.CriaCampo("NIFEntidadeExtraOrcamental", "m_encargo", "VARCHAR(50) NULL", "''")
        Me.CriaCampo("MoradaEntidadeExtraOrcamental", "m_encargo", "VARCHAR(250) NULL", "''")
        Me.CriaCampo("MotivoEntidadeExtraOrcamental", "m_encargo", "VARCHAR(250) NULL", "''")
        Me.CriaCampo("NumAutorizacaoGuiaExtraOrcamental", "m_encargo", "VARCHAR(100) NULL", "''")
        Me.CriaCampo("TipoGuiaExtraOrcamental", "m_encargo", "VARCHAR(50) NULL", "''")


        'Criar uma nova rubrica de receita com o código 15.01.01.02.11	Guias de Reposição
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017",
                                                              6,
                                                              "15.01.01.02.11",
                                                              "Guias de Reposição",
                                                              "Guias de Reposição",
                                                              2023,
                                                              _LogVersao)

        'para ficar com estas rubricas visiveis o c6 tem que ter o codigo interno=2
        Dim str As String = "UPDATE D_RubricasOrcamentais SET CodigoInternoCol6 = 2, Ativo = 1 " +
                     "WHERE (AnoEconomico = 2023) AND (Coluna = 6) AND (Descricao = 'Guias de Reposição') "
        ' The WHERE matches on the description text, so it has to stay identical to the "Guias de
        ' Reposição" passed to CriaNovaRubricaReceitaEstado, which also receives 6 as its second
        ' argument. The UPDATE sets every row for that year, column 6 and description, not only
        ' the one just created, and repeating it leaves the same values.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)


    End Sub

    Public Overrides Function Version() As String
        Return "2012.546"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 9, 19, 10, 0)
        End Get
    End Property
    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
