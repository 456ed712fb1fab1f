' Corrects one ten-digit account segment in the 2020 ledger and returns without any change when
' M_LancamentoPOC_2020 is absent.
Imports MilaLia.Core

Friend Class Cont_2012462
    Inherits AtualizacaoHelper
    Implements IUpdateBD

#Region "Constantes"

    Private _LogVersao As String = "Atualizacao 2012.462"
#End Region

    Public Overrides Sub ChildRun(pkEscola As Integer)
        If Not VerificaExisteTabela("M_LancamentoPOC_2020") Then
            Exit Sub
        End If

        ' The pattern requires ContaPOC to start with '02' and to contain '0403014230' followed by
        ' exactly six characters and then '#'. For such rows, REPLACE turns every '0403014230'
        ' into '0403014239', so a rerun matches nothing.
        Dim query As String = "UPDATE M_LancamentoPOC_2020 SET ContaPOC=REPLACE(ContaPOC,'0403014230','0403014239'),ModifiedOn=GETDATE(),ModifiedBy='" & _LogVersao & "' WHERE ContaPOC LIKE '02%0403014230______#%'"
        SQL.X(SubsonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query)

    End Sub

#Region "IUpdateBD"

    Public Overrides Function Version() As String
        Return "2012.462"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2020, 9, 7, 10, 20, 0)
        End Get
    End Property

#Region "RUN"

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        Me.MotherRun(pkEscola)

    End Sub

#End Region

#End Region

End Class
