' Saves needs relations (relações de necessidades), their value lines and their attached
' documents, and reads relation numbers and document data. SaveRelacaoNecessidades updates the
' M_RelacaoNecessidades record first, because its key is needed for the cabimento, the log version
' and every line that follows. The version returned by the log service is stamped onto each saved
' line. Document records are read and written through the DALIMAGENS classes, and
' GetFicheirosDocumentosRelNecessidades queries that images provider directly.
Imports InovarDal
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs.DTOContratacaoPublica
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports DB_IMG = ContabilidadeDAL.DALIMAGENS.DB
Imports CybeLio_DocRelNecessidades = ContabilidadeDAL.DALIMAGENS.CybeLio_DocRelNecessidades
Imports CybeLio_DocRelNecessidadesCollection = ContabilidadeDAL.DALIMAGENS.CybeLio_DocRelNecessidadesCollection


Namespace DAL
Partial Public Class RelacaoNecessidadesService


    ''' <summary>
    ''' Returns the relation key and the log version produced by this save.
    ''' </summary>
    Public Function SaveRelacaoNecessidades(dto As DTORelacaoNecessidades, dtov As List(Of LinhasContratoValoresRN), IDEscola As Integer, AnoEconomico As Integer, LogUtilizadorIP As String) As Tuple(Of Integer, Integer)

        ' Years up to and including 2018 convert the lines to DTORelacaoNecessidadesValor and
        ' delegate to the overload that takes them; that path reports version 0 as the second
        ' item.
        If Not (AnoEconomico > 2018) Then
            'Chamar a versao com os valores desbloqueados
            Dim SaveValores = LinhasContratoValoresRN.ToDTORelacaoNecessidadesValor(dtov)

            Return Tuple.Create(Of Integer, Integer)(SaveRelacaoNecessidades(dto, SaveValores, IDEscola, AnoEconomico, LogUtilizadorIP), 0)

        Else
            ' The constructor is given the DTO key, and IsNew separates an update of an existing
            ' row from an insert.
            Dim m As DALContab.M_RelacaoNecessidades = New DALContab.M_RelacaoNecessidades(dto.PK_RelacaoNecessidades)

            ' The number change is logged only for an existing relation whose stored number is
            ' nonzero and differs from the incoming one, so a first numbering is not logged.
            If Not m.IsNew Then
                'Alterou o numero da relacao ???
                If m.NumeroRelacao <> 0 AndAlso m.NumeroRelacao <> dto.Numero_Relacao Then
                    Dim srv1 As New UtilService()
                    srv1.SaveRegistoLOG(AnoEconomico, "MUDOU NÚMERO RELAÇÃO NECESSIDADES", "Alterou o Número da Relação de Necessidades PK:" & m.PK_RelacaoNecessidades & ", Numero Antigo:" & m.NumeroRelacao & ", Numero Novo:" & dto.Numero_Relacao & "", Nothing, LogUtilizadorIP)
                End If
            End If


            m.FK_Escola = IDEscola
            m.AnoEconomico = AnoEconomico
            m.NumeroRelacao = dto.Numero_Relacao
            m.CodigoRelacao = dto.Codigo_Relacao
            m.FK_Requisitante = dto.FK_Requisitante
            m.DataRelacao = UtilService.CDateMinha(dto.Data_Relacao)
            m.Observacoes = dto.Observacoes_Relacao


            ' An empty date string clears the column through the HasValue flag; otherwise it is
            ' parsed with CDateMinha. A Nothing string also compares equal to "" in VB and clears
            ' the date.
            If dto.Data_Economato = "" Then
                m.DataEconomatoHasValue = False
            Else
                m.DataEconomato = UtilService.CDateMinha(dto.Data_Economato)
            End If

            m.ObservacoesEconomato = dto.Observacoes_Economato

            If dto.Data_Cabimento = "" Then
                m.DataCabimentoHasValue = False
            Else
                m.DataCabimento = UtilService.CDateMinha(dto.Data_Cabimento)
            End If

            m.ObservacoesCabimento = dto.Observacoes_Cabimento

            If dto.Data_Autorizacao = "" Then
                m.DataAutorizacaoHasValue = False
            Else
                m.DataAutorizacao = UtilService.CDateMinha(dto.Data_Autorizacao)
            End If

            m.ObservacoesAutorizacao = dto.Observacoes_Autorizacao

            m.Encerrada = dto._RelacaoEncerrada

            m.FK_TipoRelacaoNecessidades = dto._FKTipoRelacaoNecessidades
            m.DescricaoTipoRelacaoNecessidades = dto._DescricaoTipoRelacaoNecessidades

            m.FK_RelacaoNecessidadeSASE = dto.FK_RelacaoNecessidadesSASE
            m.FK_DestinatarioSaida = dto.IdDestinatarioSaida

            m.RelacaoSemProdutos = dto._RelacaoSemProdutos
            m.Medida = dto.Medida


            ' Save must run before the cabimento, log and line steps because they all read
            ' m.PK_RelacaoNecessidades, which a new row only has once it is stored.
            m.Save(LogUtilizadorIP)


            ' The cabimento is keyed either by the SASE relation, when one is linked, or by this
            ' relation, with 0 in the other slot. For example, FK 12 saves as (0, 12, …) and no FK
            ' saves as (PK, 0, …).
            If dto.FK_RelacaoNecessidadesSASE > 0 Then
                GuardaCabimento(0, dto.FK_RelacaoNecessidadesSASE, m.AnoEconomico, dto.NumeroCabimento, LogUtilizadorIP)
            Else
                GuardaCabimento(m.PK_RelacaoNecessidades, 0, m.AnoEconomico, dto.NumeroCabimento, LogUtilizadorIP)
            End If

            Dim PKRelacaoNecessidades As Integer = m.PK_RelacaoNecessidades

            ' NewVer ties this save's log entry to the lines saved below and is returned to the
            ' caller.
            Dim NewVer As Integer = (New RelNecessidadesLOGService).SaveRelacaoNecessidadesLOG(IDEscola, AnoEconomico, PKRelacaoNecessidades, m.FK_RelacaoNecessidadeSASE, m.NumeroRelacao, dto.NumeroCabimento, dto, LogUtilizadorIP)

            Dim DataCabimento = dto.Data_Cabimento
            Dim DataAutorizado = dto.Data_Autorizacao

            For Each dtoLinha In dtov
                ' Each line is told whether the relation now has a cabimento date and an
                ' authorization date, both judged only by non-empty strings.
                SaveLinhaRelacaoNecessidades(dtoLinha, m.PK_RelacaoNecessidades, LogUtilizadorIP, NewVer, DataCabimento <> "", DataAutorizado <> "")
            Next

            ' The close is logged on every save where the flag is true, not only on the save that
            ' first sets it.
            If (dto._RelacaoEncerrada = True) Then
                Dim srv1 As New UtilService()
                srv1.SaveRegistoLOG(AnoEconomico, "ENCERROU RELACAO NECESSIDADES", "Encerrou a Relacao PK:" & m.PK_RelacaoNecessidades & "Numero:" & m.NumeroRelacao & "", Nothing, LogUtilizadorIP)
            End If

            Return Tuple.Create(Of Integer, Integer)(PKRelacaoNecessidades, NewVer)

        End If
    End Function


    ''' <summary>
    ''' Updates only the type, type description and observations of a relation, or only the
    ''' observations on the SASE record when RelacaoASE is set. Old and new values are logged before
    ''' they are overwritten. A key that loads no record ends the call without writing or logging.
    ''' </summary>
    Public Sub SaveRelacaoNecessidadesBloqueada(dto As DTORelacaoNecessidades, AnoEconomico As Integer, RelacaoASE As Boolean, LogUtilizadorIP As String)
        Dim srv1 As New UtilService()

        If RelacaoASE Then
            Dim mn As New DALSASE.RelacaoNecessidade(dto._dtoRelNecessidadesSase.PK_RelacaoNecessidade)
            If mn.IsNew Then Exit Sub

            Dim strALT As String = "PK:" & dto.PK_RelacaoNecessidades

            strALT += "; Observacoes de:" & mn.ObservacoesRelacao & " para:" & dto.Observacoes_Relacao

            srv1.SaveRegistoLOG(AnoEconomico, "GRAVOU RELACAO BLOQUEADA - SASE", strALT, Nothing, LogUtilizadorIP)

            mn.ObservacoesRelacao = dto.Observacoes_Relacao

            mn.Save(LogUtilizadorIP)
            Exit Sub

        End If


        Dim m As New DALContab.M_RelacaoNecessidades(dto.PK_RelacaoNecessidades)
        If m.IsNew Then Exit Sub

        Dim strALT2 As String = "PK:" & dto.PK_RelacaoNecessidades

        ' A relation with no stored type is logged as changing from 0.
        If (Not m.FK_TipoRelacaoNecessidadesHasValue) Then
            strALT2 += "; TipoAquisicao de: 0 para:" & dto._FKTipoRelacaoNecessidades
        Else
            strALT2 += "; TipoAquisicao de:" & m.FK_TipoRelacaoNecessidades & " para:" & dto._FKTipoRelacaoNecessidades

        End If

        strALT2 += "; Descr Aquisicao de:" & m.DescricaoTipoRelacaoNecessidades & " para:" & dto._DescricaoTipoRelacaoNecessidades

        strALT2 += "; Observacoes de:" & m.Observacoes & " para:" & dto.Observacoes_Relacao


        srv1.SaveRegistoLOG(AnoEconomico, "GRAVOU RELACAO BLOQUEADA", strALT2, Nothing, LogUtilizadorIP)

        m.FK_TipoRelacaoNecessidades = dto._FKTipoRelacaoNecessidades
        m.DescricaoTipoRelacaoNecessidades = dto._DescricaoTipoRelacaoNecessidades
        m.Observacoes = dto.Observacoes_Relacao

        m.Save(LogUtilizadorIP)

    End Sub

    ''' <summary>
    ''' Reads the highest relation number for the year by sorting descending and taking the first
    ''' row; no rows or a null value count as 0. The result is the larger of that and the last
    ''' cabimento number of type 1, so relation 15 and cabimento 22 yield 22.
    ''' </summary>
    Public Function GetUltimoNumeroRelacao(AnoEconomico As Integer) As Integer

        Dim myNumeroProcesso As Integer = 0
        Dim ds As DataSet = DB.Select(M_RelacaoNecessidades.Columns.NumeroRelacao).From(M_RelacaoNecessidades.Schema).Where(M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).OrderDesc(M_RelacaoNecessidades.Columns.NumeroRelacao).ExecuteDataSet()
        If ds.Tables(0).Rows.Count <> 0 Then
            If (ds.Tables(0).Rows(0).Item(0) IsNot System.DBNull.Value) Then
                myNumeroProcesso = CInt(ds.Tables(0).Rows(0).Item(0))
            End If
        End If

        Dim SrvLanc As New LancPocExtraService


        Return Math.Max(myNumeroProcesso, SrvLanc.GetUltimoNumeroCabimento(1, AnoEconomico))

    End Function

    Public Function GetRelacoesNecessidadesDoFolio(IDFolio As Integer) As List(Of Integer)

        ' -1 is seeded so the list is never empty. A folio used by relations 5 and 7 yields {-1,
        ' 5, 7}.
        Dim ListaPk As List(Of Integer) = (New Integer() {-1}).ToList()

        Dim ds As DataSet = DB.Select("DISTINCT " & M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).
            From(M_RelacaoNecessidadesValores.Schema).
            Where(M_RelacaoNecessidadesValores.Columns.FK_Folio).IsEqualTo(IDFolio).
            ExecuteDataSet()

        ListaPk.AddRange(DataTables.Distinct(ds.Tables(0), "FK_RelacaoNecessidades").ToList())

        Return ListaPk

    End Function


    Public Function GetListaDocumentosRelacaoNecessidades(pkRelacaoNec As Integer) As List(Of DTODocumentosRelNecessidades)


        ' Loads every document of the relation from the images database, ordered by file name.
        Dim dados As CybeLio_DocRelNecessidadesCollection = DB_IMG.Select().
            From(CybeLio_DocRelNecessidades.Schema).
            Where(CybeLio_DocRelNecessidades.Columns.FK_RelacaoNecessidades).IsEqualTo(pkRelacaoNec).
            OrderAsc(CybeLio_DocRelNecessidades.Columns.NomeFicheiro).
            ExecuteAsCollection(Of CybeLio_DocRelNecessidadesCollection)()

        Dim ListaDocumentos As New List(Of DTODocumentosRelNecessidades)
        Dim UtlSrv As New UtilService()
        For Each doc In dados
            ' An empty byte array is given as the fallback for the stored document bytes.
            Dim Documento As Byte() = UtlSrv.TryGetValue(doc.Documento, New Byte(-1) {})
            ListaDocumentos.Add(New DTODocumentosRelNecessidades(doc.PK_DocRelacaoNecessidades, doc.FK_RelacaoNecessidades, doc.NomeFicheiro, doc.Descricao, Documento))
        Next

        Return ListaDocumentos

    End Function

    Public Sub DeleteDocumentoRelacaoNecessidades(IDDocumentoRelNec As Integer)
        ' Deletes by document key; no check ties the document to a relation.
        CybeLio_DocRelNecessidades.Delete(IDDocumentoRelNec)
    End Sub

    Public Function SaveDocumentoRelNecessidades(IDDocumentoRelNecessidades As Integer, IDRelNecessidades As Integer, NomeFicheiro As String, Descricao As String, Documento As Byte(), LogUtilizadorIP As String) As Integer
        ' An unknown key loads a new record, so Save inserts it, and the returned key is the one
        ' it ends up with.
        Dim doc As New DALIMAGENS.CybeLio_DocRelNecessidades(IDDocumentoRelNecessidades)
        doc.FK_RelacaoNecessidades = IDRelNecessidades
        doc.NomeFicheiro = NomeFicheiro
        doc.Descricao = Descricao
        doc.Documento = Documento

        doc.Save(LogUtilizadorIP)

        Return doc.PK_DocRelacaoNecessidades

    End Function

    Public Function GetDadosDocumentoRelNecessidades(IDDocumentoRelNecesidades As Integer) As DTODocumentosRelNecessidades
        ' The DTO is built from whatever the constructor loaded, without checking IsNew.
        Dim doc As New DALIMAGENS.CybeLio_DocRelNecessidades(IDDocumentoRelNecesidades)

        Dim dto As New DTODocumentosRelNecessidades(doc.PK_DocRelacaoNecessidades, doc.FK_RelacaoNecessidades, doc.NomeFicheiro, doc.Descricao, doc.Documento)
        Return dto

    End Function

    Public Sub SaveDescricaoDocumentoRelNecessidades(IDDocumentoRelNecessidades As Integer, Descricao As String, LogUtilizadorIP As String)
        ' Only the description is changed; the other columns keep their loaded values.
        Dim doc As New DALIMAGENS.CybeLio_DocRelNecessidades(IDDocumentoRelNecessidades)
        doc.Descricao = Descricao
        doc.Save(LogUtilizadorIP)
    End Sub

    ''' <summary>
    ''' Maps each given relation key to the greatest file name (MAX) among its documents. For
    ''' example, relation 9 with "a.pdf" and "b.pdf" maps to "b.pdf"; relations without documents
    ''' are absent from the result.
    ''' </summary>
    Private Function GetFicheirosDocumentosRelNecessidades(LPks As List(Of Integer)) As Dictionary(Of Integer, String)
        Dim LFicheiros As New Dictionary(Of Integer, String)

        ' An empty list would give an empty IN clause, so -1 is added to the caller's own list.
        If LPks.Count = 0 Then LPks.Add(-1)

        'SELECCIONAR o Numero de Ficheiro de Cada Documento
        Dim sqlTexto As String = DB_IMG.Select(CybeLio_DocRelNecessidades.Columns.FK_RelacaoNecessidades, "MAX(" & CybeLio_DocRelNecessidades.Columns.NomeFicheiro & ") AS NomeFicheiro ").From(CybeLio_DocRelNecessidades.Schema).BuildSqlStatement()

        ''WHERE Ver se o Documentos é de algum destas Relacoes de Necessidades
        sqlTexto += "WHERE (" & CybeLio_DocRelNecessidades.Columns.FK_RelacaoNecessidades & ") IN " & UtilService.BuildIN(LPks, "") & " "

        'GROUP by
        sqlTexto += "GROUP BY " & CybeLio_DocRelNecessidades.Columns.FK_RelacaoNecessidades
        ' The text query runs against the Imagens provider, where the document table lives.
        Dim Dt As DataTable = SQL.Q(SubsonicProviderHelpers.Imagens, sqlTexto, SQL.EmptyParam)
        ' The dictionary is keyed by relation, which GROUP BY makes unique per row.
        LFicheiros = DataTables.ToDictionary(Dt, CybeLio_DocRelNecessidades.Columns.FK_RelacaoNecessidades, CybeLio_DocRelNecessidades.Columns.NomeFicheiro)


        Return LFicheiros
    End Function

End Class
End Namespace
