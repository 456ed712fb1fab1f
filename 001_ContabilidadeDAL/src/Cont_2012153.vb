''' <summary>
''' Creates six tables through the inherited CriaTabela, each defined by a name-to-type dictionary
''' in which Add throws on a repeated column name. D_POCEAquisicaoBens and D_POCEAbateBens hold
''' year, month and school. D_POCEAquisicaoBensValores and D_POCEAbateBensValores carry a link field
''' named after their header table, plus inventory, value and account fields.
''' D_POCEAbateBensDisciplinas and D_POCEAbateBensTurmas each link to both a D_POCEAbateBens row and
''' a value row. CriaCampo then adds INT columns Fk_AquisicaoBens and Fk_AbateBens to
''' M_LancamentoPOC, named like those link fields. Run forwards to MotherRun.
''' </summary>
Friend Class Cont_2012153
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.153"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim listaCampos As New Dictionary(Of String, String)
        listaCampos.Add("Ano", "INT")
        listaCampos.Add("Mes", "INT")
        listaCampos.Add("FK_Escola", "INT")
        CriaTabela("D_POCEAquisicaoBens", listaCampos, "")

        Dim listaCampos2 As New Dictionary(Of String, String)
        listaCampos2.Add("Fk_AquisicaoBens", "INT")
        listaCampos2.Add("FkInventario", "INT")
        listaCampos2.Add("NumInventario", "INT")
        listaCampos2.Add("ClPatrimonial", "VARCHAR(255)")
        listaCampos2.Add("Valor", "FLOAT")
        listaCampos2.Add("DescricaoAquisicao", "VARCHAR(255)")
        listaCampos2.Add("CodAquisicao", "VARCHAR(5)")
        listaCampos2.Add("ContaProveito", "VARCHAR(50)")
        CriaTabela("D_POCEAquisicaoBensValores", listaCampos2, "")

        Dim listaCampos3 As New Dictionary(Of String, String)
        listaCampos3.Add("Ano", "INT")
        listaCampos3.Add("Mes", "INT")
        listaCampos3.Add("FK_Escola", "INT")
        CriaTabela("D_POCEAbateBens", listaCampos3, "")

        Dim listaCampos4 As New Dictionary(Of String, String)
        listaCampos4.Add("Fk_AbateBens", "INT")
        listaCampos4.Add("ClPatrimonial", "VARCHAR(100)")
        listaCampos4.Add("ValorAq", "FLOAT")
        listaCampos4.Add("ContaAmort", "VARCHAR(100)")
        listaCampos4.Add("ValorLiquido", "FLOAT")
        listaCampos4.Add("Classe6", "VARCHAR(50)")
        listaCampos4.Add("CentroCustos", "VARCHAR(100)")
        listaCampos4.Add("NumAlunos", "INT")
        listaCampos4.Add("FkInventario", "INT")
        listaCampos4.Add("NumInventario", "INT")
        listaCampos4.Add("Percentagem", "FLOAT")
        listaCampos4.Add("CodAbate", "VARCHAR(5)")
        listaCampos4.Add("DescricaoCodAbate", "VARCHAR(255)")
        listaCampos4.Add("AmortAnoAnterior", "FLOAT")
        listaCampos4.Add("AmortMesAnterior", "FLOAT")
        listaCampos4.Add("CodNivel1", "VARCHAR(20)")
        listaCampos4.Add("CodNivel2", "VARCHAR(20)")
        listaCampos4.Add("CodNivel3", "VARCHAR(20)")
        listaCampos4.Add("CodNivel4", "VARCHAR(20)")
        listaCampos4.Add("CodNivel5", "VARCHAR(20)")
        listaCampos4.Add("ContaRefletida", "VARCHAR(20)")
        listaCampos4.Add("Nivel1", "VARCHAR(150)")
        listaCampos4.Add("Nivel2", "VARCHAR(150)")
        listaCampos4.Add("Nivel3", "VARCHAR(150)")
        listaCampos4.Add("Nivel4", "VARCHAR(150)")
        listaCampos4.Add("Nivel5", "VARCHAR(150)")
        listaCampos4.Add("IdEscola", "INT")
        listaCampos4.Add("TipoCusto", "VARCHAR(15)")
        listaCampos4.Add("TipoEnsino", "VARCHAR(150)")
        listaCampos4.Add("CodigoEscola", "VARCHAR(15)")
        listaCampos4.Add("NivelEnsino", "INT")
        CriaTabela("D_POCEAbateBensValores", listaCampos4, "")

        Dim listaCampos5 As New Dictionary(Of String, String)
        listaCampos5.Add("FK_AbateBens", "INT")
        listaCampos5.Add("FK_POCEAbateBensValores", "INT")
        listaCampos5.Add("IdDisciplina", "INT")
        listaCampos5.Add("Disciplina", "VARCHAR(255)")
        listaCampos5.Add("IdEscola", "INT")
        CriaTabela("D_POCEAbateBensDisciplinas", listaCampos5, "")

        Dim listaCampos6 As New Dictionary(Of String, String)
        listaCampos6.Add("FK_POCEAbateBens", "INT")
        listaCampos6.Add("FK_POCEAbateBensValores", "INT")
        listaCampos6.Add("IdTurma", "INT")
        listaCampos6.Add("IdEscola", "INT")
        listaCampos6.Add("Turma", "VARCHAR(255)")
        listaCampos6.Add("IdAnoEscolar", "INT")
        CriaTabela("D_POCEAbateBensTurmas", listaCampos6, "")

        CriaCampo("Fk_AquisicaoBens", "M_LancamentoPOC", "INT", Nothing)
        CriaCampo("Fk_AbateBens", "M_LancamentoPOC", "INT", Nothing)

    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 7, 26, 17, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
