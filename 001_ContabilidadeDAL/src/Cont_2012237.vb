' Reactivates two fixed account codes in D_ContasPOC by setting Ativa to 1 and stamping ModifiedOn
' and ModifiedBy with _LogVersao. ChildRun holds the whole update, Run hands control to the
' inherited MotherRun, and Version and CreatedOn return fixed values.
Imports Inovar.MIP
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.General
Imports i9.Services.ExtensionMethods
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers

Class Cont_2012237 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.237"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim consulta As String = "UPDATE D_ContasPOC SET Ativa = 1, ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (CodigoConta IN ('026212116','027212116')) "
        SQL.X(Contabilidade, consulta, SQL.EmptyParam)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.237"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 27, 23, 57, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
