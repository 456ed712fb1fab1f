' Adds the need-relation types with internal codes 5 to 9 to D_TipoRelacaoNecessidades on the
' Contabilidade connection. CriaRegistos asks ExisteCodigo about each code and calls InsereRegisto
' only when no row is found, so a rerun skips codes already present. Each inserted row is stamped
' with _LogVersao as creator and modifier.
Imports MilaLia.Core.Extensions

Class Cont_2012364
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Audit tag written into CreatedBy and ModifiedBy; its suffix matches the value Version
    ''' returns.
    ''' </summary>
    Dim _LogVersao As String = "Atualizacao 2012.364"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaRegistos()
    End Sub

    Private Sub CriaRegistos()

        ' Each code is checked on its own. For example, a table holding only code 7 receives 5, 6,
        ' 8 and 9.
        If ExisteCodigo(5) = False Then
            InsereRegisto(5, "Concurso Público com publicação no DR e Concurso Público com publicação no DR e JOUE nos termos do art.º 130º ao 154º do CCP anexo ao DL 18/2008, de 29/01, com as respetivas alterações")
        End If
        If ExisteCodigo(6) = False Then
            InsereRegisto(6, "Concurso Público Urgente nos termos do art.º 155º ao 161º do CCP anexo ao DL 18/2008, de 29/01, com as respetivas alterações")
        End If
        If ExisteCodigo(7) = False Then
            InsereRegisto(7, "Concurso Limitado por Prévia Qualificação nos termos do art.º 162º ao 192º do CCP anexo ao DL 18/2008, de 29/01, com as respetivas alterações")
        End If
        If ExisteCodigo(8) = False Then
            InsereRegisto(8, "Procedimento de negociação nos termos do art.º 193º a 203º do CCP anexo ao DL 18/2008, de 29/01, com as respetivas alterações")
        End If
        If ExisteCodigo(9) = False Then
            InsereRegisto(9, "Diálogo concorrencial nos termos do art.º 204º a 218º do CCP anexo ao DL 18/2008, de 29/01, com as respetivas alterações")
        End If
    End Sub

    Private Sub InsereRegisto(ByVal CodigoInterno As Integer, ByVal DescricaoTipo As String)
        Dim SQL As String = "INSERT INTO D_TipoRelacaoNecessidades (CodigoInterno,DescricaoTipo,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) "
        ' {2} appears twice, so the single _LogVersao argument fills both CreatedBy and
        ' ModifiedBy. The description goes through EscapeToSql before it is placed inside the
        ' quotes.
        SQL &= "VALUES ({0},'{1}',GETDATE(),'{2}',GETDATE(),'{2}')"
        SQL = SQL.FormatWith(CodigoInterno, DescricaoTipo.EscapeToSql, _LogVersao)
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
    End Sub

    Private Function ExisteCodigo(ByVal CodigoInterno As Integer) As Boolean
        Dim SQL As String = "SELECT TOP 1 CodigoInterno from D_TipoRelacaoNecessidades where CodigoInterno=" & CodigoInterno
        Dim dtok As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
        ' Any matching row counts, because the query returns at most one.
        Return dtok.Rows.Count > 0
    End Function

    Public Overrides Function Version() As String
        Return "2012.364"
    End Function
    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 12, 3, 16, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
