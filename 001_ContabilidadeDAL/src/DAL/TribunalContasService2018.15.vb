' Builds two yearly XML reports for a school and year, writes each to CaminhoFicheiro with
' XmlSerializer, then returns the string from GetErrosValidacao checked against CaminhoXSD. Both
' report methods first store the file path and the value 10 on the instance, and both put
' Me.PlanoContasLocal in the header. The DR report takes rows passed in or loaded from
' SNCMapaDemoResultadosService, maps each row's code to a RubricaDR member, and then adds four
' running summary totals. The DPPI report writes a header with empty summary and record arrays.
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports ContabilidadeDAL.DAL.SNCMapaDemoResultadosService
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports TribunalContasModels.Ano2018

Namespace DAL
Partial Public Class TribunalContasService2018

    ''' <summary>
    ''' Sorts a code by its first character: a digit above 7 gives "I", a digit from 0 to 7 gives
    ''' "E", and an empty or non-numeric start gives "". For example, "81" gives "I" and "71" gives
    ''' "E". A Nothing argument throws on .Length.
    ''' </summary>
    Private Function GetTipoOrcamento(Rubrica As String) As String
        If Rubrica.Length = 0 Then Return ""

        Dim c = Left(Rubrica, 1)
        If Not IsNumeric(c) Then Return ""

        If CInt(c) > 7 Then
            Return "I"
        Else
            Return "E"
        End If
    End Function

#Region "XML 2018 DPPI"

    Public Function CreateXML_DemoExecucaoPlanoPlurianualInvestimentos(IdEscola As Integer, AnoEconomico As Integer, CaminhoFicheiro As String, CaminhoXSD As String) As String

        Me.CaminhoFicheiroXML = CaminhoFicheiro
        Me.NumeroLinhasParaErrosXML = 10

        Dim oDPPI As New DPPI With {
            .Cabecalho = New DPPICabecalho With {
                .Ano = AnoEconomico.ToString,
                .Data = Date.Now,
                .Entidade = "",
                .Periodicidade = PeriodicidadeDPPI.Anual,
                .Periodo = "",
                .PlanoContasLocal = Me.PlanoContasLocal
            }
        }
        Dim LstDPPIResumo As New List(Of DPPIResumo)
        Dim oDPPIResumo As New DPPIResumo
        ' Both arrays are built from lists that stay empty, so the document has zero summary
        ' entries and zero records.
        oDPPI.LstResumo = LstDPPIResumo.ToArray
        Dim Lista As New List(Of DPPIRegisto)
        Dim oDPPIRegisto As New DPPIRegisto
        oDPPI.Registos = Lista.ToArray

        Dim sch As New XmlSerializer(GetType(DPPI))
        ' The Using block closes and flushes the file before validation reads it, and any existing
        ' file at the path is overwritten.
        Using Writer As New IO.StreamWriter(CaminhoFicheiro)
            sch.Serialize(Writer, oDPPI)
        End Using

        ' No extra global-type XSD files are passed for this report.
        Return Me.GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)
    End Function

#End Region

#Region "XML 2018 DR"

    Public Function CreateXML_DemoResultadosPorNatureza(IdEscola As Integer, AnoEconomico As Integer, NIFEscola As String,
                                                        Lista As List(Of Dados), CaminhoFicheiro As String, CaminhoXSD As String,
                                                        LstFicheiroXSDGlobalTypes As List(Of String),
                                                        DataInicio As Date, DataFim As Date) As String

        ' Only loaded rows are filtered. In VB, Nothing <> "" is False, so rows whose CodigoDR is
        ' Nothing are dropped too.
        If Lista Is Nothing Then
            With New SNCMapaDemoResultadosService
                Dim lstDem = .GetMapaDemoResultados(IdEscola, AnoEconomico, DataInicio, DataFim)
                Lista = lstDem.FindAll(Function(f) f.CodigoDR <> "")
            End With
        End If

        ' Returns this message without writing a file, in the same string channel that validation
        ' errors use.
        If Lista.Count = 0 Then Return "Não há registos."

        Me.CaminhoFicheiroXML = CaminhoFicheiro
        Me.NumeroLinhasParaErrosXML = 10

        Dim oDR As New DR With {
            .Cabecalho = New DRCabecalho With {
                   .Ano = AnoEconomico.ToString,
                   .Data = Date.Now.ToString("yyyy-MM-ddTHH:mm:ss"),
                   .Entidade = NIFEscola,
                   .Periodicidade = PeriodicidadeDR.Anual,
                   .Periodo = "014",
                   .PlanoContasLocal = Me.PlanoContasLocal
                }
        }

        ' The loop treats each value as a code string such as "DR01" and each key as convertible
        ' to RubricaDR.
        Dim RubricasDR = Enums.AsDictionary(Of RubricaDR)()

        Dim ListaDR As New List(Of DRRegisto)

        Dim i As Integer = 1
        Dim erro As String = ""
        For Each c In Lista
            If Not RubricasDR.Values.Contains(c.CodigoDR) Then
                erro = "O código " & c.CodigoDR & " não é válido para a estrutura do ficheiro xml"
                Exit For
            End If

            Dim oDRRegisto As New DRRegisto
            ' Record IDs run from 1 in list order.
            oDRRegisto.ID_Registo = i.ToString
            oDRRegisto.Notas = c.Notas
            Dim KV = RubricasDR.Where(Function(f) f.Value = c.CodigoDR).FirstOrDefault()
            oDRRegisto.Rubrica = CType(KV.Key, RubricaDR)
            ' CDec throws if a period value is not numeric.
            oDRRegisto.ValorAnoAnterior = CriaValorParaXML(CDec(c.PeriodoN1))
            oDRRegisto.ValorAnoCorrente = CriaValorParaXML(CDec(c.PeriodoN))
            ListaDR.Add(oDRRegisto)
            i += 1
        Next

        If erro <> "" Then Return erro

        oDR.Registos = ListaDR.ToArray

        Dim LstResumo As New List(Of DRResumoRubricaAgregadora)

        ' The four summary totals build on each other and use signed values as given. With
        ' DR01–DR19 summing to 1000, DR20 = -200, DR22 = 50 and DR24 = -30, the totals are 1000,
        ' 800, 850 and 820. Codes outside DR01–DR24 appear only in the records, not in any total.
        Dim Dados = Lista.FindAll(Function(x) Lists.IsIn(x.CodigoDR, New String() {"DR01", "DR02", "DR03", "DR04", "DR05", "DR06", "DR07", "DR08", "DR09", "DR10", "DR11", "DR12", "DR13", "DR14", "DR15", "DR16", "DR17", "DR18", "DR19"}))
        Dim TotalAnoN1 = Dados.Sum(Function(x) CDec(x.PeriodoN1))
        Dim TotalAnoN = Dados.Sum(Function(x) CDec(x.PeriodoN))

        Dim oDRResumoRubricaAgregadora As New DRResumoRubricaAgregadora
        oDRResumoRubricaAgregadora.ID_ResumoRubricaAgregadora = "1"
        oDRResumoRubricaAgregadora.Notas = ""
        oDRResumoRubricaAgregadora.RubricaAgregadora = RubricaAgregadoraDR.R_1_CustosExercicio
        oDRResumoRubricaAgregadora.TotalAnoAnterior = CriaValorParaXML(TotalAnoN1)
        oDRResumoRubricaAgregadora.TotalAnoCorrente = CriaValorParaXML(TotalAnoN)
        LstResumo.Add(oDRResumoRubricaAgregadora)

        Dados = Lista.FindAll(Function(x) Lists.IsIn(x.CodigoDR, New String() {"DR20", "DR21"}))
        ' Total 2 is total 1 plus DR20 and DR21.
        Dim Total1AAnoN1 = TotalAnoN1 + Dados.Sum(Function(x) CDec(x.PeriodoN1))
        Dim Total1AAnoN = TotalAnoN + Dados.Sum(Function(x) CDec(x.PeriodoN))

        Dim oDRResumoRubricaAgregadora2 As New DRResumoRubricaAgregadora
        oDRResumoRubricaAgregadora2.ID_ResumoRubricaAgregadora = "2"
        oDRResumoRubricaAgregadora2.Notas = ""
        oDRResumoRubricaAgregadora2.RubricaAgregadora = RubricaAgregadoraDR.R_2_UMDG
        oDRResumoRubricaAgregadora2.TotalAnoAnterior = CriaValorParaXML(Total1AAnoN1)
        oDRResumoRubricaAgregadora2.TotalAnoCorrente = CriaValorParaXML(Total1AAnoN)
        LstResumo.Add(oDRResumoRubricaAgregadora2)

        Dados = Lista.FindAll(Function(x) Lists.IsIn(x.CodigoDR, New String() {"DR22", "DR23"}))
        ' Total 3 is total 2 plus DR22 and DR23.
        Dim Total2AAnoN1 = Total1AAnoN1 + Dados.Sum(Function(x) CDec(x.PeriodoN1))
        Dim Total2AAnoN = Total1AAnoN + Dados.Sum(Function(x) CDec(x.PeriodoN))

        Dim oDRResumoRubricaAgregadora3 As New DRResumoRubricaAgregadora
        oDRResumoRubricaAgregadora3.ID_ResumoRubricaAgregadora = "3"
        oDRResumoRubricaAgregadora3.Notas = ""
        oDRResumoRubricaAgregadora3.RubricaAgregadora = RubricaAgregadoraDR.R_3_ResultadosEvent
        oDRResumoRubricaAgregadora3.TotalAnoAnterior = CriaValorParaXML(Total2AAnoN1)
        oDRResumoRubricaAgregadora3.TotalAnoCorrente = CriaValorParaXML(Total2AAnoN)
        LstResumo.Add(oDRResumoRubricaAgregadora3)

        Dados = Lista.FindAll(Function(x) Lists.IsIn(x.CodigoDR, New String() {"DR24"}))
        ' Total 4 is total 3 plus DR24.
        Dim TotalAnoNb1 = Total2AAnoN1 + Dados.Sum(Function(x) CDec(x.PeriodoN1))
        Dim TotalAnoNb = Total2AAnoN + Dados.Sum(Function(x) CDec(x.PeriodoN))

        Dim oDRResumoRubricaAgregadora4 As New DRResumoRubricaAgregadora
        oDRResumoRubricaAgregadora4.ID_ResumoRubricaAgregadora = "4"
        oDRResumoRubricaAgregadora4.Notas = ""
        oDRResumoRubricaAgregadora4.RubricaAgregadora = RubricaAgregadoraDR.R_4_ResultadoLiquido
        oDRResumoRubricaAgregadora4.TotalAnoAnterior = CriaValorParaXML(TotalAnoNb1)
        oDRResumoRubricaAgregadora4.TotalAnoCorrente = CriaValorParaXML(TotalAnoNb)
        LstResumo.Add(oDRResumoRubricaAgregadora4)

        oDR.Resumo = LstResumo.ToArray

        Dim sch As New XmlSerializer(GetType(DR))
        Using Writer As New IO.StreamWriter(CaminhoFicheiro)
            sch.Serialize(Writer, oDR)
        End Using

        ' This validation also receives the list of global-type XSD files supplied by the caller.
        Return Me.GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstFicheiroXSDGlobalTypes)
    End Function

#End Region


End Class
End Namespace
