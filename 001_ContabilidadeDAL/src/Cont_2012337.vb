' Gives 2018 FCGUIASREPSALDO postings still on account 599 a 598 account chosen by their financing
' source. The source comes first from the guide linked through M_FolhaCofre and M_FolhaCofreGuia.
' When that link gives none, the guide number is read from the posting's description and looked up
' in all 2018 guides, which are loaded once. GetConta maps the source to the account. A posting
' whose source or account is not found stays on 599.
Imports MilaLia.Core
Imports MilaLia.Core.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012337
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.337"

    ''' <summary>
    '''  DEFINIMOS AS ATUALIZACOES QUE TRATAMOS NESTE PROGRAMA - APENAS PODE SER CHAMADO UM DESTES COMANDOS
    ''' </summary>
    ''' <param name="pkEscola"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Actualizar os lancamentos sem contas FCGUIASREPSALDO
        Dim sSQL As String

        sSQL = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.DescricaoLancamento, D_FonteFinanciamento.NumFonteFinanciamento "
        sSQL &= "FROM M_FolhaCofre INNER JOIN "
        sSQL &= "G_GuiaRepSaldos INNER JOIN "
        sSQL &= "M_FolhaCofreGuia ON G_GuiaRepSaldos.PK_GuiaRepSaldos = M_FolhaCofreGuia.FK_Guia INNER JOIN "
        sSQL &= "D_FonteFinanciamento ON G_GuiaRepSaldos.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento ON  "
        sSQL &= "M_FolhaCofre.PK_FolhaCofre = M_FolhaCofreGuia.FK_FolhaCofre RIGHT OUTER JOIN "
        ' M_LancamentoPOC is the preserved side of the RIGHT OUTER JOIN, so each matching posting
        ' is returned even without a linked guide, with a null source. A posting linked to several
        ' guides comes back once per guide and is updated once per row, the last row deciding.
        sSQL &= "M_LancamentoPOC ON M_FolhaCofre.FK_FolhaCofreInicial = M_LancamentoPOC.FK_FolhaCofre "
        sSQL &= "WHERE (M_LancamentoPOC.CodigoTipoLancamento = 'FCGUIASREPSALDO') AND (M_LancamentoPOC.AnoEconomico = 2018) AND (M_LancamentoPOC.ContaPOC = '599')"

        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

        Dim sSQL_GUIA As String

        ' Loaded once before the loop, so the fallback lookups filter this table in memory instead
        ' of querying once per posting.
        sSQL_GUIA = "SELECT G_GuiaRepSaldos.NGuia, D_FonteFinanciamento.NumFonteFinanciamento "
        sSQL_GUIA &= "FROM G_GuiaRepSaldos INNER JOIN "
        sSQL_GUIA &= "D_FonteFinanciamento ON G_GuiaRepSaldos.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        sSQL_GUIA &= "WHERE (G_GuiaRepSaldos.AnoEconomico = 2018)"

        Dim DT_GUIA As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL_GUIA, SQL.EmptyParam)

        For Each DR As DataRow In DT.Rows

            Dim PK_L As Integer = DR.Try("PK_LancamentoPOC", 0)
            Dim ff As Integer = DR.Try("NumFonteFinanciamento", 0)

            'VAMOS A PROCURAR PELA GUIA
            If ff = 0 Then

                ' Strips the fixed text around the number: "Guia Nº 45 (Anulação)" becomes "45".
                Dim Guia As String = Replace(DR.Try("DescricaoLancamento", ""), " (Anulação)", "")
                Guia = Replace(Guia, "Guia Nº ", "")

                ' Only a numeric remainder is placed into the Select filter, so leftover text in a
                ' description cannot break the filter expression.
                If IsNumeric(Guia) Then

                    Dim row_GUIA As DataRow() = DT_GUIA.Select("NGuia = " & Guia & "")
                    If Not row_GUIA Is Nothing AndAlso row_GUIA.Count > 0 Then

                        ' If several guides share the number, the first match supplies the source.
                        ff = row_GUIA(0).Try("NumFonteFinanciamento", 0)
                    End If

                End If

            End If

            ' ff is still 0 when neither the join nor the description gives a source, and the
            ' posting is left as it is.
            If ff <> 0 Then

                Dim cont As String = GetConta(ff)

                ' An empty result from GetConta also leaves the posting unchanged.
                If cont <> "" Then

                    Dim sSQLUP As String = "UPDATE M_LancamentoPOC SET ContaPOC = '" & cont & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_L & ")"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQLUP, SQL.EmptyParam)

                End If

            End If

        Next

    End Sub

    Private Function GetConta(FF As Integer) As String

        Dim cont As String = ""

        ' Left turns the number into text and takes its first three digits: 121019 gives 121 and
        ' account 598121, while 243 gives 598243. A source whose leading digits match no case, or
        ' that has fewer than three digits, returns an empty string.
        Select Case CInt(Left(FF, 3))
            Case 111
                cont = "598111"
            Case 113
                cont = "598113"
            Case 119
                cont = "598119"
            Case 121
                cont = "598121"
            Case 123
                cont = "598123"
            Case 129
                cont = "598129"
            Case 153
                cont = "598153"
            Case 243
                cont = "598243"
            Case 282
                cont = "598282"
            Case 288
                cont = "598288"
        End Select

        Return cont
    End Function

    Public Overrides Function Version() As String
        Return "2012.337"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 5, 8, 12, 25, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Run forwards the school key to the inherited MotherRun; the posting work lives in
        ' ChildRun.
        MotherRun(pkEscola)
    End Sub

End Class
