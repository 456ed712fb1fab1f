' Builds the header elements of the accounting export from the DTO. The group code and school year
' are top-level elements, followed by an Extraccao element holding today's date, the responsible
' person's contact details and the software version. GeraFicheiro places this list before the
' financial elements under the root.
Imports ContabilidadeDAL.DALDTOs

Public Module InfoEscola

    Public Function XMLPessoal_Escola(D As DTOExpContabilidadeMISI, SoftwareVersao As String) As List(Of System.Xml.Linq.XElement)


        Dim XML As New List(Of System.Xml.Linq.XElement)

        '------------------------------------------------------------------------------------------------------------
        ' CABECALHO DO FICHEIRO XML
        '------------------------------------------------------------------------------------------------------------
        XML.Add(New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("CodigoAgrupamento_ES", ""), D.Codigo_EscolaAgrup))
        XML.Add(New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("AnoEscolar", ""), D.AnoEscolar_Exportacao))

        Dim Extracao As New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("Extraccao", ""))

        Dim DataExtraccao As New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("DataExtraccao", ""))
        ' Only the date part of the current local time is used, formatted by UtilXml.FormataData.
        DataExtraccao.Add(UtilXml.FormataData(Date.Now.Date))
        Extracao.Add(DataExtraccao)

        Dim Nome As New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("NomeResponsavelPreenchimento", ""))
        Nome.Add(D.Nome_Responsavel)
        Extracao.Add(Nome)

        Dim Email As New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("EmailResponsavel", ""))
        Email.Add(D.Email_Responsavel)
        Extracao.Add(Email)

        Dim Telefone As New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("TelefoneResponsavel", ""))
        Telefone.Add(D.Telefone_Responsavel)
        Extracao.Add(Telefone)

        Dim Fax As New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("FaxResponsavel", ""))
        Fax.Add(D.Fax_Responsavel)
        Extracao.Add(Fax)


        Dim Versao As New System.Xml.Linq.XElement(System.Xml.Linq.XName.Get("Software_versao", ""))
        Versao.Add(SoftwareVersao)
        Extracao.Add(Versao)

        XML.Add(Extracao)


        Return XML
    End Function

End Module
