' Appends a '_017' or '_019' suffix to the ContaPOC of each 2020 POC entry that does not already
' end in one. ChildRun reads the candidate rows. GetNovaConta then derives each new account from
' the entry type code, the description, FK_FolhaCofreSASE, or the account text after '#'. The
' resulting UPDATE statements are concatenated into batches of 5000. Rows for which GetNovaConta
' returns an empty string stay unchanged, so a rerun only touches entries that still lack a
' suffix.
Imports System.Text
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data


Class Cont_2012445
	Inherits AtualizacaoHelper
	Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.445"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        If Not VerificaExisteTabela("M_LancamentoPOC_2020") Then Exit Sub

        Dim _sql As String = ""

        _sql = "SELECT PK_LancamentoPOC, CodigoTipoLancamento, DescricaoLancamento, ContaPOC, FK_FolhaCofre, FK_FolhaCofreSASE, FK_BalancoValorSASE "
        _sql &= "FROM M_LancamentoPOC_2020 "
        _sql &= "WHERE (RIGHT(ContaPOC, 4) NOT IN ('_017', '_019')) "

        Dim _dt As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, EmptyParam)

        Dim sqlScript As New StringBuilder
        Dim _nr = 0

        ' This template is filled with the new account, with its quotes doubled, and the entry
        ' key.
        Dim _upSql As String = "UPDATE M_LancamentoPOC_2020 SET ContaPOC = '{0}' WHERE (PK_LancamentoPOC = {1}); "

        For Each dr As DataRow In _dt.Rows

            Dim _PKLancamento As Integer = dr.Try("PK_LancamentoPOC", 0)
            Dim _CodLanc As String = dr.Try("CodigoTipoLancamento", "")
            Dim _DescLanc As String = dr.Try("DescricaoLancamento", "")
            Dim _PKFolhaAse As Integer = dr.Try("FK_FolhaCofreSASE", 0)
            Dim _Conta As String = dr.Try("ContaPOC", "")


            Dim _novaConta As String = GetNovaConta(_CodLanc, _Conta, _DescLanc, _PKFolhaAse)
            ' Rows with no new account are skipped before counting, so they take no place in a
            ' batch.
            If _novaConta = "" Then Continue For
            ' A full batch is passed on before the current statement starts a new one, so each
            ' batch holds 5000 statements. For example, 12001 changes give batches of 5000, 5000
            ' and 2001, with the last one going out after the loop.
            If _nr = 5000 Then

                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlScript.ToString, EmptyParam)
                _nr = 0
                sqlScript = New StringBuilder
                sqlScript.Append(_upSql.FormatWith(Replace(_novaConta, "'", "''"), _PKLancamento))
            Else
                sqlScript.Append(_upSql.FormatWith(Replace(_novaConta, "'", "''"), _PKLancamento))
            End If
            _nr += 1
        Next

        If sqlScript.Length > 0 Then X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlScript.ToString, EmptyParam)

    End Sub

    ''' <summary>
    ''' Returns the suffixed account, or an empty string when the account already has a suffix or no
    ''' rule applies.
    ''' </summary>
    Private Function GetNovaConta(CodigoLancamento As String, Conta As String, DescricaoLanc As String, FKFolhaCofreAse As Integer) As String

        If Conta.EndsWith("_019") OrElse Conta.EndsWith("_017") Then Return ""

        Select Case CodigoLancamento
            Case OrigemLancamento.ORCDESPANUL.NomeReduzido,
                 OrigemLancamento.ORCDESPCRED.NomeReduzido,
                 OrigemLancamento.ORCDESPDOTCAT.NomeReduzido,
                 OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido,
                 OrigemLancamento.ORCDESPINIC.NomeReduzido,
                 OrigemLancamento.ORCDESPREF.NomeReduzido

                ' Budget expense entries get '_019' when the description contains '019 Atividade',
                ' '119 Atividade' or '113 Atividade', and '_017' otherwise.
                If DescricaoLanc.Contains("019 Atividade") OrElse DescricaoLanc.Contains("119 Atividade") OrElse DescricaoLanc.Contains("113 Atividade") Then Return Conta & "_019"
                Return Conta & "_017"
            Case OrigemLancamento.FCDEPB.NomeReduzido,
                 OrigemLancamento.FCDEPT.NomeReduzido,
                 OrigemLancamento.FCLEVC.NomeReduzido,
                 OrigemLancamento.FCLEVT.NomeReduzido

                ' Cofre deposit and withdrawal entries get '_019' only when FKFolhaCofreAse is
                ' non-zero.
                If FKFolhaCofreAse = 0 Then Return Conta & "_017"
                Return Conta & "_019"
            Case Else

                ' Other entries use the text after the first '#', cut at its first '_'. For
                ' 'A#X119_Y' that gives 'X119', which ends in 119, so the result is
                ' 'A#X119_Y_019'. With no '#', or no '_' after it, the result is empty.
                Dim _split() = Split(Conta, "#")
                If _split.Length = 1 Then Return ""

                Dim _split1() = Split(_split(1), "_")

                If _split1.Length > 1 Then
                    Dim _classAtiv = _split1(0)
                    If _classAtiv.EndsWith("019") OrElse _classAtiv.EndsWith("119") OrElse _classAtiv.EndsWith("113") Then Return Conta & "_019"
                    Return Conta & "_017"
                End If


        End Select


        Return ""
    End Function

    Public Overrides Function Version() As String
		Return "2012.445"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2020, 2, 27, 12, 35, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub
End Class
