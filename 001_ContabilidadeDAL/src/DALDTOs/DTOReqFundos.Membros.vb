' Stands in for the DTORequisicaoFundosRubrica and DTORequisicaoFundosGuia members their callers use.
Namespace DALDTOs
Partial Public Class DTORequisicaoFundosRubrica

    Public ReadOnly Property PK_RequisicaoFundos_Rubrica As Integer
        Get
            Return PK_RequisicaoFundosRubrica
        End Get
    End Property

    Public Property Numero_Rubrica As Integer
    Public Property PK_Rubrica As Integer
    Public Property PK_RubricaCurrent As Integer
    Public Property Sigla_Rubrica As String
    Public Property Valor_Total As Double
End Class

Partial Public Class DTORequisicaoFundosGuia

    ''' <summary>
    ''' The guia's funding source, under the names the callers read it by.
    ''' </summary>
    Public ReadOnly Property NomeFF As String
        Get
            Return Nome_FF
        End Get
    End Property

    Public ReadOnly Property Nome_FF_RPS As String
        Get
            Return Nome_FF
        End Get
    End Property

    ''' <summary>
    ''' Finds, in the export's list, the rubric of this guia's funding source for each kind of guia.
    ''' </summary>
    Public Function RubricaRNAP(r As DTOGuias.RubRPExportacao) As Boolean
        Return r.FF = Nome_FF AndAlso r.TipoGuia = DTOGuias.Tipo.RNAP
    End Function

    Public Function RubricaRNAPNC(r As DTOGuias.RubRPExportacao) As Boolean
        Return r.FF = Nome_FF AndAlso r.TipoGuia = DTOGuias.Tipo.RNAPNC
    End Function

    Public Function RubricaRAPNC(r As DTOGuias.RubRPExportacao) As Boolean
        Return r.FF = Nome_FF AndAlso r.TipoGuia = DTOGuias.Tipo.RAP
    End Function
End Class
End Namespace
