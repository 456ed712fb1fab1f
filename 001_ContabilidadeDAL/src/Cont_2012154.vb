' Renames three 2016 ledger accounts in M_LancamentoPOC using an old-to-new map, with one UPDATE
' per entry, and stamps the modified fields. Matching is by exact equality, and no new code is
' also an old key, so the order in which the dictionary yields its keys does not change the
' result.
Imports MilaLia.Core

Friend Class Cont_2012154
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.154"
    End Function

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim contasUpadteHT As New Dictionary(Of String, String)
        contasUpadteHT.Add("6229819", "62298191")
        ' Two old codes merge into the same new account, 62298191.
        contasUpadteHT.Add("622981", "62298191")
        contasUpadteHT.Add("622982", "6229821")
        For Each contaUpadate As String In contasUpadteHT.Keys
            Dim novaConta As String
            novaConta = contasUpadteHT.Item(contaUpadate)
            Dim sql As String
            sql = "UPDATE M_LancamentoPOC SET ContaPOC = '" & novaConta & "', ModifiedOn = GETDATE(), ModifiedBy = 'Atualização 2012.154' " _
                  & "WHERE (ContaPOC = '" & contaUpadate & "')" _
                  & " AND (AnoEconomico = 2016)"
            MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
        Next
    End Sub

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 7, 28, 11, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
