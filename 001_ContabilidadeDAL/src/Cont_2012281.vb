' Calls DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo once for each of ten fixed POC
' account codes, reusing strCodConta for each code. Every call passes the same arguments after the
' code: 1, the _LogVersao label and 0.
Imports MilaLia.Core

Class Cont_2012281
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Passed as the third argument of every UpdateContasPOC_Ativo_NAtivo call below.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.281"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim strCodConta As String

        ' Each code is one assignment-and-call pair, so adding or removing a code means adding or
        ' removing both lines. The codes are strings, so their leading zeros are kept.
        strCodConta = "011711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)
        strCodConta = "021711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)
        strCodConta = "02211711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)
        strCodConta = "02231711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)
        strCodConta = "02232711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)
        strCodConta = "023711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)
        strCodConta = "026711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)
        strCodConta = "027711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)
        strCodConta = "02212711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)
        strCodConta = "02213711551"
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo(strCodConta, 1, _LogVersao, 0)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.281"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 11, 7, 16, 40, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it hands control to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Call MotherRun(pkEscola)
    End Sub

End Class
