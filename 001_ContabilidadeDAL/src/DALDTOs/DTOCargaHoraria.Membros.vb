' Stands in for the DTOCargaHoraria.Linha members its callers use.
Namespace DALDTOs
Partial Public Class DTOCargaHoraria
    Partial Public Class Linha
        ''' <summary>
        ''' The payroll year of the hours line (Ano).
        ''' </summary>
        Public ReadOnly Property AnoFP As Integer
            Get
                Return Ano
            End Get
        End Property

        ''' <summary>
        ''' A line with no reflected account (ContaRefletida ""), as the post-reduction "Cargo" lines of
        ''' DevDcHorasCargosFuncionario are built; otherwise the same as the full constructor.
        ''' </summary>
        Public Sub New(PkValores As Integer, FkCargaHorariaPessoal As Integer, Mes As Integer, AnoEconomico As Integer, N1 As String, N2 As String, N3 As String, N4 As String, N5 As String, CodN1 As String, CodN2 As String, CodN3 As String, CodN4 As String, CodN5 As String, Horas As Double, CustoTipologia As Double, NumAlunos As Integer, CodEscola As String, IdEscola As Integer, IdNivel As Integer, TipoEnsino As DAL.ContabilidadeAnaliticaService.TipoEnsino, NomeFuncionario As String, NIF As String, Docente As Boolean, fkCargo As Integer)
            Me.New(PkValores, FkCargaHorariaPessoal, Mes, AnoEconomico, N1, N2, N3, N4, N5, CodN1, CodN2, CodN3, CodN4, CodN5, "", Horas, CustoTipologia, NumAlunos, CodEscola, IdEscola, IdNivel, TipoEnsino, NomeFuncionario, NIF, Docente, fkCargo)
        End Sub

        ''' <summary>
        ''' True when the other line is the same cost line: the same account codes (levels 1 to 5),
        ''' reflected account, school, teaching level and hours. Used to find a line of another month
        ''' whose classes and subjects can be copied (AuxiliosService).
        ''' </summary>
        Public Function IsEquals(Outra As Linha) As Boolean
            If Outra Is Nothing Then Return False
            Return IsEqualsByMinimumValues(Outra) AndAlso
                   ContaRefletida = Outra.ContaRefletida AndAlso
                   IdEscola = Outra.IdEscola AndAlso
                   IdNivel = Outra.IdNivel AndAlso
                   Horas = Outra.Horas
        End Function

        ''' <summary>
        ''' True when the other line is on the same analytic account, levels 1 to 5: the fallback match
        ''' of IsEquals when the school, level or hours changed.
        ''' </summary>
        Public Function IsEqualsByMinimumValues(Outra As Linha) As Boolean
            If Outra Is Nothing Then Return False
            Return CodNivel1 = Outra.CodNivel1 AndAlso
                   CodNivel2 = Outra.CodNivel2 AndAlso
                   CodNivel3 = Outra.CodNivel3 AndAlso
                   CodNivel4 = Outra.CodNivel4 AndAlso
                   CodNivel5 = Outra.CodNivel5
        End Function
    End Class
End Class
End Namespace
