' Gathers the 2025 revenue guide account lines for account 752130, source 319017 and the given
' project description into module rows, then renames accounts such as 4.1_A to 4.1.A for sources
' 443017 and 443019. For each line the loop first detaches it by negating its guide key. It then
' creates one G_GuiaReceitaModulo row for the guide, or adds to the row it created earlier in this
' run. Module rows that existed before the run are left as they are, and the guiasCriadas set is
' what tells the two cases apart.
Imports InovarDAL
Imports MilaLia.Core.Extensions.Data
Friend Class Cont_2012634
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.634"
    Overrides Sub ChildRun(pkEscola As Integer)

        Dim ff As String = "319017"
        Dim contaPOCH As String = "752130"
        Dim descricaoModulo As String = "UED - Aquisição computadores"
        Dim modulo As Integer = 11
        ' Holds the guide keys whose module row this run inserted; only those rows may receive
        ' further sums.
        Dim guiasCriadas As New System.Collections.Generic.HashSet(Of Integer)

        'Todas guias por esta conta
        Dim q As String = "SELECT PK_GuiaReceitaPOCH, FK_GuiaReceita, ValorPOCH FROM G_GuiaReceitaPOCH " &
            "INNER JOIN G_GuiaReceita ON PK_GuiaReceita=FK_GuiaReceita " &
            "WHERE AnoEconomico = 2025 AND CodigoPOCH =@conta AND FonteFinanciamento=@ff " &
            "AND DescricaoProjeto=@descricao "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("ff", ff), MilaLia.Core.SQL.Parameter("descricao", descricaoModulo),
                              MilaLia.Core.SQL.Parameter("conta", contaPOCH))
        For Each orw As DataRow In dt.Rows
            Dim idPoch As Integer = orw.Try(Of Integer)("PK_GuiaReceitaPOCH", 0)
            ' idGuia comes from the rows fetched above, so it keeps its value from before this
            ' line's key is negated below.
            Dim idGuia As Integer = orw.Try(Of Integer)("FK_GuiaReceita", 0)
            Dim valorConta As Double = orw.Try(Of Double)("ValorPOCH", 0)

            ' pôr guia com valor negativo para ficar de parte e fazer match por valor
            q = "UPDATE G_GuiaReceitaPOCH SET FK_GuiaReceita=-ABS(FK_GuiaReceita), ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE PK_GuiaReceitaPOCH=@pk "
            ' This runs before the zero check, so every fetched line is negated, including lines
            ' whose guide key read as 0. Once negated, a line joins G_GuiaReceita only if a guide
            ' has that negative key, so a later run fetches it only in that case.
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("pk", idPoch), MilaLia.Core.SQL.Parameter("ut", _LogVersao))

            If idGuia = 0 Then
                'erro

            Else
                ' Existence is checked on all five fields, so this loop creates at most one module
                ' row per guide, source, description, module and account. Further lines of a guide
                ' whose row this loop created add their value to that row.
                If ExisteRegistoModulo(ff, idGuia, descricaoModulo, modulo, contaPOCH) Then
                    ' Example: guide 40 has lines of 100 and 50 and no module row beforehand. The
                    ' first line inserts 100 and adds 40 to the set; the second finds both the row
                    ' and the set entry and raises the value to 150. Had the row existed before
                    ' the run, neither value would be added.
                    If guiasCriadas.Contains(idGuia) Then
                        SomaValorRegistoModulo(ff, idGuia, descricaoModulo, modulo, contaPOCH, valorConta)
                    End If
                Else
                    CriaRegistoModulo(ff, idGuia, descricaoModulo, modulo, contaPOCH, valorConta)
                    guiasCriadas.Add(idGuia)
                End If
            End If

        Next

        ' Each call handles one account letter for one source; the six calls do not depend on each
        ' other or on the loop above.
        CorrigeContasPOCH("4.1_A", "4.1.A", "443017")
        CorrigeContasPOCH("4.1_B", "4.1.B", "443017")
        CorrigeContasPOCH("4.1_C", "4.1.C", "443017")

        CorrigeContasPOCH("4.1_A", "4.1.A", "443019")
        CorrigeContasPOCH("4.1_B", "4.1.B", "443019")
        CorrigeContasPOCH("4.1_C", "4.1.C", "443019")

    End Sub

    ''' <summary>
    ''' Only the presence of a row matters; TOP 1 keeps the result to one row however many rows
    ''' match all five fields.
    ''' </summary>
    Private Function ExisteRegistoModulo(ff As String, fkGuia As Integer, descricao As String, modulo As Integer, conta As String) As Boolean

        Dim q As String = "SELECT TOP 1 PK_GuiaReceitaModulo FROM G_GuiaReceitaModulo " &
            "WHERE ff =@ff AND DescricaoProjeto=@descricao AND Modulo=@modulo AND Codigo=@conta AND FK_GuiaReceita=@fkGuia "
        Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("ff", ff), MilaLia.Core.SQL.Parameter("fkGuia", fkGuia),
                              MilaLia.Core.SQL.Parameter("descricao", descricao), MilaLia.Core.SQL.Parameter("modulo", modulo),
                              MilaLia.Core.SQL.Parameter("conta", conta))
        Return dt.Rows.Count > 0

    End Function

    ''' <summary>
    ''' Adds to every row that matches the five fields; the loop calls it only after this run
    ''' inserted that row.
    ''' </summary>
    Private Sub SomaValorRegistoModulo(ff As String, fkGuia As Integer, descricao As String, modulo As Integer, conta As String, valor As Double)

        Dim q As String = "UPDATE G_GuiaReceitaModulo SET valor=valor+@valor, ModifiedOn=GETDATE(), ModifiedBy=@ut " &
            "WHERE ff =@ff AND DescricaoProjeto=@descricao AND Modulo=@modulo AND Codigo=@conta AND FK_GuiaReceita=@fkGuia "
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("ff", ff), MilaLia.Core.SQL.Parameter("fkGuia", fkGuia),
                              MilaLia.Core.SQL.Parameter("descricao", descricao), MilaLia.Core.SQL.Parameter("modulo", modulo),
                              MilaLia.Core.SQL.Parameter("conta", conta), MilaLia.Core.SQL.Parameter("valor", valor),
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    Private Sub CriaRegistoModulo(ff As String, fkGuia As Integer, descricao As String, modulo As Integer, conta As String, valor As Double)

        Dim q As String = "insert into G_GuiaReceitaModulo (FK_GuiaReceita, Codigo, DescricaoProjeto, valor, Modulo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, ff) " &
            "values(@fkGuia, @conta, @descricao, @valor, @modulo, GETDATE(), @ut, GETDATE(), @ut, @ff)"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("ff", ff), MilaLia.Core.SQL.Parameter("fkGuia", fkGuia),
                              MilaLia.Core.SQL.Parameter("descricao", descricao), MilaLia.Core.SQL.Parameter("modulo", modulo),
                              MilaLia.Core.SQL.Parameter("conta", conta), MilaLia.Core.SQL.Parameter("valor", valor),
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))


    End Sub

    ''' <summary>
    ''' Compares CodigoPOCH with =, so the underscore in codes like 4.1_A is literal here, unlike in
    ''' LIKE. Only lines whose guide is in 2025 with the given source are renamed.
    ''' </summary>
    Private Sub CorrigeContasPOCH(contaAntiga As String, contaNova As String, ff As String)

        Dim q As String = "UPDATE G_GuiaReceitaPOCH " &
            "SET G_GuiaReceitaPOCH.CodigoPOCH=@nova, G_GuiaReceitaPOCH.ModifiedOn=GETDATE(), G_GuiaReceitaPOCH.ModifiedBy=@ut " &
            "FROM G_GuiaReceitaPOCH " &
            "INNER JOIN G_GuiaReceita ON PK_GuiaReceita=FK_GuiaReceita " &
            "WHERE AnoEconomico = 2025 AND CodigoPOCH = @antiga AND FonteFinanciamento=@ff"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, MilaLia.Core.SQL.Parameter("antiga", contaAntiga), MilaLia.Core.SQL.Parameter("nova", contaNova),
                               MilaLia.Core.SQL.Parameter("ff", ff), MilaLia.Core.SQL.Parameter("ut", _LogVersao))

    End Sub

    Public Overrides Function Version() As String
        Return "2012.634"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 5, 9, 16, 5, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
