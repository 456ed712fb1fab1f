' Adds a BIT column LiqSimplificada to M_ReceitasNaoCobradas through the inherited CriaCampo. It
' passes Nothing as the last argument, where other steps pass a default value such as "0" or "''".
Imports System.Data.SqlClient

Friend Class Cont_2012431
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.431"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        CriaCampo("LiqSimplificada", "M_ReceitasNaoCobradas", "BIT", Nothing)
    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.431"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 10, 24, 17, 45, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
