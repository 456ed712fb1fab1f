' Makes sure D_TipoAcesso holds the ACRESPRODMANUAIS access type, inserting its code and
' description only when no row with that code exists. It then sets BLC_DR1 to DR10 on accounts
' starting with 63 from 2018 onward, in two separate passes.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Friend Class Cont_2012400 : Inherits AtualizacaoHelper : Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.400"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim CmdSQL As String
        CmdSQL = "SELECT Codigo FROM D_TipoAcesso WHERE Codigo='{0}'".FormatWith(TipoAcesso.ACRESPRODMANUAIS.Codigo)

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CmdSQL, SQL.EmptyParam)

        If dt.Rows.Count = 0 Then
            Dim strInsert As String

            strInsert = "INSERT INTO D_TipoAcesso (Codigo,Descricao,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) VALUES('{0}','{1}',GETDATE(),'{2}',GETDATE(),'{2}')"
            strInsert = strInsert.FormatWith(TipoAcesso.ACRESPRODMANUAIS.Codigo, TipoAcesso.ACRESPRODMANUAIS.Descricao, _LogVersao, _LogVersao)
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strInsert, SQL.EmptyParam)
        End If

        ' First pass: rows whose code is set to anything other than DR10 are overwritten, whatever
        ' their Ativa value. ISNULL maps NULL to an empty string, so NULL rows are excluded here
        ' and handled by the second pass.
        CmdSQL = "UPDATE d_contaspoc SET BLC_DR1='DR10',modifiedon=GETDATE(),ModifiedBy='" & _LogVersao & "' "
        CmdSQL &= "WHERE anocivil>=2018 AND LEFT(codigoConta,2)='63' AND ISNULL(BLC_DR1,'') NOT IN('','DR10')"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CmdSQL, SQL.EmptyParam)

        ' Second pass: blank or NULL codes are filled only on active accounts (Ativa=1). For
        ' example, an inactive account 6311 with a NULL code keeps NULL.
        CmdSQL = "UPDATE d_contaspoc SET BLC_DR1='DR10',modifiedon=GETDATE(),ModifiedBy='" & _LogVersao & "' "
        CmdSQL &= "WHERE anocivil>=2018 AND LEFT(codigoConta,2)='63' AND isnull(BLC_DR1,'')='' and Ativa=1 "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CmdSQL, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.400"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #4/17/2019 17:45#
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
