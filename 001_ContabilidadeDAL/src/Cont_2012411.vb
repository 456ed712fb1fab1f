' Creates the D_LicencaWeb table with FK_Escola, Licenca and Versao columns. It builds a
' name-to-type map and passes it to the shared AtualizacaoHelper.CriaTabela.
Imports MilaLia.Core

Friend Class Cont_2012411
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.411"

    Public Overrides Sub ChildRUN(pkEscola As Integer)
        Dim _props As New Dictionary(Of String, String)

        ' Add throws on a repeated column name. The types carry no NULL clause, so nullability is
        ' left to CriaTabela or the database.
        _props.Add("FK_Escola", "INT")
        _props.Add("Licenca", "TEXT")
        _props.Add("Versao", "VARCHAR(50)")

        AtualizacaoHelper.CriaTabela("D_LicencaWeb", _props, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.411"
    End Function

    ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 6, 28, 15, 40, 0)
        End Get
    End Property

    Public Overloads Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
