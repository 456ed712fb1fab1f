' Enumerations for the types namespace. Two list the XML element names an item can take, and one
' is a serialized code list. ItemChoiceType includes tipologia but not plataforma-electronica, and
' ItemChoiceType1 is the other way round, so the two are not interchangeable. Both are excluded
' from exported schema, which fits their role as selectors of element names rather than element
' content.
Namespace ServiceReferencePortalBASE

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", IncludeInSchema:=False)> _
    Public Enum ItemChoiceType

        ''' <summary>
        ''' Changing an XmlEnum string changes which element name is written or matched, and the
        ''' member identifier plays no part in that.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("bloco-tecnico-dados")> _
        blocotecnicodados

        <System.Xml.Serialization.XmlEnumAttribute("comunicacao-nao-celebracao-contrato")> _
        comunicacaonaocelebracaocontrato

        <System.Xml.Serialization.XmlEnumAttribute("ficha-abertura-candidaturas")> _
        fichaaberturacandidaturas

        <System.Xml.Serialization.XmlEnumAttribute("ficha-abertura-propostas")> _
        fichaaberturapropostas

        <System.Xml.Serialization.XmlEnumAttribute("ficha-abertura-solucoes")> _
        fichaaberturasolucoes

        <System.Xml.Serialization.XmlEnumAttribute("ficha-envio-convites")> _
        fichaenvioconvites

        <System.Xml.Serialization.XmlEnumAttribute("ficha-habilitacao-adjudicatario")> _
        fichahabilitacaoadjudicatario

        <System.Xml.Serialization.XmlEnumAttribute("ficha-impugnacao")> _
        fichaimpugnacao

        <System.Xml.Serialization.XmlEnumAttribute("modificacao-contratual")> _
        modificacaocontratual

        <System.Xml.Serialization.XmlEnumAttribute("parecer-previo")> _
        parecerprevio

        ''' <summary>
        ''' Has no XmlEnum, so the member name itself is the XML name; renaming this member changes
        ''' the wire value.
        ''' </summary>
        procedimento

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-contrato")> _
        relatoriocontrato

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-execucao")> _
        relatorioexecucao

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-execucao-contrato")> _
        relatorioexecucaocontrato

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-final-obra")> _
        relatoriofinalobra

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-sumario-anual")> _
        relatoriosumarioanual

        ''' <summary>
        ''' Also taken literally, and present only in this enum.
        ''' </summary>
        tipologia
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", IncludeInSchema:=False)> _
    Public Enum ItemChoiceType1

        <System.Xml.Serialization.XmlEnumAttribute("bloco-tecnico-dados")> _
        blocotecnicodados

        <System.Xml.Serialization.XmlEnumAttribute("comunicacao-nao-celebracao-contrato")> _
        comunicacaonaocelebracaocontrato

        <System.Xml.Serialization.XmlEnumAttribute("ficha-abertura-candidaturas")> _
        fichaaberturacandidaturas

        <System.Xml.Serialization.XmlEnumAttribute("ficha-abertura-propostas")> _
        fichaaberturapropostas

        <System.Xml.Serialization.XmlEnumAttribute("ficha-abertura-solucoes")> _
        fichaaberturasolucoes

        <System.Xml.Serialization.XmlEnumAttribute("ficha-envio-convites")> _
        fichaenvioconvites

        <System.Xml.Serialization.XmlEnumAttribute("ficha-habilitacao-adjudicatario")> _
        fichahabilitacaoadjudicatario

        <System.Xml.Serialization.XmlEnumAttribute("ficha-impugnacao")> _
        fichaimpugnacao

        <System.Xml.Serialization.XmlEnumAttribute("modificacao-contratual")> _
        modificacaocontratual

        ''' <summary>
        ''' Present only in this enum.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("plataforma-electronica")> _
        plataformaelectronica

        ''' <summary>
        ''' Taken literally, as in the first enum.
        ''' </summary>
        procedimento

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-contrato")> _
        relatoriocontrato

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-execucao")> _
        relatorioexecucao

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-execucao-contrato")> _
        relatorioexecucaocontrato

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-final-obra")> _
        relatoriofinalobra

        <System.Xml.Serialization.XmlEnumAttribute("relatorio-sumario-anual")> _
        relatoriosumarioanual
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1055.0"), _
     System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://base.gov.pt/base2ws2018/types", TypeName:="tipo-tipologia-2018-Type")> _
    Public Enum tipotipologia2018Type

        ''' <summary>
        ''' None of these members has XmlEnum, so each is written and read by its exact member name.
        ''' XmlSerializer rejects text that matches no member when it deserializes.
        ''' </summary>
        TiposProcedimento

        TiposRegimeContratacao

        TiposContrato

        TiposFundamentacaoContratacao

        TiposCPVPrincipal

        TiposCPVSuplementar

        TiposCriteriosAdjudicacao

        ''' <summary>
        ''' A plain word among the Tipos names, but serialized exactly the same way, by its name.
        ''' </summary>
        Paises

        TiposFundamentacaoAjusteDirecto

        CriterioAmbientalTiposHabilitacao

        ''' <summary>
        ''' Final member; a new code added here also travels by its member name.
        ''' </summary>
        CriterioAmbientalTiposPrioridade
    End Enum

End Namespace
