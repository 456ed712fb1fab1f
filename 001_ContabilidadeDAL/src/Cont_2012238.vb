' Normalises the sign of amounts on the hard-coded year's entries: a negative credit becomes an
' equal positive debit, and a negative debit becomes an equal positive credit, with the other side
' set to zero.
Imports Inovar.MIP
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.General
Imports i9.Services.ExtensionMethods
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers

Class Cont_2012238 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.238"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Estes updates podem ter sido mal lançados.!
        'Validar que há updates mal lançados
        Dim consulta As String = "UPDATE M_LancamentoPOC SET ValorDebito = -1 * ValorCredito, ValorCredito = 0, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ValorCredito < 0) and (AnoEconomico = 2017); "
        ' Order matters: a row matched by the first statement ends with a positive debit and zero
        ' credit, so the second no longer matches it. Example: credit -50 becomes debit 50, credit
        ' 0.
        consulta &= "UPDATE M_LancamentoPOC SET ValorCredito = -1 * ValorDebito, ValorDebito = 0 , ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ValorDebito < 0) and (AnoEconomico = 2017) "

        SQL.X(Contabilidade, consulta, SQL.EmptyParam)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.238"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 5, 9, 17, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
