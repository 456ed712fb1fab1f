' Stands in for the missing ExpFundosDisponiveis: the IGEFE file of available funds (AgregadorExportacaoIgefe).
Namespace DAL
    Public Class ExpFundosDisponiveis

        ''' <summary>
        ''' Fundos disponíveis do ano (POCEFundosDisponiveisService.GetByAnoLetivo, os gravados ou calculados quando não há) com o cabeçalho
        ''' dos outros ficheiros IGEFE (dt_ext, sw_ver, uo, ano, periodo).
        ''' </summary>
        Public Function CarregaDados(dt_ext As String, sw_ver As String, uo As String, IDEscola As Integer, ano As Integer, periodo As Integer, TemProgramaASE As Boolean) As JS_FundosDisponiveis
            Dim res As New JS_FundosDisponiveis(dt_ext, sw_ver, uo, ano, periodo)
            res.fundos = POCEFundosDisponiveisService.GetByAnoLetivo(IDEscola, ano, False, TemProgramaASE)
            Return res
        End Function

        ''' <summary>
        ''' O ficheiro: o cabeçalho e as linhas dos fundos disponíveis (tipo, fonte de financiamento, valor de cada mês e total).
        ''' </summary>
        Public Class JS_FundosDisponiveis
            Public Property dt_ext As String
            Public Property sw_ver As String
            Public Property uo As String
            Public Property ano As Integer
            Public Property periodo As Integer
            Public Property fundos As List(Of DALDTOs.DtoFundoDisponivel) = New List(Of DALDTOs.DtoFundoDisponivel)

            Public Sub New(dt_ext As String, sw_ver As String, uo As String, ano As Integer, periodo As Integer)
                Me.dt_ext = dt_ext
                Me.sw_ver = sw_ver
                Me.uo = uo
                Me.ano = ano
                Me.periodo = periodo
            End Sub
        End Class

    End Class
End Namespace
