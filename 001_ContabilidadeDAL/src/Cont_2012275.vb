' Adds the BIT column ProgrmAproximar to D_Folio through the inherited CriaCampo, passing 0 as its
' last argument; no data is changed, and Run hands off to the inherited MotherRun.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Class Cont_2012275 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.275"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("ProgrmAproximar", "D_Folio", "BIT", "0")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.275"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 9, 8, 14, 25, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
