' Deletes the 04.05.01 / C0 / 00 rubric row, the same combination that Cont_2012181 creates after
' its yearly loop. The DELETE matches all three columns, so other 04.05.01 rows stay. When the row
' is absent, no rows are affected.
Imports InovarDAL
Imports System.Data.Common
Imports SubSonic
Imports SubSonic.Sugar
Imports MilaLia.Core

Class Cont_2012183
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        '----------------------------
        'APAGA A NOVA CLASSIF ECONOMICA 04.05.01
        '----------------------------
        Dim query As String = "DELETE FROM D_RubricasContabilidade WHERE (Rubrica = '04.05.01') AND (RubricaAlinea = 'C0') AND (SubAlinea = '00')"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

    End Sub


#Region "IUpdateBD"
    ''' <summary>
    ''' Identifies this update. Unlike the previous two updates, this class has no UtilizadorLOG
    ''' field, because it creates nothing.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.183"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 12, 30, 11, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

#End Region

End Class
