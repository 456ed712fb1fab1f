' Adds three columns to the accounting line-type table, then rebuilds the economic-aid sector
' setup in the ASE database for the fixed economic year. The ASE part runs in a fixed order. The
' service first prepares the year's sectors. A blanket UPDATE then switches off a fixed list of
' older sectors. CriaNovosSetores creates or re-enables the new sector tree. Finally every
' AELM-type sector is switched off for that year. Sectors are found only by exact description, so
' a rerun creates nothing twice and only adds availability rows that are missing. Any exception in
' the ASE part ends the remaining ASE steps without an error reaching the caller.
Imports SubSonic
Imports Inovar.MOD.Configuracoes
Imports Inovar.MOD.Comum
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Class Cont_2012316
    Inherits AtualizacaoHelper
    Implements IUpdateBD


    ' ReSharper disable once InconsistentNaming
    Dim _LogVersao As String = "Atualizacao 2012.316"

    ''' <summary>
    ''' The column additions run before the ASE block and outside its Try. A failure while adding a
    ''' column is therefore not absorbed here.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'ATUALIZAÇÃO COR 132 - AÇÕES DE COMPLEMENTO CURRICULAR 
        CriaCampo("IdsTurmas", "D_POCELancamentoTipo_Linha", "TEXT", Nothing)
        ' Each CriaCampo call names the column, the table and the SQL type, and passes Nothing as
        ' its last argument.
        CriaCampo("IdsDisciplinas", "D_POCELancamentoTipo_Linha", "TEXT", Nothing)
        CriaCampo("NumAlunos", "D_POCELancamentoTipo_Linha", "INT", Nothing)

        ' All sector work happens inside TrataAtualizacaoASE, after the columns exist.
        TrataAtualizacaoASE()
    End Sub

    ''' <summary>
    ''' Steps run in sequence inside one Try. An exception in any step skips every later step, and
    ''' the empty Catch hides it. Order matters: each step may overwrite availability set by an
    ''' earlier one.
    ''' </summary>
    Private Sub TrataAtualizacaoASE()
        'COLOCAR TENTATIVE NESTE BLOCO, PQ A ATUALIZACAO V2 JA ESTA PREPARADA PARA FAZER AUTO RERRUN
        Try
            'ADICIONA OS NOVOS SETORES DA COR 118 - COM ALTERACOES DO ASE NA COR 126
            Dim ase As New InovarServices.SASE.AuxiliosInovarService
            ' This runs before the blanket UPDATE below. Availability this call gives to any of
            ' the listed sector keys is switched off again straight after.
            ase.CreateSetoresDisponiveisAnoEconomico(2018)
            ' Vamos chumbar a disponibilidade de todos os setores que estavamos a usar, como foi feito para o pre-escolar
            Dim strSql As String = "UPDATE E_DisponibilidadeSectorAnoEconomico SET Disponivel = 0, ModifiedON = GETDATE(), ModifiedBY = 'Contabilidade - " & Me._LogVersao & "' WHERE (AnoEconomico >= 2018) AND (Disponivel <> 0) AND (FK_Sector IN (1, 2, 3, 4, 6, 7, 8, 9, 10, 14, 20, 23, 24, 30)) "
            ' Rows for this year and every later year are covered. Only rows still available
            ' (Disponivel <> 0) are changed, so the ModifiedBy stamp marks just the rows this
            ' update switched off.
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSql, SQL.EmptyParam)

            'CRIA OS SETORES
            CriaNovosSetores()

            'RETIRA A DISPONIBILIDADE DO SETOR DE AE A LIVROS E MAT ESCOLAR PARA NAO SECUNDARIO
            RetiraDisponibilidadeSetorLivrosMatEscolar()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each block looks up a sector by its exact description. When the sector is missing it is
    ''' inserted. When it exists, it gets an availability row for the year if it has none. Group
    ''' sectors (subsectors 10#09, 10#10, 10#11) are created without availability and are not
    ''' touched when they already exist. Child sectors always end up with an availability row. On a
    ''' rerun every lookup hits, so only missing availability rows are added.
    ''' </summary>
    Private Sub CriaNovosSetores()
        'VARIÁVEIS
        Dim idSetor As Integer = 0

        'CRIA SETORES DA COR 128
        idSetor = GetIdSetor("Aux. Econ. D.I. (Material Específico) - 2º ciclo Escalão C")
        ' GetIdSetor returns 0 when no sector carries this description, which is the signal to
        ' create it.
        If idSetor = 0 Then
            ' CriaSetor arguments are: description, subsector code, abbreviation, type, group, and
            ' whether to add availability for the year. Here True means the new sector is
            ' immediately available.
            CriaSetor("Aux. Econ. D.I. (Material Específico) - 2º ciclo Escalão C", "10#03#09", "AE-DM", "AEDM", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. D.I. (Material Específico) - 3º ciclo Escalão C")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. D.I. (Material Específico) - 3º ciclo Escalão C", "10#03#10", "AE-DM", "AEDM", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. D.I. (Material Específico) - Secundário Escalão C")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. D.I. (Material Específico) - Secundário Escalão C", "10#03#11", "AE-DM", "AEDM", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If

        'CRIA SETORES DA COR 133
        idSetor = GetIdSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo)")
        ' A group sector gets no availability, so an existing one needs no Else branch. Its
        ' children below use subsector codes one level deeper, 10#09#01 to 10#09#08.
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo)", "10#09", "AE-ACV", "AEACV", "A", False)
        End If

        idSetor = GetIdSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - Pré-Escolar")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - Pré-Escolar", "10#09#01", "AE-ACV", "AEACV", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 1º Ciclo")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 1º Ciclo", "10#09#02", "AE-ACV", "AEACV", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 2º Ciclo Escalão A")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 2º Ciclo Escalão A", "10#09#03", "AE-ACV", "AEACV", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 2º Ciclo Escalão B")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 2º Ciclo Escalão B", "10#09#04", "AE-ACV", "AEACV", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 3º Ciclo Escalão A")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 3º Ciclo Escalão A", "10#09#05", "AE-ACV", "AEACV", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 3º Ciclo Escalão B")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - 3º Ciclo Escalão B", "10#09#06", "AE-ACV", "AEACV", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - Ens. Sec. Escalão A")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - Ens. Sec. Escalão A", "10#09#07", "AE-ACV", "AEACV", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - Ens. Sec. Escalão B")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Acções Comp. Curricular - Visitas de Estudo) - Ens. Sec. Escalão B", "10#09#08", "AE-ACV", "AEACV", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If

        'CRIA SETORES DA COR 134 
        idSetor = GetIdSetor("Aux. Econ. (Livros)")
        ' Group sector for the AEL children below, created without availability in the same way as
        ' the 10#09 group.
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros)", "10#10", "AE-L", "AEL", "A", False)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - Pré-Escolar")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - Pré-Escolar", "10#10#01", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - 1º Ciclo")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - 1º Ciclo", "10#10#02", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - 2º Ciclo Escalão A")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - 2º Ciclo Escalão A", "10#10#03", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - 2º Ciclo Escalão B")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - 2º Ciclo Escalão B", "10#10#04", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - 2º Ciclo Escalão C")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - 2º Ciclo Escalão C", "10#10#05", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - 3º Ciclo Escalão A")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - 3º Ciclo Escalão A", "10#10#06", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - 3º Ciclo Escalão B")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - 3º Ciclo Escalão B", "10#10#07", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - 3º Ciclo Escalão C")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - 3º Ciclo Escalão C", "10#10#08", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - Ens. Sec. Escalão A")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - Ens. Sec. Escalão A", "10#10#09", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - Ens. Sec. Escalão B")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - Ens. Sec. Escalão B", "10#10#10", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Livros) - Ens. Sec. Escalão C")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Livros) - Ens. Sec. Escalão C", "10#10#11", "AE-L", "AEL", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If

        'CRIA SETORES DA COR 135 
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar)")
        ' Group sector for the AEME children below, created without availability. Its children use
        ' codes 10#11#01 to 10#11#11.
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar)", "10#11", "AE-ME", "AEME", "A", False)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - Pré-Escolar")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - Pré-Escolar", "10#11#01", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - 1º Ciclo")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - 1º Ciclo", "10#11#02", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - 2º Ciclo Escalão A")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - 2º Ciclo Escalão A", "10#11#03", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - 2º Ciclo Escalão B")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - 2º Ciclo Escalão B", "10#11#04", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - 2º Ciclo Escalão C")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - 2º Ciclo Escalão C", "10#11#05", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - 3º Ciclo Escalão A")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - 3º Ciclo Escalão A", "10#11#06", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - 3º Ciclo Escalão B")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - 3º Ciclo Escalão B", "10#11#07", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - 3º Ciclo Escalão C")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - 3º Ciclo Escalão C", "10#11#08", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - Ens. Sec. Escalão A")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - Ens. Sec. Escalão A", "10#11#09", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - Ens. Sec. Escalão B")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - Ens. Sec. Escalão B", "10#11#10", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
        idSetor = GetIdSetor("Aux. Econ. (Material Escolar) - Ens. Sec. Escalão C")
        If idSetor = 0 Then
            CriaSetor("Aux. Econ. (Material Escolar) - Ens. Sec. Escalão C", "10#11#11", "AE-ME", "AEME", "A", True)
        Else
            CriaDispSetor(idSetor, 2018)
        End If
    End Sub

    ''' <summary>
    ''' Inserts an active sector whose created and modified audit fields carry _LogVersao. It then
    ''' reads the key back by description instead of taking it from the INSERT. The returned key is
    ''' whatever GetIdSetor finds for that description: the first matching row, or 0 if none is
    ''' found.
    ''' </summary>
    Private Function CriaSetor(Descricao As String, SubSetor As String, AbreviaturaSector As String, TipoSector As String, GrupoSector As String, AssocDispSetor As Boolean) As Integer
        Dim strSql As String = "INSERT INTO E_Sector (AbreviaturaSector,DescricaoSector,TipoSector,GrupoSector,SectorActivo,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy,SubSector) "
        strSql &= "VALUES('{0}','{1}','{2}','{3}',1,GETDATE(),'{4}',GETDATE(),'{5}','{6}')"
        ' Placeholders follow this argument order: abbreviation {0}, description {1}, type {2},
        ' group {3}, version {4} and {5}, subsector {6}. This differs from the parameter order of
        ' the function.
        strSql = strSql.FormatWith(AbreviaturaSector, Descricao, TipoSector, GrupoSector, _LogVersao, _LogVersao, SubSetor)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSql, SQL.EmptyParam)
        Dim IdSetor As Integer = GetIdSetor(Descricao)
        ' Only sectors flagged for availability get a row for the year. CriaDispSetor itself
        ' ignores a key of 0.
        If AssocDispSetor Then CriaDispSetor(IdSetor, 2018)
        Return IdSetor
    End Function

    ''' <summary>
    ''' Matches DescricaoSector exactly. It returns 0 when nothing matches, and the first row's key
    ''' when several sectors share a description. Try falls back to 0 if PK_Sector cannot be read.
    ''' </summary>
    Private Function GetIdSetor(Descricao As String) As Integer
        Dim strSql As String = "SELECT PK_Sector FROM E_Sector WHERE DescricaoSector='{0}'".FormatWith(Descricao)
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSql, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Try("PK_Sector", 0)
    End Function

    ''' <summary>
    ''' True when any row exists for the sector and year, whatever its Disponivel value. A row
    ''' switched off by the blanket UPDATE therefore counts as existing.
    ''' </summary>
    Private Function ExisteDispSetor(FkSetor As Integer, AnoEconomico As Integer) As Boolean
        Dim strSql As String = "SELECT PK_DisponibilidadeSector FROM E_DisponibilidadeSectorAnoEconomico WHERE FK_Sector={0} AND AnoEconomico={1}"
        strSql = strSql.FormatWith(FkSetor, AnoEconomico)
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSql, SQL.EmptyParam)
        Return dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Skips key 0 and sectors that already have a row for the year, so repeated calls insert at
    ''' most one row. An existing row with Disponivel = 0 stays switched off, because only new rows
    ''' are written as available.
    ''' </summary>
    Private Sub CriaDispSetor(IdSetor As Integer, AnoEconomico As Integer)
        If IdSetor = 0 Then Exit Sub
        If ExisteDispSetor(IdSetor, AnoEconomico) Then Exit Sub
        Dim strSql As String = "INSERT INTO E_DisponibilidadeSectorAnoEconomico (FK_Sector,AnoEconomico,Disponivel,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) "
        strSql &= "VALUES ({0},{1},1,GETDATE(),'{2}',GETDATE(),'{3}')"
        strSql = strSql.FormatWith(IdSetor, AnoEconomico, _LogVersao, _LogVersao)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSql, SQL.EmptyParam)
    End Sub

    ''' <summary>
    ''' Switches off availability for the year on every sector whose type is AELM, joining
    ''' availability rows to their sector. It runs last, so it overrides anything enabled earlier.
    ''' The sectors created here use types AEDM, AEACV, AEL and AEME, so they are not affected.
    ''' </summary>
    Private Sub RetiraDisponibilidadeSetorLivrosMatEscolar()
        Dim strSql As String = "UPDATE E_DisponibilidadeSectorAnoEconomico "
        strSql &= "SET E_DisponibilidadeSectorAnoEconomico.Disponivel=0,E_DisponibilidadeSectorAnoEconomico.ModifiedOn=GETDATE(),E_DisponibilidadeSectorAnoEconomico.ModifiedBy='{0}' "
        strSql &= "FROM E_Sector INNER JOIN E_DisponibilidadeSectorAnoEconomico "
        strSql &= "ON FK_Sector=PK_Sector "
        strSql &= "WHERE AnoEconomico=2018 AND E_Sector.TipoSector='AELM'"
        strSql = strSql.FormatWith(_LogVersao)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSql, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.316"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 02, 19, 18, 10, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it delegates to the inherited MotherRun with the school key.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        MotherRun(pkEscola)

    End Sub

End Class
