' Adds a GrupoKey column to M_FolhaCofre and creates the tables for meeting rooms, minutes, their
' agendas, extra participants, subjects and attached files, then seeds one subject. Each table is
' described by a dictionary of column names and SQL types that is handed to CriaTabela. The
' file-content table goes through CriaTabelaComConnection on the images connection instead of the
' accounting one. The dictionary is shared, so it is cleared before each new table.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Friend Class Cont_2012522
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.522"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("GrupoKey", "M_FolhaCofre", "VARCHAR(50)", Nothing)


        'Tabela de Salas de Reunião
        Dim dc As New Dictionary(Of String, String)
        dc.Add("Abreviatura", "VARCHAR(50)")
        dc.Add("Ativa", "BIT")
        AtualizacaoHelper.CriaTabela("M_Sala", dc, "")

        'Atas - Tabela principal das atas
        dc.Clear()
        ' Dictionary.Add throws on a repeated key, and the earlier columns would otherwise carry
        ' over into this table, which is why the shared dictionary is emptied first.
        dc.Add("AnoEconomico", "INT")
        dc.Add("FK_Escola", "INT")
        dc.Add("Data", "DATETIME")
        dc.Add("FK_Presidente", "INT")
        dc.Add("FK_Secretario", "INT")
        dc.Add("Ata", "VARCHAR(MAX)")
        dc.Add("AtaBloqueada", "BIT")
        dc.Add("FK_Sala", "INT")
        dc.Add("NumeroAta", "INT")
        dc.Add("TipoAta", "INT") '0=normal 1=extraordinária
        dc.Add("FK_Balancete", "INT")
        dc.Add("FK_ContaGer", "INT")
        dc.Add("FK_Contrato", "INT")
        dc.Add("FK_OutrosAssuntos", "INT")
        dc.Add("DescricaoParametro", "VARCHAR(255)") 'Parametro usado em outros assuntos
        AtualizacaoHelper.CriaTabela("M_Atas", dc, "")

        'Ordem de Trabalhos por Ata, são livres
        dc.Clear()
        ' Each row holds one free-text agenda item tagged with FK_Ata, so a single minute can have
        ' any number of items.
        dc.Add("FK_Ata", "INT")
        dc.Add("OrdemTrabalhos", "VARCHAR(500)")
        AtualizacaoHelper.CriaTabela("M_AtasOrdemTrabalhos", dc, "")

        'Outros Elementos por Ata
        dc.Clear()
        dc.Add("FK_Ata", "INT")
        dc.Add("Funcao", "VARCHAR(255)")
        dc.Add("Nome", "VARCHAR(255)")
        dc.Add("FK_Utilizador", "INT")
        dc.Add("EMail", "VARCHAR(255)")
        AtualizacaoHelper.CriaTabela("M_AtasOutrosElementos", dc, "")

        'Ligação das Atas aos Ficheiros
        dc.Clear()
        ' FK_FicheirosAtas points to CybeLio_FicheirosAtas, which is created on the
        ' images connection and not in the accounting database.
        dc.Add("FK_FicheirosAtas", "INT")
        dc.Add("FK_Ata", "INT")
        AtualizacaoHelper.CriaTabela("M_AtasFicheiros", dc, "")

        'Assuntos das Atas
        dc.Clear()
        dc.Add("Descricao", "VARCHAR(255)")
        AtualizacaoHelper.CriaTabela("M_AtasAssuntos", dc, "")

        'Ficheiros Atas
        dc.Clear()
        ' IMAGE holds the file bytes; this table is created on the images connection, unlike the
        ' M_ tables.
        dc.Add("Ficheiro", "IMAGE")
        dc.Add("Nome", "VARCHAR(255)")
        dc.Add("Descricao", "VARCHAR(255)")
        dc.Add("Numero", "INT")
        AtualizacaoHelper.CriaTabelaComConnection("CybeLio_FicheirosAtas", dc, SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, "")

        'Novo Assunto
        Dim Assunto As String = "Ata extraordinária"

        ' M_AtasAssuntos is created earlier in this method, so this lookup can run; it keeps the
        ' seed from being inserted twice on a rerun.
        Dim SqlText = "SELECT Descricao FROM M_AtasAssuntos WHERE Descricao='" & Assunto & "'"
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.EmptyParam)

        If dt.Rows.Count = 0 Then
            ' FormatWith puts the subject in {0} and the log tag in {1}, and {1} fills both
            ' CreatedBy and ModifiedBy.
            SqlText = "INSERT INTO M_AtasAssuntos (Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES('{0}',GETDATE(),'{1}',GETDATE(),'{1}')"
            SqlText = SqlText.FormatWith(Assunto, _LogVersao)
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlText, SQL.EmptyParam)
        End If

    End Sub

    Public Overrides Function Version() As String
        Return "2012.522"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 11, 11, 15, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
