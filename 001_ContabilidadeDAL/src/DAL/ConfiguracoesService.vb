' Reads and saves per-school settings from the D_Configuracao row matched by FK_Escola. These
' cover SMTP mail, report date printing, an endpoint and access flags. GetConfiguracoes starts
' from constructor defaults and overrides each one through TryGetValue fallbacks.
' SaveConfiguracoes writes every field back from the DTO.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Public Class ConfiguracoesService

    Public Function GetConfiguracoes(IDEscola As Integer) As DTOConfiguracao
        ' These positional defaults apply whenever a column yields no value.
        Dim DTO As DTOConfiguracao = New DTOConfiguracao("", "", "", "", True, True, "", True, False)
        Dim srvUtil As New UtilService

        Dim D As New D_Configuracao(D_Configuracao.Columns.FK_Escola, IDEscola)
        DTO.Email_SMTP = srvUtil.TryGetValue(Of String)(D.SMTP, "")
        DTO.Email_LoginSMTP = srvUtil.TryGetValue(Of String)(D.LoginSMTP, "")
        DTO.Email_PassSMTP = srvUtil.TryGetValue(Of String)(D.PasswordSMTP, "")
        DTO.Email_PortaSMTP = srvUtil.TryGetValue(Of String)(D.PortaSMTP, "")

        ' Both flags are overridden only when their column has a value. Otherwise the
        ' constructor's True defaults stay.
        If D.SMTPEnableSSLHasValue Then DTO.Email_SSL = srvUtil.TryGetValue(Of Boolean)(D.SMTPEnableSSL, True)
        If D.ImprimeDataRelatoriosHasValue Then DTO.ImprimeData_Relatorios = srvUtil.TryGetValue(Of Boolean)(D.ImprimeDataRelatorios, True)

        DTO._EndPointCIBE = srvUtil.TryGetValue(Of String)(D.EndPointCIBE, "")

        DTO.EscolaUsaAplicacaoAlunos = srvUtil.TryGetValue(Of Boolean)(D.UsaAplicacaoInovarAlunos, True)

        DTO._PermiteAcessoMunicipio = srvUtil.TryGetValue(Of Boolean)(D.PermiteAcessoMunicipio, False)

        Return DTO
    End Function

    Public Sub SaveConfiguracoes(IDEscola As Integer, DTO As DTOConfiguracao, LogUtilizadorIP As String)
        ' The row is selected by school, and every listed column is replaced from the DTO before
        ' the save.
        Dim D As New D_Configuracao(D_Configuracao.Columns.FK_Escola, IDEscola)
        D.SMTP = DTO.Email_SMTP
        D.LoginSMTP = DTO.Email_LoginSMTP
        D.PasswordSMTP = DTO.Email_PassSMTP
        D.PortaSMTP = DTO.Email_PortaSMTP
        D.SMTPEnableSSL = DTO.Email_SSL
        D.ImprimeDataRelatorios = DTO.ImprimeData_Relatorios

        D.EndPointCIBE = DTO._EndPointCIBE

        D.UsaAplicacaoInovarAlunos = DTO.EscolaUsaAplicacaoAlunos

        D.PermiteAcessoMunicipio = DTO._PermiteAcessoMunicipio

        D.Save(LogUtilizadorIP)
    End Sub

End Class
End Namespace
