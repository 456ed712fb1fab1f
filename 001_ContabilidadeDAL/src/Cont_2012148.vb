''' <summary>
''' Creates table D_POCEASESetorEscola through the inherited CriaTabela, with its columns given as a
''' name-to-type dictionary: two INT link fields, an INT school code, and VARCHAR school POC code
''' and name. Dictionary.Add throws on a repeated name, so each column appears once. Run forwards to
''' MotherRun.
''' </summary>
Friend Class Cont_2012148
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.148"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim listaCampos As New Dictionary(Of String, String)
        listaCampos.Add("FK_PoceAseSetor", "INT")
        listaCampos.Add("FK_EscolaAgrupamento", "INT")
        listaCampos.Add("CodigoEscola", "INT")
        listaCampos.Add("CodigoPOCEscola", "VARCHAR(50)")
        listaCampos.Add("NomeEscola", "VARCHAR(100)")
        CriaTabela("D_POCEASESetorEscola", listaCampos, "")
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 6, 16, 11, 25, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
