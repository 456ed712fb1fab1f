' Stands in for ContasServiceNew, the chart-of-accounts service its callers use and no first-commit file declares.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Public Class ContasServiceNew

        ''' <summary>
        ''' Para cada código de linha da demonstração de resultados (rubricas BLC/DR das contas, começadas por "DR"),
        ''' as contas do plano do ano (escola 1) que o têm.
        ''' </summary>
        Public Function GetDicCodigoDR_Contas(AnoEconomico As Integer) As Dictionary(Of String, List(Of String))
            Return GetDicCodigoRubrica_Contas(AnoEconomico, "DR")
        End Function

        ''' <summary>
        ''' Para cada código de linha do balanço (rubricas BLC/DR das contas, começadas por "B"),
        ''' as contas do plano do ano (escola 1) que o têm.
        ''' </summary>
        Public Function GetDicCodigoB_Contas(AnoEconomico As Integer) As Dictionary(Of String, List(Of String))
            Return GetDicCodigoRubrica_Contas(AnoEconomico, "B")
        End Function

        Private Function GetDicCodigoRubrica_Contas(AnoEconomico As Integer, Prefixo As String) As Dictionary(Of String, List(Of String))
            Dim Dic As New Dictionary(Of String, List(Of String))
            Dim Contas As Dictionary(Of String, DTOContas) = New ContasService().GetContasEscola(1, AnoEconomico)
            For Each C As DTOContas In Contas.Values
                For Each Rubrica As String In {C._RubricaBCL1, C._RubricaBCL2}
                    Dim Codigo As String = If(Rubrica, "").Trim
                    If Not Codigo.StartsWith(Prefixo, StringComparison.OrdinalIgnoreCase) Then Continue For
                    If Not Dic.ContainsKey(Codigo) Then Dic.Add(Codigo, New List(Of String))
                    If Not Dic(Codigo).Contains(C._CodigoConta) Then Dic(Codigo).Add(C._CodigoConta)
                Next
            Next
            Return Dic
        End Function

    End Class
End Namespace
