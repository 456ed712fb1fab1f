' Sets fixed code values on one D_Escola row and stamps it with _LogVersao. Run passes pkEscola to
' the inherited MotherRun.
Imports InovarDAL
Friend Class Cont_2012622
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.622"
    Overrides Sub ChildRun(pkEscola As Integer)

        ' The WHERE clause is fixed to IDDaEscola=1, so pkEscola does not choose the row. Only
        ' ModifiedBy is passed as a parameter; the code values are literals in the SQL text.
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "UPDATE D_Escola SET EscolaMinME='09', EscolaSecME='0', CapituloME='05', divisaoME='01', SubDivisaoME='01', ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE IDDaEscola=1",
                              MilaLia.Core.SQL.Parameter("ut", _LogVersao))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.622"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2025, 1, 2, 9, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
