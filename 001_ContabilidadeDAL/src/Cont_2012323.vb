' Makes sure the sector 'Refeitório Municipio' exists in E_Sector and has a 2018 row in
' E_DisponibilidadeSectorAnoEconomico. Sectors are looked up by exact description, and the SQL is
' built from FormatWith placeholders. A check runs before each insert, so running the update again
' adds neither a second sector nor a second row for the same sector and year.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

''' <summary>
''' Creates the sector "Refeitório Municipio" and its 2018 availability. Every query here goes
''' to the GalmelioAse connection and none to Contabilidade.
''' </summary>
Class Cont_2012323
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.323"


    ''' <summary>
    ''' Any exception from the sector work is caught and discarded, so this step finishes without
    ''' reporting it; pkEscola is not read.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' не трогать базу escola 
        ' работаем тоько с galmelioAse

        Try
            CriaSetorRefeitorioMunicipio()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TrataAtualizacaoASE()

    End Sub

    ''' <summary>
    ''' Two paths lead to the same result. A missing sector is inserted and gets its 2018 row inside
    ''' CriaSetor, through its last argument True, so the method returns early. An existing sector
    ''' only gets the 2018 row, added if absent.
    ''' </summary>
    Private Sub CriaSetorRefeitorioMunicipio()
        Dim IdSetor As Integer = GetIdSetor("Refeitório Municipio")

        If IdSetor = 0 Then
            CriaSetor("Refeitório Municipio", "40#03", "R-M", "RM", "R", True)
            Return
        End If

        CriaDispSetor(IdSetor, 2018)

    End Sub
    Private Function CriaSetor(Descricao As String, SubSetor As String, AbreviaturaSector As String, TipoSector As String, GrupoSector As String, AssocDispSetor As Boolean) As Integer
        Dim strSql As String = "INSERT INTO E_Sector (AbreviaturaSector,DescricaoSector,TipoSector,GrupoSector,SectorActivo,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy,SubSector) "
        strSql &= "VALUES('{0}','{1}','{2}','{3}',1,GETDATE(),'{4}',GETDATE(),'{5}','{6}')"

        ' _LogVersao fills both CreatedBy and ModifiedBy; SectorActivo is fixed at 1 in the SQL
        ' text itself.
        strSql = strSql.FormatWith(AbreviaturaSector, Descricao, TipoSector, GrupoSector, _LogVersao, _LogVersao, SubSetor)

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strSql, SQL.EmptyParam)

        ' The new key is found by looking up the description again. If several sectors share that
        ' description, the first row returned is used.
        Dim IdSetor As Integer = GetIdSetor(Descricao)

        If AssocDispSetor Then
            CriaDispSetor(IdSetor, 2018)
        End If
        Return IdSetor

    End Function

    Private Function GetIdSetor(Descricao As String) As Integer
        Dim strSql As String = "SELECT PK_Sector FROM E_Sector WHERE DescricaoSector='{0}'".FormatWith(Descricao)
        Dim dtSetores As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strSql, SQL.EmptyParam)

        ' 0 is the not-found value, and Try is given 0 as its fallback as well;
        ' CriaSetorRefeitorioMunicipio and CriaDispSetor both treat 0 as no sector.
        If dtSetores.Rows.Count = 0 Then Return 0

        Dim Setor As DataRow = dtSetores.Rows(0)
        Return Setor.Try("PK_Sector", 0)

    End Function

    Private Function ExisteDispSetor(FkSetor As Integer, AnoEconomico As Integer) As Boolean
        Dim strSql As String = "SELECT PK_DisponibilidadeSector FROM E_DisponibilidadeSectorAnoEconomico WHERE FK_Sector={0} AND AnoEconomico={1}"
        strSql = strSql.FormatWith(FkSetor, AnoEconomico)

        Dim dtDisp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, strSql, SQL.EmptyParam)

        Return dtDisp.Rows.Count > 0

    End Function

    Private Sub CriaDispSetor(IdSetor As Integer, AnoEconomico As Integer)

        ' A key of 0, meaning no sector, inserts nothing. An existing row for the same sector and
        ' year is left as it is, so repeated calls add one row at most.
        If IdSetor = 0 Then Return
        If ExisteDispSetor(IdSetor, AnoEconomico) Then Return

        Dim SqlInsertDisponibilidade As String = "INSERT INTO E_DisponibilidadeSectorAnoEconomico (FK_Sector,AnoEconomico,Disponivel,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) "
        SqlInsertDisponibilidade &= "VALUES ({0},{1},1,GETDATE(),'{2}',GETDATE(),'{3}')"

        SqlInsertDisponibilidade = SqlInsertDisponibilidade.FormatWith(IdSetor, AnoEconomico, _LogVersao, _LogVersao)

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, SqlInsertDisponibilidade, SQL.EmptyParam)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.323"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 3, 16, 9, 15, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
