''' <summary>
''' ChildRun adds two columns through CriaCampo. The first is an INT Fk_Setor on M_Contrato, passed
''' Nothing as last argument. The second is a VARCHAR(50) TipoEncerrAbertura on M_LancamentoPOC,
''' passed the quoted SQL literal '' instead.
''' </summary>
Class Cont_2012362
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.362"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("Fk_Setor", "M_Contrato", "INT", Nothing)

        CriaCampo("TipoEncerrAbertura", "M_LancamentoPOC", "VARCHAR(50)", "''")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.362"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 11, 15, 9, 15, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
