' Corrects one account code in the 2020 chart of accounts, then creates M_ReqFundosCentroCustos.
' Going by its columns, the new table ties a funds requisition to a cost centre with a percentage
' and an assigned value.
Imports MilaLia.Core

Friend Class Cont_2012463
    Inherits AtualizacaoHelper
    Implements IUpdateBD

#Region "Constantes"

    Private _LogVersao As String = "Atualizacao 2012.463"
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Only rows with a non-zero AlteracaoEscola change: a NULL there makes the comparison
        ' unknown, so those rows stay as they are. Rows already holding '500221103' no longer
        ' match, so a rerun does nothing.
        Dim query As String = "UPDATE D_ContasPOC SET CodigoConta = '500221103', ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE (CodigoConta = '5002211103') AND (AlteracaoEscola <> 0) AND (AnoCivil = 2020) "
        SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)


        Dim dic As New Dictionary(Of String, String)

        dic.Add("FK_RequisicaoFundos", "INT")
        dic.Add("FK_CentroCustos", "INT")
        dic.Add("Percentagem", "FLOAT")
        dic.Add("ValorAtribuido", "FLOAT")

        CriaTabela("M_ReqFundosCentroCustos", dic)

    End Sub

#Region "IUpdateBD"

    Public Overrides Function Version() As String
        Return "2012.463"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2020, 9, 11, 15, 50, 0)
        End Get
    End Property

#Region "RUN"

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        Me.MotherRun(pkEscola)

    End Sub

#End Region

#End Region

End Class
