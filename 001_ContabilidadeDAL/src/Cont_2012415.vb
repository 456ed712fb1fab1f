''' <summary>
''' Update step 2012.415: ChildRun fills a column-name-to-SQL-type map and passes it, with the table
''' name R_ContasSNCAnosAntigos and an empty last argument, to the inherited CriaTabela. Run
''' forwards pkEscola to the inherited MotherRun, and ChildRun never reads pkEscola.
''' </summary>
Class Cont_2012415
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.415"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Keys are column names and values are SQL type text. Dictionary.Add throws on a duplicate
        ' key, so each column may appear only once.
        Dim ColunasAdd As New Dictionary(Of String, String)


        ColunasAdd.Add("FK_Escola", "INT")
        ColunasAdd.Add("FK_FolhaCofre", "INT")
        ColunasAdd.Add("ContaSNC", "VARCHAR(100)")

        CriaTabela("R_ContasSNCAnosAntigos", ColunasAdd, "")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.415"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 07, 19, 11, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
