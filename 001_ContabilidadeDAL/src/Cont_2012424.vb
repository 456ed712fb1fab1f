''' <summary>
''' Defines the D_PlanoAnalitico table by building a map from column name to SQL type and handing it
''' to the inherited CriaTabela. Run passes the school key to the inherited MotherRun, and Version
''' and CreatedOn identify this step to the update contract.
''' </summary>
Friend Class Cont_2012424
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.424"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Keys are column names and values are their SQL type text. Dictionary.Add throws on a
        ' repeated name, so each column may appear only once.
        Dim _ListColunas As New Dictionary(Of String, String)
        _ListColunas.Add("FK_Escola", "INT")
        _ListColunas.Add("AnoLetivo", "INT")
        _ListColunas.Add("Conta", "VARCHAR(50)")
        _ListColunas.Add("PrimeiroNivel", "VARCHAR(255)")
        _ListColunas.Add("SegundoNivel", "VARCHAR(255)")
        _ListColunas.Add("TerceiroNivel", "VARCHAR(255)")
        _ListColunas.Add("QuartoNivel", "VARCHAR(255)")
        _ListColunas.Add("QuintoNivel", "VARCHAR(255)")
        _ListColunas.Add("TipoEnsino", "VARCHAR(255)")
        _ListColunas.Add("Ativa", "BIT")
        _ListColunas.Add("Grau", "INT")
        _ListColunas.Add("CustoIndireto", "BIT")
        _ListColunas.Add("IdNivelEnsino", "INT")
        _ListColunas.Add("FkEscolaAgrupamento", "INT")
        _ListColunas.Add("TipoCusto", "INT")
        _ListColunas.Add("ContaRefletida", "VARCHAR(25)")
        CriaTabela("D_PlanoAnalitico", _ListColunas, "")

    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.424"
    End Function

    ''' <summary>
    ''' Fixed timestamp reported through IUpdateBD.CreatedOn.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 9, 11, 17, 5, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
