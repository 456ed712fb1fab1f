' Rewrites Descricao of two D_ClassificacaoEconomica rows, each picked out by all five code parts,
' and stamps them with this update's label. A rerun writes the same text again, so the update can
' be repeated; rows that differ in any part are not touched.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core

Friend Class Cont_2012208
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.208"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        'fevereiro 2017
        Dim strs As String = ""
        ' Classif3 and Alinea are compared as text, so each code must match exactly, leading zeros
        ' included.
        strs = "UPDATE D_ClassificacaoEconomica SET Descricao = 'Transportes - Pessoal', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (Classif1 = '02') AND (Classif2 = '02') AND (Classif3 = '10C') AND (Alinea = 'C0') AND (SubAlinea = '00') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
        strs = "UPDATE D_ClassificacaoEconomica SET Descricao = 'Outros Trabalhos Especializados', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (Classif1 = '02') AND (Classif2 = '02') AND (Classif3 = '20C') AND (Alinea = 'C0') AND (SubAlinea = '00') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strs, SQL.EmptyParam)
    End Sub


    Public Overrides Function Version() As String
        Return "2012.208"
    End Function

    Public ReadOnly Property CreatedOn() As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 2, 10, 17, 43, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
