' Stands in for the DTOCC67 members its callers use.
Imports ContabilidadeDAL.DALContab

Namespace DALDTOs
Partial Public Class DTOCC67

    ''' <summary>
    ''' The revenue classification of the column line, under the name the callers read it by.
    ''' </summary>
    Public ReadOnly Property _Rubrica As String
        Get
            Return Classificacao_Economica
        End Get
    End Property

    Private __FF As String

    ''' <summary>
    ''' The funding-source number of the line's state revenue (D_ReceitasEstado.FK_FonteFinanciamento,
    ''' the join CC67Service.GetColuna5 filters on); read once, "" when the line has no revenue.
    ''' </summary>
    Public ReadOnly Property _FF As String
        Get
            If __FF Is Nothing Then
                __FF = ""
                If FK_ReceitaEstado <> 0 Then
                    Dim re As New D_ReceitasEstado(FK_ReceitaEstado)
                    If re.FK_FonteFinanciamento <> 0 Then __FF = New D_FonteFinanciamento(re.FK_FonteFinanciamento).NumFonteFinanciamento
                End If
            End If
            Return __FF
        End Get
    End Property
End Class
End Namespace
