' Runs two data fixes in order. ChildRun sets NotaCredito to 1 on M_EncargoProduto lines whose
' PrecoSemIva is negative, for M_Encargo rows from the hard-coded year onward. CorrigeLancamentos
' takes RDF-type entries on ContaPOC starting with 6 or 2 whose ModifiedBy carries the validator
' text. It keeps each one holding the highest NumeroLancamento of its FK_Encargo and rewrites
' every key field in negated form.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012209
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.209"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        'fevereiro
        Dim strs As String = ""
        strs = "UPDATE M_EncargoProduto SET M_EncargoProduto.NotaCredito = 1, M_EncargoProduto.ModifiedOn = GETDATE(), M_EncargoProduto.ModifiedBy = '" & _LogVersao & "' "
        strs &= "FROM M_EncargoProduto INNER JOIN "
        strs &= "M_Encargo ON M_EncargoProduto.FK_Encargo = M_Encargo.PK_Encargo "
        ' NotaCredito = 0 in the filter keeps lines already flagged from being written again on a
        ' rerun.
        strs &= "WHERE (M_Encargo.AnoEconomico >= 2016) AND (M_EncargoProduto.NotaCredito = 0) AND (M_EncargoProduto.PrecoSemIva < 0) "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)

        'fevereiro 2017 - Validador C.A.S.P.A.
        Me.CorrigeLancamentos()

    End Sub


    Private Sub CorrigeLancamentos()
        Dim strs As String = ""
        strs = "SELECT PK_LancamentoPOC,NumeroLancamento,FK_Encargo FROM m_lancamentoPOC "
        strs &= "WHERE ModifiedBy like '%VALIDADOR C. A. S. P. A. - %' "
        strs &= "AND fk_encargo>0 AND AnoEconomico=2016 AND CodigoTipoLancamento='RDF' AND left(contapoc,1) IN ('6','2')"


        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub

        Dim encargos As List(Of Integer) = dt.Distinct("FK_Encargo").ToList
        If encargos.Count = 0 Then Exit Sub

        strs = "SELECT fk_encargo,MAX(numerolancamento) AS Num FROM M_LancamentoPOC "
        ' The maximum is taken over all entries of each FK_Encargo, not only the selected ones, so
        ' a selected entry counts only when no higher number exists for its encargo.
        strs &= "WHERE FK_Encargo>0 AND fk_encargo in " & UtilService.BuildIN(encargos, "") & " "
        strs &= "GROUP BY FK_Encargo"
        Dim dtb As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        Dim listaMax As List(Of Integer) = New List(Of Integer)
        ' listaMax pools the highest entry number of each encargo. A row is hit when its number
        ' equals the highest entry number of its own encargo.
        If dtb.Rows.Count > 0 Then listaMax = dtb.Distinct("Num").ToList

        For Each row As DataRow In dt.Rows
            Dim pk As Integer = row.Try("PK_LancamentoPOC", 0)
            Dim nl As Integer = row.Try("NumeroLancamento", 0)
            Dim enc As Integer = row.Try("FK_Encargo", 0)
            ' listaMax.Contains is a quick check against the pooled maxima, and the Select pins
            ' the pair. With maxima 12 for encargo 5 and 9 for encargo 7, an entry of encargo 7
            ' numbered 12 passes the first test, but the Select finds no row, so it is skipped.
            If listaMax.Contains(nl) AndAlso dtb.Select("fk_encargo = " & enc & " AND Num = " & nl).Length > 0 Then
                'lançamento já anulado; corrompeu
                Dim qq As String = "UPDATE m_lancamentoPOC SET AnoEconomico=-2016,FK_Escola=-1,FK_Encargo=-FK_Encargo,ModifiedBy = '" & _LogVersao & "', "
                qq &= "DataLancamento=DATEADD(yy,-10,DataLancamento), CodigoTipoLancamento='-'+CodigoTipoLancamento,NumeroLancamento=-1 * NumeroLancamento,DescricaoLancamento=DescricaoLancamento,ContaPOC='-'+ContaPOC,ValorDebito=-1 * ValorDebito,ValorCredito=-1 * ValorCredito,AnulacaoDePK_LancamentoPOC=-1 * AnulacaoDePK_LancamentoPOC "
                qq &= "WHERE PK_LancamentoPOC = " & pk
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qq, SQL.EmptyParam)
            End If
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.209"
    End Function

    Public ReadOnly Property CreatedOn() As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 13, 11, 55, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
