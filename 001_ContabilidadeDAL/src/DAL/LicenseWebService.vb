#Region "Imports"

Imports Contabilidade


Imports ContabilidadeDAL.DAL.LicenseWeb
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Imports InovarDal.SubSonicHelper


Imports System.Data.SqlClient


#End Region


Namespace DAL
''' <summary>
''' Stores and reads one web licence string per school and version, with the FK_Escola and Versao
''' pair picking the row in D_LicencaWeb. Each lookup runs the same filtered select and uses only
''' the first row returned. VerificaTabelaLicencaTemDados reports whether such a row exists,
''' LeLicencaDaBaseDados returns its licence, and GravaLicenca finds that row's key and saves the
''' new values onto it. DaDataServidor is separate and returns the database server's current date
''' without the time.
''' </summary>
Public Class LicenseWebService

    ''' <summary>
    ''' True only when the first matching row has a non-null key; any exception also returns False,
    ''' so a failed query looks the same as a missing licence.
    ''' </summary>
    Public Function VerificaTabelaLicencaTemDados(ByVal IDEscola As Integer, ByVal Versao As String) As Boolean
        Try
            Dim lic As New DALContab.D_LicencaWeb(DALContab.D_LicencaWeb.Columns.FK_Escola, IDEscola)
            Dim LicencaExiste As Boolean = False

            Dim NewDs As DataSet
            NewDs = DALContab.DB.Select(DALContab.D_LicencaWeb.Columns.PK_LicencaWeb).From(DALContab.D_LicencaWeb.Schema).Where(DALContab.D_LicencaWeb.Columns.FK_Escola).IsEqualTo(IDEscola).And(DALContab.D_LicencaWeb.Columns.Versao).IsEqualTo(Versao).ExecuteDataSet()

            If NewDs.Tables(0).Rows.Count <> 0 Then
                If NewDs.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                    LicencaExiste = True
                End If
            End If

            Return LicencaExiste
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Unlike the check above, errors propagate here; an empty string comes back when no row
    ''' matches or its licence is null.
    ''' </summary>
    Public Function LeLicencaDaBaseDados(ByVal IDEscola As Integer, ByVal Versao As String) As String
        Dim licencaAntiga As String = ""

        Dim NewDs As DataSet
        NewDs = DALContab.DB.Select(DALContab.D_LicencaWeb.Columns.Licenca).From(DALContab.D_LicencaWeb.Schema).Where(DALContab.D_LicencaWeb.Columns.FK_Escola).IsEqualTo(IDEscola).And(DALContab.D_LicencaWeb.Columns.Versao).IsEqualTo(Versao).ExecuteDataSet()

        If NewDs.Tables(0).Rows.Count <> 0 Then
            If NewDs.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                licencaAntiga = CType(NewDs.Tables(0).Rows(0).Item(0), String)
            End If
        End If

        Return licencaAntiga
    End Function

    Public Sub GravaLicenca(ByVal Licenca As String, ByVal IDEscola As Integer, ByVal Versao As String, ByVal UtilizadorLOG As String)

        Dim id As Integer = 0
        Dim NewDS As DataSet
        NewDS = DALContab.DB.Select(DALContab.D_LicencaWeb.Columns.PK_LicencaWeb).From(DALContab.D_LicencaWeb.Schema).Where(DALContab.D_LicencaWeb.Columns.FK_Escola).IsEqualTo(IDEscola).And(DALContab.D_LicencaWeb.Columns.Versao).IsEqualTo(Versao).ExecuteDataSet()

        ' If nothing matches, id stays 0 and the record below is built from key 0.
        If NewDS.Tables(0).Rows.Count <> 0 Then
            If NewDS.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                id = NewDS.Tables(0).Rows(0)(0)

            End If
        End If

        Dim newLic As New DALContab.D_LicencaWeb(id)
        newLic.FK_Escola = IDEscola
        newLic.Licenca = Licenca
        newLic.Versao = Versao
        newLic.Save(UtilizadorLOG)
    End Sub

    Public Function DaDataServidor() As Date
        Dim query As String
        query = "SELECT  GETDATE() AS Data"

        ' Runs on the Contabilidade connection, so GETDATE reads the database server's clock, not
        ' this machine's.
        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        ' Any non-zero row count counts as True here.
        If dt.Rows.Count Then
            ' Passes 1 Jan 1900 as the fallback for a missing Data value, and .Date drops the time
            ' of day.
            Return DataRows.Try(dt.Rows(0), "Data", New Date(1900, 1, 1)).Date
        End If
        ' With no rows, falls back to the local machine's date at midnight.
        Return New Date(Date.Now.Year, Date.Now.Month, Date.Now.Day)
    End Function

End Class
End Namespace
