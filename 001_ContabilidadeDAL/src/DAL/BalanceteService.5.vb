' Builds text for the minutes on family-allowance payment grants, strips comment text from such
' text, and maps a school's balancete records to their months. The minutes text comes from two
' parameterised queries on the personnel connection: one for the current month's allowance
' payments and, when the month is after January, one for the previous month's payments. People
' already paid in the previous month are dropped, so only new grants become lines. The
' comment-stripping function works on any multi-line text. The month map is read from the
' accounting tables filtered by school and economic year.
Imports ContabilidadeDAL.BalanceteDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.RelatorioDTOs.[Interface].BalanceteRecebimentosTransferencias

Imports InovarDal.DALEXERCICIOS
Imports InovarDal.DALE2_TRIBUNAL
Imports InovarDal.DAL
Imports InovarDal.DALOPCOES
Imports InovarDal.DALPARAMETROS

Imports InovarDal.DALPESSOAL

Imports MilaLia
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.DAL
Imports MilaLia.Core.[String]

Imports InovarServices.DALDTOs
Imports InovarServices.OpcoesService
Imports InovarUpdater.MenusSchema

Namespace DAL
Partial Public Class BalanceteService

#Region "Texto para ata concessao pagamentos"
    Private Function GetTextoAta_ConcessaoPagamentoAbonoFamilia(AnoEconomico As Int32, Mes As Int32) As String
        Dim StrSQL As String = InovarDal.DALPESSOAL.DB.Select(Pessoal.Columns.Pk_Pessoal, Pessoal.NomeColumn.QualifiedName, Pessoal.NumprocColumn.QualifiedName, VencimentosSubsidioFamiliar.EscalaoAbonoColumn.QualifiedName).
            From(Vencimento.Schema).
            InnerJoin(VencimentosAbono.Fk_VencimentoColumn, Vencimento.Pk_VencimentoColumn).
            InnerJoin(TabelaRubrica.Pk_TabelaRubricaColumn, VencimentosAbono.Fk_AbonoColumn).
            InnerJoin(Pessoal.Pk_PessoalColumn, Vencimento.Fk_PessoalColumn).
            InnerJoin(VencimentosSubsidioFamiliar.Fk_VencimentoColumn, Vencimento.Pk_VencimentoColumn).
            BuildSqlStatement()
        ' The filter is appended as raw SQL after the built statement. Rows are kept only where
        ' the rubric's abono type is 11, the abono value is nonzero and the allowance scale is not
        ' '0'.
        StrSQL += "WHERE " & Vencimento.AnoColumn.QualifiedName & "=@AnoEconomico AND " & Vencimento.MesColumn.QualifiedName &
            "=@Mes AND " & TabelaRubrica.TipoAbonoColumn.QualifiedName & "=11 AND " & VencimentosAbono.ValorColumn.QualifiedName &
            "<>0 AND " & VencimentosSubsidioFamiliar.EscalaoAbonoColumn.QualifiedName & "<>'0'"
        Dim DT As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, StrSQL,
                                    SQL.Parameter(Of Int32)("AnoEconomico", AnoEconomico),
                                    SQL.Parameter(Of Int32)("Mes", Mes))
        ' Starts empty, so in January (Mes = 1), or when last month had no matches, nobody is
        ' excluded.
        Dim HashPkPessoal_MesBefore As New HashSet(Of Int32)
        ' Only the same year is checked, so for January, December of the prior year is never
        ' consulted.
        If Mes > 1 Then
            ' This uses the same joins and filters as the main query but selects only distinct
            ' person keys, run with Mes - 1.
            StrSQL = InovarDal.DALPESSOAL.DB.Select("DISTINCT " & Pessoal.Columns.Pk_Pessoal).
                From(Vencimento.Schema).
                InnerJoin(VencimentosAbono.Fk_VencimentoColumn, Vencimento.Pk_VencimentoColumn).
                InnerJoin(TabelaRubrica.Pk_TabelaRubricaColumn, VencimentosAbono.Fk_AbonoColumn).
                InnerJoin(Pessoal.Pk_PessoalColumn, Vencimento.Fk_PessoalColumn).
                InnerJoin(VencimentosSubsidioFamiliar.Fk_VencimentoColumn, Vencimento.Pk_VencimentoColumn).
                BuildSqlStatement()
            StrSQL += "WHERE " & Vencimento.AnoColumn.QualifiedName & "=@AnoEconomico AND " & Vencimento.MesColumn.QualifiedName &
                "=@Mes AND " & TabelaRubrica.TipoAbonoColumn.QualifiedName & "=11 AND " & VencimentosAbono.ValorColumn.QualifiedName &
                "<>0 AND " & VencimentosSubsidioFamiliar.EscalaoAbonoColumn.QualifiedName & "<>'0'"
            Dim DT_MesBefore As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, StrSQL,
                                                  SQL.Parameter(Of Int32)("AnoEconomico", AnoEconomico),
                                                  SQL.Parameter(Of Int32)("Mes", Mes - 1))
            If DT_MesBefore.Rows.Count > 0 Then
                HashPkPessoal_MesBefore = New HashSet(Of Int32)(DT_MesBefore.ColumnAsList(Of Int32)(Pessoal.Columns.Pk_Pessoal))
            End If
        End If

        ' This is the first day of the paid month. Because the DateTime constructor is used, a Mes
        ' outside 1–12 throws here.
        Dim DataPagamento As New DateTime(AnoEconomico, Mes, 1)
        Dim LstStr_Final As New List(Of String)
        For Each DR As DataRow In DT.Rows
            Dim PkPessoal As Int32 = DR.Try(Pessoal.Columns.Pk_Pessoal, 0)
            ' This skips people who already received the allowance the month before. For example,
            ' someone paid in both March and April is absent from April's text.
            If HashPkPessoal_MesBefore.Contains(PkPessoal) Then
                Continue For
            End If
            Dim NumProc As Int32 = DR.Try(Pessoal.Columns.Numproc, 0)
            Dim NomePessoal As String = DR.Try(Of String)(Pessoal.Columns.Nome, "")
            Dim EscalaoAbono As String = DR.Try(Of String)(VencimentosSubsidioFamiliar.Columns.EscalaoAbono, "")

            ' For example, process 123, a name, scale 2 and April of year Y give "- Processo nº
            ' 123, nome: …, escalão de abono de família 2, em 01-04-Y."
            Dim Str As String = "- Processo nº {0}, nome: {1}, escalão de abono de família {2}, em {3}."
            Str = Str.FormatWith(NumProc, NomePessoal, EscalaoAbono, DataPagamento.ToString("dd-MM-yyyy"))
            LstStr_Final.Add(Str)
        Next
        Return String.Join(vbNewLine, LstStr_Final)
    End Function

    Private Function GetTextoRetirarComentarios(Texto As String, TextoIndicarComentario As String) As String
        'texto sem comentários
        '"- Processo nº {0}, nome: {1}, escalão de abono de família {2}, em {3}. // Ter comentário acho que está bem."
        Dim LstStr As List(Of String) = Texto.Split(Chr(13)).ToList
        Dim LstStr_Final As New List(Of String)
        For Each Str As String In LstStr
            Str = Str.Trim
            ' A line that begins with the marker is dropped entirely.
            If Str.StartsWith(TextoIndicarComentario) Then
                Continue For
            End If
            Dim Index As Int32 = Str.IndexOf(TextoIndicarComentario)
            Dim StrFinal = Str
            If Index >= 0 Then
                ' Everything from the first marker onward is cut. Trim ran before this, so a space
                ' before the marker stays, as in "abc // x" becoming "abc ".
                StrFinal = StrFinal.Remove(Index)
            End If
            LstStr_Final.Add(StrFinal)
        Next
        ' The surviving lines are rejoined with vbNewLine, so line breaks come out as the platform
        ' newline.
        Return String.Join(vbNewLine, LstStr_Final)
    End Function

    Public Function GetDictPkBalanceteMes(idEscola As Int32, anoEconomico As Int32) As Dictionary(Of Int32, Int32)
        Dim DictPkBalancete_Mes As New Dictionary(Of Int32, Int32)
        Dim DT_Balancete As DataTable = DALContab.DB.Select(DALContab.M_Balancete.Columns.PK_Balancete,
                    DALContab.M_Balancete.Columns.Mes).
                From(DALContab.M_Balancete.Schema).
                Where(DALContab.M_Balancete.Columns.FK_Escola).IsEqualTo(idEscola).
                And(DALContab.M_Balancete.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                ExecuteDataSet().Tables(0)
        For Each DR As DataRow In DT_Balancete.Rows
            ' A missing key or month reads as 0. Repeated keys overwrite the earlier entry through
            ' the indexer instead of throwing.
            Dim Pk As Int32 = DR.Try(DALContab.M_Balancete.Columns.PK_Balancete, 0)
            Dim Mes As Int32 = DR.Try(DALContab.M_Balancete.Columns.Mes, 0)
            DictPkBalancete_Mes(Pk) = Mes
        Next
        Return DictPkBalancete_Mes
    End Function

#End Region

End Class
End Namespace
