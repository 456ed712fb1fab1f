' Update step 2012.344. It adds the integer columns Fk_RelacaoNec and Fk_ExistenciasValor to
' P_ProdutoSaida and then stamps matching output rows with Fk_RelacaoNec = -1 and
' Fk_ExistenciasValor = 0. The match joins P_ProdutoSaida in the Contabilidade database with
' needs-relation tables in the InovarAse database, whose names are looked up at run time.
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.StringExt

Friend Class Cont_2012344
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.344"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The columns must exist before the UPDATE below refers to them, so CriaCampo runs first.
        CriaCampo("Fk_RelacaoNec", "P_ProdutoSaida", "INT", Nothing)
        CriaCampo("Fk_ExistenciasValor", "P_ProdutoSaida", "INT", Nothing)

        Try
            Dim cmdText As String = "UPDATE {0}.dbo.P_ProdutoSaida SET {0}.dbo.P_ProdutoSaida.Fk_RelacaoNec=-1,"
            cmdText &= "{0}.dbo.P_ProdutoSaida.Fk_ExistenciasValor=0, "
            cmdText &= "{0}.dbo.P_ProdutoSaida.ModifiedOn=GETDATE(),{0}.dbo.P_ProdutoSaida.ModifiedBy='" & _LogVersao & "' "
            ' An output row matches when TipoSaida is 'N' and its date, product and quantity equal
            ' a product line of a 2018, school-1 relation that has a DataEconomato.
            cmdText &= "FROM {1}.dbo.R_RelacaoNecessidades AS RN "
            cmdText &= "INNER JOIN {1}.dbo.R_RelacaoNecessidadesProdutos AS RP "
            cmdText &= "ON RP.FK_RelacaoNecessidade=RN.PK_RelacaoNecessidade "
            cmdText &= "INNER JOIN {0}.dbo.P_ProdutoSaida AS PS ON "
            cmdText &= "PS.DataSaida = RN.DataRelacao "
            cmdText &= "AND PS.FK_Produto=RP.FK_Produto "
            cmdText &= "AND PS.Quantidade=RP.Quantidade "
            cmdText &= "AND PS.TipoSaida='N' AND RN.AnoEconomico=2018 and RN.FK_Escola=1 AND RN.DataEconomato IS NOT NULL"

            Dim bdCont As String = SQL.GetBdName(SubsonicProviderHelpers.Contabilidade)
            Dim bdAse As String = SQL.GetBdName(SubsonicProviderHelpers.InovarAse)

            ' FormatWith puts the Contabilidade database name in every {0} and the InovarAse name
            ' in every {1}, producing three-part names such as <bdCont>.dbo.P_ProdutoSaida.
            cmdText = cmdText.FormatWith(bdCont, bdAse)
            SQL.X(SubsonicProviderHelpers.Contabilidade, cmdText, SQL.EmptyParam)
        Catch ex As Exception
            Dim a As String = ""
        End Try
    End Sub

    Public Overrides Function Version() As String
        Return "2012.344"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 5, 28, 11, 50, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
