' Creates a new 2019 state revenue rubric, then sets the inventory useful life
' (VidaUtilInventario) of a fixed list of D_ContasPOC account codes for both 2018 and 2019.
' Version and CreatedOn identify the update, and Run passes pkEscola to the inherited MotherRun;
' ChildRun holds this update's own database steps. Every row it changes gets the current server
' time and the _LogVersao text, so its changes can be traced later.
Option Explicit On

Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Friend Class Cont_2012386
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBy by every statement here and handed to the helper below. Rows touched
    ''' by this update can then be found by this exact text.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.386"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The code, descriptions and year are passed as literals. How the rubric row is built, and
        ' what happens if it already exists, is decided inside ActualizacoesFuncoes.
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("282", 5, "16.01.03.CS.00", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", 2019, _LogVersao)

        ' The UPDATEs are joined into one batch separated by semicolons. Each matches CodigoConta
        ' exactly, not as a prefix. For example, '448' changes only the account coded '448', so
        ' '4480' and '44821' each need their own statement. A code with no row for those years
        ' simply updates nothing.
        Dim sSQL As String = ""
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '440' AND (AnoCivil IN (2018, 2019)); "
        ' Account 441 gets 10 years and 4421 gets 3. Every other account listed here gets 4.
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 10 WHERE CodigoConta = '441' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 3 WHERE CodigoConta = '4421' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '443' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '444' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '446' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '448' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4480' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4481' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4482' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '44821' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4483' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4484' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4486' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '449' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4490' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4491' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4492' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '44921' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4493' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4494' AND (AnoCivil IN (2018, 2019)); "
        sSQL &= "UPDATE D_ContasPOC SET ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "', VidaUtilInventario = 4 WHERE CodigoConta = '4496' AND (AnoCivil IN (2018, 2019)) "
        ' The whole batch goes out in one call. All values are already inside the SQL text, so no
        ' parameters are passed.
        SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Matches the number at the end of _LogVersao, so the version and the ModifiedBy stamp stay
    ''' consistent.
    ''' </summary>
    Public Overrides Function Version() As String

        Return "2012.386"

    End Function

    ''' <summary>
    ''' Required by IUpdateBD. Returns a fixed timestamp for this update rather than the current
    ''' time.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return #2/14/2019 2:35:00 PM#
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
