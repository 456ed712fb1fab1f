' Stands in for the EncerramentoOrcamentalService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento

Namespace DAL
    Partial Public Class EncerramentoOrcamentalService

        ''' <summary>
        ''' Regista o encerramento do compromisso (ligação ao compromisso aberto no ano seguinte).
        ''' </summary>
        Private Sub SaveEncerramentoCompromissos(IDEscola As Integer, AnoEncerramento As Integer, Compromisso As Compromisso, ComObrigacao As Boolean, NomeLog As String)
            Dim CompEncerramento As New DALContab.D_EncerramentoCompromisso()
            CompEncerramento.FK_Encargo = Compromisso.PkEnc
            CompEncerramento.FK_EncargoAbertura = Compromisso.PkEnc_AnoN1
            CompEncerramento.FK_Escola = IDEscola
            CompEncerramento.RegistoASE = Compromisso.RegistoASE
            CompEncerramento.AnoEncerramento = AnoEncerramento
            CompEncerramento.CompComObrigacao = ComObrigacao
            CompEncerramento.Save(NomeLog)
        End Sub

    End Class
End Namespace
