' Copies folio and economic classification from linked records in the InovarAse database onto 2017
' M_Encargo rows of the accounting database. It reads the 2017 accounting charges whose
' FK_EncargoSASE is above zero and loads all 2017 charges from InovarAse once. For each accounting
' row it then finds, in memory, the InovarAse row whose PK_Encargo equals that FK_EncargoSASE.
' Only rows where the folio or classification differ are updated.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarServices

Friend Class Cont_2012250
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.250"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer) 'Run Code Custom.

        Dim query As String = "select PK_Encargo, FK_Folio, FK_ClassificacaoEconomica, FK_EncargoSASE from M_Encargo where (AnoEconomico = 2017) and (FK_EncargoSASE > 0)"
        Dim dtEncargo As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        'atencao ao SQL
        query = "select PK_Encargo, FK_Folio, FK_ClEconomica from M_Encargo where (AnoEconomico = 2017) "
        ' This query runs on the InovarAse provider, where the classification column is
        ' FK_ClEconomica. Loading the whole year once means the loop below needs no further query
        ' per charge.
        Dim dtSASE As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, query, SQL.EmptyParam)
        For Each dr As DataRow In dtEncargo.Rows
            Dim PK_Encargo As Integer = dr.Try("PK_Encargo", 0)
            Dim FK_EncargoSASE As Integer = dr.Try("FK_EncargoSASE", 0)
            Dim FK_Folio As Integer = dr.Try("FK_Folio", 0)
            Dim FK_ClassificacaoEconomica As Integer = dr.Try("FK_ClassificacaoEconomica", 0)

            ' DataTable.Select filters the loaded rows in memory and returns an empty array when
            ' no InovarAse row has that key, in which case the charge is left unchanged.
            Dim drSASE As DataRow() = dtSASE.Select("PK_Encargo = " & FK_EncargoSASE & "")
            If drSASE IsNot Nothing AndAlso drSASE.Count > 0 Then
                Dim FK_FolioSASE As Integer = drSASE(0).Try("FK_Folio", 0)
                Dim FK_ClassificacaoEconomicaSASE As Integer = drSASE(0).Try("FK_ClEconomica", 0)

                ' Both columns are written together when either differs, e.g. local folio 4 and
                ' classification 10 against InovarAse 4 and 12 sets folio 4 and classification 12.
                If FK_Folio <> FK_FolioSASE OrElse Not FK_ClassificacaoEconomica = FK_ClassificacaoEconomicaSASE Then
                    query = "UPDATE M_Encargo SET FK_Folio = " & FK_FolioSASE & ", FK_ClassificacaoEconomica = " & FK_ClassificacaoEconomicaSASE & ", ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_Encargo = " & PK_Encargo & ") "
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                End If
            End If
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.250" 'Este numero pode ter 3 ou 4 digitos Exemplo "1.1.1.9" ou Exemplo "1.1.9"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 6, 9, 13, 0, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
