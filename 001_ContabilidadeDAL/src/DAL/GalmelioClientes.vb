' Builds a per-month history of fund-request exports and their send attempts for one year.
' GetRequisicoesFundos runs one joined query over the export table and its log and groups the rows
' by export key. Each group becomes a ReqFundosEnviada holding the month name, the latest send
' time with its success flag, and one ReqFundosEnviadaDetalhe for each send attempt.
Imports ContabilidadeDAL.DAL.GalmelioClientes
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Public Class GalmelioClientes


#Region "Requisições de Fundos"

    ''' <summary>
    ''' Only log rows with EnviouFicheiro set to nonzero are included, so exports that were never
    ''' sent do not appear. If no rows match, an empty list is returned.
    ''' </summary>
    Public Function GetRequisicoesFundos(Ano As Integer) As List(Of ReqFundosEnviada)

        Dim listado = New List(Of ReqFundosEnviada)

        Dim sqlTexto As String = ""
        sqlTexto += "SELECT D_ExportacaoMISI.PK_ExportacaoMISI, D_ExportacaoMISI.Mes, D_ExportacaoMISILOG.EnvioComSucesso, D_ExportacaoMISILOG.RelatorioEnvio, D_ExportacaoMISILOG.DataEnvio, "
        sqlTexto += "D_ExportacaoMISILOG.RelatorioErros, D_ExportacaoMISILOG.ResultadoIGEFE, D_ExportacaoMISILOG.NomeFicheiroXML As NomeFicheiroIGEFE "
        sqlTexto += "FROM D_ExportacaoMISI INNER JOIN D_ExportacaoMISILOG On D_ExportacaoMISI.PK_ExportacaoMISI = D_ExportacaoMISILOG.FK_ExportacaoMISI "
        sqlTexto += "WHERE (D_ExportacaoMISI.Ano = @Ano) And (D_ExportacaoMISILOG.EnviouFicheiro <> 0) "
        sqlTexto += "order by D_ExportacaoMISI.Mes  "

        Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlTexto, SQL.Parameter("Ano", Ano))

        If dt.Rows.Count = 0 Then
            Return listado
        End If

        Dim ListaLinhasDwRelatorios = dt.Distinct("PK_ExportacaoMISI").ToList

        For Each rowExportacaoMisi In ListaLinhasDwRelatorios

            Dim mes As String = ""
            Dim dataEnvio As Date = New Date(1900, 1, 1).Date
            Dim bEnvioComSucesso As Boolean = False
            Dim listaEnviosEfetuados = New List(Of ReqFundosEnviadaDetalhe)


            ' Selects this export's rows, newest send first. The key is concatenated into the
            ' filter text.
            Dim row = dt.Select("PK_ExportacaoMISI = " & rowExportacaoMisi & "", "DataEnvio Desc")
            For Each rowEnvio As DataRow In row

                If mes = "" Then mes = UtilService.NomeDoMes(rowEnvio.Try("Mes", 0))

                Dim dataEnvioNacho = rowEnvio.Try("DataEnvio", New Date(1900, 1, 1, 0, 0, 0))

                ' Keeps the latest send and its success flag. For example, with sends at 10:00 and
                ' 09:00, the 10:00 row sets both values, and the 09:00 row is not later, so it
                ' changes nothing. A null DataEnvio falls back to 1900-01-01 00:00, which never
                ' beats the starting value.
                If dataEnvioNacho > dataEnvio Then
                    dataEnvio = dataEnvioNacho
                    bEnvioComSucesso = rowEnvio.Try("EnvioComSucesso", False)
                End If

                Dim resultadoIgefe = rowEnvio.Try("ResultadoIGEFE", "")
                ' A result that is empty or contains only spaces and line breaks is replaced with
                ' a fixed notice.
                If Trim(Replace(resultadoIgefe, vbNewLine, "")) = "" Then resultadoIgefe = "Não foi enviado para o IGEFE"

                listaEnviosEfetuados.Add(New ReqFundosEnviadaDetalhe(dataEnvioNacho, rowEnvio.Try("EnvioComSucesso", False), rowEnvio.Try("RelatorioErros", ""), resultadoIgefe))

            Next

            ' If no row was later than the 1900 starting date, that starting date is what gets
            ' formatted as the last send.
            listado.Add(New ReqFundosEnviada(mes, dataEnvio.To_ddmmyyyyhhmmss, bEnvioComSucesso, listaEnviosEfetuados))

        Next

        Return listado

    End Function

    Public Class ReqFundosEnviada
        Public Property mes As String
        Public Property ultimoenvioefetuado As String
        Public Property enviosucesso As Boolean

        Public Property detalheenvio As List(Of ReqFundosEnviadaDetalhe)

        Public Sub New()

        End Sub

        Public Sub New(mes As String, ultimoenvioefetuado As String, enviosucesso As Boolean, detalheenvio As List(Of ReqFundosEnviadaDetalhe))
            Me.mes = mes
            Me.ultimoenvioefetuado = ultimoenvioefetuado
            Me.enviosucesso = enviosucesso
            Me.detalheenvio = detalheenvio
        End Sub
    End Class

    Public Class ReqFundosEnviadaDetalhe
        Public Property dataEnvio As DateTime
        Public Property envioSucesso As Boolean
        Public Property errosMisi As String
        Public Property resultadoIGEFE As String

        Public Sub New()

        End Sub

        Public Sub New(dataEnvio As DateTime, envioSucesso As Boolean, errosMisi As String, resultadoIGEFE As String)
            Me.dataEnvio = dataEnvio
            Me.envioSucesso = envioSucesso
            Me.errosMisi = errosMisi
            Me.resultadoIGEFE = resultadoIGEFE
        End Sub
    End Class

#End Region

End Class
End Namespace
