' Builds one school's movements export by fetching its export rows and wrapping them with the
' export date, version name, school code, year and period.
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels

Namespace DAL
Partial Public Class ExpMovimentos

    Private _DcCodEscolaPerc As New Dictionary(Of Integer, List(Of Tuple(Of String, Double, String)))
    Private _LValoresImputacaoAnalitica As New List(Of DTOOrigemCusto)
    Private _DictFFAtivClassif As New Dictionary(Of Integer, Tuple(Of String, String, String))
    Private _DictFFAtivClassifAse As New Dictionary(Of Integer, Tuple(Of String, String, String))
    Private _DTNumeroCabimentoRelNec As New DataTable

    Public Function Get_ExpMovimentos(IDEscola As Integer, DiaExportacao As Date, NomeVersao As String, CodigoEscola As Integer, Ano As Integer, Mes As Integer, Periodo As Integer, AnoLetivo As String) As EXP_POCE.JS_Movimento

        ' Rows are selected by school ID, school year, year and month; Mes only filters here,
        ' while Periodo goes into the result.
        Dim LPExp As List(Of EXP_POCE.PExp) = Get_PExp(IDEscola, AnoLetivo, Ano, Mes)

        ' The time of day is dropped before the date is formatted.
        Dim Export As New EXP_POCE.JS_Movimento(UtilService.ToDDMMYYYY_ComTracos(DiaExportacao.Date), NomeVersao, CodigoEscola, Ano, Periodo, LPExp)

        Return Export

    End Function

End Class
End Namespace
