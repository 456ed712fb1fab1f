' Calls the inherited UpdateContasPOC_Ativo_NAtivo for account 022127110841 with 1 as its second
' argument, _LogVersao for tracing and 0 as its last; nothing else runs, and Run hands off to the
' inherited MotherRun.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Class Cont_2012277 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.277"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        UpdateContasPOC_Ativo_NAtivo("022127110841", 1, _LogVersao, 0)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.277"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 10, 2, 17, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
