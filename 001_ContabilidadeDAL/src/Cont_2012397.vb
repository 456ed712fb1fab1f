' Re-codes the leading part of ContaPOC on M_LancamentoPOC entries of type FOLHASV for one fiscal
' year. It works through eight old-to-new prefix pairs and runs a separate UPDATE for each pair.
' Every updated row is stamped with GETDATE() and the update label.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core

Friend Class Cont_2012397 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.397"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strQuery As String = ""

        Dim TabReplaces As New List(Of Tuple(Of String, String))

        ' Pairs run in list order. The first four pairs must run before the last four, which
        ' produce those same codes and would otherwise be re-coded again.
        TabReplaces.Add(Tuple.Create("632114111#", "632111121#"))
        TabReplaces.Add(Tuple.Create("632114113#", "632111123#"))
        TabReplaces.Add(Tuple.Create("632114211#", "632111221#"))
        TabReplaces.Add(Tuple.Create("632114213#", "632111223#"))
        TabReplaces.Add(Tuple.Create("63211911#", "632114111#"))
        TabReplaces.Add(Tuple.Create("63211913#", "632114113#"))
        TabReplaces.Add(Tuple.Create("63211921#", "632114211#"))
        TabReplaces.Add(Tuple.Create("63211923#", "632114213#"))

        For Each RepTup In TabReplaces
            Dim de As String = RepTup.Item1
            Dim para As String = RepTup.Item2

            ' LIKE 'de%' only selects rows whose account starts with the old prefix, but REPLACE
            ' rewrites every occurrence of that prefix in the value. Because the pattern ends in
            ' '#', 63211911# matches '63211911#05' and turns it into '632114111#05', but does not
            ' match '632119110#05'.
            strQuery = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '" & de & "', '" & para & "'), ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
                       "WHERE (AnoEconomico = 2019) AND (CodigoTipoLancamento = 'FOLHASV') AND (ContaPOC LIKE '" & de & "%')"

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.EmptyParam)
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.397"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #4/4/2019 4:00 PM#
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
