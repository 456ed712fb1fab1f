' Renames a column of D_IntegracaoMEGA once and, in the same run, merges two kinds of D_LOG
' entries for the years 2018 and 2019 under one combined year value and a single label.
Imports MilaLia.Core

Friend Class Cont_2012373
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.373"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The rename below creates this column, so a second run exits here and the D_LOG merges
        ' are not repeated either.
        If VerificaExisteCampoTabela("D_IntegracaoMEGA", "anoeconomico_unused") Then Exit Sub
        AlteraNomeCampoNaTabela("D_IntegracaoMEGA", "anoeconomico", "anoeconomico_unused")


        ' Merged rows get AnoEconomico 20182019, which lies outside IN(2018,2019), so they no
        ' longer match this filter.
        Dim strUpdate As String = "UPDATE D_LOG SET AnoEconomico=20182019,modifiedON=GETDATE(),ModifiedBy='" & _LogVersao & "',TipoLOG='PEDIDO COMPROMISSOS DO ANO 2018/2019' "
        strUpdate += "WHERE TipoLOG LIKE 'PEDIDO COMPROMISSOS DO ANO%' "
        strUpdate += "AND AnoEconomico IN(2018,2019)"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpdate, SQL.EmptyParam)

        strUpdate = "UPDATE D_LOG SET AnoEconomico=20182019,modifiedON=GETDATE(),ModifiedBy='" & _LogVersao & "',TipoLOG='ENVIO COMPROMISSOS MEGA DO ANO 2018/2019' "
        strUpdate += "WHERE TipoLOG LIKE 'ENVIO COMPROMISSOS MEGA DO ANO%' "
        strUpdate += "AND AnoEconomico IN(2018,2019)"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpdate, SQL.EmptyParam)

        ValidaContas7()
    End Sub


    Private Sub ValidaContas7()

    End Sub

    Public Overrides Function Version() As String
        Return "2012.373"
    End Function

    Public Overloads ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 1, 10, 15, 46, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it only delegates to the inherited MotherRun with the school key.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
