' Records IVA adjustment values on the links between encargo products and needs-relation lines,
' and closes needs relations reached through a commitment. Each routine has a DALContab version
' and a DALSASE (ASE) version. The _AcertoIva entry points run in a fixed order: first they add
' each nonzero _ValorAcerto to the stored value, then they close the relations flagged
' _EncerrarCabimento, and last they call the Zerar routine, which overwrites stored values for
' rows flagged _ZerarAcerto. The entry points prefix the log user with an operation code and cut
' it to 50 characters before saving. Records that are not found are skipped without raising an
' error.
Imports InovarServices.DALDTOsSASE
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class RelacaoNecessidadesService

    Public Sub CloseRelacaoNecessidadesPeloCompromissoASE(ByVal AnoEconomico As Integer, ByVal IDEscola As Integer, ByVal Ldto As List(Of InovarServices.DALDTOsSASE.DTOEncargoProduto), ByVal DataMov As Date, ByVal UtilizadorLOG As String)

        ' Mid keeps at most 50 characters. "ERNC - " takes 7 of them, so at most 43 characters of
        ' UtilizadorLOG survive.
        Dim UtilizadorOperacao As String = Mid("ERNC - " & UtilizadorLOG, 1, 50)

        Dim Pks As New List(Of Integer)

        ' Ldto can hold several DTOs that point to the same product line, so Distinct keeps each
        ' key once in the IN list.
        Dim LFKProd As List(Of Integer) = (From dto In Ldto Select dto.FK_RelacaoNecessidadesProduto).Distinct().ToList()

        ' A -1 placeholder keeps the IN list non-empty, so the SQL stays valid when Ldto has no
        ' keys.
        If LFKProd.Count = 0 Then LFKProd.Add(-1)

        Dim qry As String = "SELECT DISTINCT " + DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName + " "
        qry += "FROM " + DALSASE.Tables.RelacaoNecessidade + " INNER JOIN "
        qry += DALSASE.Tables.RelacaoNecessidadesProduto + " ON " + DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName + " = " + DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName + " "
        ' Only parent relations whose Encerrada flag is NULL or 0 are returned, so relations that
        ' are already closed are not closed again.
        qry += "WHERE (" + DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn.QualifiedName + " IN " + UtilService.BuildIN(LFKProd, "") + ") AND (ISNULL(" + DALSASE.RelacaoNecessidade.EncerradaColumn.QualifiedName + ", 0) = 0) "

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, qry, SQL.EmptyParam)
        ' The DataTable is made distinct again in memory. The result is the list of parent
        ' relation keys that gets passed on for closing.
        Pks = dt.Distinct(DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade).ToList

        If Pks.Count > 0 Then CloseRelacaoNecessidades_SASE(AnoEconomico, IDEscola, Pks, DataMov, UtilizadorOperacao, False, Nothing)

    End Sub
    Public Sub UpdateValorAcertoIVAEncargoRelNEC(ByVal FKEncargoProduto As Integer, ByVal FKRelNecProduto As Integer, ByVal ValorAcerto As Double, ByVal UtilizadorLOG As String, ByVal JuntarAoValorJaExistente As Boolean)

        ' Finds the link row for this encargo product and needs-value pair. Only the first row
        ' returned is used.
        Dim dtEncRelNec As DataTable = DALContab.DB.Select(DALContab.M_EncargoProdutoRelNecessidadesValor.PK_EncargoProdutoRelNecessidadesValorColumn.QualifiedName) _
            .From(DALContab.M_EncargoProdutoRelNecessidadesValor.Schema) _
            .Where(DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto).IsEqualTo(FKEncargoProduto) _
            .And(DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor).IsEqualTo(FKRelNecProduto) _
            .ExecuteDataSet().Tables(0)

        If dtEncRelNec.Rows.Count = 0 Then Exit Sub

        ' Try returns 0 when the column cannot be read. The next line treats 0 as "no row".
        Dim PK As Integer = dtEncRelNec.Rows(0).Try("PK_EncargoProdutoRelNecessidadesValor", 0)
        If PK = 0 Then Exit Sub
        ' Loading by PK can still produce a new, unsaved record if the row disappeared after the
        ' select. The IsNew check guards against saving it.
        Dim EncRelRec As New DALContab.M_EncargoProdutoRelNecessidadesValor(PK)

        If Not EncRelRec.IsNew Then
            If JuntarAoValorJaExistente Then
                ' Accumulate mode adds to the stored value and rounds to 2 decimals. For example,
                ' 10.00 + 2.345 gives 12.35 after Arredonda.
                EncRelRec.ValorAcertoIvaEncargo = UtilService.Arredonda(EncRelRec.ValorAcertoIvaEncargo + ValorAcerto, 2)
            Else
                ' Overwrite mode stores the value exactly as passed, with no rounding.
                EncRelRec.ValorAcertoIvaEncargo = ValorAcerto
            End If

            EncRelRec.Save(UtilizadorLOG)

        End If

    End Sub
    ''' <summary>
    ''' Same lookup and update as UpdateValorAcertoIVAEncargoRelNEC, but on the DALSASE link table.
    ''' </summary>
    Public Sub UpdateValorAcertoIVAEncargoRelNEC_ASE(ByVal FKEncargoProduto As Integer, ByVal FKRelNecProduto As Integer, ByVal ValorAcerto As Double, ByVal UtilizadorLOG As String, ByVal JuntarAoValorJaExistente As Boolean)

        Dim dtEncRelNec As DataTable = DALSASE.DB.Select(DALSASE.EncargoProdutoRelNecessidadesProduto.Pk_EncargoProdutoRelNecessidadesProdutoColumn.QualifiedName) _
            .From(DALSASE.EncargoProdutoRelNecessidadesProduto.Schema) _
            .Where(DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto).IsEqualTo(FKEncargoProduto) _
            .And(DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_RelacaoNecessidadesValor).IsEqualTo(FKRelNecProduto) _
            .ExecuteDataSet().Tables(0)

        If dtEncRelNec.Rows.Count = 0 Then Exit Sub

        Dim PK As Integer = dtEncRelNec.Rows(0).Try(DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Pk_EncargoProdutoRelNecessidadesProduto, 0)
        If PK = 0 Then Exit Sub
        Dim EncRelRec As New DALSASE.EncargoProdutoRelNecessidadesProduto(PK)

        If Not EncRelRec.IsNew Then
            If JuntarAoValorJaExistente Then
                EncRelRec.ValorAcertoIvaEncargo = UtilService.Arredonda(EncRelRec.ValorAcertoIvaEncargo + ValorAcerto, 2)
            Else
                EncRelRec.ValorAcertoIvaEncargo = ValorAcerto
            End If

            EncRelRec.Save(UtilizadorLOG)

        End If

    End Sub

    Public Sub UpdateRelacaoNecessidadesPeloCompromisso_AcertoIva(ByVal AnoEconomico As Integer, ByVal IDEscola As Integer, ByVal Ldto As List(Of ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA), ByVal LProd As List(Of ContabilidadeDAL.DALDTOs.DTOEncargoProduto), ByVal UtilizadorLOG As String)

        Dim UtilizadorOperacao As String = Mid("RCM - " & UtilizadorLOG, 1, 50)

        Dim Pks As New List(Of Integer)

        ' Only DTOs with a nonzero adjustment get here. Each one is added to the existing stored
        ' value (the last argument is True).
        For Each dto As ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA In (From lin In Ldto Where lin._ValorAcerto <> 0)
            Dim RelNec As New DALContab.M_RelacaoNecessidadesValores(dto._FKRelacaoNecessidadesValor)
            If RelNec.IsNew Then
                'Não existe mas devia...
            Else
                ' The encargo product must be in LProd. A DTO whose _FKEncargoProduto has no match
                ' is skipped.
                Dim EncProd As ContabilidadeDAL.DALDTOs.DTOEncargoProduto = (From lin In LProd Where lin.PK_EncargoProduto = dto._FKEncargoProduto).FirstOrDefault
                If Not EncProd Is Nothing Then UpdateValorAcertoIVAEncargoRelNEC(EncProd.PK_EncargoProduto, dto._FKRelacaoNecessidadesValor, dto._ValorAcerto, UtilizadorOperacao, True)
            End If
        Next

        ' Keys are collected as needs-value keys, not parent keys.
        ' CloseRelacaoNecessidadesPeloCompromisso maps them to their parents and removes
        ' duplicates.
        For Each dto As ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA In (From lin In Ldto Where lin._EncerrarCabimento)
            Pks.Add(dto._FKRelacaoNecessidadesValor)
        Next

        If Pks.Count > 0 Then
            CloseRelacaoNecessidadesPeloCompromisso(AnoEconomico, IDEscola, Pks, UtilizadorOperacao)
        End If

        ' This call must stay last because it overwrites values. For example, with a stored 10.00
        ' and a DTO with _ValorAcerto 2.5 and _ZerarAcerto set, the first loop stores 12.50 and
        ' this call leaves 2.5. The raw UtilizadorLOG is passed because ZerarAcertoIVA adds its
        ' own prefix.
        ZerarAcertoIVA(Ldto, LProd, UtilizadorLOG)


    End Sub
    Public Sub ZerarAcertoIVA(ByVal Ldto As List(Of ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA), ByVal LProd As List(Of DALDTOs.DTOEncargoProduto), ByVal UtilizadorLOG As String)

        ' Left and Mid(…, 1, 50) both truncate the same way. "ZERAR-" leaves up to 44 characters
        ' for the user name.
        Dim UtilizadorOperacao As String = Left("ZERAR-" & UtilizadorLOG, 50)

        For Each dto As ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA In (From lin In Ldto Where lin._ZerarAcerto)
            Dim RelNec As New DALContab.M_RelacaoNecessidadesValores(dto._FKRelacaoNecessidadesValor)
            If RelNec.IsNew Then
                'Não existe mas devia...
            Else
                Dim EncProd As ContabilidadeDAL.DALDTOs.DTOEncargoProduto = (From lin In LProd Where lin.PK_EncargoProduto = dto._FKEncargoProduto).FirstOrDefault
                ' Passing False replaces the stored value with the DTO's _ValorAcerto instead of
                ' adding to it.
                If Not EncProd Is Nothing Then UpdateValorAcertoIVAEncargoRelNEC(EncProd.PK_EncargoProduto, dto._FKRelacaoNecessidadesValor, dto._ValorAcerto, UtilizadorOperacao, False)
            End If
        Next
    End Sub

    Public Sub UpdateRelacaoNecessidadesPeloCompromissoASE_AcertoIva(ByVal AnoEconomico As Integer, ByVal IDEscola As Integer, ByVal Ldto As List(Of ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA), ByVal LProd As List(Of InovarServices.DALDTOsSASE.DTOEncargoProduto), ByVal UtilizadorLOG As String)

        Dim UtilizadorOperacao As String = Mid("RCMASE - " & UtilizadorLOG, 1, 50)

        Dim LProdCloseCab As New List(Of DTOEncargoProduto)

        For Each dto As ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA In (From lin In Ldto Where lin._ValorAcerto <> 0)
            ' In the ASE flow, _FKRelacaoNecessidadesValor is used as a RelacaoNecessidadesProduto
            ' key.
            Dim RelNec As New DALSASE.RelacaoNecessidadesProduto(dto._FKRelacaoNecessidadesValor)
            If RelNec.IsNew Then
                'Não existe mas devia...
            Else
                Dim EncProd As DTOEncargoProduto = (From lin In LProd Where lin.PK_EncargoProduto = dto._FKEncargoProduto).FirstOrDefault
                If Not EncProd Is Nothing Then UpdateValorAcertoIVAEncargoRelNEC_ASE(EncProd.PK_EncargoProduto, dto._FKRelacaoNecessidadesValor, dto._ValorAcerto, UtilizadorOperacao, True)
            End If
        Next

        For Each dto As ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA In (From lin In Ldto Where lin._EncerrarCabimento)
            Dim PK As Integer = dto._FKRelacaoNecessidadesValor
            ' Find returns the first product line whose FK_RelacaoNecessidadesProduto matches, or
            ' Nothing. A flagged DTO with no matching product line does not trigger a close.
            Dim EncProd As DTOEncargoProduto = LProd.Find(Function(p) p.FK_RelacaoNecessidadesProduto = PK)
            If Not EncProd Is Nothing Then LProdCloseCab.Add(EncProd)
        Next

        If LProdCloseCab.Count > 0 Then
            ' The closing date is today's date with no time part. The close query resolves the
            ' product lines to their open parent relations.
            CloseRelacaoNecessidadesPeloCompromissoASE(AnoEconomico, IDEscola, LProdCloseCab, Today.Date, UtilizadorOperacao)
        End If

        ' As in the non-ASE flow, this overwrite runs last, so it wins over the accumulation done
        ' above.
        ZerarAcertoIVA_ASE(Ldto, LProd, UtilizadorLOG)


    End Sub
    Public Sub ZerarAcertoIVA_ASE(ByVal Ldto As List(Of ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA), ByVal LProd As List(Of InovarServices.DALDTOsSASE.DTOEncargoProduto), ByVal UtilizadorLOG As String)

        Dim UtilizadorOperacao As String = Left("ZERAR-" & UtilizadorLOG, 50)

        For Each dto As ContabilidadeDAL.DALDTOs.DTOEncargoProdutoParaIVA In (From lin In Ldto Where lin._ZerarAcerto)
            Dim RelNec As New DALSASE.RelacaoNecessidadesProduto(dto._FKRelacaoNecessidadesValor)
            If RelNec.IsNew Then
                'Não existe mas devia...
            Else
                Dim EncProd As DTOEncargoProduto = (From lin In LProd Where lin.PK_EncargoProduto = dto._FKEncargoProduto).FirstOrDefault
                If Not EncProd Is Nothing Then UpdateValorAcertoIVAEncargoRelNEC_ASE(EncProd.PK_EncargoProduto, dto._FKRelacaoNecessidadesValor, dto._ValorAcerto, UtilizadorOperacao, False)
            End If
        Next
    End Sub

    Public Sub CloseRelacaoNecessidadesPeloCompromisso(ByVal AnoEconomico As Integer, ByVal IDEscola As Integer, ByVal LPKRelValor As List(Of Integer), ByVal UtilizadorLOG As String)

        Dim Pks As New List(Of Integer)

        ' Each needs-value row is loaded only to read its parent key. Keys with no row in the
        ' database are ignored.
        For Each PKRelValor As Integer In LPKRelValor
            Dim RelacaoNecessidadesProduto As New DALContab.M_RelacaoNecessidadesValores(PKRelValor)

            If RelacaoNecessidadesProduto.IsNew Then
                'Nao existe mas devia...
            Else
                ' Several needs values can share one parent relation. The Contains check means
                ' each parent is closed once.
                If Not Pks.Contains(RelacaoNecessidadesProduto.FK_RelacaoNecessidades) Then
                    Pks.Add(RelacaoNecessidadesProduto.FK_RelacaoNecessidades)
                End If
            End If
        Next

        If Pks.Count > 0 Then
            ' The date passed is today without a time part. The last two arguments are passed as
            ' False and Nothing, the same as in the ASE close call.
            CloseRelacaoNecessidades(AnoEconomico, IDEscola, Pks, Date.Now.Date, UtilizadorLOG, False, Nothing)
        End If

    End Sub


End Class
End Namespace
