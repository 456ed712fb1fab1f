' Calls AuxiliosSNCService.CorrigeLancamentosPOC_Conta2_2019 on every run. Before that, and only
' while the current date is earlier than the fixed date in the condition, it calls
' ApagaContasECria for 2019 and updates the 2019 plan through MigracaoSNC_V2.
Imports System.Text
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.SQL


Class Cont_2012446
	Inherits AtualizacaoHelper
	Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.446"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        If Date.Now.Date < New Date(2019, 3, 19).Date Then
            ApagaContasECria(2019) 'Anos ECONOMICOS
            Dim _sncService As New MigracaoSNC_V2
            _sncService.UpdatePlano_BLC_DR1_DR2(2019, _LogVersao)
        End If

        Dim _auxService As New AuxiliosSNCService
        _auxService.CorrigeLancamentosPOC_Conta2_2019(_LogVersao, True)


    End Sub

    Private Sub ApagaContasECria(Ano As Integer)



    End Sub
    ''' <summary>
    ''' Deletes D_ContasPOC rows by key in batches of 2000 statements, with the same
    ''' pass-on-then-restart step when the counter reaches the limit. An empty list leaves the
    ''' builder empty, so the final call is skipped.
    ''' </summary>
    Private Sub ApagaContas(LPKS As List(Of Integer))

        Dim _sql As New System.Text.StringBuilder
        Dim _nReg As Integer = 0
        For Each _Pk In LPKS
            If _nReg = 2000 Then
                X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql.ToString, EmptyParam)
                _nReg = 0
                _sql = New StringBuilder
                _sql.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & _Pk & "); ")
            Else
                _sql.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & _Pk & "); ")
            End If
            _nReg += 1
        Next

        If _sql.Length > 0 Then X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql.ToString, EmptyParam)
    End Sub

    Public Overrides Function Version() As String
		Return "2012.446"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2020, 3, 6, 9, 40, 0)
		End Get
	End Property

	''' <summary>
	''' This is the IUpdateBD entry point, which hands the school key to the inherited MotherRun.
	''' </summary>
	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
    End Sub


End Class
