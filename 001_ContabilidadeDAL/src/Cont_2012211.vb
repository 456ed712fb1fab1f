' Widens Justificacao in E_PropOrcamentoValores to VARCHAR(1000) through the inherited
' AlterarTamanhoCampoNaTabela.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012211
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.211"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        'fevereiro 2017
        AlterarTamanhoCampoNaTabela("E_PropOrcamentoValores", "Justificacao", "VARCHAR(1000)")
    End Sub


    Public Overrides Function Version() As String
        Return "2012.211"
    End Function

    Public ReadOnly Property CreatedOn() As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 16, 11, 10, 0)
        End Get
    End Property

    ''' <summary>
    ''' Interface entry point; passes the school key to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
