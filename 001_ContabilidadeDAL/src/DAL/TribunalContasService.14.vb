' Validates an XML file against one XSD and collects, for each validation event, the message plus
' an excerpt of the surrounding XML lines with the error line marked. It also builds an ordered
' list of section elements from a flat list of movement records grouped by parent section code,
' and reads rounded cost values from a results statement. Validation shares the Reader field:
' ValidaXSD_SemGlobalTypes assigns it before reading, and the ValidacaoXSD callback takes Reader's
' current line number to locate the excerpt. The callback therefore gives meaningful line
' positions only while that method is running. Both the callback and the read loop stop at 20
' collected excerpts.
Imports InovarServices.Models
Imports galnevex.Services.MinhasContas.DAL
Imports galnevex.Services.MinhasContas.DAL.DTOLigações
Imports InovarDal.Models
Imports MilaLia.Core.Constants
Imports InovarServices
Imports IgefeLIB
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.DataTransferObjects
Imports IgefeLIB.DTO
Imports TribunalContasModels
Imports SubSonic
Imports System.Data.Common
Imports Inovar.PortalBase.Models
Imports System.Xml
Imports System.Xml.Schema
Imports System.IO

Namespace DAL

    Partial Public Class TribunalContasService

        ''' <summary>
        ''' Returns False only when the 20-excerpt cap is reached; it returns True even if fewer
        ''' validation errors were recorded, so callers must inspect ListaErros and ListaErrosComXml
        ''' to learn whether the file is valid.
        ''' </summary>
        Private Function ValidaXSD_SemGlobalTypes(ByVal XMLPath As String, ByVal FichStruct As String) As Boolean


            Reader = New XmlTextReader(XMLPath)
            ' With no resolver, external resources referenced from the XML, such as DTDs or
            ' entities, are not fetched.
            Reader.XmlResolver = Nothing


            Dim srXSD As New StreamReader(FichStruct)
            Dim schema As New XmlSchema()

            Dim schema2 As New XmlSchema()
            ' Errors while parsing the XSD itself also go to ValidacaoXSD; at that point Reader
            ' has not started reading, so the reported line number does not point into the XML.
            schema = XmlSchema.Read(srXSD, AddressOf ValidacaoXSD)
            srXSD.Close()
            Dim xmlSettings As New XmlReaderSettings()
            xmlSettings.ValidationType = ValidationType.Schema
            xmlSettings.Schemas.Add(schema)
            xmlSettings.Schemas.Add(schema2)

            ' Because a handler is attached, validation problems are reported through ValidacaoXSD
            ' instead of being thrown, and the loop below keeps reading past them.
            AddHandler xmlSettings.ValidationEventHandler, AddressOf ValidacaoXSD

            Dim xmlReader As XmlReader = XmlReader.Create(Reader, xmlSettings)

            Try
                While xmlReader.Read()
                    ' Reading stops early once the callback has stored 20 excerpts.
                    If ListaErrosComXml.Count = 20 Then
                        Return False
                    End If
                End While
            Finally
                ' Both readers are closed on the early return and on exceptions, which releases
                ' the XML file.
                xmlReader.Close()
                Reader.Close()
            End Try
            Return True

        End Function


        Private Sub ValidacaoXSD(ByVal sender As Object, ByVal e As ValidationEventArgs)

            ' Both lists stop growing at this cap, because the message is only added after this
            ' check.
            If ListaErrosComXml.Count = 20 Then
                Exit Sub
            End If


            'Mensagem de erro
            ListaErros.Add(e.Message)

            'Número da linha onde ocorreu o erro
            Dim LinhaErro As Integer = Reader.LineNumber
            Dim LinhaStart As Integer

            ' Keeps the window start at zero when the error lies within the first
            ' NumeroLinhasParaErrosXML lines.
            If LinhaErro - NumeroLinhasParaErrosXML < 0 Then
                LinhaStart = 0
            Else
                LinhaStart = LinhaErro - NumeroLinhasParaErrosXML
            End If

            ' The whole file at CaminhoFicheiroXML, not the path given to the validator, is read
            ' again for every error, so that field must point at the file being validated.
            Dim TodasLinhasFicheiro() As String = System.IO.File.ReadAllLines(CaminhoFicheiroXML)

            Dim XMLComErro As String = ""

            For i = LinhaStart To LinhaErro + 10

                ' Indexes past the end of the file raise an exception that is swallowed, so the
                ' excerpt is simply shorter near the end.
                Try
                    ' LineNumber is 1-based, so index LinhaErro - 1 is the failing line, which is
                    ' wrapped in "## " markers.
                    If i + 1 = LinhaErro Then
                        XMLComErro = XMLComErro + "## " + TodasLinhasFicheiro(i) + " ##" + vbCrLf
                    Else
                        XMLComErro = XMLComErro + TodasLinhasFicheiro(i) + vbCrLf
                    End If
                Catch ex As Exception

                End Try

            Next

            ListaErrosComXml.Add(XMLComErro)


        End Sub


        ''' <summary>
        ''' Turns the flat record list into section elements, appended in a fixed order. Repeating
        ''' sections get one "registo" child per matching record. Fixed sections take the first
        ''' matching value per code.
        ''' </summary>
        Public Function CreateTxLines_Pagamento_2015(ByVal tx As List(Of DTOTribunalContasRecebPagam)) As List(Of XElement)

            Dim retorno As New List(Of XElement)
            Dim xmlFilho As New List(Of XElement)

            Dim x2013 As XElement
            Dim x201301 As XElement
            Dim vx201301 As Double
            Dim x20130202 As XElement

            Dim ys231001000 As XElement
            Dim ys231001010 As XElement

            ' If no record has this parent code, the section is still emitted, but with no
            ' children.
            For Each item In tx.Where(Function(x) x._CodigoRegistoPai = "s271000426")

                ys231001010 = New XElement("registo")
                ys231001010.Add(New XElement("c1002485", item._FonteFinanc))
                ys231001010.Add(New XElement("c1484", item._ClassificacaoEconomica))
                ' The formatted value has its decimal comma replaced by a dot, so an output of
                ' "12,50" becomes "12.50".
                ys231001010.Add(New XElement("c1002486", Replace(UtilXml.ColocaZerosNasCasasDecimais(item._ValorMovimento), ",", ".")))
                xmlFilho.Add(ys231001010)

            Next

            ys231001010 = New XElement("s271000426")
            ys231001010.Add(xmlFilho)
            ys231001000 = ys231001010
            retorno.Add(ys231001000)


            ' FirstOrDefault yields 0 when the code is absent, so a missing value is written as a
            ' zero amount and no error is raised.
            vx201301 = tx.Where(Function(x) x._CodigoRegistoPai = "s271000427" And x._CodigoRegisto = "c2054").Select(Function(x) x._ValorMovimento).FirstOrDefault()

            x201301 = New XElement("s271000427")
            x201301.Add(New XElement("c2054", Replace(UtilXml.ColocaZerosNasCasasDecimais(vx201301), ",", ".")))
            retorno.Add(x201301)


            Dim c91 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s271000428" And x._CodigoRegisto = "c91").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c92 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s271000428" And x._CodigoRegisto = "c92").Select(Function(x) x._ValorMovimento).FirstOrDefault()

            x20130202 = New XElement("s271000428")
            x20130202.Add(New XElement("c91", Replace(UtilXml.ColocaZerosNasCasasDecimais(c91), ",", ".")))
            x20130202.Add(New XElement("c92", Replace(UtilXml.ColocaZerosNasCasasDecimais(c92), ",", ".")))

            retorno.Add(x20130202)


            c91 = tx.Where(Function(x) x._CodigoRegistoPai = "s271000429" And x._CodigoRegisto = "c91").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            c92 = tx.Where(Function(x) x._CodigoRegistoPai = "s271000429" And x._CodigoRegisto = "c92").Select(Function(x) x._ValorMovimento).FirstOrDefault()

            x20130202 = New XElement("s271000429")
            x20130202.Add(New XElement("c91", Replace(UtilXml.ColocaZerosNasCasasDecimais(c91), ",", ".")))
            x20130202.Add(New XElement("c92", Replace(UtilXml.ColocaZerosNasCasasDecimais(c92), ",", ".")))

            retorno.Add(x20130202)
            ' The reused child list is cleared so the next repeating section starts empty. The
            ' elements already built keep their children, because XElement takes its content when
            ' it is constructed.
            xmlFilho.Clear()

            For Each item In tx.Where(Function(x) x._CodigoRegistoPai = "s271000479")

                ys231001010 = New XElement("registo")
                ys231001010.Add(New XElement("c1002485", item._FonteFinanc))
                ys231001010.Add(New XElement("c1002487", Replace(UtilXml.ColocaZerosNasCasasDecimais(item._ValorMovimento), ",", ".")))
                xmlFilho.Add(ys231001010)

            Next

            retorno.Add(New XElement("s271000479", xmlFilho))
            xmlFilho.Clear()

            'Transferências e subsídios concedidos
            For Each item In tx.Where(Function(x) x._CodigoRegistoPai = "s271000481")

                ys231001010 = New XElement("registo")
                ys231001010.Add(New XElement("c1002485", item._FonteFinanc))
                ys231001010.Add(New XElement("c1002487", Replace(UtilXml.ColocaZerosNasCasasDecimais(item._ValorMovimento), ",", ".")))
                xmlFilho.Add(ys231001010)

            Next

            retorno.Add(New XElement("s271000481", xmlFilho))


            ' The c88 value is read into the reused c91 variable and written below as the c88
            ' element.
            c91 = tx.Where(Function(x) x._CodigoRegistoPai = "s271000430" And x._CodigoRegisto = "c88").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c174 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s271000430" And x._CodigoRegisto = "c174").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c175 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s271000430" And x._CodigoRegisto = "c175").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c176 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s271000430" And x._CodigoRegisto = "c176").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim x273100030 As XElement


            x273100030 = New XElement("s271000430")
            x273100030.Add(New XElement("c88", Replace(UtilXml.ColocaZerosNasCasasDecimais(c91), ",", ".")))
            x273100030.Add(New XElement("c174", Replace(UtilXml.ColocaZerosNasCasasDecimais(c174), ",", ".")))
            x273100030.Add(New XElement("c175", Replace(UtilXml.ColocaZerosNasCasasDecimais(c175), ",", ".")))
            x273100030.Add(New XElement("c176", Replace(UtilXml.ColocaZerosNasCasasDecimais(c176), ",", ".")))

            x2013 = x273100030
            retorno.Add(x2013)


            ' This section is always written with zero amounts, whatever records are passed in.
            x2013 = New XElement("s271000431")

            x2013.Add(New XElement("c1000126", "0.00"))
            x2013.Add(New XElement("c1000127", "0.00"))

            retorno.Add(x2013)

            Dim c1000129 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s271000432" And x._CodigoRegisto = "c1000129").Select(Function(x) x._ValorMovimento).FirstOrDefault()
            Dim c1000131 As Double = tx.Where(Function(x) x._CodigoRegistoPai = "s271000432" And x._CodigoRegisto = "c1000131").Select(Function(x) x._ValorMovimento).FirstOrDefault()

            x2013 = New XElement("s271000432")
            x2013.Add(New XElement("c1000129", Replace(UtilXml.ColocaZerosNasCasasDecimais(c1000129), ",", ".")))
            x2013.Add(New XElement("c1000131", Replace(UtilXml.ColocaZerosNasCasasDecimais(c1000131), ",", ".")))

            retorno.Add(x2013)


            ' The order of retorno follows the Add calls above, so reordering those calls changes
            ' the order of the sections in the output.
            Return retorno

        End Function


        ''' <summary>
        ''' Find returns the first cost whose _ContaPOC matches, and 0 when there is none. The value
        ''' is rounded to two decimals away from zero, so 2.345 becomes 2.35 and -2.345 becomes
        ''' -2.35.
        ''' </summary>
        Public Function GetValorDResultadosCustos(ByVal Dresultados As DTODemoResultadosPOC, ByVal Conta As String) As Decimal

            Dim ValorCusto = Dresultados._Custos.Find(Function(x) x._ContaPOC = Conta)

            If ValorCusto Is Nothing Then
                Return 0
            End If

            Return Math.Round(CDec(ValorCusto._ValorAno), 2, MidpointRounding.AwayFromZero)

        End Function

        ''' <summary>
        ''' Same lookup and rounding as GetValorDResultadosCustos, but it matches on _TipoRegisto,
        ''' so only the first cost of that record type is returned.
        ''' </summary>
        Public Function GetValorDResultadosCustosTipoReg(ByVal Dresultados As DTODemoResultadosPOC, ByVal TipoReg As String) As Decimal

            Dim ValorCusto = Dresultados._Custos.Find(Function(x) x._TipoRegisto = TipoReg)

            If ValorCusto Is Nothing Then
                Return 0
            End If

            Return Math.Round(CDec(ValorCusto._ValorAno), 2, MidpointRounding.AwayFromZero)

        End Function


    End Class

End Namespace
