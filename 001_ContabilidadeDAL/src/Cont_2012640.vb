' Updates the 2025 block of classification 02.02.20D with subgroup D0, passing 'G' to the shared
' block routine. It does this for both the '00' and '09' entries, and the two calls differ only in
' that code part.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core

Class Cont_2012640
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.640"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20D", "02.02.20D", "D0", "00", 2025, _LogVersao, "G")
        ActualizacoesFuncoes.UpdateBlocoTabelaClassificacaoEconomica("02", "02", "20D", "02.02.20D", "D0", "09", 2025, _LogVersao, "G")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.640"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 9, 11, 17, 56, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
