' Stands in for the other product's DTO of a staff member's next career step; members its callers here use.
Namespace InovarServices.DALDTOsPESSOAL

    Public Class DTOPessoalProgressaoCarreira
        Public Property _FKPessoal As Integer
        Public Property _Nome As String
        Public Property _NumProcesso As Integer
        Public Property _IndiceAtual As Integer
        Public Property _NovoIndice As Integer
        Public Property _DataEscalaoAtual As String
        Public Property _NovaDataEscalao As String
        Public Property _VencimentoBaseAtual As Double
        Public Property _NovoVencimentoBase As Double
    End Class

End Namespace
