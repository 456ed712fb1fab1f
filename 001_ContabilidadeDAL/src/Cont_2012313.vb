Imports SubSonic
Imports Inovar.MOD.Configuracoes
Imports Inovar.MOD.Comum
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Class Cont_2012313
    Inherits AtualizacaoHelper
    Implements IUpdateBD


    ' ReSharper disable once InconsistentNaming
    Dim _LogVersao As String = "Atualizacao 2012.313"

    ''' <summary>
    ''' Moves each matching need record to its paired sector: 10 to 11, 20 to 21, 14 to 15.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'ATUALIZAÇÃO DA RELAÇÃO DE NECESSIDADES
        Try

            'CONSTROI A QUERY
            Dim query As String = "SELECT PK_RelacaoNecessidade,FK_Sector FROM R_RelacaoNecessidades "

            ' Only need records of school 1 in year 2018 with sector 10, 20 or 14 are read, so
            ' every row returned has a destination in the mapping below.
            query += "WHERE FK_Sector IN(10,20,14) AND FK_Escola=1 AND AnoEconomico=2018 "

            'VAI BUSCAR A DATATABLE COM AS ESCOLAS PARA FAZER A ATUALIZAÇÃO
            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, query, SQL.EmptyParam)

            'VERIFICA SE EXISTE ALGUM ELEMENTO PARA ACTUALIZAR
            If dt.Rows.Count = 0 Then Exit Sub

            'CARREGA CLASSE DE SERVIÇOS 
            Dim svcDAL As New DAL.UtilService

            'VAI PERCORRER TODOS OS ELEMENTOS DEVOLVIDOS
            For Each rows As DataRow In dt.Rows

                'CRIA VARIÁVEIS
                Dim pkRel As Integer = rows.Try("PK_RelacaoNecessidade", 0)
                Dim pkSetorOriginal As Integer = rows.Try("FK_Sector", 0)
                ' Stays 0 when the sector matches none of the mapped values, and the IsIn check
                ' then skips the row.
                Dim pkSetorDestino As Integer = 0

                'VERIFICA SE FAZ ALTERAÇÃO
                If pkSetorOriginal = 10 Then
                    pkSetorDestino = 11
                ElseIf pkSetorOriginal = 20 Then
                    pkSetorDestino = 21
                ElseIf pkSetorOriginal = 14 Then
                    pkSetorDestino = 15
                End If

                'VERIFICA SE TEM SETOR NOVO
                If pkSetorDestino.IsIn(11, 21, 15) Then

                    'CRIA A NOVA QUERY
                    Dim upd As String = "UPDATE R_RelacaoNecessidades SET FK_Sector={0}, ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE PK_RelacaoNecessidade = {2}"
                    ' Placeholders fill in order: destination sector, the update tag as
                    ' ModifiedBy, then the record key. Example: record 500 in sector 20 is written
                    ' to sector 21.
                    upd = upd.FormatWith(pkSetorDestino, _LogVersao, pkRel)

                    'FAZ O UPDATE
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, upd, SQL.EmptyParam)

                    'PONHO LINHA DE LOG 
                    Dim logLine As String = "Pk;FkSetorInicial;FkSetorFinal={0};{1};{2}".FormatWith(pkRel, pkSetorOriginal, pkSetorDestino)
                    ' One log line per moved record, filed under year 2018, keeps the initial and
                    ' final sector together so each move can be traced.
                    svcDAL.SaveRegistoLOG(2018, "TROCA_SETOR_RELACAO_NEC", logLine, Nothing, _LogVersao)

                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Function Version() As String
        Return "2012.313"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 02, 09, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        ' IUpdateBD entry point; the work goes through MotherRun of the base class.
        MotherRun(pkEscola)

    End Sub

End Class
