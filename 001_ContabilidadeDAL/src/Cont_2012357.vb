' Creates a contract document table on the Imagens connection rather than Contabilidade. It uses
' UtilService.CriaTabelaCnn, which takes the connection as an argument. Each row ties a stored
' file to a contract through Fk_Contrato.
Imports ContabilidadeDAL.DAL

Class Cont_2012357
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.357"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim Campos As New Dictionary(Of String, String)

        Campos.Add("Fk_Contrato", "INT")
        ' IMAGE holds the file's raw bytes; NomeFicheiro keeps its name alongside.
        Campos.Add("Documento", "IMAGE")
        Campos.Add("NomeFicheiro", "VARCHAR(255)")
        Campos.Add("Descricao", "VARCHAR(255)")

        UtilService.CriaTabelaCnn("CybeLio_DocContratos", Campos, SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, "")


    End Sub

    Public Overrides Function Version() As String
        Return "2012.357"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 10, 1, 17, 15, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
